' Fills the settings dialog from the profile store reached through `sis` and writes single changes
' back as the user makes them. On load, each control gets its value from a "RoutingTools::"
' profile key with a fixed default; several reads fall back quietly when a read or conversion
' throws. ITN speed boxes save on Leave through SaveSpeed, and the time-format radios save when
' checked. Named speed configurations are packed as "<name:Key=value,...,use=flags>" records into
' one profile string. Saving replaces or appends a record, and FindConfigInSettings finds one by
' name with the same regex pattern.
Imports System.Text.RegularExpressions
Imports Talbenor.SIS.GisLink.Library
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Set Up functions of form"
    ''' <summary>
    ''' Starts with SetValuesAndFilters, then fills each tab's controls in turn. Setting a radio's
    ''' Checked here raises its CheckedChanged handler, so some of these steps also write settings
    ''' back while the form is loading.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetValuesAndFilters(sis, Nothing)

        'set the active tab
        Dim SelectedTabIndex As Integer = 0
        Try
            ' A stored value that is not numeric makes CInt throw, and the catch leaves the index
            ' at 0.
            SelectedTabIndex = CInt(sis.GetProfileStr("RoutingTools::SettingsTabName$", "0"))
        Catch ex As Exception
        End Try
        ' If assigning the stored index throws, both the selected and the highlighted index fall
        ' back to the first entry, so the two always match.
        Try
            ListboxPanelControl2.ListBoxSelectedIndex = SelectedTabIndex
            ListboxPanelControl2.ListboxHighlightedIndex = SelectedTabIndex
        Catch ex As Exception
            ListboxPanelControl2.ListBoxSelectedIndex = 0
            ListboxPanelControl2.ListboxHighlightedIndex = 0
        End Try

        'ITN
        'Populate the road speed text boxes
        'Load the values in the dialog

        txtMotorway.Text = sis.GetProfileStr("RoutingTools::Speed_Motorway$", "60")
        ' The boxes show the stored text as it is, without validation. Checking happens only when
        ' a value is saved (SaveSpeed) or a configuration is stored (CheckSpeedsOnForm).
        txtARoad.Text = sis.GetProfileStr("RoutingTools::Speed_ARoad$", "50")
        txtBRoad.Text = sis.GetProfileStr("RoutingTools::Speed_BRoad$", "25")
        txtMinorRoad.Text = sis.GetProfileStr("RoutingTools::Speed_MinorRoad$", "20")
        txtLocalStreet.Text = sis.GetProfileStr("RoutingTools::Speed_LocalStreet$", "20")
        txtPedestrianisedStreet.Text = sis.GetProfileStr("RoutingTools::Speed_PedestrianisedStreet$", "5")
        txtAlley.Text = sis.GetProfileStr("RoutingTools::Speed_Alley$", "5")
        txtPrivateRoadRestrictedAccess.Text = sis.GetProfileStr("RoutingTools::Speed_PrivateRoadRestrictedAccess$", "20")
        txtPrivateRoadPubliclyAccessible.Text = sis.GetProfileStr("RoutingTools::Speed_PrivateRoadPubliclyAccessible$", "20")
        txtFerry.Text = sis.GetProfileStr("RoutingTools::Speed_Ferry$", "2")
        txtFootpath.Text = sis.GetProfileStr("RoutingTools::Speed_Footpath$", "1.4")
        txtBridleway.Text = sis.GetProfileStr("RoutingTools::Speed_Bridleway$", "1.4")
        txtCanalPath.Text = sis.GetProfileStr("RoutingTools::Speed_CanalPath$", "1.4")
        txtCyclePath.Text = sis.GetProfileStr("RoutingTools::Speed_CyclePath$", "1.4")
        txtFootbridge.Text = sis.GetProfileStr("RoutingTools::Speed_FootBridge$", "1.4")
        txtGate.Text = sis.GetProfileStr("RoutingTools::Speed_Gate$", "1.4")
        txtPedestrianCrossing.Text = sis.GetProfileStr("RoutingTools::Speed_PedestrianCrossing$", "1.4")
        txtPedestrian.Text = sis.GetProfileStr("RoutingTools::Speed_Pedestrian$", "1.4")
        txtSharedUse.Text = sis.GetProfileStr("RoutingTools::Speed_SharedUse$", "1.4")
        txtStep.Text = sis.GetProfileStr("RoutingTools::Speed_Step$", "1.4")
        txtSubway.Text = sis.GetProfileStr("RoutingTools::Speed_Subway$", "1.4")

        ' The tick boxes reflect GvITN.ItnUsageFlags, the same flags a saved configuration stores
        ' as "use=".
        setSpeedTickBoxes("ITN", GvITN.ItnUsageFlags)
        LoadConfigsIntoCombo("ITN", cbConfigurationName)


        'General set up
        'Distance and time units
        If sis.GetProfileStr("RoutingTools::DistanceFormat$", "KM") = "KM" Then
            Me.rbKm.Checked = True
        Else : Me.rbMiles.Checked = True
        End If
        ' The distance test above picks miles for any stored value other than "KM". Likewise, any
        ' time value other than "MS" picks decimal minutes. Checking a time radio runs its
        ' CheckedChanged handler, which writes the format back and sets TimeOutputFormat.
        If sis.GetProfileStr("RoutingTools::TimeFormat$", "MS") = "MS" Then
            Me.rbTimeMinSec.Checked = True
        Else : Me.rbTimeDecMin.Checked = True
        End If


        ' FindStringExact returns -1 when the scheme is not in the list, and that index leaves the
        ' combo with no selection.
        ComboBoxHighwaysScheme.SelectedIndex = ComboBoxHighwaysScheme.FindStringExact(GvHighways.Scheme)
        GvHighways.UpdateSpeedComboList(ComboBoxHighwaysConfigurationName)
        ComboBoxOpenRoadsScheme.SelectedIndex = ComboBoxOpenRoadsScheme.FindStringExact(GvOpenRoads.Scheme)
        GvOpenRoads.UpdateSpeedComboList(ComboBoxOpenRoadsConfigurationName)

        Dim ls As String
        'Get the user formula
        Me.txtUserFormula.Text = sis.GetProfileStr("RoutingTools::UserFormula$", "")

        ToolTip1.SetToolTip(txtUserFormula, "Any expression entered in this box, either directly or with the expression builder, can be used in the routing tools by selecting 'Own expression'")

        'Get the radio settings
        Me.rbValues.Checked = sis.GetProfileStr("RoutingTools::FormulaBuilderByValues$", "True") = "True"
        ' Both radios read the same key, so exactly one ends up checked. SetFormulaBuilderOptions
        ' then shows the matching group box and writes the key back.
        rbClass.Checked = sis.GetProfileStr("RoutingTools::FormulaBuilderByValues$", "True") <> "True"
        SetFormulaBuilderOptions()


        ' As with the formula radios, one stored key drives both no-speed radios. Only the exact
        ' text "True" selects rbNoSpeedIgnore.
        rbNoSpeedIgnore.Checked = sis.GetProfileStr("RoutingTools::SettingsrbNoSpeedIgnore$", "True") = "True"
        rbNoSpeedDefault.Checked = sis.GetProfileStr("RoutingTools::SettingsrbNoSpeedIgnore$", "True") <> "True"

        ls = sis.GetProfileStr("RoutingTools::SettingsDefaultSpeed$", "")
        ' An empty stored default speed leaves whatever the designer put in txtDefaultSpeed.
        If ls <> "" Then
            txtDefaultSpeed.Text = ls
        End If

        ' The stored string is converted implicitly to an integer index. The default "1" selects
        ' the second unit entry.
        cbSpeedUnits.SelectedIndex = sis.GetProfileStr("RoutingTools::SettingscbSpeedUnits$", "1")

        'User set up
        ' setup the userformula
        LoadNamedFormulaIntoCombo(sis, cbUserFormulaName, False) 'the False states that we do not want blank allowed

        'setup the no go area locus name
        Dim NoGoLocusName = sis.GetProfileStr("RoutingTools::NoGoLocusName$", "")
        ' An empty name means no restriction, and the global is cleared. Otherwise the name is
        ' kept even if changing its test mode fails; the user is only warned.
        If NoGoLocusName = "" Then
            gvNoGoLocusName = ""
            txtNoGoLocus.Text = "None selected. Routing is unrestricted."
        Else
            gvNoGoLocusName = NoGoLocusName
            txtNoGoLocus.Text = NoGoLocusName
            Try
                sis.ChangeLocusTestMode(gvNoGoLocusName, 4, 2)
            Catch ex As Exception
                MsgBox("No go area cannot be found", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            End Try

        End If

        ' Both locus combos get the same list of named loci.
        LoadNamedLoci(cbLoci)
        LoadNamedLoci(cbLociToDraw)

        ' Locus creation is enabled only if items are selected when the form loads. This is not
        ' rechecked while the dialog stays open.
        If sis.GetNumSelEx > 0 Then
            cmdMakeLocus.Enabled = True
            txtNewLocusName.Enabled = True
        Else
            cmdMakeLocus.Enabled = False
            txtNewLocusName.Enabled = False
        End If

        'route directions setting
        Dim routeDirectionSetting As String = ""
        Try
            routeDirectionSetting = sis.GetProfileStr("RoutingTools::SettingsRouteDirections$", "Default")
            If routeDirectionSetting = "" Then
                routeDirectionSetting = "Default"
            End If
        Catch ex As Exception
            routeDirectionSetting = "Default"
        End Try

        ' A stored "ITN" is treated the same as "Default". Any other non-empty value checks the
        ' Other radio.
        If routeDirectionSetting = "Default" Or routeDirectionSetting = "ITN" Then
            rbRouteDirectionsDefault.Checked = True
            rbRouteDirectionsOther.Checked = False
        Else
            rbRouteDirectionsDefault.Checked = False
            rbRouteDirectionsOther.Checked = True

        End If
        ' Both road-name attribute boxes keep their designer text when the stored value is empty
        ' or the read throws.
        Try
            Dim rn = sis.GetProfileStr("RoutingTools::SettingsRouteRoadName$", "")
            If rn <> ""
                txtRoadNameAttribute.Text = rn
            End If
        Catch ex As Exception

        End Try
        Try
            Dim rn = sis.GetProfileStr("RoutingTools::SettingsRouteRoadNumber$", "")
            If rn <> ""
                txtRoadNumberAttribute.Text = rn
            End If
        Catch ex As Exception

        End Try

        'Set the template
        Dim rtssTemplateTypeSelected As String = ""
        ' The template combo is filled before any stored template name is put into it.
        PopulatePrintTemplateCombo(cbPrintTemplates)

        Try
            ' An empty or unreadable template type counts as "ITN", which selects the default
            ' route template.
            rtssTemplateTypeSelected = sis.GetProfileStr("RoutingTools::SettingsRouteTemplate$", "ITN")
            If rtssTemplateTypeSelected = "" Then
                rtssTemplateTypeSelected = "ITN"
            End If
        Catch ex As Exception
            rtssTemplateTypeSelected = "ITN"
        End Try
        Dim rtssTemplateName = ""
        Try
            rtssTemplateName = sis.GetProfileStr("RoutingTools::SettingsRouteTemplateName$", "")
        Catch ex As Exception
            rtssTemplateName = ""
        End Try

        If rtssTemplateTypeSelected = "ITN" Then
            rbRouteTemplateDefault.Checked = True
            rbRouteTemplateOther.Checked = False
        Else
            rbRouteTemplateDefault.Checked = False
            rbRouteTemplateOther.Checked = True
            SetCbTextIfInList(cbPrintTemplates, rtssTemplateName)
        End If

        ' If the default route map template cannot be found, the Other radio is forced on. The
        ' default radio is also disabled, so the user cannot return to it in this session.
        If rbRouteTemplateDefault.Checked AndAlso
           Not PrintTemplateAvailable(sis, DefaultRouteMapTemplate) Then
            rbRouteTemplateDefault.Checked = False
            rbRouteTemplateOther.Checked = True
            rbRouteTemplateDefault.Enabled = False
        End If

        ' Unlike the call inside the Else branch, this sets the combo text to any non-empty stored
        ' name, whichever template radio is checked.
        Try
            Dim routeTemplate = sis.GetProfileStr("RoutingTools::SettingsRouteTemplateName$", "")
            If routeTemplate <> ""
                cbPrintTemplates.Text = routeTemplate
            End If
        Catch ex As Exception

        End Try

        'LAGenerate optimise tab
        populateOsrmCombo(ComboBoxOSRMdatabase)

    End Sub

    ''' <summary>
    ''' Because this is called from Load, opening the dialog also rewrites FormulaBuilderByValues
    ''' with the current radio state.
    ''' </summary>
    Private Sub SetFormulaBuilderOptions()
        If rbValues.Checked Then
            gbNoSpeeds.Visible = True
            gbTypes.Visible = False
            sis.SetProfileStr("RoutingTools::FormulaBuilderByValues$", "True")
        Else
            gbNoSpeeds.Visible = False
            gbTypes.Visible = True
            sis.SetProfileStr("RoutingTools::FormulaBuilderByValues$", "False")
        End If
    End Sub

#End Region

#Region "Button Handlers"
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        ' Settings are already saved as each control changes, so closing needs no separate save
        ' step.
        Close()

    End Sub


#End Region

#Region "Field Value change handlers"
    ''' <summary>
    ''' Each Leave handler passes SaveSpeed the tab id, the key suffix, the raw box text and the
    ''' matching GvITN speed for that road type. Saving therefore happens when focus leaves the box,
    ''' not on every keystroke.
    ''' </summary>
    Private Sub txtMotorway_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMotorway.Leave
        SaveSpeed(sis, "ITN", "Motorway", txtMotorway.Text, GvITN.MotorwaySpeed)
    End Sub

    Private Sub txtAlley_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAlley.Leave
        SaveSpeed(sis, "ITN", "Alley", txtAlley.Text, GvITN.AlleySpeed)
    End Sub

    Private Sub txtARoad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtARoad.Leave
        SaveSpeed(sis, "ITN", "ARoad", txtARoad.Text, GvITN.ARoadSpeed)
    End Sub

    Private Sub txtBRoad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBRoad.Leave
        SaveSpeed(sis, "ITN", "BRoad", txtBRoad.Text, GvITN.BRoadSpeed)
    End Sub

    Private Sub txtLocalStreet_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocalStreet.Leave
        SaveSpeed(sis, "ITN", "LocalStreet", txtLocalStreet.Text, GvITN.LocalStreetSpeed)
    End Sub

    Private Sub txtFerry_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFerry.Leave
        SaveSpeed(sis, "ITN", "Ferry", txtFerry.Text, GvITN.FerrySpeed)
    End Sub

    Private Sub txtMinorRoad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinorRoad.Leave
        SaveSpeed(sis, "ITN", "MinorRoad", txtMinorRoad.Text, GvITN.MinorRoadSpeed)
    End Sub

    Private Sub txtFootpath_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFootpath.Leave
        SaveSpeed(sis, "ITN", "FootPath", txtFootpath.Text, GvITN.FootPathSpeed)
    End Sub

    Private Sub txtPedestrianisedStreet_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPedestrianisedStreet.Leave
        SaveSpeed(sis, "ITN", "PedestrianisedStreet", txtPedestrianisedStreet.Text, GvITN.PedestrianisedStreetSpeed)
    End Sub

    Private Sub txtPrivateRoadPubliclyAccessible_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrivateRoadPubliclyAccessible.Leave
        SaveSpeed(sis, "ITN", "PrivateRoadPubliclyAccessible", txtPrivateRoadPubliclyAccessible.Text, GvITN.PrivateRoadPubliclyAccessibleSpeed)
    End Sub

    Private Sub txtPrivateRoadRestrictedAccess_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrivateRoadRestrictedAccess.Leave
        SaveSpeed(sis, "ITN", "PrivateRoadRestrictedAccess", txtPrivateRoadRestrictedAccess.Text, GvITN.PrivateRoadRestrictedAccessSpeed)
    End Sub

    ''' <summary>
    ''' The usage flags are refreshed from the tick boxes first, so the formula dialog reflects the
    ''' current selection.
    ''' </summary>
    Private Sub cmdShowFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowFormula.Click
        setUsageFlags("ITN")
        Dim SpeedFormula As New frmSpeedFormula("ITN")
        SpeedFormula.StartPosition = FormStartPosition.CenterScreen
        SpeedFormula.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the radio that becomes checked writes the format. The one being unchecked returns
    ''' without doing anything.
    ''' </summary>
    Private Sub rbTimeMinSec_CheckedChanged(sender As Object, e As EventArgs) Handles rbTimeMinSec.CheckedChanged
        If rbTimeMinSec.Checked = True Then
            sis.SetProfileStr("RoutingTools::TimeFormat$", "MS")
            TimeOutputFormat = enumTimeOutputFormat.ToMinsSecs
        End If
    End Sub

    ''' <summary>
    ''' Stores "DM". Load treats any value other than "MS" as decimal minutes.
    ''' </summary>
    Private Sub rbTimeDecMin_CheckedChanged(sender As Object, e As EventArgs) Handles rbTimeDecMin.CheckedChanged
        If rbTimeDecMin.Checked = True Then
            sis.SetProfileStr("RoutingTools::TimeFormat$", "DM")
            TimeOutputFormat = enumTimeOutputFormat.ToDecimalMinutes
        End If
    End Sub

#Region "configurations"
    ''' <summary>
    ''' Validates the name and every speed, then builds the record and either replaces a record with
    ''' the same name (after confirmation) or appends a new one. The usage flags are refreshed first
    ''' so the stored "use=" value is current.
    ''' </summary>
    Private Sub cmdSaveConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveConfiguration.Click
        setUsageFlags("ITN")
        'replaces any existing configuration with the same name

        'get the name
        Dim configurationName As String = Trim(txtConfigurationName.Text)
        If configurationName = "" Then
            MsgBox("No name entered", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Return
        End If

        'check the name is valid
        Dim RegExp As String = "^\w[\w ]*$"
        ' The name must start with a word character and then contain only word characters and
        ' spaces. For example, "Fast Car 2" passes and "my-config" fails. Because the name is
        ' later placed in a regex pattern without escaping, this keeps it literal.
        Dim Reg As New Regex(RegExp)
        If Not Reg.IsMatch(configurationName) Then
            MsgBox("Configuration name not valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Return
        End If

        'check the values
        If Not CheckSpeedsOnForm() Then
            MsgBox("Not all speeds are valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Return
        End If

        'This solves the problem about saving the speed configurations if you choose to rename it with either the numbers or characters.

        Dim configuration As String
        ' Builds a record such as "<Fast:Motorway=60,ARoad=50,...,Subway=1.4,use=flags>". The key
        ' names here must match what FindConfigInSettings' callers parse.
        configuration = "<" & configurationName & ":"
        configuration = configuration & "Motorway=" & txtMotorway.Text & ","
        configuration = configuration & "ARoad=" & txtARoad.Text & ","
        configuration = configuration & "BRoad=" & txtBRoad.Text & ","
        configuration = configuration & "MinorRoad=" & txtMinorRoad.Text & ","
        configuration = configuration & "LocalStreet=" & txtLocalStreet.Text & ","
        configuration = configuration & "PedestrianisedStreet=" & txtPedestrianisedStreet.Text & ","
        configuration = configuration & "Alley=" & txtAlley.Text & ","
        configuration = configuration & "PrivateRoadRestrictedAccess=" & txtPrivateRoadRestrictedAccess.Text & ","
        configuration = configuration & "PrivateRoadPubliclyAccessible=" & txtPrivateRoadPubliclyAccessible.Text & ","
        configuration = configuration & "Ferry=" & txtFerry.Text & ","
        configuration = configuration & "FootPath=" & txtFootpath.Text & ","
        configuration = configuration & "Bridleway=" & txtBridleway.Text & ","
        configuration = configuration & "CanalPath=" & txtCanalPath.Text & ","
        configuration = configuration & "CyclePath=" & txtCyclePath.Text & ","
        configuration = configuration & "FootBridge=" & txtFootbridge.Text & ","
        configuration = configuration & "Gate=" & txtGate.Text & ","
        configuration = configuration & "PedestrianCrossing=" & txtPedestrianCrossing.Text & ","
        configuration = configuration & "Pedestrian=" & txtPedestrian.Text & ","
        configuration = configuration & "SharedUse=" & txtSharedUse.Text & ","
        configuration = configuration & "Step=" & txtStep.Text & ","
        configuration = configuration & "Subway=" & txtSubway.Text & ","
        configuration = configuration & "use=" & GvITN.ItnUsageFlags
        configuration = configuration & ">"

        'see if the configuration already exists if so replace it
        'get the existing config and it's start position in the string
        Dim RegExpConfig As String = "(?i)(?<CONFIG>\<" & configurationName & ":.*?\>)"
        ' (?i) makes the match case-insensitive, so saving "fast" replaces "Fast". The colon after
        ' the name stops "Fast" from matching "<Faster:". The lazy .*? ends the match at the first
        ' ">".
        Dim regConf As New Regex(RegExpConfig)
        Dim ListOfConfigs As String = sis.GetProfileStr("RoutingTools::SavedSpeedConfigurations$", "")
        Dim matchObj As Match = regConf.Match(ListOfConfigs)
        If matchObj.Success Then
            'A configuration already exists with that name - replace it
            If MsgBox("Configuration '" & configurationName & "' aleady exists" & vbCr &
                      "Do you want to replace it", MsgBoxStyle.YesNo, gvMsgBoxTitle) = MsgBoxResult.No Then
                'Do not do anythihng
                Return
            Else
                ' InStr is 1-based and String.Remove is 0-based, hence the -1. The replacement
                ' record is appended at the end rather than put back in its old position.
                Dim configurationtoremove = matchObj.Value
                'Remove old one form list of configs
                ListOfConfigs = ListOfConfigs.Remove(InStr(ListOfConfigs, configurationtoremove) - 1,
                                                     Len(configurationtoremove))
                'Add new one to the list of configs string
                ListOfConfigs = ListOfConfigs & configuration
                'Write the list of configs to the ini
                sis.SetProfileStr("RoutingTools::SavedSpeedConfigurations$", ListOfConfigs)

            End If
        Else
            'A configuration does not exists add it to the list
            sis.SetProfileStr("RoutingTools::SavedSpeedConfigurations$",
                              sis.GetProfileStr("RoutingTools::SavedSpeedConfigurations$", "") & configuration)
            'Add to combo
            Try
                ' The combo gets an item only for a new name; a replaced record keeps its existing
                ' item. Any exception from Add is ignored.
                cbConfigurationName.Items.Add(configurationName)
            Catch ex As Exception

            End Try

        End If
        ' The name box is cleared only after a successful save. DoEvents lets the UI redraw before
        ' the handler returns.
        txtConfigurationName.Text = ""
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Returns the full "&lt;name:...&gt;" record for ConfigName, or "" when there is no match or
    ''' the tab id is not recognised. The tab id is compared without regard to case, and only "ITN"
    ''' has a store.
    ''' </summary>
    Private Function FindConfigInSettings(ByVal tabId As String, ByVal ConfigName As String) As String


        Dim ConfigurationString As String = ""
        Dim ConfigSectionOfIni As String = ""


        Select Case tabId.ToUpper

            Case "ITN"
                ConfigSectionOfIni = sis.GetProfileStr("RoutingTools::SavedSpeedConfigurations$", "")
            Case Else
                TopMostMsgBox("Unrecognised tabId", MessageBoxButtons.OK, MessageBoxIcon.Hand, gvMsgBoxTitle)
                Return ConfigurationString
        End Select

        ' Uses the same case-insensitive pattern as saving and returns only the first matching
        ' record in the stored string.
        Dim RegExpConfig As String = "(?i)(?<CONFIG>\<" & ConfigName & ":.*?\>)"
        Dim regConf As New Regex(RegExpConfig)
        Dim matchObjConfig As Match = regConf.Match(ConfigSectionOfIni)
        If matchObjConfig.Success Then

            ConfigurationString = matchObjConfig.Value

        End If
        Return ConfigurationString

    End Function
#End Region


#End Region

#Region "Route setting"
#End Region


End Class
