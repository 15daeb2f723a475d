' Handles the later pages of the multi-point routing wizard: committing where coordinates are read
' from, moving named locations between available and selected lists for the from and to sides, and
' checking the finish page before routes are calculated. Choices are stored as _sis profile
' strings so the pages can restore them next time. Adding a location reads its X and Y through
' GetDouble from the dataset item just opened and, when snapping is on, checks that it snaps to
' the network. It then records a RouteLocation in FromLocations or ToLocations, and removal undoes
' both the list box move and that RouteLocation. The coordinate property names that the add
' methods read are set when the attribute page is committed.
Imports Talbenor.SIS.GisLink.Library
Imports Talbenor.SIS.GisLink.Library.Desktop
Imports System.IO
Imports System.Text
Imports System
Imports System.Data.OleDb

Partial Public Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the attribute page by choosing, for each side, where X and Y come from: the two
    ''' chosen attribute combos, or the item's origin properties when the attribute option is off.
    ''' The origin names end in "#", so GetDouble reads them with GetFlt rather than parsing a
    ''' string, and spherical data uses the longitude/latitude pair. When the origin is used, the
    ''' profile gets empty X/Y names and UseOrigin "Yes".
    ''' </summary>
    Private Sub WizardPageMeasSelectAttributes_BeforeMoveNext(ByVal sender As Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPageMeasSelectAttributes.Commit
        ' Flag that the location lists will need updating, so cleared before they are re-filled 
        _measurePointsHaveBeenSelected = False
        _measurePointsMustPopulateLists = True ' only SELECTED locations are displayed (when returning to WizardPageSelectPoints the list of rejected locations must be dropped
        ' save hold in the corresponding app strings
        _sis.SetProfileStr("RoutingTools::MultiPoint::FromAttribute$", CStr(Me.cbFromAtt.SelectedItem))
        _sis.SetProfileStr("RoutingTools::MultiPoint::ToAttribute$", CStr(Me.cbToAtt.SelectedItem))

        If rbFromAttributes.Checked Then
            _fromAttributeX = CStr(cbFromX.SelectedItem)
            _fromAttributeY = CStr(cbFromY.SelectedItem)

            _sis.SetProfileStr("RoutingTools::MultiPoint::FromAttX$", _fromAttributeX)
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromAttY$", _fromAttributeY)
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromUseOrigin$", "No")
        Else
            If _sphericalCoordinates Then
                _fromAttributeX = "_oLon#"
                _fromAttributeY = "_oLat#"
            Else
                _fromAttributeX = "_ox#"
                _fromAttributeY = "_oy#"
            End If

            _sis.SetProfileStr("RoutingTools::MultiPoint::FromAttX$", "")
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromAttY$", "")
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromUseOrigin$", "Yes")
        End If

        ' The to side follows the same rules on its own, so from and to may use different
        ' coordinate sources.
        If rbToAttributes.Checked Then
            _toAttributeX = CStr(cbToX.SelectedItem)
            _toAttributeY = CStr(cbToY.SelectedItem)

            _sis.SetProfileStr("RoutingTools::MultiPoint::ToAttX$", _toAttributeX)
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToAttY$", _toAttributeY)
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToUseOrigin$", "No")
        Else
            If _sphericalCoordinates Then
                _toAttributeX = "_oLon#"
                _toAttributeY = "_oLat#"
            Else
                _toAttributeX = "_ox#"
                _toAttributeY = "_oy#"
            End If

            _sis.SetProfileStr("RoutingTools::MultiPoint::ToAttX$", "")
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToAttY$", "")
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToUseOrigin$", "Yes")
        End If
    End Sub


#Region "Page 4 - FinishPage1"
    ''' <summary>
    ''' Prepares the finish page each time it is shown. It widens the dialog to at least 610,
    ''' relabels the options for the routing mode and restores the last saved settings, with
    ''' defaults of off, 10 and 5 when nothing is saved.
    ''' </summary>
    Private Sub FinishPage1_BeforeDisplay(ByVal sender As Object, ByVal e As EventArgs) Handles FinishPage1.Initialize
        ' correct width of dialogue if necessary
        If Me.Width < 610 Then
            Me.Width = 610
        End If

        If _routingOption.Mode = "STRAIGHTLINE" Then
            chkCreateOverlay.Text = "Create overlay of spider diagram of routes"
        Else
            chkCreateOverlay.Text = "Create overlay of calculated routes"
        End If
        ' In multi-route mode the distance limit is hidden, and FinishPage1_BeforeMoveNext also
        ' ignores it there; the closest option then means keeping only the lowest-cost result for
        ' each from location.
        If RadioButtonMultiRoute.Checked Then
            chkLimit.Visible = False
            txtLimit.Visible = False
            chkClosestN.Text = "For each from, output just the lowest cost"
        Else
            chkLimit.Visible = True
            txtLimit.Visible = True
            chkClosestN.Text = "Process just the geographically closest"
        End If

        ' Profile comparisons ignore case, so "Yes" and "YES" both tick the box. Assigning Checked
        ' raises CheckedChanged only when the value changes, so the handlers below update the text
        ' boxes' enabled state only in that case.
        chkLimit.Checked = (_sis.GetProfileStr("RoutingTools::MultiPoint::LimitEndPointDistance$", "NO").ToUpper = "YES")
        txtLimit.Text = _sis.GetProfileStr("RoutingTools::MultiPoint::EndPointDistance$", "10")

        chkClosestN.Checked = (_sis.GetProfileStr("RoutingTools::MultiPoint::UseClosest$", "NO").ToUpper = "YES")
        txtClosestN.Text = _sis.GetProfileStr("RoutingTools::MultiPoint::ClosestN$", "5")

        chkCreateOverlay.Checked = (_sis.GetProfileStr("RoutingTools::MultiPoint::CreateOverlay$", "NO").ToUpper = "YES")
    End Sub

    ''' <summary>
    ''' These handlers write their state straight to the profile on every change, so the setting is
    ''' kept even if the wizard is not finished.
    ''' </summary>
    Private Sub chkLimit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLimit.CheckedChanged
        txtLimit.Enabled = chkLimit.Checked
        If chkLimit.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::LimitEndPointDistance$", "Yes")
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::LimitEndPointDistance$", "No")
        End If
    End Sub

    Private Sub chkCreateOverlay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCreateOverlay.CheckedChanged
        If chkCreateOverlay.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::CreateOverlay$", "Yes")
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::CreateOverlay$", "No")
        End If
    End Sub

    Private Sub chkClosestN_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkClosestN.CheckedChanged
        txtClosestN.Enabled = chkClosestN.Checked
        If chkClosestN.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::UseClosest$", "Yes")
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::UseClosest$", "No")
        End If
    End Sub
