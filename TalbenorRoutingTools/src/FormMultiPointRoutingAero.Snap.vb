' Lets the user pick route start and end locations from map overlays, keeps the wizard's list
' layout proportional on resize, and snaps points to nearby geometry. AddItemsToList fills a
' listbox with distinct attribute values from an overlay and maps each value to its item id in a
' hashtable. buildSisListFromSelection turns the chosen values back into a named SIS list by
' filtering the overlay once per value. Combo-box handlers save choices to the SIS profile or set
' _snapInSis, then re-check whether the current wizard page may proceed. Named SIS lists and
' cursors are emptied or closed after use, so the next call starts clean.
Imports System.Data.Sql
Imports System.Web
Imports System.Text
Imports Talbenor.SIS.GisLink.Library

Partial Public Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblNoGoAreaMeasure As System.Windows.Forms.Label

    Private Sub ButtonToRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToRemoveAll.Click
        ' The page check runs after the removal, so it sees the emptied To selection.
        RemoveAllSelectedLocations(ListBoxToAll, ListBoxToSelected, ToLocations)
        WizardPageMultiSelectToPointsOkToGo()
    End Sub

    ''' <summary>
    ''' Returns how many overlay items ended up in listName, or 0 when the listbox is empty.
    ''' listName is emptied first, so repeated calls do not pile up items.
    ''' </summary>
    Private Function buildSisListFromSelection(listName As String, overlayNo As Integer, attributeName As String, lb As ListBox) As Integer
        sisLib.sisEmptyList(_sis, listName)
        If lb.Items.Count = 0 Then
            Return 0
        Else
            ' A name ending in "$" marks a string attribute whose value must be quoted. For
            ' example, "TestNumber$" with item A12 gives TestNumber$="A12", while "TestNumber"
            ' with item 7 gives TestNumber=7.
            Dim quotedAttribute = attributeName.EndsWith("$") '  attributeName = "TestNumber$" / Not quotedAttribute = "TestNumber"
            For Each item As String In lb.Items
                'locate the required record in the overlay 
                Dim filter As New Text.StringBuilder
                filter.Append(attributeName)
                filter.Append("=")
                If quotedAttribute Then filter.Append("""")
                filter.Append(item)
                If quotedAttribute Then filter.Append("""")
                _sis.CreatePropertyFilter("PropertyFilter", filter.ToString)
                ' A value with no matching item is skipped without notice, so the returned size
                ' can be smaller than lb.Items.Count.
                If _sis.ScanOverlay("thisItem", overlayNo, "PropertyFilter", "") > 0 Then
                    _sis.OpenList("thisItem", 0)
                    _sis.AddToList(listName)
                    ' Emptying thisItem stops the next scan's result from carrying the previous
                    ' item along.
                    _sis.EmptyList("thisItem")
                End If
            Next
            Return sisLib.sisGetListSize(_sis, listName)
        End If
    End Function
    Private Sub FormMultiPointRoutingAero_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' The From and To pages share one layout: each listbox is 37% of the wizard width, and the
        ' right-hand controls are placed from ListBoxFromAll's left edge. With width 800 and lef
        ' 10, listBoxWidth is 296, the right listbox sits at 377 and the buttons at 312.
        Dim wid As Integer = Wizard1.DisplayRectangle.Width
        Dim lef As Integer = ListBoxFromAll.Left
        Dim listBoxWidth As Integer = CInt(0.37 * wid)
        ListBoxFromAll.Width = listBoxWidth
        ListBoxFromSelected.Width = listBoxWidth
        'MAIL 3105 move the right hand set of labels, buttons and listboxes so we don't get white much in between lists on most sceen sizes
        ListBoxFromSelected.Left = lef + listBoxWidth + 71
        LabelMultiFromAdd.Left = lef + listBoxWidth + 20
        LabelMultiFromRemove.Left = lef + listBoxWidth + 10
        ButtonFromAddAll.Left = lef + listBoxWidth + 6
        ButtonFromAddSelected.Left = lef + listBoxWidth + 6
        ButtonFromRemoveAll.Left = lef + listBoxWidth + 6
        ButtonFromRemoveSelected.Left = lef + listBoxWidth + 6

        ListBoxToAll.Width = listBoxWidth
        ListBoxToSelected.Width = listBoxWidth
        ListBoxToSelected.Left = lef + listBoxWidth + 71
        LabelMultiToAdd.Left = lef + listBoxWidth + 20
        LabelMultiToRemove.Left = lef + listBoxWidth + 10
        ButtonToAddAll.Left = lef + listBoxWidth + 6
        ButtonToAddSelected.Left = lef + listBoxWidth + 6
        ButtonToRemoveAll.Left = lef + listBoxWidth + 6
        ButtonToRemoveSelected.Left = lef + listBoxWidth + 6
    End Sub
    Private Sub ComboBoxFromAttribute_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFromAttribute.SelectedIndexChanged
        ' Saving the chosen attribute to the profile happens before the page check re-evaluates.
        _sis.SetProfileStr("RoutingTools::MultiPoint::FromAttribute$", CStr(ComboBoxFromAttribute.SelectedItem))
        wizardPageMultiSelectFromOverlayOkToGo()
    End Sub
    Private Sub ComboBoxToAttribute_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxToAttribute.SelectedIndexChanged
        _sis.SetProfileStr("RoutingTools::MultiPoint::ToAttribute$", CStr(ComboBoxToAttribute.SelectedItem))
        wizardPageMultiSelectToOverlayOkToGo()
    End Sub

    Public Structure RouteLocation
        ''' <summary>
        ''' Pairs a location identifier with its X and y coordinates.
        ''' </summary>
        Public ID As String
        Public X As Double
        Public y As Double

        Public Sub New(ByVal ID As String, ByVal X As Double, ByVal Y As Double)
            Me.ID = ID
            Me.X = X
            Me.y = Y
        End Sub
    End Structure
    Private Function Snap(ByVal x As Double, ByVal y As Double, ByVal radius As Double, ByVal filter As String) As String
        Dim rtnVal As String = ""
        ' The search circle is 10% larger than radius, and the test mode finds any item with a
        ' vertex inside it. Each found item is then asked for its closest point within radius, and
        ' the nearest of these is kept.
        _sis.CreateCircleLocus("RoutingTools.SeachLocus", x, y, radius * 1.1)
        _sis.ChangeLocusTestMode("RoutingTools.SeachLocus", 2, 2) 'VERTEX TEST MODE, FOUND IF ANY VERTEX IS IN LOCUS
        Dim foundItems As Integer = _sis.Scan("FoundItems", "V", filter, "RoutingTools.SeachLocus")
        If foundItems > 0 Then
            Dim posX As Double = 0
            Dim posY As Double = 0

            ' This is a sentinel value; if dist is never lowered below it, no candidate point was
            ' found and the function returns an empty string.
            Dim dist As Double = 99999999

            For item = 0 To foundItems - 1
                _sis.OpenList("FoundItems", item)
                ' An item whose closest-point lookup throws is skipped, and the loop goes on to
                ' the next item.
                Try
                    Dim closestPts As String = _sis.GetClosestPt(x, y, radius)
                    If Not String.IsNullOrWhiteSpace(closestPts) Then
                        Dim closestX As Double = 0
                        Dim closestY As Double = 0
                        Dim closestZ As Double = 0
                        Dim closestDist As Double = 0
                        _sis.SplitPos(closestX, closestY, closestZ, closestPts)
                        closestDist = GetDistanceBetween2Points(_sis, x, y, closestX, closestY)
                        If closestDist < dist Then
                            dist = closestDist
                            posX = closestX
                            posY = closestY
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            _sis.EmptyList("FoundItems")

            If dist < 99999999 Then
                ' The result is "x,y,0.0", with the z value fixed at zero.
                rtnVal = String.Format("{0},{1},0.0", posX, posY)
            End If
        End If
        Return rtnVal
    End Function
    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        SaveMeasurementOption(_sis, ComboBoxMeasurementOption, lblNoGoArea)

        _routingOption = DirectCast(ComboBoxMeasurementOption.SelectedItem, RoutingOption)
        ' SIS does the snapping for every mode except STRAIGHTLINE and SHORTEST_OSRM.
        _snapInSis = Not (_routingOption.Mode = "STRAIGHTLINE" Or _routingOption.Mode = "SHORTEST_OSRM")
        WizardPageMeasSelectOverlaysOkToGo()
    End Sub
    Private Sub ComboBoxMultiRouteMeasurementOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMultiRouteMeasurementOption.SelectedIndexChanged
        SaveMeasurementOption(_sis, ComboBoxMultiRouteMeasurementOption, LabelNoGoArea)

        _routingOption = DirectCast(ComboBoxMultiRouteMeasurementOption.SelectedItem, RoutingOption)
        _snapInSis = Not (_routingOption.Mode = "STRAIGHTLINE" Or _routingOption.Mode = "SHORTEST_OSRM")
        wizardPageMultiMeasureOptionOkToGo()
    End Sub
    ''' <summary>
    ''' 3677 2A
    ''' 3677 2B prevent duplicates
    ''' </summary>
    ''' <param name="Sis"></param>
    ''' <param name="OverlayNo"></param>
    ''' <param name="AttributeName"></param>
    ''' <param name="ourListBox"></param>
    ''' <param name="ourHash"></param>
    Private Sub AddItemsToList(Sis As Desktop, OverlayNo As Integer, AttributeName As String, ByRef ourListBox As ListBox, ourHash As Hashtable, ByRef duplicatesDetected As Boolean)
        ' The first occurrence of a value wins. For example, rows A, B, A, NULL give the list A, B
        ' with one duplicate and one null, so duplicatesDetected is True. On an empty overlay the
        ' method exits early and leaves duplicatesDetected unchanged.
        ourHash.Clear()
        ourListBox.Items.Clear()
        EmptyList(Sis, "ItemList")
        Sis.CreateListFromOverlay(OverlayNo, "ItemList")
        Dim items = sisLib.sisGetListSize(Sis, "ItemList")
        If items = 0 Then
            Exit Sub
        Else
            ' The field order puts the item id in fields(0) and the attribute value in fields(1).
            Dim Attributes = "_id&" & vbTab & AttributeName  'this will give us the gis_n in the 1st field
            Sis.OpenListCursor("ListCursor", "ItemList", Attributes)
            Dim duplicates As Integer = 0
            Dim nullValues As Integer = 0
            For listIndex = 0 To items - 1
                ' Missing values arrive as the text "NULL", so a real value spelled "NULL" is
                ' treated as null too.
                Dim fields = Sis.GetCursorFieldValues("ListCursor", vbTab, "NULL").Split(vbTab)
                If fields(1) <> "NULL" Then
                    ' Hashtable.Item returns Nothing for an absent key, which is how a new value
                    ' is recognised.
                    If IsNothing(ourHash.Item(fields(1))) Then
                        ourListBox.Items.Add(fields(1))
                        ourHash.Add(fields(1), CInt(fields(0)))
                    Else
                        duplicates += 1
                    End If
                Else
                    nullValues += 1
                End If
                ' The cursor advances exactly once per row, so the loop walks every item in
                ' ItemList.
                Sis.MoveCursor("ListCursor", 1)
            Next
            Sis.CloseCursor("ListCursor")
            EmptyList(Sis, "ItemList")

            duplicatesDetected = duplicates > 0
        End If
    End Sub
End Class
