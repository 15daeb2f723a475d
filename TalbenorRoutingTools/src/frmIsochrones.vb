' Builds isochrone areas around the selected point items by routing outward over a link-and-node
' network. Load checks that points are selected, restores the text boxes from the profile, and
' fills the attribute and measurement combos from the shared "Selected" list. cmdOK_Click reads
' that list by index to snap each point and create one iso-route per limit, then buffers, tags,
' fills, rings and intersects the results on a new overlay. Afterwards it can theme that overlay
' by limit and split it into several overlays. The Leave and CheckedChanged handlers write each
' setting back to the profile, so the next Load offers the same values.
Imports System.IO

Public Class frmIsochrones
    ''' <summary>
    ''' Progress window created for each OK run and closed at its end; every long loop polls its
    ''' CancelClicked flag and stops early when it is set.
    ''' </summary>
    Dim oForm As frmProgress
    ''' <summary>
    ''' Desktop object passed to the constructor; every map, list, profile and overlay call in this
    ''' form goes through it.
    ''' </summary>
    Dim _sis As Talbenor.SIS.GisLink.Library.Desktop

    Private Sub frmIsochrones_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call globals.SetValuesAndFilters(_sis, Me.lblNoGoArea)

        ' The count only includes points, so a selection that mixes points with other items still
        ' passes; a selection with no points closes the form before any profile value is loaded.
        If HaveJustPointsSelected(_sis) = False Then
            MsgBox("No point(s) selected", vbExclamation, gvMsgBoxTitle)
            Me.Close()
            Exit Sub
        End If

        'set to any previously defined values
        Me.txtTimes.Text = _sis.GetProfileStr("RoutingTools::IsochroneLimits$", "5 10 15")
        Me.txtBuffer.Text = _sis.GetProfileStr("RoutingTools::IsochroneBuffer$", "50")
        Me.txtResolution.Text = _sis.GetProfileStr("RoutingTools::IsochroneResolution$", "10")
        Me.txtSnapRadius.Text = _sis.GetProfileStr("RoutingTools::IsochroneSnapRadius$", "5")
        ' The theme flag is stored as the text Yes or No; any other stored value leaves the box
        ' unticked.
        Me.CheckBoxApplyTheme.Checked = _sis.GetProfileStr("RoutingTools::IsochroneApplyTheme$", "Yes") = "Yes"

        ' OK starts disabled when SetUpMeasurementOption returns False;
        ' ComboBoxMeasurementOption_SelectedIndexChanged enables it again once any measurement
        ' entry is chosen.
        Me.cmdOK.Enabled = SetUpMeasurementOption(_sis, Me.ComboBoxMeasurementOption, globals.RoutingCommand.Isochrones)

        'create list of selected items for population of combo
        _sis.CreateListFromSelection("Selected")

        ' FillAttribCombo reads the "Selected" list created just above, so the list must be built
        ' first.
        FillAttribCombo(Me.cbAttributeList)
        ' Snapping and routing both use TopologyFilter, which drops every Item class and then adds
        ' only Link and Node classes.
        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

        ' Concentric rings are only built from filled bands, so this box stays disabled until
        ' chkFillArea_CheckedChanged enables it.
        Me.chkConcentric.Enabled = False

        'restore the output mode from the profile
        RecallOutputMode()

    End Sub

    Private Sub frmIsochrones_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, including the early close in Load, so formula caching goes
        ' back to originalFormulaCaching and redraw is turned on again.
        _sis.SetInt(2, 0, "_FormulaCache&", originalFormulaCaching)
        Call sisRedrawOn(_sis)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates every input before anything is created, then snaps each selected point to the
    ''' network. For each limit of a snapped point it builds an iso-route and turns it into a tagged
    ''' band, either the route item itself or a buffer around it. Optional steps then fill the
    ''' bands, turn them into rings and intersect equal limits from different points. Finally the
    ''' overlay is themed, split or removed, and the earlier default overlay and selection are
    ''' restored.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim TotalOperations As Integer = 0

        Dim numSel As Integer = _sis.GetNumSel
        Dim AttName As String = cbAttributeList.SelectedItem
        Dim CreateIntersects As Boolean = Me.chkCreateIntersect.Checked
        Dim CreateConcentrics As Boolean = Me.chkConcentric.Checked
        ' Set True when the resolution is above 0.1, e.g. 10. Fill then goes through
        ' createFilledQzone; a resolution of 0.05 keeps the plain AComFillGeometry command.
        Dim Fillzero As Boolean = False
        ' Set True when the buffer is below 0.001. The iso-route item is then tagged directly with
        ' no buffer, and the intersection step is skipped.
        Dim buffZero As Boolean = False

        Dim RoutingOption = DirectCast(Me.ComboBoxMeasurementOption.SelectedItem, RoutingOption)
        Dim RoutingExpression As String = RoutingOption.Expression

        ' Modes that use a no-go locus stop here, with no message from this method, when none is
        ' available.
        If RoutingSupportsNoGoLocus(RoutingOption.Mode) AndAlso Not NoGoLocusAvailable(_sis) Then
            Return
        End If

        Dim Limits As String = Trim(Me.txtTimes.Text)

        If Limits = "" Then
            MsgBox("No isochrone limits entered", vbExclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Limits are split on single spaces, so "5  10" gives an empty entry; CDbl fails on it and
        ' it does not match mm:ss, so the whole run is rejected as invalid.
        Dim aVals As String() = Split(Limits, " ")
        Dim buff As Double

        'check that value is valid
        For Each strVal As String In aVals
            ' A limit must either be numeric or, for time-based and own-expression modes, match
            ' mm:ss. For example "7:30" passes, while "7:75" fails because the seconds must be 00
            ' to 59.
            Try
                Dim tst As Double = CDbl(strVal)
            Catch ex As Exception
                'could be a time, in mm:ss format, if Time-based or own expression using own units
                If (IsTimeBasedRouting(RoutingOption.Mode) Or RoutingOption.Mode.StartsWith("OWN_EXPRESSION")) _
                    And System.Text.RegularExpressions.Regex.IsMatch(strVal, "^\d+:[0-5]\d$") Then
                Else
                    MsgBox("Invalid isochrone unit entered", vbExclamation, gvMsgBoxTitle)
                    Exit Sub
                End If
            End Try
        Next

        Try
            buff = CDbl(Me.txtBuffer.Text)
        Catch ex As Exception
            MsgBox("Invalid buffer value entered", vbExclamation, gvMsgBoxTitle)
            Exit Sub
        End Try

        ' Any buffer under 0.001, including zero and negative values, counts as no buffer.
        If buff < 0.001 Then
            buffZero = True
        End If

        Dim snapRadius As Double
        Try
            snapRadius = CDbl(Me.txtSnapRadius.Text)
        Catch ex As Exception
            MsgBox("Snap Radius not valid")
            Exit Sub
        End Try

        Dim buffRes As Double
        Try
            buffRes = CDbl(Me.txtResolution.Text)
            ' An unparsable resolution stops the run even when no buffer is used.
            If buffRes > 0.1 Then
                Fillzero = True
            End If
        Catch ex As Exception
            MsgBox("Buffer resolution not valid")
            Exit Sub
        End Try

        'snap each symbol to the network, just to check what will fail to snap.
        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

        ' This first pass only counts the points that fail to snap; nothing is created. A Snap2D
        ' exception counts as one failure.
        Dim FailedCount As Integer = 0
        Dim snapAll As Boolean = True
        For i As Integer = 0 To numSel - 1
            Dim ox As Double = 0
            Dim oy As Double = 0
            ' Uses the lon/lat attributes when _sphericalCoordinates is set and the stored x/y
            ' attributes otherwise; the main loop below repeats the same choice.
            If _sphericalCoordinates Then
                ox = _sis.GetListItemFlt("Selected", i, "_oLon#")
                oy = _sis.GetListItemFlt("Selected", i, "_oLat#")
            Else
                ox = _sis.GetListItemFlt("Selected", i, "_ox#")
                oy = _sis.GetListItemFlt("Selected", i, "_oy#")
            End If
            Try
                _sis.Snap2D(ox, oy, adjustedRadius(_sis, snapRadius), 0, "LPV", "TopologyFilter", "")
            Catch ex As Exception
                snapAll = False
                FailedCount += 1
            End Try
        Next

        ' With 3 points selected, 3 failures end the run, while 1 or 2 failures ask whether to
        ' carry on with the points that did snap.
        If FailedCount = numSel Then
            MsgBox("None of the items selected are within " & snapRadius & "m of the topological network", vbExclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        If Not snapAll Then
            If MsgBox("Not all selected items are within " & snapRadius & "m of the topological network" & vbCr & _
            "Do you want to continue with just the ones within tolerance?", vbYesNo, gvMsgBoxTitle) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Dim StartTime As Double = DateAndTime.Timer

        Me.Cursor = Cursors.WaitCursor

        ' The current default overlay is saved here because it is switched to the new Isochrones
        ' overlay below; it is restored near the end.
        Dim prevDfltOverlay As Integer = _sis.GetInt(4, 0, "_nDefaultOverlay&")
        sisRedrawOff(_sis)

        oForm = New frmProgress
        oForm.TopMost = True
        oForm.StartPosition = FormStartPosition.Manual
        Dim LocationPoint As Point
        ' Centres the progress window over this form: x = left + width/2 − progress width/2, and
        ' likewise for y.
        LocationPoint = New Point(CInt(Me.Location.X + (Me.Width) / 2 - oForm.Width / 2), CInt(Me.Location.Y + (Me.Height) / 2 - oForm.Height / 2))
        oForm.Location = LocationPoint
        oForm.Show()

        ' One step per point and limit, e.g. 3 points and "5 10 15" give 9. With intersections one
        ' extra set of limits is added, (3+1)×3 = 12, because the intersection loop advances once
        ' per limit.
        TotalOperations = numSel * (aVals.GetUpperBound(0) + 1)
        If chkCreateIntersect.Checked Then
            TotalOperations = (numSel + 1) * (aVals.GetUpperBound(0) + 1)
        End If
        oForm.prgBar.Minimum = 0
        oForm.prgBar.Maximum = TotalOperations
        oForm.prgBar.Value = 0
        oForm.txtProgress.Text = "Creating isochrones"
        Application.DoEvents()

        Dim useAttribute As String

        ' "(Item ID)" is the first entry FillAttribCombo adds; it maps to _id&, which AddAttrib
        ' writes onto new items as FromItem&.
        If AttName = "(Item ID)" Then
            useAttribute = "_id&"
        Else
            useAttribute = AttName
        End If

        ' Collects the buffers from every point; the intersection step after the point loop reads
        ' it.
        EmptyList(_sis, "IsochroneBuffers")

        ' The new internal overlay takes the index read from _nOverlay&, and making it the default
        ' sends every item created below there.
        Dim targetOverlay As Int16 = _sis.GetInt(4, 0, "_nOverlay&")
        _sis.CreateInternalOverlay("Isochrones", targetOverlay)
        _sis.SetInt(4, 0, "_nDefaultOverlay&", targetOverlay)

        For i As Integer = 0 To numSel - 1
            ' Holds only the current point's bands, so the ring step pairs bands from one point.
            EmptyList(_sis, "BuffersToMakeConcentric")

            If oForm.CancelClicked Then
                Exit For
            End If

            Dim ox As Double = 0
            Dim oy As Double = 0
            If _sphericalCoordinates Then
                ox = _sis.GetListItemFlt("Selected", i, "_oLon#")
                oy = _sis.GetListItemFlt("Selected", i, "_oLat#")
            Else
                ox = _sis.GetListItemFlt("Selected", i, "_ox#")
                oy = _sis.GetListItemFlt("Selected", i, "_oy#")
            End If

            Dim resString As String = ""
            Try
                ' The same snap as the first pass. Points that failed there leave resString empty,
                ' so they are skipped without a second message.
                resString = _sis.Snap2D(ox, oy, adjustedRadius(_sis, snapRadius), 0, "LPV", "TopologyFilter", "")
            Catch ex As Exception
                'to prevent not-all-snap reporting
            End Try

            If resString = "" Then
                'can't snap this item, so carry on to the next one
                Continue For
            End If

            ' Read once per point and copied onto every band of that point.
            Dim AttValue As String = GetAttrib(useAttribute, i)
            ' Level counts down across the limits: with "5 10 15" the bands get _level& 3, 2 and 1
            ' in entry order.
            Dim level As Integer = UBound(aVals, 1) + 1
            EmptyList(_sis, "itemsToDraw")
            For k As Integer = 0 To UBound(aVals, 1)
                If oForm.CancelClicked Then
                    Exit For
                End If

                Dim thisLimit As Double = 0
                ' Values have already passed validation, so anything not in mm:ss form is numeric
                ' and CDbl reads it as the check did.
                If Not System.Text.RegularExpressions.Regex.IsMatch(aVals(k), "^\d+:[0-5]\d$") Then
                    thisLimit = CDbl(aVals(k))
                Else
                    ' convert mm:ss into decimal minutes
                    Dim thisMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(aVals(k), "^(?<minutes>\d+):(?<seconds>[0-5]\d)$")
                    ' "7:30" becomes 7 + 30/60 = 7.5 decimal minutes.
                    thisLimit = CDbl(thisMatch.Groups("minutes").Value) + CDbl(thisMatch.Groups("seconds").Value) / 60
                End If

                If RoutingOption.Mode = "SHORTEST_SIS" Then
                    'convert km to m for isoroute
                    thisLimit *= 1000
                End If

                Try
                    ' An exception here skips the rest of this point's limits: the outer Catch
                    ' shows a message and leaves the k loop, and later points are still tried.
                    _sis.CreateIsoRoute(ox, oy, 0, adjustedRadius(_sis, snapRadius), thisLimit, RoutingExpression, "TopologyFilter", gvNoGoLocusName)
                    If buffZero Then 'a point
                        ' With no buffer, CreateIsoRoute leaves its new item open, so the
                        ' attributes go straight onto it.
                        Call AddAttrib(useAttribute, AttValue)

                        If RoutingOption.Mode = "SHORTEST_SIS" Then
                            ' The raw limit text is passed in. AddAttrib converts mm:ss to decimal
                            ' minutes for # attributes, while IsochroneLimit$ keeps the text so
                            ' later property filters match exactly what was typed.
                            Call AddAttrib("Km#", aVals(k))
                        End If

                        If IsTimeBasedRouting(RoutingOption.Mode) Then
                            Call AddAttrib("Minutes#", aVals(k))
                        End If

                        If RoutingOption.Mode.StartsWith("OWN_EXPRESSION") Then
                            Call AddAttrib("FormulaUnits#", aVals(k))
                        End If

                        Call AddAttrib("IsochroneLimit$", aVals(k))

                        Call AddAttrib("Type$", "Radial")
                        Call AddAttrib("StartX#", ox)
                        Call AddAttrib("StartY#", oy)
                        Call AddAttrib("_level&", level)
                        _sis.UpdateItem()
                        Call sisAddToList(_sis, "itemsToDraw")
                        EmptyList(_sis, "Isoroute")
                    Else ' not a point
                        ' The new iso-route item is the only member of a fresh "Isoroute" list for
                        ' buffering; it is also collected in "MultiGeometry", which goes to
                        ' DeleteList after all limits for this point.
                        DeleteList(_sis, "Isoroute")
                        _sis.AddToList("Isoroute")
                        _sis.AddToList("MultiGeometry")
                        Try
                            ' Buffer distance and resolution pass through adjustedRadius, as the
                            ' snap radius does; the new buffer becomes the open item that receives
                            ' the attributes below.
                            _sis.CreateBufferFromItems("Isoroute", adjustedRadius(_sis, buff), adjustedRadius(_sis, buffRes))

                            Call AddAttrib(useAttribute, AttValue)
                            If RoutingOption.Mode = "SHORTEST_SIS" Then
                                Call AddAttrib("Km#", aVals(k))
                            End If

                            If IsTimeBasedRouting(RoutingOption.Mode) Then
                                Call AddAttrib("Minutes#", aVals(k))
                            End If

                            If RoutingOption.Mode.StartsWith("OWN_EXPRESSION") Then
                                Call AddAttrib("FormulaUnits#", aVals(k))
                            End If

                            Call AddAttrib("IsochroneLimit$", aVals(k))
                            Call AddAttrib("Type$", "Radial")
                            Call AddAttrib("StartX#", ox)
                            Call AddAttrib("StartY#", oy)
                            Call AddAttrib("_level&", level)
                            _sis.UpdateItem()
                            If Me.chkFillArea.Checked Then
                                ' The band must be selected before filling, because both fill
                                ' paths start from it.
                                _sis.SelectItem()
                                If Not Fillzero Then
                                    _sis.DoCommand("AComFillGeometry")
                                Else
                                    Call createFilledQzone()
                                    If CreateConcentrics Then
                                        Call convertPolygonToQzone()
                                    End If
                                End If
                            End If
                            Call sisAddToList(_sis, "itemsToDraw")
                            ' Without rings every band is kept for intersections; with rings only
                            ' the first band (k = 0) is added here, and the ring step adds the
                            ' rings instead.
                            If CreateIntersects And (Not CreateConcentrics) Then
                                _sis.AddToList("IsochroneBuffers")
                            End If
                            If CreateIntersects And CreateConcentrics And k = 0 Then
                                _sis.AddToList("IsochroneBuffers")
                            End If
                            If CreateConcentrics Then
                                _sis.AddToList("BuffersToMakeConcentric")
                            End If

                            ' The bar only advances for buffered bands, so the zero-buffer path
                            ' and failed buffers leave it short of its maximum.
                            oForm.prgBar.Value = oForm.prgBar.Value + 1
                            Application.DoEvents()
                        Catch ex As Exception
                            MsgBox("Isochrone could not be created" & vbCrLf & ex.Message, vbExclamation, gvMsgBoxTitle)
                        End Try
                    End If
                Catch ex As Exception
                    TopMostMsgBox("Route calculation failed - check expression", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                    Exit For
                End Try
                ' Decremented even when buffering failed, so each limit keeps the level that
                ' matches its position in the list.
                level -= 1

                Try
                    ' Each band is drawn as soon as it is made with the overlay's pen and brush,
                    ' so results show while sisRedrawOff is in effect; drawing errors are ignored.
                    _sis.DrawList(0, "itemsToDraw", _sis.GetStr(5, targetOverlay, "_pen$"), _sis.GetStr(5, targetOverlay, "_brush$"), "", "")
                Catch ex As Exception
                    'carry on from any failing draw
                End Try

                Application.DoEvents()
            Next k
            DeleteList(_sis, "MultiGeometry")
            EmptyList(_sis, "itemsToDraw")
            'and do concentric bits
            If CreateConcentrics Then
                ' Pairs neighbouring bands. With three bands, j runs from 1 to 2 and passes bands
                ' 0 and 1, then bands 1 and 2, to CreateBoolean mode 4; each result is typed
                ' Concentric.
                For j As Integer = 1 To sisGetListSize(_sis, "BuffersToMakeConcentric") - 1
                    If oForm.CancelClicked Then
                        Exit For
                    End If

                    _sis.OpenList("BuffersToMakeConcentric", j - 1)
                    _sis.AddToList("Boolean")
                    _sis.OpenList("BuffersToMakeConcentric", j)
                    _sis.AddToList("Boolean")
                    Try
                        _sis.CreateBoolean("Boolean", 4)
                        Call AddAttrib("Type$", "Concentric")
                        _sis.UpdateItem()
                        If CreateIntersects Then
                            _sis.AddToList("IsochroneBuffers")
                        End If
                    Catch ex As Exception
                    End Try
                    EmptyList(_sis, "Boolean")
                Next j

                ' After the rings exist, every band except the first goes into "Unwanted" and is
                ' deleted, so the innermost band stays alongside the rings.
                For j As Integer = 1 To sisGetListSize(_sis, "BuffersToMakeConcentric") - 1
                    _sis.OpenList("BuffersToMakeConcentric", j)
                    _sis.AddToList("Unwanted")
                Next
                EmptyList(_sis, "BuffersToMakeConcentric")
                DeleteList(_sis, "Unwanted")

            End If
        Next i

        'and now do intersections    
        If CreateIntersects And (Not buffZero) Then
            oForm.txtProgress.Text = "Creating isochrone intersections"
            Application.DoEvents()
            Dim propFilter As String
            ' For each limit, gathers that limit's buffers from all points. CreateBoolean mode 1
            ' runs only when more than one is found, and the result drops the point attribute
            ' because it comes from several points.
            For j As Integer = 0 To UBound(aVals, 1)
                If oForm.CancelClicked Then
                    Exit For
                End If
                ' The filter compares against the raw stored text, so "7:30" only matches bands
                ' entered as "7:30".
                propFilter = String.Format("IsochroneLimit$='{0}'", aVals(j))
                _sis.CreatePropertyFilter("TimeBand", propFilter)
                _sis.ScanList("Intersecting", "IsochroneBuffers", "TimeBand", "")
                If sisGetListSize(_sis, "Intersecting") > 1 Then
                    Try
                        _sis.CreateBoolean("Intersecting", 1)
                        If useAttribute = "_id&" Then 'the id
                            _sis.RemoveAtt("FromItem&")
                        Else 'an attribute
                            _sis.RemoveAtt(useAttribute)
                        End If
                        Call AddAttrib("Type$", "Intersection")
                        _sis.UpdateItem()
                    Catch ex As Exception
                    End Try
                End If
                oForm.prgBar.Value = oForm.prgBar.Value + 1
                oForm.prgBar.Invalidate()
                Application.DoEvents()
            Next j
            EmptyList(_sis, "Intersecting")
        End If

        If CheckBoxApplyTheme.Checked Then
            ' Applying the theme before collation stores the theme that CopyIsosToNewOverlay puts
            ' on each split overlay.
            applyColourSpread(targetOverlay, aVals, RoutingOption.Mode)
        End If

        ' An overlay with no items is removed; otherwise CollateOutput may split it further
        ' depending on ComboBoxOutput.
        Dim overlayResults As Integer = _sis.ScanOverlay("TempList", targetOverlay, "", "")
        If overlayResults = 0 Then
            'nothing added to list so get rid of last overlay
            _sis.RemoveOverlay(targetOverlay)
        Else
            EmptyList(_sis, "TempList")
            CollateOutput(targetOverlay, useAttribute, aVals)
        End If

        _sis.SetInt(4, 0, "_nDefaultOverlay&", prevDfltOverlay)
        ' The original points are selected again from the "Selected" list once creation is done.
        _sis.DeselectAll()
        _sis.SelectList("Selected")
        Me.Cursor = Cursors.Default

        oForm.Close()
        oForm = Nothing

        Call sisRedrawOn(_sis)
        _sis.Redraw(1)

        Dim ElapsedTime As Double = DateAndTime.Timer - StartTime
        If gvTimerOn Then
            MsgBox(Format(ElapsedTime, "0.00") & "s", vbInformation, "Timer")
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the union of attribute names across all selected items. Collection.Add with a key
    ''' throws on a duplicate key, and On Error Resume Next skips it, so each name appears once in
    ''' first-seen order after "(Item ID)", which starts selected.
    ''' </summary>
    Private Sub FillAttribCombo(ByRef cb As ComboBox)

        ' create collection from attributes of selected items
        Dim objCol As New Collection


        Dim ico As Long
        Dim cll As Long
        Dim ItemAtts As String
        Dim AttsArray() As String
        Dim aitm As Object

        ' Create collection

        cll = sisGetListSize(_sis, "Selected")

        For ico = 0 To (cll - 1)

            _sis.OpenList("Selected", ico)

            ' Attribute names come as one space-separated string; empty entries from doubled
            ' spaces are skipped below.
            ItemAtts = _sis.GetStr(0, 0, "_attributes$")
            AttsArray = Split(ItemAtts, " ")

            On Error Resume Next
            For Each aitm In AttsArray
                If aitm <> "" Then
                    objCol.Add(aitm, CType(aitm, String))
                End If
            Next
            On Error GoTo 0

        Next

        ' Update combo box
        cb.Items.Clear()
        cb.Items.Add("(Item ID)")

        For Each aitm In objCol
            cb.Items.Add(aitm)
        Next

        cb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reads an attribute of the ListItem-th entry in "Selected" using the type given by its final
    ''' character (&amp;, # or $). Any other suffix returns an empty string, and numbers come back
    ''' as text.
    ''' </summary>
    Private Function GetAttrib(ByVal AttributeName As String, ByVal ListItem As Long) As String

        'from the free labelling macro

        Dim Result As String = ""

        Dim ExtensionChar As String

        ExtensionChar = Microsoft.VisualBasic.Right(AttributeName, 1)

        Select Case ExtensionChar

            Case "&"
                Result = _sis.GetListItemInt("Selected", ListItem, AttributeName)

            Case "#"
                Result = _sis.GetListItemFlt("Selected", ListItem, AttributeName)

            Case "$"
                Result = _sis.GetListItemStr("Selected", ListItem, AttributeName)

        End Select

        Return Result

    End Function

    ''' <summary>
    ''' Writes one attribute onto the currently open item, using its final character to pick the
    ''' type. The source item's id is stored as FromItem&amp; instead of _id&amp;. Any conversion or
    ''' write error shows a message and skips only this attribute.
    ''' </summary>
    Private Sub AddAttrib(ByVal AttributeName As String, ByVal AttributeValue As String)
        If AttributeName = "_id&" Then
            AttributeName = "FromItem&"
        End If

        Try 'to add an attribute to an item

            'AttributeValue is always a string.

            Dim ExtensionChar As String

            ExtensionChar = Microsoft.VisualBasic.Right(AttributeName, 1)

            Select Case ExtensionChar

                Case "&"
                    _sis.SetInt(0, 0, AttributeName, CLng(AttributeValue))


                Case "#"
                    ' For # attributes a mm:ss value such as "7:30" is stored as 7.5, so numeric
                    ' theme values match the converted limit.
                    If Not System.Text.RegularExpressions.Regex.IsMatch(AttributeValue, "^\d+:[0-5]\d$") Then 'not a time
                        _sis.SetFlt(0, 0, AttributeName, CDbl(AttributeValue))
                    Else 'got a time, so convert to decimal minutes for isoroute
                        Dim thisMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(AttributeValue, "^(?<minutes>\d+):(?<seconds>[0-5]\d)$")
                        _sis.SetFlt(0, 0, AttributeName, CDbl(thisMatch.Groups("minutes").Value) + CDbl(thisMatch.Groups("seconds").Value) / 60)
                    End If

                Case "$"
                    _sis.SetStr(0, 0, AttributeName, AttributeValue)


            End Select

        Catch ex As Exception
            MsgBox("Error in AddAttrib", vbCritical, gvMsgBoxTitle)

        End Try
    End Sub

    Private Sub txtTimes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimes.Leave
        Call _sis.SetProfileStr("RoutingTools::IsochroneLimits$", Me.txtTimes.Text)
    End Sub

    ''' <summary>
    ''' Sets the resolution to a fifth of the buffer, e.g. a buffer of 50 gives 10.0, and saves both
    ''' values. Invalid text shows a message and saves nothing.
    ''' </summary>
    Private Sub txtBuffer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBuffer.Leave
        Dim buf As Double
        Dim buffRes As Double
        Try
            buf = CDbl(Me.txtBuffer.Text)
            buffRes = CDbl(buf / 5)
            Me.txtResolution.Text = FormatNumber(buffRes, 1, TriState.True, , )
            Call _sis.SetProfileStr("RoutingTools::IsochroneResolution$", CStr(buffRes))
            Call _sis.SetProfileStr("RoutingTools::IsochroneBuffer$", CStr(buf))

        Catch ex As Exception
            MsgBox("Invalid value for buffer", vbExclamation, gvMsgBoxTitle)
        End Try
    End Sub
    ''' <summary>
    ''' Only a value that parses as a number is saved; no range is enforced here.
    ''' </summary>
    Private Sub txtSnapRadius_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSnapRadius.Leave
        Dim res As Double
        Try
            res = CDbl(Me.txtSnapRadius.Text)
        Catch ex As Exception
            MsgBox("Invalid value for snap radius", vbExclamation, gvMsgBoxTitle)
            Exit Sub
        End Try
        Call _sis.SetProfileStr("RoutingTools::IsochroneSnapRadius$", CStr(res))
    End Sub

    ''' <summary>
    ''' Negative resolutions are rejected and zero is accepted; only valid values reach the profile.
    ''' </summary>
    Private Sub txtResolution_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtResolution.Leave
        Dim res As Double
        Try
            res = CDbl(Me.txtResolution.Text)
            If res < 0 Then
                MsgBox("Invalid value for buffer resolution", vbExclamation, gvMsgBoxTitle)
                Exit Sub
            End If
            Call _sis.SetProfileStr("RoutingTools::IsochroneResolution$", CStr(res))

        Catch ex As Exception
            MsgBox("Invalid value for buffer resolution", vbExclamation, gvMsgBoxTitle)
        End Try
    End Sub

    ''' <summary>
    ''' When fill is ticked, a buffer under 50 sets the resolution to the buffer itself, e.g. 30
    ''' gives 30.0. A buffer of 50 or more raises any resolution below 50 to 50, e.g. buffer 200
    ''' with resolution 40 gives 50.0. Invalid input exits before the Concentric box is enabled.
    ''' </summary>
    Private Sub chkFillArea_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFillArea.CheckedChanged
        If Me.chkFillArea.Checked Then
            Dim buf As Double
            Dim res As Double
            Try
                buf = CDbl(Me.txtBuffer.Text)
                res = CDbl(Me.txtResolution.Text)
                If buf < 50 Then
                    res = buf
                End If
                If buf >= 50 And res < 50 Then
                    res = 50
                End If
                Me.txtResolution.Text = FormatNumber(res, 1, TriState.True, , )
                Call _sis.SetProfileStr("RoutingTools::IsochroneResolution$", CStr(res))
                Call _sis.SetProfileStr("RoutingTools::IsochroneBuffer$", CStr(buf))

            Catch ex As Exception
                MsgBox("Invalid value for buffer", vbExclamation, gvMsgBoxTitle)
                Exit Sub
            End Try
            ' Concentric rings are only offered while fill is on; unticking fill also clears the
            ' choice.
            Me.chkConcentric.Enabled = True
        Else
            Me.chkConcentric.Enabled = False
            Me.chkConcentric.Checked = False
        End If
    End Sub

    Public Sub New(ByVal MapEdit As Talbenor.SIS.GisLink.Library.Desktop)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The desktop object must be set before Load, which uses it straight away.
        _sis = MapEdit

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Rebuilds "Selected" from the current selection, counts the points in it with ScanList, then
    ''' empties the list again. Load builds the list again afterwards. Any exception counts as no
    ''' points.
    ''' </summary>
    Private Function HaveJustPointsSelected(sis As Talbenor.SIS.GisLink.Library.Desktop) As Boolean

        Try
            sis.CreateListFromSelection("Selected")
            sis.CreateClassTreeFilter("PointsFilter", "-Item +Point")

            Dim numPoints As Integer
            numPoints = sis.ScanList("Selected", "Selected", "PointsFilter", "")

            EmptyList(sis, "Selected")

            If numPoints > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the open buffer with a version that keeps only its largest ring and no holes. The
    ''' buffer is copied to a temporary overlay, exported as GML to a folder under the user's
    ''' application data, and rewritten by editGml. The file is then imported into the same overlay
    ''' index and copied back to the previous default overlay. The default overlay must point at the
    ''' temporary overlay while copying out and back at the original before copying in. If the
    ''' import fails, nothing replaces the deleted buffer.
    ''' </summary>
    Private Sub createFilledQzone()
        Dim prevOverlay As Integer = sisGetInt(_sis, 4, 0, "_nDefaultOverlay&")
        Dim OutputFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
        Directory.CreateDirectory(OutputFolder)


        ' The level is read before the buffer is deleted, so the replacement item keeps it.
        Dim templevel As Integer = _sis.GetInt(0, 0, "_level&")
        _sis.AddToList("isochroneList")
        _sis.AddToList("deleteMe")

        Dim tmpoverlay As Integer = _sis.GetInt(4, 0, "_nOverlay&")
        _sis.CreateInternalOverlay("temporary isochrone", tmpoverlay)
        sisSetInt(_sis, 4, 0, "_nDefaultOverlay&", tmpoverlay)

        _sis.CopyListItems("isochroneList")

        Dim tmpName As String = OutputFolder & "\isochrone.gml"
        _sis.Export("AGMLExporter", tmpName, "index=" & tmpoverlay)

        ' The temporary overlay and the original buffer are both removed before the file is
        ' edited; the import then reuses the same overlay index.
        _sis.RemoveOverlay(tmpoverlay)
        _sis.Delete("deleteMe")

        editGml(tmpName)

        Try
            ' Options appended to the path turn off schema preloading and validation for this
            ' import.
            _sis.ImportDataset((tmpName & "?{""preLoadSchema"":""0"",""validate"":false}"), tmpoverlay)
            _sis.SetInt(5, tmpoverlay, "_status&", 3)
            Dim FilledIsochroneCount As Integer = _sis.ScanOverlay("FilledIsochrone", tmpoverlay, "", "")
            If FilledIsochroneCount > 0 Then
                'hack to remove my unwanted attributes
                _sis.RemoveListAtt("FilledIsochrone", "OgcGmlFeatureMemberName$")
                _sis.RemoveListAtt("FilledIsochrone", "OgcGmlFeatureName$")
                _sis.RemoveListAtt("FilledIsochrone", "OgcGmlFeatureId$")
                ' The layer is cleared and the saved level restored, so the replacement fits in
                ' with the other bands.
                _sis.SetListStr("FilledIsochrone", "_layer$", "")
                _sis.SetListInt("FilledIsochrone", "_level&", templevel)

                'copy list items to original overlay
                'reset default overlay to where we want things to end up
                sisSetInt(_sis, 4, 0, "_nDefaultOverlay&", prevOverlay)
                _sis.CopyListItems("FilledIsochrone")
                _sis.OpenList("FilledIsochrone", 0)
                _sis.SelectItem()
                _sis.EmptyList("FilledIsochrone")
            End If

            _sis.RemoveOverlay(tmpoverlay)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Finds the largest of the first exterior ring and all interior rings by area, removes every
    ''' interior boundary, and writes the largest ring's coordinates as the exterior. For example,
    ''' an exterior of area 100 with an interior ring of area 150 becomes a single ring using the
    ''' interior's coordinates.
    ''' </summary>
    Private Sub editGml(ByVal filename As String)
        Dim doc As New System.Xml.XmlDocument
        doc.Load(filename)
        Dim nsmgr As New System.Xml.XmlNamespaceManager(doc.NameTable)
        nsmgr.AddNamespace("gml", "http://www.opengis.net/gml")
        nsmgr.AddNamespace("xsi", "http://www.w3.org/2001/XMLSchema-instance")
        nsmgr.AddNamespace("ns", "http://www.talbenor.com/ns")

        Dim exteriorNode As Xml.XmlNode
        ' Only the first exterior ring in the document is compared and possibly replaced.
        exteriorNode = doc.SelectSingleNode("//gml:outerBoundaryIs//gml:LinearRing//gml:coordinates", nsmgr)
        Dim exteriorString As String = exteriorNode.InnerText
        Dim exteriorArea As Double = calcAreaFromCoordString(exteriorString)

        Dim exteriorLargest As Boolean = True
        Dim interiorLargest As String = ""
        Dim interiorNodes As System.Xml.XmlNodeList = doc.SelectNodes("//gml:innerBoundaryIs//gml:LinearRing//gml:coordinates", nsmgr)
        For Each intNode As Xml.XmlNode In interiorNodes
            Dim thisArea As Double = calcAreaFromCoordString(intNode.InnerText)
            If thisArea > exteriorArea Then
                exteriorLargest = False
                interiorLargest = intNode.InnerText
                exteriorArea = thisArea
            End If
        Next

        Dim interiorBoundaries As System.Xml.XmlNodeList = doc.SelectNodes("//gml:innerBoundaryIs", nsmgr)
        For Each intNode As Xml.XmlNode In interiorBoundaries
            ' All holes are dropped whatever their size, which gives the fill its solid shape.
            intNode.ParentNode.RemoveChild(intNode)
        Next

        If Not exteriorLargest Then
            exteriorNode.InnerText = interiorLargest
        End If

        doc.Save(filename)

    End Sub

    ''' <summary>
    ''' Reads "x,y" pairs from GML coordinates text. The pattern allows an optional minus sign and
    ''' decimals but no exponent, and each pair becomes one entry in the parallel lists.
    ''' </summary>
    Private Function calcAreaFromCoordString(ByVal coords As String) As Double
        Dim xList As New List(Of Double)
        Dim yList As New List(Of Double)

        Dim pat As String = "(?<X>\-?\d+\.?\d*),(?<Y>\-?\d+\.?\d*)"
        Dim r As New System.Text.RegularExpressions.Regex(pat)
        Dim coordMatchs As System.Text.RegularExpressions.MatchCollection = r.Matches(coords)
        For Each coordMatch As System.Text.RegularExpressions.Match In coordMatchs
            Dim xVal As Double = coordMatch.Groups("X").Value
            Dim yVal As Double = coordMatch.Groups("Y").Value
            xList.Add(xVal)
            yList.Add(yVal)
        Next

        Return calcAreaFromCoords(xList, yList)

    End Function

    ''' <summary>
    ''' Shoelace formula: sums x_j·y_(j+1) − x_(j+1)·y_j over consecutive points and returns half
    ''' the absolute value. For the closed square (0,0),(1,0),(1,1),(0,1),(0,0) the terms are 0, 1,
    ''' 1 and 0, giving 2 × 0.5 = 1. GML rings repeat their first point, so the closing edge is
    ''' included. The first pass runs before the loop test, so at least two points are needed.
    ''' </summary>
    Private Function calcAreaFromCoords(ByVal xList As List(Of Double), ByVal yList As List(Of Double)) As Double
        Dim area As Double = 0

        Dim nPoints As Integer = xList.Count
        Dim j As Integer = 0
        Do
            area += (xList(j) * yList(j + 1)) - (xList(j + 1) * yList(j))
            j += 1
        Loop While j < nPoints - 1

        Return Math.Abs(area * 0.5)
    End Function

    ''' <summary>
    ''' Turns the open filled polygon into a zero-distance buffer built at the current resolution
    ''' and carries the attributes across. The attributes must be captured before
    ''' CreateBufferFromItems opens the new item; afterwards the original polygon is deleted.
    ''' </summary>
    Private Sub convertPolygonToQzone()
        _sis.AddToList("polygon")

        Dim attColl1 As New attributeCollection(_sis)

        _sis.CreateBufferFromItems("polygon", 0, adjustedRadius(_sis, Me.txtResolution.Text))
        _sis.AddToList("qzone")

        attColl1.write()

        _sis.Delete("polygon")
        _sis.EmptyList("qzone")
    End Sub


    ''' <summary>
    ''' Builds a theme with one band per limit, coloured from pastel green through yellow to red. It
    ''' then stores the theme, puts it on the overlay and blanks the overlay's own pen and brush so
    ''' only the band colours show. Modes without a known attribute get no theme.
    ''' </summary>
    Private Sub applyColourSpread(overlayNo As Integer, limits As String(), RoutingMode As String)

        Dim numLimits As Integer = limits.GetUpperBound(0) + 1

        If numLimits <= 0 Then
            Exit Sub
        End If

        'calculate the colour for each band
        Dim useAttribute As String = ""
        Dim decoratedlimit As String = ""
        If RoutingMode = "SHORTEST_SIS" Or RoutingMode = "SHORTEST_OSRM" Then
            useAttribute = "Km#"
            decoratedlimit = "Km"
        End If
        If IsTimeBasedRouting(RoutingMode) Then
            useAttribute = "Minutes#"
            decoratedlimit = "Minute"
        End If
        If RoutingMode.StartsWith("OWN_EXPRESSION") Then
            useAttribute = "FormulaUnits#"
        End If

        If Not useAttribute = "" Then

            'base is pastel Green (190,255,190) to red (255,0,0)
            Dim ThisRed As Integer = 190
            Dim ThisGreen As Integer = 255
            Dim ThisBlue As Integer = 190

            ' Band i of the theme is then addressed through SetStr with 14 and index i.
            _sis.CreateIndividualTheme(useAttribute, numLimits)
            Dim oddlimits As Boolean = (numLimits Mod 2 = 1)
            Dim midpoint As Integer = numLimits \ 2

            For i As Integer = 0 To numLimits - 1
                If i = 0 Then
                    'first one
                    ThisRed = 190
                    ThisGreen = 255
                    ThisBlue = 190
                ElseIf i = numLimits - 1 Then
                    'last one
                    ThisRed = 255
                    ThisGreen = 0
                    ThisBlue = 0
                ElseIf oddlimits And i = midpoint Then
                    'odd number, so midpoint is Yellow
                    ThisRed = 255
                    ThisGreen = 255
                    ThisBlue = 95
                Else
                    If i > 1 And i <= midpoint Then
                        ' With 4 limits, band 1 gets (190,255,127), because its red is not raised
                        ' yet and blue is 190 − 190/3. Band 2 gets (255,191,63): red 190 + 4×65/4,
                        ' green 255 − 255/4, blue 190 − 2×190/3. Values are rounded to Integer and
                        ' clamped below.
                        ThisRed = 190 + ((2 * i) * (65 / numLimits))
                    End If
                    If i >= midpoint Then
                        ThisGreen = 255 - ((i + 1 - midpoint) * (255 / numLimits))
                    End If
                    ThisBlue = 190 - (i * (190 / (numLimits - 1)))
                    If ThisRed > 255 Then ThisRed = 255
                    If ThisGreen < 0 Then ThisGreen = 0
                    If ThisBlue < 0 Then ThisBlue = 0
                End If

                _sis.SetStr(14, i, "_brush$", "{""Brush"":{""Colour"":{""RGBA"":[" & ThisRed & "," & ThisGreen & "," & ThisBlue & ",0]}}}")
                _sis.SetStr(14, i, "_pen$", "{""Pen"":{""Colour"":{""RGBA"":[" & ThisRed & "," & ThisGreen & "," & ThisBlue & ",0]}}}")

                ' The band value must match the stored # attribute, so "7:30" becomes "7.5" here
                ' while the title keeps "7:30".
                If Not System.Text.RegularExpressions.Regex.IsMatch(limits(i), "^\d+:[0-5]\d$") Then
                    _sis.SetStr(14, i, "_strValue$", limits(i))
                Else
                    'convert mm:ss into decimal minutes for band name
                    Dim thisMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(limits(i), "^(?<minutes>\d+):(?<seconds>[0-5]\d)$")
                    Dim newLimit As Double = CDbl(thisMatch.Groups("minutes").Value) + CDbl(thisMatch.Groups("seconds").Value) / 60
                    _sis.SetStr(14, i, "_strValue$", newLimit.ToString)
                End If

                ' The unit is empty for own expressions, so the title is just the limit text after
                ' Trim.
                _sis.SetStr(14, i, "_title$", (limits(i) & " " & decoratedlimit).Trim)
            Next

            ' Stored under a fixed name so that CopyIsosToNewOverlay can put the same theme on
            ' each split overlay.
            _sis.StoreTheme("RoutingTools.ColourSpread")
            _sis.InsertOverlayTheme(overlayNo, "RoutingTools.ColourSpread", 0)
            _sis.EnableOverlayTheme(overlayNo, 0, -1)

            ' 3=multiply compositing mode
            _sis.SetInt(5, overlayNo, "_compositingMode&", 3)
            ' Overlay pen and brush are blanked so the theme colours are the only ones drawn.
            _sis.SetStr(5, overlayNo, "_pen$", "Blank")
            _sis.SetStr(5, overlayNo, "_brush$", "Blank")
        End If
    End Sub

    Private Sub CheckBoxApplyTheme_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxApplyTheme.CheckedChanged
        Dim setting As String = "No"
        If CheckBoxApplyTheme.Checked Then
            setting = "Yes"
        End If
        ' Saved as Yes or No, which is what Load compares against.
        _sis.SetProfileStr("RoutingTools::IsochroneApplyTheme$", setting)
    End Sub

    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        SaveMeasurementOption(_sis, ComboBoxMeasurementOption, lblNoGoArea)
        ' OK is usable whenever any measurement entry is selected.
        Me.cmdOK.Enabled = (ComboBoxMeasurementOption.SelectedIndex > -1)
    End Sub


    ''' <summary>
    ''' Maps the selected index to a profile string; index 0 or any unlisted index saves ALL.
    ''' </summary>
    Private Sub ComboBoxOutput_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOutput.SelectedIndexChanged
        Dim mode As String = "ALL"

        Select Case ComboBoxOutput.SelectedIndex
            Case 1
                mode = "EACH"
            Case 2
                mode = "POINT"
            Case 3
                mode = "LIMIT"
        End Select

        _sis.SetProfileStr("RoutingTools::OutputMode$", mode)
    End Sub

    ''' <summary>
    ''' Inverse of ComboBoxOutput_SelectedIndexChanged; an unknown stored value falls back to index
    ''' 0. Setting SelectedIndex raises that handler whenever the index changes, so the same mode is
    ''' written back.
    ''' </summary>
    Private Sub RecallOutputMode()
        Dim mode As String = _sis.GetProfileStr("RoutingTools::OutputMode$", "ALL")

        Select Case mode
            Case "ALL"
                ComboBoxOutput.SelectedIndex = 0
            Case "EACH"
                ComboBoxOutput.SelectedIndex = 1
            Case "POINT"
                ComboBoxOutput.SelectedIndex = 2
            Case "LIMIT"
                ComboBoxOutput.SelectedIndex = 3
            Case Else
                ComboBoxOutput.SelectedIndex = 0
        End Select
    End Sub