#End Region


    ''' <summary>
    ''' The single-file and multiple-files options act as a pair: ticking one enables its own path
    ''' controls, disables the other's and unticks the other. Unticking does nothing, so both can
    ''' end up off; the finish page then requires an overlay instead.
    ''' </summary>
    Private Sub chkOneFile_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOneFile.CheckedChanged
        If chkOneFile.Checked Then
            txtOutputFile.Enabled = True
            cmdBrowse.Enabled = True
            txtOutputFolder.Enabled = False
            cmdBrowseFolder.Enabled = False
            chkMultipleFiles.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors chkOneFile_CheckedChanged. The unticking it causes there runs that handler, but
    ''' nothing changes because it acts only when checked.
    ''' </summary>
    Private Sub chkMultipleFiles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkMultipleFiles.CheckedChanged
        If chkMultipleFiles.Checked Then
            txtOutputFile.Enabled = False
            cmdBrowse.Enabled = False
            txtOutputFolder.Enabled = True
            cmdBrowseFolder.Enabled = True
            chkOneFile.Checked = False
        End If
    End Sub


#Region "Add From and To locations to lists"
    ''' <summary>
    ''' The snap radius is parsed first. Bad text such as "abc" makes CDbl throw, the user is told
    ''' and nothing is moved, so the profile only ever receives text that parsed. The radius goes
    ''' through adjustedRadius before it is used.
    ''' </summary>
    Private Sub cmdFromAddSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFromAddSelected.Click
        Try
            FromSnapRadius = CDbl(txtSnapRadiusFromPoints.Text)
            _sis.SetProfileStr("RoutingTools::MultiPoint::SnapRadiusFrom$", txtSnapRadiusFromPoints.Text)
        Catch ex As Exception
            MsgBox("Snap Radius value is not a valid number", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try

        ' cbFrom's index is passed as the overlay to scan, and cbFromAtt names the property that
        ' holds location names.
        MoveSelectedLocation(lbFromAll, lbFromSelection, adjustedRadius(_sis, FromSnapRadius), cbFrom.SelectedIndex, CStr(cbFromAtt.SelectedItem), _fromAttributeX, _fromAttributeY, FromLocations)

    End Sub

    Private Sub cmdFromAddAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFromAddAll.Click
        Try
            FromSnapRadius = CDbl(txtSnapRadiusFromPoints.Text)
            _sis.SetProfileStr("RoutingTools::MultiPoint::SnapRadiusFrom$", txtSnapRadiusFromPoints.Text)
        Catch ex As Exception
            MsgBox("Snap Radius value is not a valid number", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try

        ' MoveAll opens items through FromOverlayItemIds rather than by a name search, so each
        ' listed name is looked up there.
        MoveAll(lbFromAll, lbFromSelection, adjustedRadius(_sis, FromSnapRadius), cbFrom.SelectedIndex, CStr(cbFromAtt.SelectedItem), _
                _fromAttributeX, _fromAttributeY, FromLocations, FromOverlayItemIds)
    End Sub

    ''' <summary>
    ''' Moves the one highlighted location to the selected list once it is found and accepted. It
    ''' builds a property filter on the name property, needs the scan to match exactly one item,
    ''' reads X and Y from that item and, when snapping is on, rejects locations with no network
    ''' within the radius. On any failure a message is shown and neither list box nor LocationList
    ''' changes.
    ''' </summary>
    Private Sub MoveSelectedLocation(ByRef lbFrom As ListBox, ByRef lbSelected As ListBox, ByVal SnapRadius As Double, _
                                     ByVal OverlayNo As Integer, ByVal NameProperty As String, ByVal Xproperty As String, ByVal Yproperty As String, _
                                     ByRef LocationList As ArrayList)
        Dim LocationName As String, SelectionString As String, X As Double, Y As Double
        Dim SnappedLoc As String, Posn As Double
        Dim NewRouteLocation As RouteLocation

        If lbFrom.SelectedIndex = -1 Then
            MsgBox("No location selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        LocationName = CStr(lbFrom.SelectedItem)
        SelectionString = ""
        ' Values of properties ending in "$" are quoted, e.g. property N$ and location Depot give
        ' N$="Depot"; otherwise the value goes in bare, e.g. N=12.
        If Microsoft.VisualBasic.Right(NameProperty, 1) = "$" Then ' dealing with a string
            SelectionString = NameProperty & "=" & Chr(34) & LocationName & Chr(34)
        Else
            SelectionString = NameProperty & "=" & LocationName
        End If

        Try
            _sis.CreatePropertyFilter("PropertyFilter", SelectionString)
        Catch ex As Exception
            MsgBox("Cannot create property filter to find " & Chr(39) & LocationName & Chr(39), MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try
        EmptyList(_sis, "ItemList")

        ' Both zero matches and duplicate names are rejected, since either leaves the location
        ' ambiguous.
        If _sis.ScanOverlay("ItemList", OverlayNo, "PropertyFilter", "") <> 1 Then
            MsgBox("Cannot find location with unique name " & Chr(39) & LocationName & Chr(39), MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        ' Opening the first list item makes it the item that the following GetDouble calls read
        ' from.
        _sis.OpenList("ItemList", 0)

        X = 0
        If GetDouble(X, Xproperty) = False Then
            MsgBox(Xproperty & " does not contain a valid X value", MsgBoxStyle.Critical, gvMsgBoxTitle)
            Exit Sub
        End If

        Y = 0
        If GetDouble(Y, Yproperty) = False Then
            MsgBox(Yproperty & " does not contain a valid Y value", MsgBoxStyle.Critical, gvMsgBoxTitle)
            Exit Sub
        End If

        ' A failed Snap, whether it throws or returns an empty string, counts as the location
        ' being too far from the network. The message adds a note when topologyInViewExtent
        ' reports no traceable network in view.
        If _snapInSis Then
            SnappedLoc = ""
            Try
                SnappedLoc = Snap(X, Y, SnapRadius, "TopologyFilter")
            Catch ex As Exception
                ' handled in the next lines
            End Try

            If SnappedLoc = "" Then
                Dim oResponseMessage As New StringBuilder
                oResponseMessage.Append("Location ")
                oResponseMessage.Append(LocationName)
                oResponseMessage.Append(" is too far from the network")
                If Not topologyInViewExtent(_sis, True) Then
                    oResponseMessage.Append(ControlChars.NewLine)
                    oResponseMessage.Append("Note, there is no traceable network in the current view extent")
                End If
                MsgBox(oResponseMessage.ToString, MsgBoxStyle.Information, gvMsgBoxTitle)
                Exit Sub
            End If

            Posn = 0
            _sis.SplitPos(X, Y, Posn, SnappedLoc)
        End If

        ' The list boxes and LocationList change only after every check has passed, which keeps
        ' the three in step.
        lbSelected.Items.Add(LocationName)
        lbFrom.Items.Remove(LocationName)

        NewRouteLocation = New RouteLocation(LocationName, X, Y)
        LocationList.Add(NewRouteLocation)
    End Sub

    ''' <summary>
    ''' Moves every available location in one pass, opening each item by dataset number and item id
    ''' instead of by a name filter. An invalid X or Y stops the whole pass. Locations too far from
    ''' the network are skipped and reported in one summary, after the user has agreed once to carry
    ''' on. Locations accepted before a stop stay moved.
    ''' </summary>
    Private Sub MoveAll(ByRef lbFrom As ListBox, ByRef lbSelected As ListBox, ByVal SnapRadius As Double, ByVal OverlayNo As Integer, ByVal NameProperty As String, ByVal Xproperty As String, ByVal Yproperty As String, ByRef LocationList As ArrayList, ByVal ItemIdHash As Hashtable)
        Dim LocationName As String, ItemId As Integer
        Dim X As Double, Y As Double, SnappedLoc As String, Posn As Double, NewRouteLocation As RouteLocation
        Dim ListOfLocationsSelected As ArrayList
        Dim OverlayDatasetNo As Integer, UnacceptableLocationCount As Integer
        Dim LocationSelection As Boolean
        Dim LocationSelectionMessage As String, CurrentlyUnacceptable As Boolean

        If lbFrom.Items.Count = 0 Then
            MsgBox("No location selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        LocationSelection = True

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' The overlay number is turned into its dataset number so that items can be opened by id.
        OverlayDatasetNo = _sis.GetInt(5, OverlayNo, "_nDataset&")

        ListOfLocationsSelected = New ArrayList
        UnacceptableLocationCount = 0
        ' CurrentlyUnacceptable starts True and turns False once any location is rejected; the
        ' summary message is shown only in that case.
        CurrentlyUnacceptable = True
        LocationSelectionMessage = ""

        ' Accepted names are collected and removed from lbFrom only after the loop, so the
        ' collection being enumerated does not change while it is walked.
        For Each LocationName In lbFrom.Items
            ItemId = CInt(ItemIdHash(LocationName))
            _sis.OpenExistingDatasetItem(OverlayDatasetNo, ItemId)

            X = 0
            If GetDouble(X, Xproperty) = False Then
                ' The cursor is reset before the message so the dialog is not left showing the
                ' wait cursor.
                Me.Cursor = Cursors.Default
                MsgBox(Xproperty & " does not contain a valid X value", MsgBoxStyle.Critical, gvMsgBoxTitle)
                LocationSelection = False
                Exit For
            End If

            Y = 0
            If GetDouble(Y, Yproperty) = False Then
                Me.Cursor = Cursors.Default
                MsgBox(Yproperty & " does not contain a valid Y value", MsgBoxStyle.Critical, gvMsgBoxTitle)
                LocationSelection = False
                Exit For
            End If

            If _snapInSis Then
                SnappedLoc = ""
                Try
                    SnappedLoc = Snap(X, Y, SnapRadius, "TopologyFilter")
                Catch ex As Exception
                    ' handled in the next lines
                End Try

                If SnappedLoc = "" Then
                    UnacceptableLocationCount += 1

                    ' if an unacceptable location is encountered the user is asked whether or not they'd like to continue
                    ' with the current snap radius, rather than being shown a message box for each unsuitable location;
                    ' if not, the process stops, giving the user the chance to update the radius and start the process again
                    If UnacceptableLocationCount = 1 Then
                        Dim oResult As MsgBoxResult

                        oResult = MsgBox("A location has been encountered which is too far from the network" & ControlChars.NewLine & ControlChars.NewLine & _
                                         "Would you like to continue the selection using the current Snap Radius?", MsgBoxStyle.YesNo, gvMsgBoxTitle)
                        ' Answering No ends the pass with no summary, because LocationSelection is
                        ' then False. After a Yes, later rejections are not asked about again.
                        If oResult = MsgBoxResult.No Then
                            LocationSelection = False
                            Exit For
                        End If
                    End If

                    ' add to LocationSelectionMessage if less than 11 to avoid too many locations
                    '     too many locations towards the end count will be given as a word e.g. 15 locations are too far from the network
                    If UnacceptableLocationCount <= 10 Then
                        ' Rejected names are joined with carriage returns, and only the first 10
                        ' are named.
                        If LocationSelectionMessage <> "" Then LocationSelectionMessage &= ControlChars.Cr
                        LocationSelectionMessage &= "Location " & LocationName & " is too far from the network"
                    End If
                    CurrentlyUnacceptable = False
                    Continue For
                End If

                Posn = 0
                _sis.SplitPos(X, Y, Posn, SnappedLoc)

                lbSelected.Items.Add(LocationName)
                ListOfLocationsSelected.Add(LocationName)

                NewRouteLocation = New RouteLocation(LocationName, X, Y)
                LocationList.Add(NewRouteLocation)

            Else
                ' Without snapping, every location with valid coordinates is accepted.
                lbSelected.Items.Add(LocationName)
                ListOfLocationsSelected.Add(LocationName)

                NewRouteLocation = New RouteLocation(LocationName, X, Y)
                LocationList.Add(NewRouteLocation)
            End If
        Next

        For Each LocationName In ListOfLocationsSelected
            lbFrom.Items.Remove(LocationName)
        Next

        ListOfLocationsSelected = Nothing

        Me.Cursor = Cursors.Default
        Application.DoEvents()

        If LocationSelection = True Then
            If CurrentlyUnacceptable = False Then
                ' Beyond 10 rejections the rest are counted instead of named: 11 gives "and
                ' another 1 location" and 15 gives "and another 5 locations".
                If UnacceptableLocationCount > 10 Then
                    If UnacceptableLocationCount = 11 Then
                        LocationSelectionMessage &= ControlChars.Cr & ControlChars.Cr & ".... and another " & CStr(UnacceptableLocationCount - 10) & " location"
                    Else
                        LocationSelectionMessage &= ControlChars.Cr & ControlChars.Cr & ".... and another " & CStr(UnacceptableLocationCount - 10) & " locations"
                    End If
                End If

                If _snapInSis Then
                    If Not topologyInViewExtent(_sis, True) Then
                        LocationSelectionMessage &= ControlChars.Cr & ControlChars.Cr & "Note, there is no traceable network in the current view extent"
                    End If
                End If

                MsgBox(LocationSelectionMessage, MsgBoxStyle.Information, gvMsgBoxTitle)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as the from-side handlers, using the to-side radius, list boxes,
    ''' location list and item id lookup.
    ''' </summary>
    Private Sub cmdToAddAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdToAddAll.Click
        Try
            ToSnapRadius = CDbl(txtSnapRadiusToPoints.Text)
            _sis.SetProfileStr("RoutingTools::MultiPoint::SnapRadiusTo$", txtSnapRadiusToPoints.Text)
        Catch ex As Exception
            MsgBox("Snap Radius value is not a valid number", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try
        MoveAll(lbToAll, lbToSelection, adjustedRadius(_sis, ToSnapRadius), cbTo.SelectedIndex, CStr(cbTo.SelectedIndex), _
                _toAttributeX, _toAttributeY, ToLocations, ToOverlayItemIds)
    End Sub

    Private Sub cmdToAddSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdToAddSelected.Click
        Try
            ToSnapRadius = CDbl(txtSnapRadiusToPoints.Text)
            _sis.SetProfileStr("RoutingTools::MultiPoint::SnapRadiusTo$", txtSnapRadiusToPoints.Text)
        Catch ex As Exception
            MsgBox("Snap Radius value is not a valid number", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try
        MoveSelectedLocation(lbToAll, lbToSelection, adjustedRadius(_sis, ToSnapRadius), cbTo.SelectedIndex, CStr(cbToAtt.SelectedItem), _toAttributeX, _toAttributeY, ToLocations)
    End Sub
#End Region

#Region "Remove From and To locations from lists"
    Private Sub cmdFromRemoveSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFromRemoveSelected.Click
        RemoveSelectedLocation(lbFromAll, lbFromSelection, FromLocations)
    End Sub
    ''' <summary>
    ''' Removes only the first RouteLocation whose ID equals the given name and returns at once,
    ''' which also ends the For Each before the ArrayList changes under it. With no match the list
    ''' is left unchanged.
    ''' </summary>
    Private Sub RemoveFromLocationList(ByRef LocationList As ArrayList, ByVal LocationId As String)
        Dim Location As RouteLocation
        For Each Location In LocationList
            If Location.ID = LocationId Then
                LocationList.Remove(Location)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the highlighted selected location to the available list and drops its RouteLocation,
    ''' without reading or snapping anything again.
    ''' </summary>
    Private Sub RemoveSelectedLocation(ByRef lbFrom As ListBox, ByRef lbSelected As ListBox, ByRef LocationList As ArrayList)
        Dim LocationName As String
        If lbSelected.SelectedIndex = -1 Then
            MsgBox("No location selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        LocationName = CStr(lbSelected.SelectedItem)
        lbFrom.Items.Add(LocationName)
        lbSelected.Items.Remove(LocationName)
        RemoveFromLocationList(LocationList, LocationName)
    End Sub

    ''' <summary>
    ''' Moves every selected name back, then clears the selected list and empties LocationList
    ''' outright rather than entry by entry.
    ''' </summary>
    Private Sub RemoveAllSelectedLocations(ByRef lbFrom As ListBox, ByRef lbSelected As ListBox, ByRef LocationList As ArrayList)
        For Each LocationName As String In lbSelected.Items
            lbFrom.Items.Add(LocationName)
        Next
        lbSelected.Items.Clear()
        LocationList.Clear()
    End Sub

    Private Sub cmdToRemoveSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdToRemoveSelected.Click
        RemoveSelectedLocation(lbToAll, lbToSelection, ToLocations)
    End Sub

    Private Sub cmdFromRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFromRemoveAll.Click
        RemoveAllSelectedLocations(lbFromAll, lbFromSelection, FromLocations)
    End Sub

    Private Sub cmdToRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdToRemoveAll.Click
        RemoveAllSelectedLocations(lbToAll, lbToSelection, ToLocations)
    End Sub
#End Region

    Private Function GetDouble(ByRef XorY As Double, ByVal PropertyName As String) As Boolean
        ' Fetch the specified Property from the currently selected item and determine whether the property contains a valid double
        '   GetDouble = True if value returned from SIS is a valid Double
        '   XorY returns value

        GetDouble = False

        ' Names ending in "$" are string properties: the text is fetched and parsed with CDbl, so
        ' "12.5" gives 12.5 and "n/a" returns False. Other names are read as numbers through
        ' GetFlt. An exception from _sis also gives False, and on any failure XorY keeps the value
        ' it had before the call.
        If Microsoft.VisualBasic.Right(PropertyName, 1) = "$" Then ' dealing with a string
            Dim Value As String = ""

            Try
                Value = _sis.GetStr(0, 0, PropertyName)
            Catch ex As Exception
                GetDouble = False
                Exit Function
            End Try

            Try
                XorY = CDbl(Value)
                GetDouble = True
            Catch ex As Exception
                GetDouble = False
            End Try
        Else
            Try
                XorY = _sis.GetFlt(0, 0, PropertyName)
                GetDouble = True
            Catch ex As Exception
                GetDouble = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Leaving the points page needs at least one from and one to location; otherwise the move is
    ''' cancelled. _measurePointsHaveBeenSelected records that a usable selection exists.
    ''' </summary>
    Private Sub WizardPageMeasSelectPoints_BeforeMoveNext(ByVal sender As Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPageMeasSelectPoints.Commit
        If FromLocations.Count = 0 Or ToLocations.Count = 0 Then
            MsgBox("No routes to process")
            e.Cancel = True
            Exit Sub
        End If
        _measurePointsHaveBeenSelected = True
    End Sub

    ''' <summary>
    ''' Checks the finish page in order and cancels the move at the first problem: the limit number,
    ''' the closest count, that some output is chosen, then the output file or folder. Only after
    ''' all checks pass are the item id lookups cleared and the calculation for the chosen mode run
    ''' under the wait cursor.
    ''' </summary>
    Private Sub FinishPage1_BeforeMoveNext(ByVal sender As Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles FinishPage1.Commit
        Dim ModifiedDistance As Double
        Dim MaxClosest As Integer

        ' A value of -1 means no distance limit. When a limit is set it is entered in km and
        ' stored in metres, e.g. 10 becomes 10000. Only the individual mode shows and uses it.
        ModifiedDistance = -1
        If chkLimit.Checked And RadioButtonMeasureRoute.Checked Then    ' Endpoint limit is set
            Try
                ModifiedDistance = CDbl(txtLimit.Text) * 1000 'Value is specified in kms and then has to be converted to metres
            Catch ex As Exception
                MsgBox("'Ignore Routes' limit is not a valid number", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                e.Cancel = True
                Exit Sub
            End Try
        End If

        ' A value of -1 likewise means no closest limit. CInt rounds fractional text, e.g. "2.5"
        ' gives 2 and "3.5" gives 4.
        MaxClosest = -1
        If chkClosestN.Checked Then
            Try
                MaxClosest = CInt(txtClosestN.Text)
            Catch ex As Exception
                MsgBox("'closest' limit is not valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                e.Cancel = True
                Exit Sub
            End Try
        End If

        If chkCreateOverlay.Checked = False And chkOneFile.Checked = False And chkMultipleFiles.Checked = False Then
            MsgBox("You have not specified what output is required, i.e. CSV file(s) and/or an overlay of routes", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            e.Cancel = True
            Exit Sub
        End If

        ' A single file only needs a non-empty path, while multiple files need a folder that
        ' already exists.
        If chkOneFile.Checked Then
            If txtOutputFile.Text = "" Then
                MsgBox("No output file selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                e.Cancel = True
                Exit Sub
            End If
        End If

        If chkMultipleFiles.Checked Then
            If txtOutputFolder.Text = "" Then
                MsgBox("No output folder selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                e.Cancel = True
                Exit Sub
            End If
            If Directory.Exists(txtOutputFolder.Text) = False Then
                MsgBox("Output folder does not exist", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The item id lookups that MoveAll reads from are emptied here, before any calculation
        ' starts.
        FromOverlayItemIds.Clear()
        ToOverlayItemIds.Clear()
        Me.Cursor = Cursors.WaitCursor

        If RadioButtonMeasureRoute.Checked = True Then
            CalculateRoutes(ModifiedDistance, MaxClosest)
        End If

        ' The measure-route path always lets the wizard move on; only a False result from
        ' CalculateMultiRoute keeps it on this page.
        If RadioButtonMultiRoute.Checked = True Then
            If CalculateMultiRoute() = False Then
                e.Cancel = True
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
