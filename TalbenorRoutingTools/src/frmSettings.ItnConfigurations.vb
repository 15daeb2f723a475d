' Manages the ITN road-class speed settings on this settings form. It checks that every ticked
' road class has a numeric speed. It also lists, recalls and deletes named speed configurations,
' which are all kept together in the single profile value RoutingTools::SavedSpeedConfigurations$,
' each entry as <name:...>. The combo list is built by a regex over that value, while recall and
' delete fetch an entry's stored text through FindConfigInSettings. Recall first blanks every box
' and zeroes every GvITN speed, then applies only the classes found in the entry, then sets the
' tick boxes from its use= flags.
Imports System.Text.RegularExpressions
Imports Talbenor.SIS.GisLink

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ' Check speeds on form return true if they are all present, false otherwise
    ' Also handles case that speed is present but not numeric
    Private Function CheckSpeedsOnForm() As Boolean
        ' One ex variable serves every Catch ex clause below; in VB a Catch can bind an existing
        ' variable instead of declaring a new one.
        Dim ex As Exception

        ' Each block works the same way: an unticked class is skipped, and a ticked class fails if
        ' its text is empty or CDbl cannot convert it. For example, "abc" makes CDbl throw and the
        ' function returns False. The converted value is thrown away, because only whether the
        ' conversion succeeds matters. The first failure returns at once, so later classes are not
        ' looked at.
        If CheckBoxItnMotorway.Checked Then
            If String.IsNullOrEmpty(txtMotorway.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtMotorway.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnAroad.Checked Then
            If String.IsNullOrEmpty(txtARoad.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtARoad.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnBroad.Checked Then
            If String.IsNullOrEmpty(txtBRoad.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtBRoad.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnMinorRoad.Checked Then
            If String.IsNullOrEmpty(txtMinorRoad.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtMinorRoad.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnLocalStreet.Checked Then
            If String.IsNullOrEmpty(txtLocalStreet.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtLocalStreet.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnPedStreet.Checked Then
            If String.IsNullOrEmpty(txtPedestrianisedStreet.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtPedestrianisedStreet.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnAlley.Checked Then
            If String.IsNullOrEmpty(txtAlley.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtAlley.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnPrivateRestricted.Checked Then
            If String.IsNullOrEmpty(txtPrivateRoadRestrictedAccess.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtPrivateRoadRestrictedAccess.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnPrivatePublic.Checked Then
            If String.IsNullOrEmpty(txtPrivateRoadPubliclyAccessible.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtPrivateRoadPubliclyAccessible.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxItnFerry.Checked Then
            If String.IsNullOrEmpty(txtFerry.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtFerry.Text)
            Catch ex
                Return False
            End Try
        End If
        ' Footpath is the last class checked here; the other path-type boxes that recall fills
        ' (bridleway, cycle path, step and so on) are not part of this check.
        If CheckBoxFootpath.Checked Then
            If String.IsNullOrEmpty(txtFootpath.Text) Then Return False
            Try
                Dim test As Double = CDbl(txtFootpath.Text)
            Catch ex
                Return False
            End Try
        End If

        ' Reached only when every ticked class passed, so it also returns True when nothing is
        ' ticked at all.
        Return True
    End Function

    ' Check speeds on form return true if they are all present, false otherwise
    ' Also handles case that speed is present but not numeric
    Private Function CheckOpenRoadsSpeedsOnForm() As Boolean
        Dim ex As Exception

        ' A box must be both visible and ticked to be checked, so a ticked box that is hidden
        ' never causes a failure. And evaluates both sides, which is harmless here because neither
        ' has side effects.
        If CheckBoxOpenRoads1.Visible And CheckBoxOpenRoads1.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads1.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads1.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads2.Visible And CheckBoxOpenRoads2.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads2.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads2.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads3.Visible And CheckBoxOpenRoads3.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads3.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads3.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads4.Visible And CheckBoxOpenRoads4.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads4.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads4.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads5.Visible And CheckBoxOpenRoads5.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads5.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads5.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads6.Visible And CheckBoxOpenRoads6.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads6.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads6.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads7.Visible And CheckBoxOpenRoads7.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads7.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads7.Text)
            Catch ex
                Return False
            End Try
        End If
        If CheckBoxOpenRoads8.Visible And CheckBoxOpenRoads8.Checked Then
            If String.IsNullOrEmpty(TextBoxOpenRoads8.Text) Then Return False
            Try
                Dim test As Double = CDbl(TextBoxOpenRoads8.Text)
            Catch ex
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fills cb with the name part of each saved entry, in the order the entries are stored. Items
    ''' already in the combo are discarded first.
    ''' </summary>
    Private Sub LoadConfigsIntoCombo(ByVal tabId As String, ByVal cb As ComboBox)
        '   Load all the saved configs that relate to tabId into combo cb

        cb.Items.Clear()
        Dim configs As String = ""
        ' ToUpper lets "itn" match too. Any other id shows an error and leaves the combo empty,
        ' since it has already been cleared.
        Select Case tabId.ToUpper
            Case "ITN"
                ' When nothing has been saved, the empty default yields no matches and an empty
                ' combo.
                configs = SIS.GetProfileStr("RoutingTools::SavedSpeedConfigurations$", "")
            Case Else
                TopMostMsgBox("Unrecognised tabId", MessageBoxButtons.OK, MessageBoxIcon.Error, gvMsgBoxTitle)
                Exit Sub
        End Select

        ' Names are separated by <>
        Dim rx As String = "(?i)\<(?<CONFIG>\w[\w ]*):.*?\>"
        ' The pattern needs "<", then a name that starts with a word character and goes on with
        ' word characters or spaces, then ":", then anything up to the first ">". For example,
        ' "<Fast car:Motorway=70><Walk:Footpath=4>" gives "Fast car" and "Walk". An entry whose
        ' name holds punctuation such as "-" does not match and is left out of the list.
        Dim MyRegex As New Regex(rx)
        Dim matches As MatchCollection = MyRegex.Matches(configs)

        For Each match As Match In matches
            Dim name As String = match.Groups("CONFIG").ToString
            Try
                ' Duplicate names are added as separate items; any exception from Add is swallowed
                ' so that the remaining names still load.
                cb.Items.Add(name)
            Catch ex As Exception
                ' Ignore
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Recall updates three places for each class: the saved profile key, the text box and the
    ''' matching GvITN speed. Classes that the entry does not mention end up blank with speed 0.
    ''' </summary>
    Private Sub cmdRecallConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecallConfiguration.Click
        ' Recall the selected configuration as current - no need to set defaults

        If cbConfigurationName.SelectedIndex = -1 Then
            MsgBox("No configuration selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Find the configName in the registry
        Dim setting As String = FindConfigInSettings("ITN", cbConfigurationName.SelectedItem)

        ' FindConfigInSettings returns "" when the selected name has no stored entry.
        If setting = "" Then
            MsgBox("Unable to reload configuration - please report", MsgBoxStyle.Critical, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Clear down all values and knock on
        txtMotorway.Text = ""
        ' Blanking every box first means that classes missing from the entry show empty, rather
        ' than keeping whatever the previous configuration left in them.
        txtARoad.Text = ""
        txtBRoad.Text = ""
        txtMinorRoad.Text = ""
        txtLocalStreet.Text = ""
        txtPedestrianisedStreet.Text = ""
        txtAlley.Text = ""
        txtPrivateRoadRestrictedAccess.Text = ""
        txtPrivateRoadPubliclyAccessible.Text = ""
        txtFerry.Text = ""
        txtFootpath.Text = ""
        txtBridleway.Text = ""
        txtCanalPath.Text = ""
        txtCyclePath.Text = ""
        txtFootbridge.Text = ""
        txtGate.Text = ""
        txtPedestrianCrossing.Text = ""
        txtPedestrian.Text = ""
        txtSharedUse.Text = ""
        txtStep.Text = ""
        txtSubway.Text = ""

        ' Make sure all classes are routeable
        GvITN.MotorwaySpeed = 0
        GvITN.AlleySpeed = 0
        GvITN.ARoadSpeed = 0
        GvITN.BRoadSpeed = 0
        GvITN.LocalStreetSpeed = 0
        GvITN.FerrySpeed = 0
        GvITN.MinorRoadSpeed = 0
        ' OtherRoadSpeed stays at 0 after recall, because the "Other" case below ignores any value
        ' stored for it.
        GvITN.OtherRoadSpeed = 0
        GvITN.PedestrianisedStreetSpeed = 0
        GvITN.PrivateRoadPubliclyAccessibleSpeed = 0
        GvITN.PrivateRoadRestrictedAccessSpeed = 0
        GvITN.FootPathSpeed = 0
        GvITN.BridlewaySpeed = 0
        GvITN.CanalPathSpeed = 0
        GvITN.CyclePathSpeed = 0
        GvITN.FootBridgeSpeed = 0
        GvITN.GateSpeed = 0
        GvITN.PedestrianCrossingSpeed = 0
        GvITN.PedestrianSpeed = 0
        GvITN.SharedUseSpeed = 0
        GvITN.StepSpeed = 0
        GvITN.SubwaySpeed = 0

        ' Set the required speeds
        Dim mRx As New Regex("(?i)(?<CLASS>\w+)=(?<SPEED>\d+\.?\d*)")
        Dim mC As MatchCollection = mRx.Matches(setting)
        For Each m As Match In mC
            Dim class_ As String = m.Groups("CLASS").ToString
            Dim speed As String = m.Groups("SPEED").ToString

            ' The regex's (?i) flag affects only the matching; class names are then compared here
            ' against the exact spellings listed.
            Select Case class_
                Case "Motorway"
                    ' The speed string is assigned directly to the numeric GvITN property, relying
                    ' on implicit conversion. The profile key spelling does not always match the
                    ' class name (FootPath is saved under Speed_Footpath$).
                    SIS.SetProfileStr("RoutingTools::Speed_Motorway$", speed)
                    txtMotorway.Text = speed
                    GvITN.MotorwaySpeed = speed
                Case "ARoad"
                    SIS.SetProfileStr("RoutingTools::Speed_ARoad$", speed)
                    txtARoad.Text = speed
                    GvITN.ARoadSpeed = speed
                Case "BRoad"
                    SIS.SetProfileStr("RoutingTools::Speed_BRoad$", speed)
                    txtBRoad.Text = speed
                    GvITN.BRoadSpeed = speed
                Case "MinorRoad"
                    SIS.SetProfileStr("RoutingTools::Speed_MinorRoad$", speed)
                    txtMinorRoad.Text = speed
                    GvITN.MinorRoadSpeed = speed
                Case "LocalStreet"
                    SIS.SetProfileStr("RoutingTools::Speed_LocalStreet$", speed)
                    txtLocalStreet.Text = speed
                    GvITN.LocalStreetSpeed = speed
                Case "PedestrianisedStreet"
                    SIS.SetProfileStr("RoutingTools::Speed_PedestrianisedStreet$", speed)
                    txtPedestrianisedStreet.Text = speed
                    GvITN.PedestrianisedStreetSpeed = speed
                Case "Alley"
                    SIS.SetProfileStr("RoutingTools::Speed_Alley$", speed)
                    txtAlley.Text = speed
                    GvITN.AlleySpeed = speed
                Case "PrivateRoadRestrictedAccess"
                    SIS.SetProfileStr("RoutingTools::Speed_PrivateRoadRestrictedAccess$", speed)
                    txtPrivateRoadRestrictedAccess.Text = speed
                    GvITN.PrivateRoadRestrictedAccessSpeed = speed
                Case "PrivateRoadPubliclyAccessible"
                    SIS.SetProfileStr("RoutingTools::Speed_PrivateRoadPubliclyAccessible$", speed)
                    txtPrivateRoadPubliclyAccessible.Text = speed
                    GvITN.PrivateRoadPubliclyAccessibleSpeed = speed
                Case "Ferry"
                    SIS.SetProfileStr("RoutingTools::Speed_Ferry$", speed)
                    txtFerry.Text = speed
                    GvITN.FerrySpeed = speed
                Case "FootPath"
                    SIS.SetProfileStr("RoutingTools::Speed_Footpath$", speed)
                    txtFootpath.Text = speed
                    GvITN.FootPathSpeed = speed
                Case "Bridleway"
                    SIS.SetProfileStr("RoutingTools::Speed_Bridleway$", speed)
                    txtBridleway.Text = speed
                    GvITN.BridlewaySpeed = speed
                Case "CanalPath"
                    SIS.SetProfileStr("RoutingTools::Speed_CanalPath$", speed)
                    txtCanalPath.Text = speed
                    GvITN.CanalPathSpeed = speed
                Case "CyclePath"
                    SIS.SetProfileStr("RoutingTools::Speed_CyclePath$", speed)
                    txtCyclePath.Text = speed
                    GvITN.CyclePathSpeed = speed
                Case "FootBridge"
                    SIS.SetProfileStr("RoutingTools::Speed_FootBridge$", speed)
                    txtFootbridge.Text = speed
                    GvITN.FootBridgeSpeed = speed
                Case "Gate"
                    SIS.SetProfileStr("RoutingTools::Speed_Gate$", speed)
                    txtGate.Text = speed
                    GvITN.GateSpeed = speed
                Case "PedestrianCrossing"
                    SIS.SetProfileStr("RoutingTools::Speed_PedestrianCrossing$", speed)
                    txtPedestrianCrossing.Text = speed
                    GvITN.PedestrianCrossingSpeed = speed
                Case "Pedestrian"
                    SIS.SetProfileStr("RoutingTools::Speed_Pedestrian$", speed)
                    txtPedestrian.Text = speed
                    GvITN.PedestrianSpeed = speed
                Case "SharedUse"
                    SIS.SetProfileStr("RoutingTools::Speed_SharedUse$", speed)
                    txtSharedUse.Text = speed
                    GvITN.SharedUseSpeed = speed
                Case "Step"
                    SIS.SetProfileStr("RoutingTools::Speed_Step$", speed)
                    txtStep.Text = speed
                    GvITN.StepSpeed = speed
                Case "Subway"
                    SIS.SetProfileStr("RoutingTools::Speed_Subway$", speed)
                    txtSubway.Text = speed
                    GvITN.SubwaySpeed = speed
                Case "Other"
                    ' Ignore
                Case Else
                    ' The message does not stop the loop, so the classes after an unrecognised one
                    ' are still applied.
                    MsgBox("Unrecognised class found: '" & class_ & "'. Please report", MsgBoxStyle.Critical, gvMsgBoxTitle)
            End Select
        Next

        ' Get the flags and set classes to be use or not
        Dim mFlags As Match = Regex.Match(setting, "use=(?<useflags>\w*)\W")
        If mFlags.Success Then
            ' mFlags.Value is the whole match, including "use=" and the trailing character, not
            ' just the useflags group. For example, setSpeedTickBoxes receives "use=YYN>" rather
            ' than "YYN".
            setSpeedTickBoxes("ITN", mFlags.Value)
        Else
            setSpeedTickBoxes("ITN", GvITN.ItnUsageFlagsDefault)
        End If

        ' Lets the form process pending messages so the refilled boxes and tick boxes repaint
        ' before the handler returns.
        Application.DoEvents()
    End Sub

    Private Sub cmdDeleteConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteConfiguration.Click
        ' Delete the selected configuration
        If cbConfigurationName.SelectedIndex = -1 Then
            MsgBox("No configuration selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The name is captured before the combo changes, because the removal below looks the item
        ' up by this same string.
        Dim configName As String = CStr(cbConfigurationName.SelectedItem)

        ' Find the configName in the registry
        Dim setting As String = FindConfigInSettings("ITN", configName)

        ' Once found, the entry's text is located in the saved list with InStr, which is 1-based;
        ' that is why the Remove start is shifted down by one. Only the first occurrence is
        ' removed. For example, an entry at InStr position 1 becomes Remove(0, Len(setting)), and
        ' the shortened list is written back to the profile.
        If setting = "" Then
            MsgBox("Unable to find configuration - please report", MsgBoxStyle.Critical, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Get the list of saved speedsets
        Dim speedsets As String = SIS.GetProfileStr("RoutingTools::SavedSpeedConfigurations$", "")

        ' Strip out the config
        speedsets = speedsets.Remove(InStr(speedsets, setting) - 1, Len(setting))

        ' Update the registry
        SIS.SetProfileStr("RoutingTools::SavedSpeedConfigurations$", speedsets)

        ' Update the combo
        Try
            ' Items.Remove takes out the first item equal to configName; clearing Text stops the
            ' combo from still showing the deleted name.
            cbConfigurationName.Items.Remove(configName)
            cbConfigurationName.Text = ""
        Catch ex As Exception
            ' ignore
        End Try

        Application.DoEvents()
    End Sub

    Private Sub txtUserFormula_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserFormula.Leave
        ' Saves the formula every time the box loses focus, whether or not the text changed, so
        ' the profile holds the latest text even if the form is later closed without any other
        ' action.
        SIS.SetProfileStr("RoutingTools::UserFormula$", txtUserFormula.Text)
    End Sub

    Private Sub rbKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbKm.CheckedChanged
        ' Only the change to checked writes anything; when rbKm is unticked, nothing is stored
        ' here.
        If rbKm.Checked Then
            SIS.SetProfileStr("RoutingTools::DistanceFormat$", "KM")
        End If
    End Sub

End Class