#Region "Collation"

    ''' <summary>
    ''' Index 0 keeps all items on one overlay. Other modes read the distinct values of the point
    ''' attribute from the overlay and move items into new overlays by property filter, then remove
    ''' the now-emptied source overlay. Intersection items have the point attribute removed, so they
    ''' are moved separately by Type$.
    ''' </summary>
    Private Sub CollateOutput(isoOverlay As Integer, AttName As String, Limits As String())
        Dim usename As String = AttName

        If AttName = "_id&" Then
            usename = "FromItem&"
        End If

        If ComboBoxOutput.SelectedIndex = 0 Then
            'all on one overlay - do nothing
            Return
        End If

        'get a list of relevant items
        Call _sis.OpenOverlayCursor("c", isoOverlay, usename, -1)
        ' Values come back as one comma-joined string with "NULL" for missing values; those
        ' entries are dropped and duplicates removed below.
        Dim attrList As String = _sis.GetCursorValues("c", 0, 0, ",", "NULL")
        Call _sis.CloseCursor("c")

        If String.IsNullOrWhiteSpace(attrList) Then
            Return
        End If

        Dim cleanAttrList As New List(Of String)
        Dim values As String() = attrList.Split(",")
        For Each aVal As String In values
            If Not aVal = "NULL" Then
                If Not cleanAttrList.Contains(aVal) Then
                    cleanAttrList.Add(aVal)
                End If
            End If
        Next

        If cleanAttrList.Count <= 0 Then
            Return
        End If

        If usename.EndsWith("$") Then
            ' Only text values are sorted; numeric values keep the order the cursor returned.
            cleanAttrList.Sort()
        End If

        Select Case ComboBoxOutput.SelectedIndex
            Case 1 'Each on a separate overlay
                ' Limits are walked from last to first. For points A and B with limits "5 10",
                ' overlays are created for 10/A, 10/B, 5/A, 5/B and then Intersection.
                For i As Integer = Limits.GetUpperBound(0) To 0 Step -1
                    For Each attribute As String In cleanAttrList
                        Dim properVal As String = attribute
                        If usename.EndsWith("$") Then
                            ' Text values are quoted with inner quotes doubled, e.g. O'Neil
                            ' becomes 'O''Neil'.
                            properVal = "'" & attribute.Replace("'", "''") & "'"
                        End If

                        _sis.CreatePropertyFilter("IsoFilter", String.Format("{0}={1} AND IsochroneLimit$='{2}'", usename, properVal, Limits(i)))
                        CopyIsosToNewOverlay(isoOverlay, "Isochrone: point id:" & attribute & " limit:" & Limits(i))
                    Next
                Next

                _sis.CreatePropertyFilter("IsoFilter", "Type$='Intersection'")
                CopyIsosToNewOverlay(isoOverlay, "Isochrones: Intersection")

                _sis.RemoveOverlay(isoOverlay)

            Case 2 'Each overlay per point
                For Each attribute As String In cleanAttrList
                    Dim properVal As String = attribute
                    If usename.EndsWith("$") Then
                        properVal = "'" & attribute.Replace("'", "''") & "'"
                    End If

                    _sis.CreatePropertyFilter("IsoFilter", String.Format("{0}={1}", usename, properVal))
                    CopyIsosToNewOverlay(isoOverlay, "Isochrones: point id:" & attribute)
                    _sis.SetInt(5, isoOverlay, "_compositingMode&", 3)
                Next

                _sis.CreatePropertyFilter("IsoFilter", "Type$='Intersection'")
                CopyIsosToNewOverlay(isoOverlay, "Isochrones: Intersection")

                _sis.RemoveOverlay(isoOverlay)

            Case 3 'Each overlay per limit
                ' Groups every item, whatever its point, by the raw limit text.
                For i As Integer = Limits.GetUpperBound(0) To 0 Step -1
                    _sis.CreatePropertyFilter("IsoFilter", String.Format("IsochroneLimit$='{0}'", Limits(i)))
                    CopyIsosToNewOverlay(isoOverlay, "Isochrones: limit:" & Limits(i))
                Next

                _sis.RemoveOverlay(isoOverlay)

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Scans the items that match IsoFilter, creates an overlay at the next index and makes it the
    ''' default so the copies land there. The originals are then deleted, so each item moves to at
    ''' most one new overlay. No matches means no overlay is created. The colour theme is reapplied
    ''' when that box is ticked.
    ''' </summary>
    Private Sub CopyIsosToNewOverlay(isoOverlay As Integer, overlayName As String)
        Dim numItems As Integer = _sis.ScanOverlay("isos", isoOverlay, "IsoFilter", "")
        If numItems > 0 Then
            Dim newOverlay As Int16 = _sis.GetInt(4, 0, "_nOverlay&")
            _sis.CreateInternalOverlay(overlayName, newOverlay)
            _sis.SetInt(4, 0, "_nDefaultOverlay&", newOverlay)

            _sis.CombineLists("copythese", "isos", "isos", 1)
            _sis.CopyListItems("copythese")
            _sis.EmptyList("copythese")
            _sis.Delete("isos")

            If CheckBoxApplyTheme.Checked Then
                _sis.SetStr(5, newOverlay, "_pen$", "Blank")
                _sis.SetStr(5, newOverlay, "_brush$", "Blank")
                _sis.InsertOverlayTheme(newOverlay, "RoutingTools.ColourSpread", 0)
                _sis.EnableOverlayTheme(newOverlay, 0, -1)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Captures the open item's attributes so they can be written onto another item later. Every
    ''' name is kept. Each name ending in $, # or &amp; adds one entry to the string, double, int
    ''' and object lists, holding its value in the list for its type and empty or zero in the
    ''' others. write() sets the values back by suffix on whatever item is open, and ignores any
    ''' error.
    ''' </summary>
    Private Class attributeCollection

        Private nameList As New List(Of String)
        Private stringList As New List(Of String)
        Private doubleList As New List(Of Double)
        Private intList As New List(Of Integer)
        Private varList As New List(Of Object)
        Private _sis As Talbenor.SIS.GisLink.Library.Desktop

        Public Sub New(sis As Talbenor.SIS.GisLink.Library.Desktop)
            _sis = sis

            Dim AttributeNames As String() = _sis.GetStr(0, 0, "_attributes$").Split(" ")
            For Each aName As String In AttributeNames
                If aName <> "" Then
                    nameList.Add(aName)
                    Dim extensionChar As String = aName.Substring(aName.Length - 1, 1)
                    Select Case extensionChar
                        Case "$"
                            stringList.Add(_sis.GetStr(0, 0, aName))
                            doubleList.Add(0)
                            intList.Add(0)
                            varList.Add(0)
                        Case "#"
                            stringList.Add("")
                            doubleList.Add(_sis.GetFlt(0, 0, aName))
                            intList.Add(0)
                            varList.Add(0)
                        Case "&"
                            stringList.Add("")
                            doubleList.Add(0)
                            intList.Add(_sis.GetInt(0, 0, aName))
                            varList.Add(0)
                        Case "@"
                            stringList.Add("")
                            doubleList.Add(0)
                            intList.Add(0)
                            varList.Add(_sis.GetProperty(0, 0, aName))
                    End Select
                End If
            Next

        End Sub

        Public Sub write()
            If nameList.Count = 0 Then
                Exit Sub
            End If
            Try
                For i As Integer = 0 To nameList.Count - 1
                    Dim aName As String = nameList(i)
                    Dim extensionChar As String = aName.Substring(aName.Length - 1, 1)
                    Select Case extensionChar
                        Case "$"
                            _sis.SetStr(0, 0, aName, stringList(i))
                        Case "#"
                            _sis.SetFlt(0, 0, aName, doubleList(i))
                        Case "&"
                            _sis.SetInt(0, 0, aName, intList(i))
                        Case "@"
                            _sis.SetProperty(0, 0, aName, varList(i))
                    End Select
                Next
            Catch ex As Exception
            End Try
        End Sub
    End Class

End Class
