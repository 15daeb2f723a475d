' Drives the opening pages of a multi-point routing wizard. The user first picks a single measured
' route or a bulk multi-route run, then FROM and TO overlays, then a name attribute and location
' source, and finally the point lists are loaded. Each choice is read from and written back to
' profile strings through _sis, so the wizard reopens with the last settings. Each page's
' Initialize handler fills its controls, and a matching OkToGo helper recomputes AllowNext after
' every combo or radio change, so Next stays disabled until all required selections exist. The
' point lists, ID tables and location lists are state shared with the other wizard pages.
Imports Talbenor.SIS.GisLink.Library

Partial Public Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snap radii for the FROM and TO points. They are reloaded from profile strings, with "5" as
    ''' the default, each time the points page is shown, and echoed into the text boxes.
    ''' </summary>
    Dim FromSnapRadius As Double = 0.0
    Dim ToSnapRadius As Double = 0.0
    ''' <summary>
    ''' Filled outside this page, but cleared together with the list boxes whenever the points page
    ''' is shown before any measure points have been selected.
    ''' </summary>
    Public FromLocations As New System.Collections.ArrayList()
    Public ToLocations As New System.Collections.ArrayList()

    ''' <summary>
    ''' These tables are passed to AddItemsToList along with the matching list box. They keep their
    ''' contents across page visits unless _measurePointsHaveBeenSelected is False.
    ''' </summary>
    Public FromOverlayItemIds As New Hashtable(5000)    'Associates unique Item Ids with their names
    Public ToOverlayItemIds As New Hashtable(5000)      'The Hash Table feature is sizeable

    Public BadFileNamePostFix As Integer = 0

    Private _fromAttributeX As String = "", _fromAttributeY As String = ""
    Private _toAttributeX As String = "", _toAttributeY As String = ""
    Private _cancelClicked As Boolean = False
    Private _measurePointsHaveBeenSelected As Boolean = False   '   Check will show if anyone tries to blindly go forward without selecting measurement points
    ''' <summary>
    ''' While True, the next display of the points page reloads both lists from the overlays. It is
    ''' then set to False, so going back and forward again keeps the lists as they were.
    ''' </summary>
    Private _measurePointsMustPopulateLists As Boolean = True
    ''' <summary>
    ''' Controls whether the snap radius labels and text boxes appear on the points page.
    ''' </summary>
    Private _snapInSis As Boolean = True
    Private _bulkClearFrom As Boolean = True
    Private _bulkClearTo As Boolean = True

    ''' <summary>
    ''' The desktop is stored in _sis after the controls are built; every handler below calls
    ''' through _sis.
    ''' </summary>
    Public Sub New(ByVal Desktop As Desktop)
        InitializeComponent()
        _sis = Desktop
    End Sub

    Private Sub FormMultiPointRoutingAero_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Writes originalFormulaCaching back to the _FormulaCache& setting on every close,
        ' including cancelling out of the wizard.
        _sis.SetInt(2, 0, "_FormulaCache&", originalFormulaCaching)
    End Sub

    Private Sub FormMultiPointRoutingAero_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The saved mode is upper-cased, so a stored "multiroute" still selects the multi-route
        ' radio. Setting Checked also fires RadioButtonCalculationSelection, which sets NextPage
        ' and saves the mode again. Any other saved value leaves both radios unchecked and Next
        ' disabled.
        Dim selectedOption As String = _sis.GetProfileStr("RoutingTools::MultiPoint::Mode$", "MEASUREROUTE").ToUpper
        Select Case selectedOption
            Case "MEASUREROUTE"
                RadioButtonMeasureRoute.Checked = True
                WizardPageChooseCalculation.AllowNext = True
            Case "MULTIROUTE"
                RadioButtonMultiRoute.Checked = True
                WizardPageChooseCalculation.AllowNext = True
            Case Else
                WizardPageChooseCalculation.AllowNext = False
        End Select
        Wizard1.Title = "Select method of calculation"
    End Sub
#Region "Wizard page 0"
    Private Sub WizardPageChooseCalculation_BeforeDisplay(ByVal sender As Object, ByVal e As EventArgs) Handles WizardPageChooseCalculation.Initialize
        ' The size is reset to the compact first-page dimensions each time this page initialises.
        Me.Width = 420
        Me.Height = 550
    End Sub


    Private Sub WizardPageMeasSelectOverlaysOkToGo()
        ' Next is allowed only when the FROM overlay, TO overlay and measurement option all have a
        ' selection; a SelectedIndex of -1 means nothing is chosen.
        Dim result As Boolean = True
        If cbFrom.SelectedIndex = -1 Then result = False
        If cbTo.SelectedIndex = -1 Then result = False
        If ComboBoxMeasurementOption.SelectedIndex = -1 Then result = False
        WizardPageMeasSelectOverlays.AllowNext = result
    End Sub

    Private Sub WizardPageMeasSelectAttributesOkToGo()
        ' The name attribute combos are always required. The X/Y combos count only when that side
        ' takes its location from attributes: with rbFromItem checked, empty cbFromX and cbFromY
        ' still allow Next.
        Dim result As Boolean = True
        If cbFromAtt.SelectedIndex = -1 Then result = False
        If rbFromAttributes.Checked Then
            If cbFromX.SelectedIndex = -1 Then result = False
            If cbFromY.SelectedIndex = -1 Then result = False
        End If
        If cbToAtt.SelectedIndex = -1 Then result = False
        If rbToAttributes.Checked Then
            If cbToX.SelectedIndex = -1 Then result = False
            If cbToY.SelectedIndex = -1 Then result = False
        End If
        WizardPageMeasSelectAttributes.AllowNext = result
    End Sub

    Private Sub WizardPageChooseCalculation_Commit(ByVal sender As System.Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPageChooseCalculation.Commit
    End Sub

    Private Sub Wizard1_SelectedPageChanged(sender As Object, e As EventArgs) Handles Wizard1.SelectedPageChanged
        ' The title is chosen by the selected page's control Name; a page not listed here gets the
        ' fallback text.
        Select Case CType(Wizard1.SelectedPage, Control).Name
            Case "WizardPageChooseCalculation" : Wizard1.Title = "Select method of calculation"
            Case "WizardPageMeasSelectOverlays" : Wizard1.Title = "Select overlays for multi-point routing"
            Case "WizardPageMeasSelectAttributes" : Wizard1.Title = "Select unique names and location"
            Case "WizardPageMeasSelectPoints" : Wizard1.Title = "Select Route Points"
            Case "WizardPageMultiMeasureOption" : Wizard1.Title = "Select bulk calculation measurement options"
            Case "WizardPageMultiSelectFromOverlay" : Wizard1.Title = "Define FROM points criteria"
            Case "WizardPageMultiSelectFromPoints" : Wizard1.Title = "Select FROM points"
            Case "WizardPageMultiSelectToOverlay" : Wizard1.Title = "Define TO points criteria"
            Case "WizardPageMultiSelectToPoints" : Wizard1.Title = "Select TO points"
            Case "FinishPage1" : Wizard1.Title = "Perform route calculations"
            Case Else
                Wizard1.Title = "Title not set in Wizard1_SelectedPageChanged"
        End Select
    End Sub
#End Region 'Wizard page 0

#Region "Wizard page 1"
    Private Sub WizardPageMeasSelectOverlays_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardPageMeasSelectOverlays.Initialize
        ' The order matters. The controls are filled first, with the overlay combos preselecting
        ' the names saved in the profile, and only then is AllowNext computed, so preselected
        ' values enable Next straight away.
        SetValuesAndFilters(_sis, lblNoGoArea)
        globals.SetUpMeasurementOption(_sis, ComboBoxMeasurementOption, RoutingCommand.MultiPoint_Individual)
        PopulateOverlayCombo(_sis, cbFrom, _sis.GetProfileStr("RoutingTools::MultiPoint::FromOverlay$", ""))
        PopulateOverlayCombo(_sis, cbTo, _sis.GetProfileStr("RoutingTools::MultiPoint::ToOverlay$", ""))
        WizardPageMeasSelectOverlaysOkToGo()
    End Sub

    Private Sub cbFromOrToChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFrom.SelectedIndexChanged, cbTo.SelectedIndexChanged
        WizardPageMeasSelectOverlaysOkToGo()
    End Sub
#End Region 'Wizard page 1

#Region "Wizard page 2A"
    Private Sub WizardPageMeasSelectAttributes_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardPageMeasSelectAttributes.Initialize
        ' Every attribute combo is loaded from the overlay index chosen on the previous page. The
        ' X/Y loads pass True and the name loads pass False, and each combo preselects its saved
        ' profile value.
        grpFrom.Text = "FROM overlay: " + cbFrom.Text
        grpTo.Text = "TO overlay:  " + cbTo.Text
        globals.LoadPropertyNames(_sis, cbFrom.SelectedIndex, cbFromAtt, False, _sis.GetProfileStr("RoutingTools::MultiPoint::FromAttribute$", ""))
        globals.LoadPropertyNames(_sis, cbFrom.SelectedIndex, cbFromX, True, _sis.GetProfileStr("RoutingTools::MultiPoint::FromAttX$", ""))
        globals.LoadPropertyNames(_sis, cbFrom.SelectedIndex, cbFromY, True, _sis.GetProfileStr("RoutingTools::MultiPoint::FromAttY$", ""))
        globals.LoadPropertyNames(_sis, cbTo.SelectedIndex, cbToAtt, False, _sis.GetProfileStr("RoutingTools::MultiPoint::ToAttribute$", ""))
        globals.LoadPropertyNames(_sis, cbTo.SelectedIndex, cbToX, True, _sis.GetProfileStr("RoutingTools::MultiPoint::ToAttX$", ""))
        globals.LoadPropertyNames(_sis, cbTo.SelectedIndex, cbToY, True, _sis.GetProfileStr("RoutingTools::MultiPoint::ToAttY$", ""))

        ' Only the exact string "Yes" chooses the item origin; any other saved value selects
        ' coordinates from attributes. Checking a radio fires its CheckedChanged handler, which
        ' enables the X/Y combos and recomputes AllowNext.
        If _sis.GetProfileStr("RoutingTools::MultiPoint::FromUseOrigin$", "Yes") = "Yes" Then
            rbFromItem.Checked = True
        Else
            rbFromAttributes.Checked = True
        End If
        If _sis.GetProfileStr("RoutingTools::MultiPoint::ToUseOrigin$", "Yes") = "Yes" Then
            rbToItem.Checked = True
        Else
            rbToAttributes.Checked = True
        End If

    End Sub

    Private Sub cbMeasAttributeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFromAtt.SelectedIndexChanged,
        cbFromX.SelectedIndexChanged, cbFromY.SelectedIndexChanged, cbToAtt.SelectedIndexChanged, cbToX.SelectedIndexChanged,
        cbToY.SelectedIndexChanged
        ' One handler serves all six attribute combos, since any of them can change whether Next
        ' is allowed.
        WizardPageMeasSelectAttributesOkToGo()
    End Sub

    Private Sub rbFromAttributes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFromAttributes.CheckedChanged
        ' The X/Y combos can be edited only when coordinates come from attributes, matching the
        ' rule in WizardPageMeasSelectAttributesOkToGo.
        cbFromX.Enabled = rbFromAttributes.Checked
        cbFromY.Enabled = rbFromAttributes.Checked
        WizardPageMeasSelectAttributesOkToGo()
    End Sub

    Private Sub rbToAttributes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbToAttributes.CheckedChanged
        cbToX.Enabled = rbToAttributes.Checked
        cbToY.Enabled = rbToAttributes.Checked
        WizardPageMeasSelectAttributesOkToGo()
    End Sub
#End Region 'Wizard page 2A

#Region "Wizard page 2B"

    Private Sub WizardPageMeasSelectPoints_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardPageMeasSelectPoints.Initialize

        Dim badFromOverlayTest As Boolean = False
        Dim badToOverlayTest As Boolean = False

        ' The form grows to at least 610 by 660 for the two-column point lists but is never shrunk
        ' if it is already larger.
        If Me.Width < 610 Then Me.Width = 610
        If Me.Height < 660 Then Me.Height = 660

        ' The profile strings are converted to Double on assignment; with no saved value both
        ' radii become 5.
        FromSnapRadius = _sis.GetProfileStr("RoutingTools::MultiPoint::SnapRadiusFrom$", "5")
        ToSnapRadius = _sis.GetProfileStr("RoutingTools::MultiPoint::SnapRadiusTo$", "5")

        Me.Cursor = Cursors.WaitCursor
        lblSnap1.Text = "Snap" & vbCrLf & "Radius"
        lblSnap2.Text = "Snap" & vbCrLf & "Radius"

        txtSnapRadiusFromPoints.Text = FromSnapRadius
        txtSnapRadiusToPoints.Text = ToSnapRadius

        ' Until the user has selected measure points, any earlier lists, ID tables and locations
        ' are wiped, so a changed overlay or attribute starts from empty.
        If Not _measurePointsHaveBeenSelected Then
            FromOverlayItemIds.Clear()
            ToOverlayItemIds.Clear()
            lbFromAll.Items.Clear()
            lbFromSelection.Items.Clear()
            lbToAll.Items.Clear()
            lbToSelection.Items.Clear()
            FromLocations.Clear()
            ToLocations.Clear()
        End If
        If _measurePointsMustPopulateLists Then
            ' The duplicate flags are read after these calls to build the warning below. Each list
            ' is built from the overlay and name attribute chosen on the earlier pages.
            AddItemsToList(_sis, cbFrom.SelectedIndex, cbFromAtt.SelectedItem, lbFromAll, FromOverlayItemIds, badFromOverlayTest)
            AddItemsToList(_sis, cbTo.SelectedIndex, cbToAtt.SelectedItem, lbToAll, ToOverlayItemIds, badToOverlayTest)
            _measurePointsMustPopulateLists = False
        End If

        ' The "TopologyFilter" class tree filter is created again on each display of this page.
        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

        Me.Cursor = Cursors.Default
        ' With both flags set, the message has three lines: the FROM warning, the TO warning, then
        ' the note that only first occurrences are listed. With one flag set, it has that warning
        ' plus the note.
        If badFromOverlayTest Or badToOverlayTest Then
            Dim alertText As String = ""
            If badFromOverlayTest Then
                alertText = "Duplicate names were detected in the 'From' overlay"
            End If
            If badToOverlayTest Then
                If alertText <> "" Then
                    alertText += vbCrLf
                End If
                alertText += "Duplicate names were detected in the 'To' overlay"
            End If
            alertText += vbCrLf + "Only the first occurrence of each duplicated name will be listed"

            MsgBox(alertText, MsgBoxStyle.Exclamation, gvMsgBoxTitle)
        End If

        lblSnap1.Visible = _snapInSis
        lblSnap2.Visible = _snapInSis
        txtSnapRadiusFromPoints.Visible = _snapInSis
        txtSnapRadiusToPoints.Visible = _snapInSis
    End Sub
#End Region 'Wizard page 2B

    'The user has selected the way in which all the origin points will be measured from
    Private Sub RadioButtonCalculationSelection(sender As Object, e As EventArgs) Handles RadioButtonMeasureRoute.CheckedChanged, RadioButtonMultiRoute.CheckedChanged
        ' CheckedChanged fires for both the radio being checked and the one being unchecked. Each
        ' run reads the current Checked states, so the result follows whichever radio is checked,
        ' and the next page and saved mode change with it. If neither is checked, Next is disabled
        ' and an empty mode is saved.
        If RadioButtonMeasureRoute.Checked Then
            WizardPageChooseCalculation.NextPage = WizardPageMeasSelectOverlays
            WizardPageChooseCalculation.AllowNext = True
            _sis.SetProfileStr("RoutingTools::MultiPoint::Mode$", "MEASUREROUTE")
        ElseIf RadioButtonMultiRoute.Checked Then
            WizardPageChooseCalculation.NextPage = WizardPageMultiMeasureOption
            WizardPageChooseCalculation.AllowNext = True
            _sis.SetProfileStr("RoutingTools::MultiPoint::Mode$", "MULTIROUTE")
        Else
            WizardPageChooseCalculation.AllowNext = False
            _sis.SetProfileStr("RoutingTools::MultiPoint::Mode$", "")
        End If

    End Sub

    Private Sub WizardPageMeasSelectOverlays_BeforeMoveNext(ByVal sender As Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPageMeasSelectOverlays.Commit
        ' The attributes page's AllowNext is recomputed here, so a changed overlay does not carry
        ' over an earlier approval.
        WizardPageMeasSelectAttributesOkToGo() ' This covers the possibility they have selected two overlays but then come back to change one afterwards.
        ' Each overlay name is saved for the next session, or an empty string when nothing is
        ' selected, so the next load preselects nothing.
        If cbFrom.SelectedIndex >= 0 Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromOverlay$", CType(cbFrom.SelectedItem, String))
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromOverlay$", "")
        End If
        If cbTo.SelectedIndex >= 0 Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToOverlay$", CType(cbTo.SelectedItem, String))
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToOverlay$", "")
        End If
    End Sub
End Class
