' Runs a dialog that finds the item in a chosen overlay that costs least to reach over the routing
' network from a start point. The start point is either the single selected item or a position the
' user picks on the map. Load restores saved settings and fills the overlay list, and the
' measurement combo sets _routingOption, which cmdOK_Click reads throughout. cmdOK_Click checks
' the search limit, gets the start point, then calls FindNearestByOsrm for the OSRM mode or
' FindNearest for every other mode. The formatted cost goes into the shared loader, and both
' searches add temporary overlays and lists and restore the default overlay before returning.
Option Strict On
Imports Talbenor.SIS.GisLink.Library
Public Class frmFindNearest
#Region "Declarations"
    ''' <summary>
    ''' Index of the saved overlay in the overlay combo. It stays -1 when no overlay name matches,
    ''' and then the combo is left with no selection.
    ''' </summary>
    Private gvOverlayNo As Integer = -1
    Private gvOverlayName As String = ""
    ''' <summary>
    ''' Snap radius for reaching the network. The 5000 default is replaced in Load by the result of
    ''' adjustedRadius.
    ''' </summary>
    Private _maxSnapToNetwork As Double = 5000
    ''' <summary>
    ''' Stays Nothing until the measurement combo raises SelectedIndexChanged. cmdOK_Click uses it
    ''' without a null check, so OK must stay disabled until an option is chosen.
    ''' </summary>
    Private _routingOption As RoutingOption = Nothing
    Private _sis As Desktop
    Private _loader As loader = Nothing

#End Region
#Region "Methods - Constructor"
    Public Sub New(MapEdit As Desktop, ByRef loader As loader)
        InitializeComponent()
        _sis = MapEdit
        _loader = loader
        ' Clears the outputs the caller reads after the dialog closes. They keep these empty
        ' values unless cmdOK_Click finds a route with a cost of at least 0.001.
        _loader.routeCost = ""
        _loader.ShowDirections = False
    End Sub
