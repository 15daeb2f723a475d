' Builds routes from items of a chosen "from" overlay to every item of a chosen "to" overlay in
' the GisLink desktop. Load fills both overlay combos, restores the last "to" overlay from the
' profile, and lets a single selected point act as the from item. OK builds tab-separated field
' lists, opens "FromCursor" over the from list and "ToCursor" over the to overlay, then
' CreateRoutes walks every from/to pair. For each pair it writes a line into a new internal
' overlay, either as a network trace or as a straight line, and copies the cursor attributes onto
' it with From_ and To_ prefixes. The overlay numbers and attribute lists held at form level are
' shared across the event handlers and must be set before OK is pressed.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text
Imports System.Collections
Imports Talbenor.SIS.GisLink.Library

Public Class frmLinkSinglePoint

    ''' <summary>
    ''' Item id taken from the picker dialog or from the "Selected" list; -1 means none has been
    ''' chosen yet.
    ''' </summary>
    Dim SelectedFromItemId As Integer = -1
    ''' <summary>
    ''' Overlay numbers resolved from the combo names; cmdOK_Click refuses to run while either one
    ''' is still -1.
    ''' </summary>
    Dim FromOverlay As Integer = -1
    Dim ToOverlay As Integer = -1
    ''' <summary>
    ''' The plain lists are handed to frmLineAttributes and MakeAlFieldList; the Qualified lists are
    ''' what MakeFieldList appends after the coordinate fields.
    ''' </summary>
    Dim AdditFromProps As New ArrayList()
    Dim AdditToProps As New ArrayList()
    Dim AdditFromPropsQualified As New ArrayList()
    Dim AdditToPropsQualified As New ArrayList()

    ' SIS object used for accessing GisLink.
    Private _sis As Desktop


    ''' <summary>
    ''' Every later GisLink call goes through the desktop stored here.
    ''' </summary>
    Public Sub New(ByVal MapEdit As Desktop)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sis = MapEdit

    End Sub



    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub PopulateOverlaysCb(ByVal cbo As ComboBox)

        ' Counts the number of overlays open and fills a list box with the overlay names.
        Dim nTotOverlays As Integer
        ' Every overlay position from 0 to count-1 is checked, but only positions whose status is
        ' above zero get into the combo.
        nTotOverlays = _sis.GetInt(4, 0, "_nOverlay&")

        Dim lIndex As Integer
        Dim Str As String
        cbo.Items.Clear()
        For lIndex = 0 To nTotOverlays - 1
            If _sis.GetInt(5, lIndex, "_status&") > 0 Then
                Str = _sis.GetStr(5, lIndex, "_name$")
                cbo.Items.Add(Str)
            End If
        Next lIndex

        ' Sorting reorders the entries, so a combo index no longer equals an overlay number; the
        ' handlers therefore resolve numbers by name with GetOverlayNoFromName.
        cbo.Sorted = True

    End Sub

    ''' <summary>
    ''' Runs however the form closes, including the Me.Close at the end of a successful OK.
    ''' </summary>
    Private Sub frmLinkSinglePoint_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Restore original formula caching
        _sis.SetInt(2, 0, "_FormulaCache&", OriginalFormulaCaching)
    End Sub

    Private Sub frmLinkSinglePoint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' set the script values in and evaluate filters dependent on those values
        ' each time routing commands/dockable form is accessed
        SetValuesAndFilters(_sis, lblNoGoArea)

        ' set up the measurement options combo so Route Selected has the correct options
        ' and enable/disable the From Overlay combo depending on whether any routing options available
        cmdOK.Enabled = SetUpMeasurementOption(_sis, ComboBoxMeasurementOption, RoutingCommand.LinkPoints)

        Me.PopulateOverlaysCb(Me.cbFromOverlay)
        Me.PopulateOverlaysCb(Me.cbToOverlay)
        Dim LastOverlay As String
        ' The same profile key is written by cbToOverlay_SelectedValueChanged, so the last "to"
        ' overlay persists between sessions.
        LastOverlay = _sis.GetProfileStr("RoutingTools::LinkPointToOverlay$", "")
        If LastOverlay <> "" Then
            ' The saved name is restored only if that overlay is still open and listed; otherwise
            ' ToOverlay stays -1.
            If NameInCombo(Me.cbToOverlay, LastOverlay) = True Then
                Me.cbToOverlay.Text = LastOverlay
                Me.ToOverlay = GetOverlayNoFromName(_sis, LastOverlay, False)
            End If
        End If

        ' The checkbox stays disabled unless exactly one item is selected and its class is Point.
        ' The "Selected" list built here is read again by chkPointSelected_CheckedChanged and
        ' cmdOK_Click.
        chkPointSelected.Enabled = False
        _sis.CreateListFromSelection("Selected")
        If sisGetListSize(_sis, "Selected") = 1 Then
            _sis.OpenList("Selected", 0)
            If _sis.GetStr(0, 0, "_class$") = "Point" Then
                chkPointSelected.Enabled = True
            End If
        End If
    End Sub

    Private Sub chkPointSelected_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPointSelected.CheckedChanged

        If chkPointSelected.Checked = True Then
            Dim FromOverlayName As String = ""
            ' Get selected  item details from list
            Dim ListDetails() As String = _sis.GetListDetails("Selected").Split(CChar(":"))
            Dim ItemId As Integer = CInt(ListDetails(0))
            Dim OvNumber As Integer = CInt(ListDetails(1))
            Dim lIndex As Integer

            ' The first overlay that passes all three tests wins. If none passes, FromOverlay
            ' keeps its previous value and the combo stays enabled.
            For lIndex = 0 To _sis.GetInt(4, 0, "_nOverlay&") - 1
                If _sis.GetInt(5, lIndex, "_nIcon&") <> 14 _
                        AndAlso _sis.GetInt(5, lIndex, "_status&") >= 2 _
                      AndAlso _sis.GetInt(5, lIndex, "_nDataset&") = ItemId Then

                    ' Locks the combo so cbFromOverlay_SelectedValueChanged skips the picker
                    ' dialog when the text is set just below.
                    Me.cbFromOverlay.Enabled = False
                    FromOverlayName = _sis.GetStr(5, lIndex, "_name$")
                    If NameInCombo(Me.cbFromOverlay, FromOverlayName) = True Then
                        Me.cbFromOverlay.Text = FromOverlayName
                    End If
                    Me.FromOverlay = lIndex
                    Exit For
                End If

            Next lIndex
        Else
            ' Clearing the index empties the text, which the SelectedValueChanged handler ignores.
            Me.cbFromOverlay.Enabled = True
            Me.cbFromOverlay.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Returns the second colon-separated field as an integer; CInt throws if that field is missing
    ''' or not numeric.
    ''' </summary>
    Private Function GetItemIdFromList(ByVal ListName As String) As Integer
        Dim ListDetails() As String = _sis.GetListDetails(ListName).Split(CChar(":"))

        Dim OverlayNo As Integer = CInt(ListDetails(0))
        Dim ItemId As Integer = CInt(ListDetails(1))


        Return ItemId
    End Function

    Private Sub cbToOverlay_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbToOverlay.SelectedValueChanged
        Me.ToOverlay = GetOverlayNoFromName(_sis, cbToOverlay.Text, True)
        ' Saved on every change so the next Load can restore it.
        _sis.SetProfileStr("RoutingTools::LinkPointToOverlay$", cbToOverlay.Text)
    End Sub
    Private Sub cbFromOverlay_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbFromOverlay.SelectedValueChanged
        If cbFromOverlay.Text = "" Then Exit Sub ' chkPointSelected.CheckedChanged clears the selection

        ' Only runs when the user picks an overlay by hand; while the checkbox locks the combo,
        ' the from overlay comes from the selection instead.
        If cbFromOverlay.Enabled = True Then
            Me.FromOverlay = GetOverlayNoFromName(_sis, cbFromOverlay.Text, True)

            Dim frm As frmSelectItemFromAttributeList
            frm = New frmSelectItemFromAttributeList(_sis, FromOverlay)
            frm.StartPosition = FormStartPosition.CenterScreen
            ' The modal picker's ShowDialog result is what gets stored as the item id.
            SelectedFromItemId = frm.ShowDialog
            frm.Dispose()
            frm = Nothing
        End If
    End Sub


    Private Sub cmdLineAttributes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLineAttributes.Click

        ' Both numbers are looked up again from the combo text in case the user changed them after
        ' Load.
        FromOverlay = GetOverlayNoFromName(_sis, cbFromOverlay.Text, True)
        ToOverlay = GetOverlayNoFromName(_sis, cbToOverlay.Text, True)

        Dim frm As frmLineAttributes
        ' ArrayList is a reference type, so frmLineAttributes receives the same list instances
        ' that cmdOK_Click later passes to MakeAlFieldList. The form is shown modelessly, so OK
        ' stays usable while it is open.
        frm = New frmLineAttributes(_sis, FromOverlay, ToOverlay, AdditFromProps, AdditToProps)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.Show()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click


        If FromOverlay < 0 Or ToOverlay < 0 Then
            MsgBox("From Point and To overlay not selected", vbExclamation, gvMsgBoxTitle)
            Exit Sub
        End If


        'routing formula values should always be set by Form Load event by SetValuesAndFilters
        Dim RoutingFormula As String = _sis.GetProfileStr("RoutingTools::UserFormula$", "")

        Dim MeasurementOption As RoutingOption = DirectCast(ComboBoxMeasurementOption.SelectedItem, RoutingOption)

        ' The profile value read above is replaced by the chosen option's expression; an empty
        ' expression makes CreateRoutes draw straight lines only.
        RoutingFormula = MeasurementOption.Expression
        If RoutingSupportsNoGoLocus(MeasurementOption.Mode) = True Then
            If NoGoLocusAvailable(_sis) = False Then
                ' warning message will have been given when layer locus field change
                Exit Sub
            End If
        End If

        MakeAlFieldList(_sis, FromOverlay, AdditFromProps, AdditFromPropsQualified)
        MakeAlFieldList(_sis, ToOverlay, AdditToProps, AdditToPropsQualified)

        ' Both buttons stay disabled during the run; CreateRoutes re-enables them, or the no-item
        ' branch below does.
        Me.cmdCancel.Enabled = False
        Me.cmdOK.Enabled = False

        Dim FromFieldList As String = MakeFieldList(FromOverlay, AdditFromPropsQualified, True)


        ' With the checkbox used, the current selection becomes the "FromItem" list; otherwise the
        ' existing contents of "FromItem" are used.
        If chkPointSelected.Enabled = True And chkPointSelected.Checked = True Then
            SelectedFromItemId = GetItemIdFromList("Selected")
            _sis.CreateListFromSelection("FromItem")
        End If


        If sisGetListSize(_sis, "FromItem") > 0 Then


            _sis.OpenListCursor("FromCursor", "FromItem", FromFieldList)
            EmptyList(_sis, "FromItem")

            Dim ToFieldList As String = MakeFieldList(ToOverlay, AdditToPropsQualified, True)
            _sis.OpenOverlayCursor("ToCursor", ToOverlay, ToFieldList, 0)
            ' The number of items in the to overlay sets the progress bar maximum; the scan list
            ' is emptied straight after.
            Dim ProgBarLen As Integer = _sis.ScanOverlay("temp", CShort(ToOverlay), "", "")
            EmptyList(_sis, "temp")


            CreateRoutes(FromOverlay, ToOverlay, RoutingFormula, ProgBarLen)

            ' Both cursors are closed only after CreateRoutes has finished reading them.
            _sis.CloseCursor("FromCursor")
            _sis.CloseCursor("ToCursor")

            Me.Close()
        Else
            TopMostMsgBox("No from item selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            Me.cmdCancel.Enabled = True
            Me.cmdOK.Enabled = True
        End If

        Return
    End Sub

    ''' <summary>
    ''' Example with planar coordinates and AdditionalAtts {"Name$", "Pop&amp;"}: the result is
    ''' "_ox#", "_oy#", "Name$", "Pop&amp;" joined by tabs. The coordinate prefix already ends with
    ''' a tab, so nCount keeps a second tab from going before the first attribute.
    ''' AddAttributesToCurrentItem relies on the two coordinate fields coming first.
    ''' </summary>
    Private Function MakeFieldList(ByVal OverlayNo As Integer, _
                                   ByVal AdditionalAtts As ArrayList, _
                                   ByVal AddXandY As Boolean) As String
        ' Add fixed values of "x", "y"    plus   selected attributes from a list 

        ' Value returned will be :-  "_ox#", "_oy#", followed by each of the selected attribute names in AdditionalAtts, separated by tabs
        ' I.E.    "_ox#    _oy#    _address$"

        Dim FieldList As String
        Dim nCount As Integer = 0
        Dim sTemp As New StringBuilder

        If AddXandY = True Then
            ' Spherical coordinates switch the first two fields to longitude and latitude.
            If _sphericalCoordinates Then
                sTemp.Append("_oLon#" & vbTab & "_oLat#" & vbTab)
            Else
                sTemp.Append("_ox#" & vbTab & "_oy#" & vbTab)
            End If

        End If

        Dim Att As String
        For Each Att In AdditionalAtts

            If nCount > 0 Then sTemp.Append(vbTab)
            sTemp.Append(Att)
            nCount += 1
        Next

        FieldList = sTemp.ToString

        Return FieldList

    End Function

    '******************************************************************

    Public Sub CreateRoutes(ByVal FromOverlay As Integer, _
                            ByVal ToOverlay As Integer, _
                            ByVal RoutingFormula As String, _
                            ByVal ProgBarLen As Integer)

        ' RouteCount feeds the final message; WarningFlag records whether any network trace fell
        ' back to a straight line.
        Dim RouteCount As Integer = 0
        Dim WarningFlag As Boolean = False
        Dim ProgForm As New frmProgress

        ProgForm.StartPosition = FormStartPosition.CenterScreen

        ProgForm.Show()

        ProgForm.prgBar.Minimum = 1
        ' Math.Max keeps the maximum at least equal to the minimum of 1 when the to overlay is
        ' empty.
        ProgForm.prgBar.Maximum = Math.Max(1, ProgBarLen)
        ProgForm.prgBar.Value = 1

        Application.DoEvents()

        Dim OverlayNo As Integer = _sis.GetInt(4, 0, "_nOverlay&")
        ' The new overlay takes the position equal to the current overlay count, so it is appended
        ' after all open overlays, and it is recorded as the default overlay.
        _sis.CreateInternalOverlay("Link-point routes", CShort(OverlayNo))

        _sis.SetInt(4, 0, "_nDefaultOverlay&", OverlayNo)

        ' Start at begining of FromList
        _sis.MoveCursorToBegin("FromCursor")

        ' Redraw stays off for the whole loop and is turned back on after the progress form
        ' closes.
        sisRedrawOff(_sis)


        ' Any exception from the loops ends the run silently; the cleanup and summary below still
        ' run.
        Try
            'Step through each record in overlay of from points
            ' Each time through, create a route to every point in ToOverlay

            Dim bFromNotEof As Boolean = True
            Dim fromsvalues() As String
            Dim tosvalues() As String
            Dim bToNotEof As Boolean

            Dim fromx As Double
            Dim fromy As Double
            Dim tox As Double
            Dim toy As Double

            Dim len As Double

            Dim x2 As Double
            Dim y2 As Double
            Dim x3 As Double
            Dim y3 As Double

            Do While bFromNotEof = True

                If ProgForm.CancelClicked = True Then
                    Exit Do
                End If

                'retrieve a list and parse it into an array of strings
                ' Each call returns one record which contains
                ' the field values tab separated
                fromsvalues = Split(_sis.GetCursorFieldValues("FromCursor", vbTab, "NULL"), vbTab)

                ' "NULL" is the placeholder requested from GetCursorFieldValues, so a from item
                ' with a null first field is reported and skipped.
                If fromsvalues(0) <> "NULL" Then
                    _sis.MoveCursorToBegin("ToCursor") ' Start toItem search from beginning of ToOverlay

                    bToNotEof = True

                    Do While bToNotEof = True

                        If ProgForm.CancelClicked = True Then
                            Exit Do
                        End If

                        tosvalues = Split(_sis.GetCursorFieldValues("ToCursor", vbTab, "NULL"), vbTab)
                        ProgForm.txtProgress.Text = "Creating Routes"
                        Application.DoEvents()

                        fromx = CDbl(fromsvalues(0))
                        fromy = CDbl(fromsvalues(1))

                        If tosvalues(0) <> "NULL" Then
                            tox = CDbl(tosvalues(0))
                            toy = CDbl(tosvalues(1))

                            ' Pairs whose points coincide within the adjusted radius get no route
                            ' and are not counted.
                            If PointsAreCoincident(fromx, fromy, tox, toy, adjustedRadius(_sis, 1)) = False Then


                                RouteCount = RouteCount + 1

                                If RoutingFormula = "" Then
                                    CreateStraightLineRoute(fromx, fromy, tox, toy)
                                    AddAttributesToCurrentItem(True)
                                    AddAttributesToCurrentItem(False)
                                    _sis.UpdateItem()
                                Else
                                    Try
                                        ' MeasureRoute returns the route cost, which is stored as
                                        ' RouteCost# on the traced item.
                                        len = _sis.MeasureRoute(fromx, fromy, 0, tox, toy, 0, _
                                                                      RoutingFormula, "", gvNoGoLocusName, -1)

                                        StyleRouteLine(_sis, False)
                                        _sis.SetStr(0, 0, "Route$", "Network trace")
                                        AddAttributesToCurrentItem(True)
                                        AddAttributesToCurrentItem(False)
                                        _sis.SetFlt(0, 0, "RouteCost#", len)
                                        _sis.UpdateItem()

                                        ' A trace may begin or end away from the actual points.
                                        ' Any gap larger than the wider tolerance of 10 is closed
                                        ' with a separate straight segment carrying the same
                                        ' attributes.
                                        GetFirstAndLastPoints(_sis, x2, y2, x3, y3)
                                        ' check to see if first point of the trace  coincides with the fromx, fromy
                                        If PointsAreCoincident(x2, y2, fromx, fromy, adjustedRadius(_sis, 10)) = False Then
                                            _sis.MoveTo(fromx, fromy, 0)
                                            _sis.LineTo(x2, y2, 0)
                                            _sis.StoreAsLine()
                                            _sis.SetStr(0, 0, "_pen$", "P_DOT_255:0:0_0_0")
                                            _sis.SetStr(0, 0, "Route$", "Straight Line")
                                            AddAttributesToCurrentItem(True)
                                            AddAttributesToCurrentItem(False)
                                            _sis.UpdateItem()
                                        End If
                                        ' check to see if last point of the trace  coincides with the tox, toy
                                        If PointsAreCoincident(x3, y3, tox, toy, adjustedRadius(_sis, 10)) = False Then
                                            _sis.MoveTo(x3, y3, 0)
                                            _sis.LineTo(tox, toy, 0)
                                            _sis.StoreAsLine()
                                            _sis.SetStr(0, 0, "_pen$", "P_DOT_255:0:0_0_0")
                                            _sis.SetStr(0, 0, "Route$", "Straight Line")
                                            AddAttributesToCurrentItem(True)
                                            AddAttributesToCurrentItem(False)
                                            _sis.UpdateItem()
                                        End If

                                    Catch ex As Exception
                                        ' make sure straight line route is created for matched record
                                        WarningFlag = True
                                        CreateStraightLineRoute(fromx, fromy, tox, toy)
                                        AddAttributesToCurrentItem(True)
                                        AddAttributesToCurrentItem(False)
                                        _sis.UpdateItem()
                                    End Try
                                End If


                                ' The bar counts routes but its maximum is the to-item count, so
                                ' with several from items it stops at the maximum.
                                If ProgForm.prgBar.Value < ProgForm.prgBar.Maximum Then ProgForm.prgBar.Value = ProgForm.prgBar.Value + 1

                            End If
                        End If

                        ' MoveCursor returns 1 while it can advance; any other value ends the
                        ' inner loop.
                        bToNotEof = _sis.MoveCursor("ToCursor", 1) = 1
                        Application.DoEvents()

                    Loop
                Else
                    TopMostMsgBox("Trying to Link from an empty item", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                End If

                ' Move on to next from item and repeat search for next ToOverlay item
                bFromNotEof = _sis.MoveCursor("FromCursor", 1) = 1
                Application.DoEvents()
            Loop
        Catch ex As Exception

        End Try

        ProgForm.Close()
        ProgForm = Nothing
        Me.cmdOK.Enabled = True
        Me.cmdCancel.Enabled = True

        sisRedrawOn(_sis)
        _sis.Redraw(1)

        Dim MessageToShow As New StringBuilder()
        ' Example: RouteCount 0 produces "0 routes created", and 1 produces the singular wording.
        If RouteCount = 1 Then
            MessageToShow.Append("1 route created")
        Else
            MessageToShow.Append(CStr(RouteCount) & " routes created")
        End If

        ' The fallback note is added only when at least one trace failed.
        If WarningFlag Then
            MessageToShow.Append(vbNewLine)
            MessageToShow.Append(vbNewLine)
            MessageToShow.Append("Straight line routes have been created where network trace failed")
        End If

        TopMostMsgBox(MessageToShow.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information, gvMsgBoxTitle)
    End Sub

    ''' <summary>
    ''' Stores a two-point line, styles it, and sets its RouteCost# to its own _length#. Callers
    ''' then add attributes and update the item again.
    ''' </summary>
    Private Sub CreateStraightLineRoute(ByVal x1 As Double, _
                                        ByVal y1 As Double, _
                                        ByVal x2 As Double, _
                                        ByVal y2 As Double)

        _sis.MoveTo(x1, y1, 0)
        _sis.LineTo(x2, y2, 0)

        _sis.StoreAsLine()
        StyleRouteLine(_sis, False)
        _sis.SetStr(0, 0, "Route$", "Straight Line")
        _sis.SetFlt(0, 0, "RouteCost#", _sis.GetFlt(0, 0, "_length#"))
        _sis.UpdateItem()
    End Sub


    Public Sub AddAttributesToCurrentItem(ByVal ThisIsFromList As Boolean)
        ' ThisIsFromList flags indicates whether the cursor to be used is "FromCursor" or "ToCursor"

        ' Set additional attributes for the current item of the required cursor 

        Dim s As String = "ToCursor"
        ' The flag selects which cursor's current record supplies the values.
        If ThisIsFromList = True Then s = "FromCursor"

        Dim NumAttributes As Integer = _sis.GetNumCursorFields(s)
        ' The first two cursor fields are the coordinates from MakeFieldList and are never copied.
        NumAttributes = NumAttributes - 2

        If NumAttributes >= 1 Then

            Dim FromOrTo As String = "To_"
            If ThisIsFromList = True Then FromOrTo = "From_"

            Dim sSplit() As String
            ' The field names come back tab separated, in the same order as the field indexes used
            ' below.
            sSplit = Split(_sis.GetCursorFieldFormula(s, -1), vbTab)

            Dim x As Integer
            Dim TypeOfAtt As String
            Dim AttValStr As String
            Dim AttValFlt As Double
            Dim AttValInt As Integer

            For x = 0 To NumAttributes - 1
                Try
                    ' The name's last character picks the type. For example, from-cursor field
                    ' "Name$" is written as string attribute "From_Name$"; suffixes other than $,
                    ' # or & are skipped.
                    TypeOfAtt = Strings.Right(sSplit(x + 2), 1)
                    ' There should be no strings with field names x, y or cid

                    Select Case TypeOfAtt
                        Case "$"
                            AttValStr = _sis.GetCursorFieldStr(s, x + 2)
                            _sis.SetStr(0, 0, FromOrTo & sSplit(x + 2), AttValStr)
                        Case "#"
                            AttValFlt = _sis.GetCursorFieldFlt(s, x + 2)
                            _sis.SetFlt(0, 0, FromOrTo & sSplit(x + 2), AttValFlt)
                        Case "&"
                            AttValInt = _sis.GetCursorFieldInt(s, x + 2)
                            _sis.SetInt(0, 0, FromOrTo & sSplit(x + 2), AttValInt)
                    End Select
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        ' OK is enabled only while a measurement option is selected.
        SaveMeasurementOption(_sis, ComboBoxMeasurementOption, lblNoGoArea)
        cmdOK.Enabled = ComboBoxMeasurementOption.SelectedIndex > -1
    End Sub
End Class
