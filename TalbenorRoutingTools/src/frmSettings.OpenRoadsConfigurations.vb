' Runs the settings form's speed controls: saving, recalling and deleting named OpenRoads speed
' configurations through GvOpenRoads, and editing ITN speeds and usage flags per road class. A
' configuration name goes from the name text box through validation into GvOpenRoads, which then
' refills the configuration combo box that recall and delete read from. Usage flags are a string
' of case-sensitive letters, one per road class. setSpeedTickBoxes turns such a string into check
' box states and setUsageFlags builds the string back from the check boxes, so both must use the
' same letter for each class. Ticking a class enables its speed text box, and leaving that box
' writes its speed to the profile and to the matching GvITN value.
Imports System.Runtime.InteropServices
Imports System.Text
Imports Talbenor.SIS.GisLink.Library
Imports System.Text.RegularExpressions

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "OpenRoads Speeds"

    ''' <summary>
    ''' Saves the speeds currently on the form under a new name, but only after the name and every
    ''' speed pass their checks; each failed check shows a message and leaves the saved
    ''' configurations and the combo list untouched.
    ''' </summary>
    Private Sub ButtonSaveOpenRoadsConfiguration_Click(sender As Object, e As EventArgs) Handles ButtonSaveOpenRoadsConfiguration.Click

        ' Trimming first means the regex below never sees leading or trailing spaces, so a name
        ' like "  Rural  " is saved as "Rural".
        Dim proposedConfigName As String = TextBoxOpenRoadsConfigurationName.Text.Trim

        ' A blank name would also fail the regex, but this check gives the user a more specific
        ' message.
        If proposedConfigName = "" Then
            MsgBox("No name entered", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Check for valid configuration name
        Dim regexOK As String = "^\w[\w ]*$"
        ' The first character must be a word character (letter, digit or underscore), and spaces
        ' may appear only after it; for example "Rural 2" and "Urban_Fast" pass, while "A-road"
        ' and "Fast/slow" fail.
        Dim regex_OK = New Regex(regexOK)
        If regex_OK.IsMatch(proposedConfigName) = False Then
            MsgBox("Configuration name not valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The save goes ahead only when this returns True, so GvOpenRoads never receives a
        ' configuration with a speed the check rejects.
        If CheckOpenRoadsSpeedsOnForm() = False Then
            MsgBox("Not all speeds are valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The list refresh has to follow the save, or the combo box would not offer the new name
        ' for recall or delete.
        GvOpenRoads.SaveNamedExpression(proposedConfigName)
        GvOpenRoads.UpdateSpeedComboList(ComboBoxOpenRoadsConfigurationName)
        ' Clearing the name box stops a second click from saving the same name again by accident.
        TextBoxOpenRoadsConfigurationName.Text = ""
        ' Handles pending window messages so the refreshed combo box and the empty text box
        ' repaint before control returns.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Loads a saved configuration back into GvOpenRoads and then redraws the OpenRoads tab from
    ''' it.
    ''' </summary>
    Private Sub ButtonRecallOpenRoadsConfiguration_Click(sender As Object, e As EventArgs) Handles ButtonRecallOpenRoadsConfiguration.Click
        ' SelectedIndex is -1 when no item is selected, and in that case SelectedItem would be
        ' Nothing.
        If ComboBoxOpenRoadsConfigurationName.SelectedIndex = -1 Then
            MsgBox("No configuration selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Get speeds from the saved config
        GvOpenRoads.RecallSpeedsFromSavedConfig(ComboBoxOpenRoadsConfigurationName.SelectedItem)

        ' Reset in case the scheme has been updated from the saved config
        ComboBoxOpenRoadsScheme.SelectedItem = GvOpenRoads.Scheme

        ' Setting SelectedItem above raises SelectedIndexChanged, and so rebuilds the tab, only
        ' when the scheme actually changes. This explicit call makes sure the tab shows the
        ' recalled speeds even when the scheme stayed the same.
        SetUpOpenRoadsTab()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Removes the selected named configuration and then refreshes the combo box so the deleted
    ''' name can no longer be picked.
    ''' </summary>
    Private Sub ButtonDeleteOpenRoadsConfiguration_Click(sender As Object, e As EventArgs) Handles ButtonDeleteOpenRoadsConfiguration.Click
        If ComboBoxOpenRoadsConfigurationName.SelectedIndex = -1 Then
            MsgBox("No configuration selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The combo list is rebuilt right after the delete, so its selection is cleared or
        ' replaced and SelectedIndex has to be checked again before the next recall or delete.
        GvOpenRoads.DeleteNamedExpression(ComboBoxOpenRoadsConfigurationName.SelectedItem)
        GvOpenRoads.UpdateSpeedComboList(ComboBoxOpenRoadsConfigurationName)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the speed formula window for "OpenRoads" as a modal dialog, so this form waits until
    ''' it closes.
    ''' </summary>
    Private Sub ButtonShowOpenRoadsExpression_Click(sender As Object, e As EventArgs) Handles ButtonShowOsOpenRoadsExpression.Click
        Dim frmSpeedFormula As New frmSpeedFormula("OpenRoads")
        frmSpeedFormula.StartPosition = FormStartPosition.CenterScreen
        frmSpeedFormula.ShowDialog()
    End Sub

#End Region

    ''' <summary>
    ''' Parses a typed speed, writes the raw text to the profile key for the given road class and
    ''' returns the number through GlobalSpeed. Callers pass GvITN members ByRef; VB writes the
    ''' final GlobalSpeed back to them after the call. On the early exit that value is still the one
    ''' passed in, so an invalid entry leaves the stored speed as it was.
    ''' </summary>
    Private Sub SaveSpeed(ByVal Sis As Desktop, dataId As String, RoadClass As String, RoadSpeed As String, ByRef GlobalSpeed As Double)
        Dim NewSpeed As Double = 0
        Try
            ' CDbl throws for empty or non-numeric text; for example "30" gives 30.0, while "" or
            ' "fast" reaches the Catch, shows the message and exits before anything is written.
            NewSpeed = CDbl(RoadSpeed)
        Catch ex As Exception
            MsgBox("Speed not valid for class " & RoadClass, MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try

        ' Only the "ITN" data id (in any letter case) writes anything; for any other id the speed
        ' is parsed and checked but then ignored.
        Select Case dataId.ToUpper
            Case "ITN"
                Select Case RoadClass
                    Case "Motorway"
                        ' The profile gets the text exactly as typed, not NewSpeed, so what is
                        ' stored is the user's own string for the class.
                        Sis.SetProfileStr("RoutingTools::Speed_Motorway$", RoadSpeed)
                    Case "Alley"
                        Sis.SetProfileStr("RoutingTools::Speed_Alley$", RoadSpeed)
                    Case "ARoad"
                        Sis.SetProfileStr("RoutingTools::Speed_ARoad$", RoadSpeed)
                    Case "BRoad"
                        Sis.SetProfileStr("RoutingTools::Speed_BRoad$", RoadSpeed)
                    Case "LocalStreet"
                        Sis.SetProfileStr("RoutingTools::Speed_LocalStreet$", RoadSpeed)
                    Case "Ferry"
                        Sis.SetProfileStr("RoutingTools::Speed_Ferry$", RoadSpeed)
                    Case "MinorRoad"
                        Sis.SetProfileStr("RoutingTools::Speed_MinorRoad$", RoadSpeed)
                    Case "OtherRoad"
                        Sis.SetProfileStr("RoutingTools::Speed_OtherRoad$", RoadSpeed)
                    Case "PedestrianisedStreet"
                        Sis.SetProfileStr("RoutingTools::Speed_PedestrianisedStreet$", RoadSpeed)
                    Case "PrivateRoadPubliclyAccessible"
                        Sis.SetProfileStr("RoutingTools::Speed_PrivateRoadPubliclyAccessible$", RoadSpeed)
                    Case "PrivateRoadRestrictedAccess"
                        Sis.SetProfileStr("RoutingTools::Speed_PrivateRoadRestrictedAccess$", RoadSpeed)
                    Case "FootPath"
                        Sis.SetProfileStr("RoutingTools::Speed_Footpath$", RoadSpeed)
                    Case "Bridleway"
                        Sis.SetProfileStr("RoutingTools::Speed_Bridleway$", RoadSpeed)
                    Case "CanalPath"
                        Sis.SetProfileStr("RoutingTools::Speed_CanalPath$", RoadSpeed)
                    Case "CyclePath"
                        Sis.SetProfileStr("RoutingTools::Speed_CyclePath$", RoadSpeed)
                    Case "FootBridge"
                        Sis.SetProfileStr("RoutingTools::Speed_FootBridge$", RoadSpeed)
                    Case "Gate"
                        Sis.SetProfileStr("RoutingTools::Speed_Gate$", RoadSpeed)
                    Case "PedestrianCrossing"
                        Sis.SetProfileStr("RoutingTools::Speed_PedestrianCrossing$", RoadSpeed)
                    Case "Pedestrian"
                        Sis.SetProfileStr("RoutingTools::Speed_Pedestrian$", RoadSpeed)
                    Case "SharedUse"
                        Sis.SetProfileStr("RoutingTools::Speed_SharedUse$", RoadSpeed)
                    Case "Step"
                        Sis.SetProfileStr("RoutingTools::Speed_Step$", RoadSpeed)
                    Case "Subway"
                        Sis.SetProfileStr("RoutingTools::Speed_Subway$", RoadSpeed)
                    Case Else
                        MsgBox("Unrecognised road class in SaveSpeed", MsgBoxStyle.Critical)
                End Select

                ' The GvITN value is updated only after the profile write, inside the "ITN"
                ' branch.
                GlobalSpeed = NewSpeed
        End Select

    End Sub

    ''' <summary>
    ''' Sets the ITN class check boxes from a usage flag string. For example "use=MAm" becomes "MAm"
    ''' and ticks only Motorway, A road and minor road.
    ''' </summary>
    Private Sub setSpeedTickBoxes(ByVal dataId As String, ByVal usageFlags As String)
        Dim cleanUsageFlags As String = usageFlags
        ' The optional "use=" prefix is removed so its own letters are not read as flags; without
        ' it the "u" and "s" could not be told apart from real flags, and "s" would tick shared
        ' use.
        If usageFlags.StartsWith("use=") = True Then
            cleanUsageFlags = usageFlags.Substring(4, usageFlags.Length - 4)
        End If

        Select Case dataId.ToUpper
            Case "ITN"
                ' Contains is case-sensitive here, so "M" (motorway) and "m" (minor road) stay
                ' separate flags. Changing a Checked value fires the matching CheckedChanged
                ' handler, which enables or disables that class's speed box.
                CheckBoxItnMotorway.Checked = cleanUsageFlags.Contains("M")
                CheckBoxItnAroad.Checked = cleanUsageFlags.Contains("A")
                CheckBoxItnBroad.Checked = cleanUsageFlags.Contains("B")
                CheckBoxItnMinorRoad.Checked = cleanUsageFlags.Contains("m")
                CheckBoxItnLocalStreet.Checked = cleanUsageFlags.Contains("L")
                CheckBoxItnPedStreet.Checked = cleanUsageFlags.Contains("S")
                CheckBoxItnAlley.Checked = cleanUsageFlags.Contains("a")
                CheckBoxItnPrivateRestricted.Checked = cleanUsageFlags.Contains("P")
                CheckBoxItnPrivatePublic.Checked = cleanUsageFlags.Contains("p")
                CheckBoxItnFerry.Checked = cleanUsageFlags.Contains("F")
                CheckBoxFootpath.Checked = cleanUsageFlags.Contains("U")
                CheckBoxBridleway.Checked = cleanUsageFlags.Contains("b")
                CheckBoxCanalPath.Checked = cleanUsageFlags.Contains("c")
                CheckBoxCyclePath.Checked = cleanUsageFlags.Contains("y")
                CheckBoxFootbridge.Checked = cleanUsageFlags.Contains("r")
                CheckBoxGate.Checked = cleanUsageFlags.Contains("g")
                CheckBoxPedestrianCrossing.Checked = cleanUsageFlags.Contains("x")
                CheckBoxPedestrian.Checked = cleanUsageFlags.Contains("d")
                CheckBoxSharedUse.Checked = cleanUsageFlags.Contains("s")
                CheckBoxStep.Checked = cleanUsageFlags.Contains("t")
                CheckBoxSubway.Checked = cleanUsageFlags.Contains("w")

            Case Else
                TopMostMsgBox("Unrecognised dataId in setSpeedTickBoxes", MessageBoxButtons.OK, MessageBoxIcon.Error, gvMsgBoxTitle)
        End Select

    End Sub

    ''' <summary>
    ''' Builds the usage flag string from the ITN check boxes and stores it both in
    ''' GvITN.ItnUsageFlags and in the profile.
    ''' </summary>
    Private Sub setUsageFlags(ByVal dataId As String)
        Select Case dataId.ToUpper
            Case "ITN"
                ' Letters are added in a fixed order with no "use=" prefix; for example Motorway,
                ' B road and Ferry ticked gives "MBF", and nothing ticked gives an empty string.
                Dim flagBuff As New StringBuilder()
                If CheckBoxItnMotorway.Checked = True Then flagBuff.Append("M")
                If CheckBoxItnAroad.Checked = True Then flagBuff.Append("A")
                If CheckBoxItnBroad.Checked = True Then flagBuff.Append("B")
                If CheckBoxItnMinorRoad.Checked = True Then flagBuff.Append("m")
                If CheckBoxItnLocalStreet.Checked = True Then flagBuff.Append("L")
                If CheckBoxItnPedStreet.Checked = True Then flagBuff.Append("S")
                If CheckBoxItnAlley.Checked = True Then flagBuff.Append("a")
                If CheckBoxItnPrivateRestricted.Checked = True Then flagBuff.Append("P")
                If CheckBoxItnPrivatePublic.Checked = True Then flagBuff.Append("p")
                If CheckBoxItnFerry.Checked = True Then flagBuff.Append("F")
                If CheckBoxFootpath.Checked = True Then flagBuff.Append("U")
                If CheckBoxBridleway.Checked = True Then flagBuff.Append("b")
                If CheckBoxCanalPath.Checked = True Then flagBuff.Append("c")
                If CheckBoxCyclePath.Checked = True Then flagBuff.Append("y")
                If CheckBoxFootbridge.Checked = True Then flagBuff.Append("r")
                If CheckBoxGate.Checked = True Then flagBuff.Append("g")
                If CheckBoxPedestrianCrossing.Checked = True Then flagBuff.Append("x")
                If CheckBoxPedestrian.Checked = True Then flagBuff.Append("d")
                If CheckBoxSharedUse.Checked = True Then flagBuff.Append("s")
                If CheckBoxStep.Checked = True Then flagBuff.Append("t")
                If CheckBoxSubway.Checked = True Then flagBuff.Append("w")
                ' The GvITN value is set first, and the profile then stores that same string, so
                ' the two always hold the same flags.
                GvITN.ItnUsageFlags = flagBuff.ToString()
                sis.SetProfileStr("RoutingTools::Speed_UsageFlags$", GvITN.ItnUsageFlags)

            Case Else
                TopMostMsgBox("Unrecognised dataId in subGetUsageFlags", MessageBoxButtons.OK, MessageBoxIcon.Error, gvMsgBoxTitle)
        End Select

    End Sub

    ''' <summary>
    ''' Each of these handlers keeps a speed text box enabled only while its road class is ticked,
    ''' so a speed can be typed only for a class that is in use.
    ''' </summary>
    Private Sub CheckBoxItnMotorway_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnMotorway.CheckedChanged
        txtMotorway.Enabled = CheckBoxItnMotorway.Checked
    End Sub
    Private Sub CheckBoxItnAroad_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnAroad.CheckedChanged
        txtARoad.Enabled = CheckBoxItnAroad.Checked
    End Sub
    Private Sub CheckBoxItnBroad_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnBroad.CheckedChanged
        txtBRoad.Enabled = CheckBoxItnBroad.Checked
    End Sub
    Private Sub CheckBoxItnMinorRoad_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnMinorRoad.CheckedChanged
        txtMinorRoad.Enabled = CheckBoxItnMinorRoad.Checked
    End Sub
    Private Sub CheckBoxItnLocalStreet_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnLocalStreet.CheckedChanged
        txtLocalStreet.Enabled = CheckBoxItnLocalStreet.Checked
    End Sub
    Private Sub CheckBoxItnPedStreet_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnPedStreet.CheckedChanged
        txtPedestrianisedStreet.Enabled = CheckBoxItnPedStreet.Checked
    End Sub
    Private Sub CheckBoxItnAlley_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnAlley.CheckedChanged
        txtAlley.Enabled = CheckBoxItnAlley.Checked
    End Sub
    Private Sub CheckBoxItnPrivateRestricted_CheckChanged(sender As Object, e As EventArgs) Handles CheckBoxItnPrivateRestricted.CheckedChanged
        txtPrivateRoadRestrictedAccess.Enabled = CheckBoxItnPrivateRestricted.Checked
    End Sub
    Private Sub CheckBoxItnPrivatePublic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnPrivatePublic.CheckedChanged
        txtPrivateRoadPubliclyAccessible.Enabled = CheckBoxItnPrivatePublic.Checked
    End Sub
    Private Sub CheckBoxItnFerry_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItnFerry.CheckedChanged
        txtFerry.Enabled = CheckBoxItnFerry.Checked
    End Sub
    Private Sub CheckBoxFootpath_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFootpath.CheckedChanged
        txtFootpath.Enabled = CheckBoxFootpath.Checked
    End Sub
    Private Sub CheckBoxBridleway_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBridleway.CheckedChanged
        txtBridleway.Enabled = CheckBoxBridleway.Checked
    End Sub
    Private Sub CheckBoxCanalPath_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCanalPath.CheckedChanged
        txtCanalPath.Enabled = CheckBoxCanalPath.Checked
    End Sub
    Private Sub CheckBoxCyclePath_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCyclePath.CheckedChanged
        txtCyclePath.Enabled = CheckBoxCyclePath.Checked
    End Sub
    Private Sub CheckBoxFootbridge_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFootbridge.CheckedChanged
        txtFootbridge.Enabled = CheckBoxFootbridge.Checked
    End Sub
    Private Sub CheckBoxGate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxGate.CheckedChanged
        txtGate.Enabled = CheckBoxGate.Checked
    End Sub
    Private Sub CheckBoxPedestrianCrossing_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPedestrianCrossing.CheckedChanged
        txtPedestrianCrossing.Enabled = CheckBoxPedestrianCrossing.Checked
    End Sub
    Private Sub CheckBoxPedestrian_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPedestrian.CheckedChanged
        txtPedestrian.Enabled = CheckBoxPedestrian.Checked
    End Sub
    Private Sub CheckBoxSharedUse_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSharedUse.CheckedChanged
        txtSharedUse.Enabled = CheckBoxSharedUse.Checked
    End Sub
    Private Sub CheckBoxStep_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxStep.CheckedChanged
        txtStep.Enabled = CheckBoxStep.Checked
    End Sub
    Private Sub CheckBoxSubway_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSubway.CheckedChanged
        txtSubway.Enabled = CheckBoxSubway.Checked
    End Sub

    ''' <summary>
    ''' Each Leave handler saves its box's speed when focus moves away rather than on every key
    ''' press, so a half-typed value is never parsed. The class name passed must match a case in
    ''' SaveSpeed's ITN list, or SaveSpeed reports an unrecognised class.
    ''' </summary>
    Private Sub txtBridleway_Leave(sender As Object, e As EventArgs) Handles txtBridleway.Leave
        SaveSpeed(sis, "ITN", "Bridleway", txtBridleway.Text, GvITN.BridlewaySpeed)
    End Sub

    Private Sub txtCanalPath_Leave(sender As Object, e As EventArgs) Handles txtCanalPath.Leave
        SaveSpeed(sis, "ITN", "CanalPath", txtCanalPath.Text, GvITN.CanalPathSpeed)
    End Sub

    Private Sub txtCyclePath_Leave(sender As Object, e As EventArgs) Handles txtCyclePath.Leave
        SaveSpeed(sis, "ITN", "CyclePath", txtCyclePath.Text, GvITN.CyclePathSpeed)
    End Sub

    Private Sub txtFootbridge_Leave(sender As Object, e As EventArgs) Handles txtFootbridge.Leave
        SaveSpeed(sis, "ITN", "FootBridge", txtFootbridge.Text, GvITN.FootBridgeSpeed)
    End Sub

    Private Sub txtGate_Leave(sender As Object, e As EventArgs) Handles txtGate.Leave
        SaveSpeed(sis, "ITN", "Gate", txtGate.Text, GvITN.GateSpeed)
    End Sub

    Private Sub txtPedestrianCrossing_Leave(sender As Object, e As EventArgs) Handles txtPedestrianCrossing.Leave
        SaveSpeed(sis, "ITN", "PedestrianCrossing", txtPedestrianCrossing.Text, GvITN.PedestrianCrossingSpeed)
    End Sub

    Private Sub txtPedestrian_Leave(sender As Object, e As EventArgs) Handles txtPedestrian.Leave
        SaveSpeed(sis, "ITN", "Pedestrian", txtPedestrian.Text, GvITN.PedestrianSpeed)
    End Sub

    Private Sub txtSharedUse_Leave(sender As Object, e As EventArgs) Handles txtSharedUse.Leave
        SaveSpeed(sis, "ITN", "SharedUse", txtSharedUse.Text, GvITN.SharedUseSpeed)
    End Sub

    Private Sub txtStep_Leave(sender As Object, e As EventArgs) Handles txtStep.Leave
        SaveSpeed(sis, "ITN", "Step", txtStep.Text, GvITN.StepSpeed)
    End Sub

    Private Sub txtSubway_Leave(sender As Object, e As EventArgs) Handles txtSubway.Leave
        SaveSpeed(sis, "ITN", "Subway", txtSubway.Text, GvITN.SubwaySpeed)
    End Sub

    ''' <summary>
    ''' Rebuilds the OpenRoads tab whenever the scheme changes, including when the recall handler
    ''' sets a different scheme in code.
    ''' </summary>
    Private Sub ComboBoxOpenRoadsScheme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOpenRoadsScheme.SelectedIndexChanged
        SetUpOpenRoadsTab()
    End Sub

End Class