#End Region
#Region "Methods - Private"
    Private Sub frmFindNearest_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Writes originalFormulaCaching back to the formula cache setting on every close, whether
        ' the user pressed OK, pressed Cancel or cancelled the position prompt.
        _sis.SetInt(2, 0, "_FormulaCache&", originalFormulaCaching)
    End Sub
    Private Sub frmFindNearest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetValuesAndFilters(_sis, lblNoGoArea)
        ' OK is enabled only if SetUpMeasurementOption succeeds. The combo's change handler can
        ' enable or disable it again later.
        cmdOK.Enabled = SetUpMeasurementOption(_sis, ComboBoxMeasurementOption, RoutingCommand.FindMyNearest)

        txtMaxDistance.Text = _sis.GetProfileStr("RoutingTools::FindNearestMaxDistance$", "2000")
        chkCreateLine.Checked = _sis.GetProfileStr("RoutingTools::FindMyNearestCreateRoute$", CStr(False)) = CStr(True)

        ' Builds a temporary "Selected" list only to count it, so the option is offered only when
        ' exactly one item is selected. The list is then emptied.
        _sis.CreateListFromSelection("Selected")
        chkSelectedItem.Enabled = sisGetListSize(_sis, "Selected") = 1
        EmptyList(_sis, "Selected")
        chkSelectedItem.Checked = _sis.GetProfileStr("RoutingTools::FindNearestUseSelectedItem$", CStr(False)) = CStr(True)
        If (chkSelectedItem.Enabled) Then
            ' Rebuilds "Selected" so that FindNearest can open its first entry as the start item.
            _sis.CreateListFromSelection("Selected")
        End If


        'fill the value in the combobox x: list of the overlay
        gvOverlayName = _sis.GetProfileStr("RoutingTools::FindMyNearestOverlayName$", "")
        ' Adds every overlay name to the combo in index order, so a combo index equals an overlay
        ' number. If two overlays share the saved name, the last one wins.
        For i As Integer = 0 To _sis.GetInt(4, 0, "_nOverlay&") - 1
            Dim l_overlayName As String = _sis.GetStr(5, i, "_name$")
            cbOverlay.Items.Add(l_overlayName)

            'if found a name - fill the number
            If (gvOverlayName = l_overlayName) Then
                gvOverlayNo = i
            End If

        Next
        ' if founded gvOverlayNo>=0 then
        If (gvOverlayNo >= 0) Then cbOverlay.SelectedIndex = gvOverlayNo
        _maxSnapToNetwork = adjustedRadius(_sis, _maxSnapToNetwork)
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim x1 As Double
        Dim y1 As Double
        Dim z1 As Double
        Dim NearestExists As Boolean
        ' The selected item is used only when the box is both enabled (exactly one item selected
        ' at load time) and checked.
        NearestExists = chkSelectedItem.Enabled And chkSelectedItem.Checked
        Dim l_KMOrMiles As Boolean = _sis.GetProfileStr("RoutingTools::DistanceFormat$", "KM") = "KM"
        'check if the combobox was choosen with an overlay
        If cbOverlay.SelectedIndex < 0 Then
            TopMostMsgBox("No overlay selected", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            Return
        End If
        Dim MaxDistance As Double
        Dim MaxDistanceWasNumeric As Boolean
        Try
            ' In the two shortest-distance modes the number is read as kilometres and scaled to
            ' metres, so an entry of 2 becomes 2000.
            MaxDistance = CDbl(txtMaxDistance.Text)
            If _routingOption.Mode = "SHORTEST_SIS" _
                Or _routingOption.Mode = "SHORTEST_OSRM" _
                Then
                'Shortest Distance
                'User is expected to enter a limit in KM.
                MaxDistance *= 1000
            End If
            MaxDistanceWasNumeric = True
        Catch ex As Exception
            ' A non-numeric entry is accepted only in time-based or own-expression modes, and only
            ' in the form minutes:seconds with seconds from 00 to 59. VB's Or and And here
            ' evaluate both sides.
            MaxDistanceWasNumeric = (IsTimeBasedRouting(_routingOption.Mode) _
                            Or _routingOption.Mode.StartsWith("OWN_EXPRESSION")) _
                            And System.Text.RegularExpressions.Regex.IsMatch(txtMaxDistance.Text, "^\d+:[0-5]\d$")
            If Not MaxDistanceWasNumeric Then
                MsgBox("Invalid search radius entered", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                Exit Sub
            End If
            Dim timeMatch As System.Text.RegularExpressions.Match _
                = System.Text.RegularExpressions.Regex.Match(txtMaxDistance.Text, "^(?<minutes>\d+):(?<seconds>[0-5]\d)$")
            ' Turns m:ss into decimal minutes. For example, 12:30 gives 12 + 30/60 = 12.5.
            MaxDistance = CDbl(timeMatch.Groups("minutes").Value) _
                        + (CDbl(timeMatch.Groups("seconds").Value) / 60)
        End Try
        ' Rejects zero and negative limits, including 0:00.
        If MaxDistance < 0.01 Then
            TopMostMsgBox("Search radius too small", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            Return
        End If
        If RoutingSupportsNoGoLocus(_routingOption.Mode) Then
            If Not NoGoLocusAvailable(_sis) Then
                Return
            End If
        End If
        'save the values
        gvOverlayNo = cbOverlay.SelectedIndex
        gvOverlayName = _sis.GetStr(5, gvOverlayNo, "_name$")

        _sis.SetProfileStr("RoutingTools::FindMyNearestOverlayName$", gvOverlayName)

        ' Hides the dialog so the map is free for the position prompt and for the result message
        ' boxes that follow.
        Visible = False

        If NearestExists Then
            ' Opens the first item of the current selection, whose origin is taken as the start
            ' point.
            _sis.OpenSel(0)
            If _sphericalCoordinates Then
                x1 = _sis.GetFlt(0, 0, "_oLon#")
                y1 = _sis.GetFlt(0, 0, "_oLat#")
            Else
                x1 = _sis.GetFlt(0, 0, "_ox#")
                y1 = _sis.GetFlt(0, 0, "_oy#")
            End If
        Else
            _sis.SetStr(2, 0, "_ArgPrompt$", "Position to start route from")
            _sis.SetInt(2, 0, "_RubberBandMode&", 0)

            Dim NextArgument As Integer

            ' GetPosEx returning 3 ends the loop with the start position in x1 and y1. A return of
            ' 0 clears the prompt and rubber-band mode and ends the command.
            Do
                ' Any return value other than 0 or 3 repeats the prompt.
                NextArgument = _sis.GetPosEx(x1, y1, z1)
                If NextArgument = 3 Then Exit Do
                If NextArgument = 0 Then
                    _sis.SetStr(2, 0, "_ArgPrompt$", "")
                    _sis.SetInt(2, 0, "_RubberBandMode&", 0)
                    Me.Close()
                    Return
                End If
            Loop

        End If

        Dim line As Double = -1

        If _routingOption.Mode = "SHORTEST_OSRM" Then
            ' Returns -1 when no target could be measured, and that case gets the KM message
            ' below.
            line = FindNearestByOsrm(gvOverlayNo, x1, y1, MaxDistance)
            If line < 0 Then
                TopMostMsgBox(String.Format("None found within {0} KM", txtMaxDistance.Text), MessageBoxButtons.OK, MessageBoxIcon.Information, gvMsgBoxTitle)
            End If
        Else
            line = FindNearest(gvOverlayNo, x1, y1, _routingOption.Expression, NearestExists, MaxDistance, chkCreateLine.Checked)

            ' FindNearest returns 0 when MultiRoute gave no candidate other than the start item. A
            ' cost below 0.001 is treated the same way. The cause is then found by testing whether
            ' the start point links to the network automatically.
            If line >= 0 And line < 0.001 Then
                Dim autoStatus As AutoLinkStatus = linksAreAutomatic(_sis, x1, y1, _maxSnapToNetwork)
                Select Case autoStatus
                    Case AutoLinkStatus.Automatic
                        Dim msg As String = "None found within " & txtMaxDistance.Text
                        ' The unit is added only for the shortest-distance and time-based modes.
                        ' An own expression shows the bare number.
                        If _routingOption.Mode = "SHORTEST_SIS" Then msg &= " KM"
                        If IsTimeBasedRouting(_routingOption.Mode) Then msg &= " minutes"
                        TopMostMsgBox(msg, MessageBoxButtons.OK, MessageBoxIcon.Information, gvMsgBoxTitle)

                    Case AutoLinkStatus.NoneFound
                        TopMostMsgBox("Point is too far from the network", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)

                    Case AutoLinkStatus.NotAutomatic
                        TopMostMsgBox("Not all links are Automatic - see Routing Tools / Settings / General", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)

                End Select
            End If
        End If


        ' Shortest modes get a distance in the saved unit. Time-based modes, and own expressions
        ' that convert to minutes, get minutes in either fixed or minutes-and-seconds form. Other
        ' own expressions get a bare fixed number.
        If line >= 0.001 Then
            Dim ResultString As String = "Nearest is "
            If _routingOption.Mode = "SHORTEST_SIS" _
                Or _routingOption.Mode = "SHORTEST_OSRM" Then
                'Shortest distance
                If _sis.GetProfileStr("RoutingTools::DistanceFormat$", "KM") = "MI" Then
                    ResultString &= FormatMiles(line)
                Else
                    ResultString &= FormatKilometres(line)
                End If
            End If
            If IsTimeBasedRouting(_routingOption.Mode) _
                            Or (_routingOption.Mode.StartsWith("OWN_EXPRESSION") _
                                And ExpressionHasConversionToMinutes(_routingOption.Expression)) Then
                'Time-based expression
                If globals.TimeOutputFormat = 0 Then
                    ResultString &= Format(line, "fixed") & " minutes"
                Else
                    ResultString &= MinsAndSecs(line)
                End If
            End If
            If _routingOption.Mode.StartsWith("OWN_EXPRESSION") _
                    And Not ExpressionHasConversionToMinutes(_routingOption.Expression) Then
                'Own Expression
                ResultString &= Format(line, "fixed")
            End If
            _loader.routeCost = ResultString
            If chkCreateLine.Checked Then
                ' When a route line was drawn, it is selected so the caller can show directions
                ' for it.
                _loader.ShowDirections = True
                _sis.DeselectAll()
                _sis.SelectItem()
            End If

        End If

        ' finally DialogResult=OK and close the form
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns -1 when the start point cannot be snapped to a link, when the start item is missing
    ''' from the routing list, or when MultiRoute fails. It returns 0 when no other candidate comes
    ''' back. Otherwise it returns the cost measured from the snapped start to the network point
    ''' nearest the cheapest target, and it can draw that route.
    ''' </summary>
    Private Function FindNearest(ByVal iOverlay As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal Formula As String, ByVal UseSelectedItem As Boolean, ByVal dDistanceLimit As Double, ByVal CreateLine As Boolean) As Double
        ' Initialise variables to return values
        Dim FoundX As Double
        Dim FoundY As Double
        Dim sisFound As Double = -1  'Since distances may be slightly negative if calculations return imprecise values of '0' when in fact the closest point is on the line
        Dim FoundOverlayNo As Integer = -1

        Dim DefaultOverlay As Integer = _sis.GetInt(4, 0, "_nDefaultOverlay&")
        Dim FoundLinkXY As String = ""
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim snapX As Double
        Dim snapY As Double
        Dim snapZ As Double

        ' use of Snap2D to speed up SISMultiRoute
        Try
            ' Snaps the start position to the nearest link within the snap radius. The snapped
            ' point, not the raw click, is used later as the route start.
            FoundLinkXY = _sis.Snap2D(x1, y1, _maxSnapToNetwork, 0, "L", "LinksOnly", "")
        Catch ex As Exception
            sisFound = sisFound
            Return sisFound
        End Try

        Dim itemId As Integer = -1
        Dim datasetId As Integer = -1
        Dim index As Integer = -1
        'create x,y for the line (link) found by Snap2D 

        sisSplitPos(_sis, x, y, z, FoundLinkXY)

        ' Fill List "Targets" with the overlay chosen
        _sis.CreateListFromOverlay(iOverlay, "Targets")
        ' Empty List "ForRouting"
        sisEmptyList(_sis, "ForRouting")
        ' if useSelectedItem =True -> add the selected item to list "ForRouting", if false, create an internal overlay "FromPoint" & fill with the x,y points & create it
        If UseSelectedItem Then ' there is already a selected item 
            _sis.OpenList("Selected", 0)
            _sis.AddToList("ForRouting")
        Else
            ' Adds a new internal overlay at the next free index and makes it the default, so the
            ' start point created next goes into it. FoundOverlayNo records the overlay so it can
            ' be removed afterwards.
            FoundOverlayNo = _sis.GetInt(4, 0, "_nOverlay&")
            _sis.CreateInternalOverlay("FromPoint", CShort(FoundOverlayNo))
            _sis.SetInt(4, 0, "_nDefaultOverlay&", FoundOverlayNo)
            _sis.CreatePoint(x, y, 0, "", 0, 1)
            _sis.SetStr(0, 0, "RoutingTools$", "FromPoint")
            _sis.UpdateItem()
            _sis.AddToList("ForRouting")
        End If


        ' Records the identity of the current item, either the opened selected item or the new
        ' point. This lets it be found again in the merged list.
        itemId = sisGetInt(_sis, 0, 0, "_id&")
        datasetId = sisGetDataset(_sis)

        ' append the Targets list to "ForRouting"
        SisCombineLists(_sis, "ForRouting", "ForRouting", "Targets", 2)
        ' Empty Targets list 
        sisEmptyList(_sis, "Targets")


        Dim count As Integer = sisGetListSize(_sis, "ForRouting")
        ' MultiRoute needs the start's position within "ForRouting". That position is also
        ' excluded from the candidates when the result is parsed.
        index = getListIndex(_sis, "ForRouting", itemId, datasetId)
        If index = -1 Then
            TopMostMsgBox("Item not found", MessageBoxButtons.OK, MessageBoxIcon.Error, "Error")
            Return sisFound
        End If

        Dim MultiRouteData As String = ""
        Dim MultiRouteLimit As Double = _maxSnapToNetwork
        Dim NotAllLinksAutomatic As Boolean = False
        Dim StartingOverlay As Integer
        Dim OutputOverlay As Integer
        StartingOverlay = _sis.GetInt(4, 0, "_nDefaultOverlay&")
        OutputOverlay = _sis.GetInt(4, 0, "_nOverlay&")
        ' MultiRoute writes its output into a fresh top overlay, which the Finally block removes.
        ' The default overlay is then restored to whatever was the default before, which is the
        ' start overlay when one was created.
        _sis.CreateInternalOverlay("MultiRoute output", OutputOverlay)
        _sis.SetInt(4, 0, "_nDefaultOverlay&", OutputOverlay)
        ' Route on a copy named "tempList" so that "ForRouting" stays intact for OpenList after
        ' the call.
        _sis.CombineLists("tempList", "ForRouting", "ForRouting", 1)
        Try
            MultiRouteData = _sis.MultiRoute("tempList",
                                             index, count,
                                             dDistanceLimit, MultiRouteLimit,
                                             Formula,
                                             "TopologyFilter",
                                             gvNoGoLocusName)
        Catch ex As Exception
            ' The start overlay lies below the output overlay, so removing it moves the output
            ' overlay down one, and Finally then restores the main form's default overlay.
            If FoundOverlayNo <> -1 Then
                _sis.RemoveOverlay(CShort(FoundOverlayNo))
                OutputOverlay -= 1
            End If
            _sis.SetInt(4, 0, "_nDefaultOverlay&", DefaultOverlay)
            StartingOverlay = DefaultOverlay
            Dim errorMsg As New Text.StringBuilder
            errorMsg.Append(ex.Message)
            errorMsg.Append(vbCrLf)
            errorMsg.Append("Are all links 'automatic'?")
            errorMsg.Append(vbCrLf)
            errorMsg.Append("See Settings - General")
            TopMostMsgBox(errorMsg.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            NotAllLinksAutomatic = True
        Finally
            ' The Finally block runs on both success and failure. On failure, OutputOverlay and
            ' StartingOverlay have already been adjusted by the Catch block.
            _sis.EmptyList("tempList")
            _sis.RemoveOverlay(OutputOverlay)
            _sis.SetInt(4, 0, "_nDefaultOverlay&", StartingOverlay)
        End Try
        If NotAllLinksAutomatic Then Return sisFound
        'Clean the data received :
        MultiRouteData = MultiRouteData.Replace("(", "")
        Dim sectionsOfString() As String = Split(MultiRouteData, ")")
        Dim lowestValue As Double = 1000000  'arbitrary large value
        Dim lowestRouteId As Integer = -1
        For nPos As Integer = 0 To sectionsOfString.GetUpperBound(0) - 1
            Dim s() As String = Split(sectionsOfString(nPos), ",")
            Dim value As Double = CDbl(s(1))
            Dim routeId As Integer = CInt(s(0))
            ' Keeps the lowest cost that is not the start item's own entry. Costs at or above the
            ' 1000000 starting value are never chosen.
            If value < lowestValue And routeId <> index Then
                lowestValue = value
                lowestRouteId = routeId
            End If

        Next
        _sis.DeselectAll()
        If (lowestRouteId = -1) Then
            'Possibility that all links are not Automatic
            'Or  the from point has no near link 
            If (FoundOverlayNo <> -1) Then
                _sis.RemoveOverlay(CShort(FoundOverlayNo))
            End If
            'set back the default overlay, the one used in main form
            _sis.SetInt(4, 0, "_nDefaultOverlay&", DefaultOverlay)
            ' Zero means "nothing found", and cmdOK_Click reports the likely cause.
            Return 0
        End If

        ' Opens the winning target by its position in "ForRouting" and reads its origin.
        _sis.OpenList("ForRouting", lowestRouteId)
        If _sphericalCoordinates Then
            FoundX = _sis.GetFlt(0, 0, "_oLon#")
            FoundY = _sis.GetFlt(0, 0, "_oLat#")
        Else
            FoundX = _sis.GetFlt(0, 0, "_ox#")
            FoundY = _sis.GetFlt(0, 0, "_oy#")
        End If

        Dim snapOK As Boolean = True
        Try
            'Now need nearest to this point on any link which is NOT merged to a link in 'for routing' list
            FoundLinkXY = _sis.Snap2D(FoundX, FoundY, _maxSnapToNetwork, 0, "LVM", "TopologyFilter", "")
            sisSplitPos(_sis, snapX, snapY, snapZ, FoundLinkXY)
        Catch ex As Exception
            snapOK = False
        End Try
        If (FoundOverlayNo <> -1) Then
            ' Removes the start point overlay before the overlay count is read below, so a "My
            ' Nearest" overlay takes the freed top index.
            _sis.RemoveOverlay(CShort(FoundOverlayNo))
        End If
        _sis.SetInt(4, 0, "_nDefaultOverlay&", DefaultOverlay)

        If snapOK Then
            ' Now find and measure the nearest route to that point
            Dim StartingOverlayNo As Integer = _sis.GetInt(4, 0, "_nOverlay&")
            If CreateLine Then
                _sis.CreateInternalOverlay("My Nearest", CShort(StartingOverlayNo))
                _sis.SetInt(4, 0, "_nDefaultOverlay&", StartingOverlayNo)
            End If
            ' Measures from the snapped start to the snapped target with the chosen formula,
            ' filter and no-go locus. When CreateLine is set, the route is also drawn into the new
            ' default overlay.
            sisFound = sisMeasureRoute(_sis,
                                       x, y, 0,
                                       snapX, snapY, 0,
                                       Formula, "TopologyFilter", gvNoGoLocusName, CreateLine)
            If CreateLine Then
                StyleRouteLine(_sis, True)
            End If
        End If

        'set back the default overlay
        _sis.SetInt(4, 0, "_nDefaultOverlay&", DefaultOverlay)

        Return sisFound

    End Function


    ''' <summary>
    ''' Searches the targets inside a square that reaches limit units from the start point in each
    ''' direction. Each target is measured by route, and the shortest positive result is kept.
    ''' Returns that cost, or -1 when the square is empty or no measure succeeds.
    ''' </summary>
    Private Function FindNearestByOsrm(overlayNo As Integer, x As Double, y As Double, limit As Double) As Double
        Dim d As Double = -1

        _sis.CreateRectLocus("maxbox", x - limit, y - limit, x + limit, y + limit)
        ' Sets the test mode of the "maxbox" locus before it is used to filter the overlay scan.
        _sis.ChangeLocusTestMode("maxbox", 2, 2)
        Dim fx As Double
        Dim fy As Double
        Dim count As Integer = _sis.ScanOverlay("targets", overlayNo, "", "maxbox")
        If count > 0 Then
            Dim shortestSoFar As Double = Double.MaxValue
            Dim indexOfShortest As Integer = -1
            For i As Integer = 0 To _sis.GetListSize("targets") - 1
                _sis.OpenList("targets", i)
                Dim x2 As Double
                Dim y2 As Double
                If _sphericalCoordinates Then
                    x2 = _sis.GetFlt(0, 0, "_oLon#")
                    y2 = _sis.GetFlt(0, 0, "_oLat#")
                Else
                    x2 = _sis.GetFlt(0, 0, "_ox#")
                    y2 = _sis.GetFlt(0, 0, "_oy#")
                End If
                Dim distance As Double = Double.MaxValue
                Try
                    ' A failed measurement leaves distance at MaxValue, so that target is skipped.
                    ' A result of zero is also never chosen.
                    distance = _sis.MeasureRoute(x, y, 0, x2, y2, 0, _routingOption.Expression, "", "", 0)
                    If distance > 0 And distance < shortestSoFar Then
                        indexOfShortest = i
                        shortestSoFar = distance
                        fx = x2
                        fy = y2
                    End If
                Catch ex As Exception
                End Try
            Next
            If indexOfShortest >= 0 Then
                d = shortestSoFar
                If chkCreateLine.Checked = True Then
                    Dim lineOverlay As Integer = _sis.GetInt(4, 0, "_nOverlay&")
                    Dim oldDefaultOverlay As Integer = _sis.GetInt(4, 0, "_nDefaultOverlay&")
                    _sis.CreateInternalOverlay("My Nearest", CShort(lineOverlay))
                    _sis.SetInt(4, 0, "_nDefaultOverlay&", lineOverlay)
                    ' Measures the winning route again with a different last argument, this time
                    ' into a new top overlay for the drawn line. The old default overlay is
                    ' restored afterwards.
                    _sis.MeasureRoute(x, y, 0, fx, fy, 0, _routingOption.Expression, "", "", -1)
                    StyleRouteLine(_sis, True)
                    _sis.SetInt(4, 0, "_nDefaultOverlay&", oldDefaultOverlay)
                End If
            End If
            _sis.EmptyList("targets")
        End If
        ' The box locus is deleted on every path, and the "targets" list is emptied only when the
        ' scan found something.
        DeleteLocus(_sis, "maxbox")
        Return d
    End Function

    Private Sub chkSelectedItem_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectedItem.CheckedChanged
        If (chkSelectedItem.Checked) Then
            _sis.SetProfileStr("RoutingTools::FindNearestUseSelectedItem$", CStr(True))
        Else
            _sis.SetProfileStr("RoutingTools::FindNearestUseSelectedItem$", CStr(False))
        End If
    End Sub

    Private Sub chkCreateLine_CheckedChanged(sender As Object, e As EventArgs) Handles chkCreateLine.CheckedChanged
        _sis.SetProfileStr("RoutingTools::FindMyNearestCreateRoute$", CStr(chkCreateLine.Checked))
    End Sub

    Private Sub txtMaxDistance_Leave(sender As Object, e As EventArgs) Handles txtMaxDistance.Leave
        ' Only plain numbers are saved, so an m:ss entry and an empty box leave the saved limit
        ' unchanged.
        If txtMaxDistance.Text <> "" Then
            Dim dDistance As Double
            Try
                dDistance = CDbl(txtMaxDistance.Text)
            Catch ex As Exception
                Exit Sub
            End Try
            _sis.SetProfileStr("RoutingTools::FindNearestMaxDistance$", CStr(dDistance))
        End If
    End Sub

    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        SaveMeasurementOption(_sis, ComboBoxMeasurementOption, lblNoGoArea)
        ' Stores the chosen option for cmdOK_Click. OK is enabled only while the combo has a
        ' selection.
        _routingOption = CType(ComboBoxMeasurementOption.SelectedItem, RoutingOption)
        cmdOK.Enabled = ComboBoxMeasurementOption.SelectedIndex > -1
    End Sub
#End Region
End Class
