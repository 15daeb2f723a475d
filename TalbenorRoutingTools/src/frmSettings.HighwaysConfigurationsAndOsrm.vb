' Event handlers on the settings form manage saved highway speed configurations and the OSRM
' routing database choice. Recall and delete pass the name selected in the configuration combo to
' GvHighways and then refresh the form from it, while the expression button opens frmSpeedFormula
' for "Highways". The OSRM combo lists the .osrm files in the OSRM\data folder under the start-up
' path, plus one stored full path if that file exists. Whatever the combo selects is written to
' the profile key "RoutingTools::Osrm::Database$" and to GvOsrmDb.
Option Explicit On

Imports Talbenor.SIS.GisLink.Library

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form


    Private Sub ButtonRecallHighwaysConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRecallHighwaysConfiguration.Click
        If ComboBoxHighwaysConfigurationName.SelectedIndex = -1 Then
            MsgBox("No configuration selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        GvHighways.RecallSpeedsFromSavedConfig(ComboBoxHighwaysConfigurationName.SelectedItem)
        ' The scheme combo is synced from the recalled configuration before SetUpHighwaysTab, so
        ' the tab is rebuilt from the recalled scheme and speeds.
        ComboBoxHighwaysScheme.SelectedItem = GvHighways.Scheme
        SetUpHighwaysTab()
        Application.DoEvents()
    End Sub


    Private Sub ButtonDeleteHighwaysConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDeleteHighwaysConfiguration.Click
        If ComboBoxHighwaysConfigurationName.SelectedIndex = -1 Then
            MsgBox("No configuration selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        GvHighways.DeleteNamedExpression(ComboBoxHighwaysConfigurationName.SelectedItem)
        ' Rebuilds the name list so the deleted configuration can no longer be chosen.
        GvHighways.UpdateSpeedComboList(ComboBoxHighwaysConfigurationName)

        Application.DoEvents()
    End Sub



    Private Sub ButtonShowHighwaysExpression_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonShowHighwaysExpression.Click
        Dim typeForm As New frmSpeedFormula("Highways")
        typeForm.StartPosition = FormStartPosition.CenterScreen
        typeForm.ShowDialog()
    End Sub

    Private Sub populateOsrmCombo(ByVal cb As ComboBox)
        cb.Items.Clear()
        ' Index 0 is a blank entry meaning no database, and the selection handler treats any index
        ' of 0 or below as clearing the setting.
        cb.Items.Add("")
        Dim osrmDataDir As String = Application.StartupPath & "\OSRM\data"
        If IO.Directory.Exists(osrmDataDir) Then
            Dim di As New IO.DirectoryInfo(osrmDataDir)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.osrm")
            Dim fi As IO.FileInfo
            For Each fi In aryFi
                ' Drops the five-character ".osrm" extension, so "region.osrm" is listed as
                ' "region".
                cb.Items.Add(fi.Name.Substring(0, fi.Name.Length - 5))
            Next
        End If
        Dim index As Integer = 0
        Dim osrmDb As String = sis.GetProfileStr("RoutingTools::Osrm::Database$", "")
        If osrmDb <> "" Then
            ' Starts at 1 to skip the blank entry. The stored value may be a bare file name or a
            ' full path, so both forms are compared case-insensitively; with StartupPath "C:\App",
            ' a stored "c:\app\osrm\data\region.osrm" matches the item "region".
            For i = 1 To cb.Items.Count - 1
                If ((cb.Items(i).ToString & ".osrm").ToLower() = osrmDb.ToLower()) Or (osrmDataDir & "\" & cb.Items(i).ToString & ".osrm").ToLower() = osrmDb.ToLower() Then
                    index = i
                    Exit For
                End If
            Next
            If index = 0 Then
                ' A stored path outside the data folder is kept as a full-path item only if the
                ' file still exists; otherwise index stays 0.
                If IO.File.Exists(osrmDb) Then
                    cb.Items.Add(osrmDb)
                    index = cb.Items.Count - 1
                End If
            End If
        End If
        ' After Clear the index is -1, so this raises SelectedIndexChanged. A stored database that
        ' could not be found is selected as blank, and the profile setting is cleared.
        cb.SelectedIndex = index
    End Sub

    Private Sub ComboBoxOSRMdatabase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxOSRMdatabase.SelectedIndexChanged
        If ComboBoxOSRMdatabase.SelectedIndex <= 0 Then
            sis.SetProfileStr("RoutingTools::Osrm::Database$", "")
            GvOsrmDb = ""
        Else
            Dim selectedOsrmDb As String = ComboBoxOSRMdatabase.SelectedItem.ToString
            ' Folder items are bare names and get ".osrm" appended, so they are stored as
            ' "region.osrm". Full-path items already end in ".osrm" and are stored unchanged.
            If Not selectedOsrmDb.ToLower.EndsWith(".osrm") Then
                selectedOsrmDb &= ".osrm"
            End If
            sis.SetProfileStr("RoutingTools::Osrm::Database$", selectedOsrmDb)
            GvOsrmDb = selectedOsrmDb
        End If
    End Sub

    Private Sub ButtonOsrmDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOsrmDatabase.Click
        Dim dbDialog As New OpenFileDialog
        dbDialog.FileName = ""
        dbDialog.Title = "Browse for OSRM Database"
        dbDialog.Filter = "OSRM Database|*.osrm"
        dbDialog.CheckFileExists = True
        dbDialog.CheckPathExists = True
        dbDialog.Multiselect = False
        If dbDialog.ShowDialog = DialogResult.OK Then
            Dim matchFound As Boolean = False
            Dim comboItem As String
            Dim itemIndex As Integer = -1
            For Each comboItem In ComboBoxOSRMdatabase.Items
                itemIndex += 1
                ' Bare names are expanded to their full path under the data folder so they can be
                ' compared with the dialog's full path, ignoring case.
                If Not comboItem.Contains("\") Then
                    comboItem = String.Format("{0}\OSRM\data\{1}.osrm", Application.StartupPath, comboItem)
                End If
                If comboItem.ToUpper() = dbDialog.FileName.ToUpper Then
                    matchFound = True
                    ComboBoxOSRMdatabase.SelectedIndex = itemIndex
                    Exit For
                End If
            Next
            If Not matchFound Then
                ' An unlisted file is added as a full path, and selecting it saves it through
                ' SelectedIndexChanged.
                ComboBoxOSRMdatabase.Items.Add(dbDialog.FileName)
                ComboBoxOSRMdatabase.SelectedIndex = ComboBoxOSRMdatabase.Items.Count - 1
            End If
        End If
    End Sub


End Class
