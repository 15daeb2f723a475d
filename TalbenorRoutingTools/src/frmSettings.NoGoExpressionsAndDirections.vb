Partial Public Class frmSettings

    Inherits System.Windows.Forms.Form


    Private Sub rbMiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMiles.CheckedChanged
        'Check whether settings should be in miles or kilometers and revise accordingly
        If rbMiles.Checked Then
            ' This fires on both check and uncheck, so only the checked transition writes the
            ' miles setting.
            sis.SetProfileStr("RoutingTools::DistanceFormat$", "MI")
        End If
    End Sub

    Private Sub cmdAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuto.Click
        'Allow user to create an overlay definition
        Dim f As New frmOverlays(sis, MAKE_LINKS_AUTOMATIC)
        f.StartPosition = FormStartPosition.CenterScreen
        f.ShowDialog()
    End Sub

    Private Sub LoadNamedLoci(ByVal cbControl As System.Windows.Forms.ComboBox)
        'Populate locus combos with list of available loci
        Dim strLocusList() As String
        Dim sLocus As Integer
        Dim lLocus As String
        cbControl.Items.Clear()
        strLocusList = Split(sis.NolCatalog("ALocus", 0), vbTab)
        For sLocus = 0 To strLocusList.GetUpperBound(0)
            lLocus = strLocusList(sLocus)
            If lLocus <> "" Then
                Try
                    cbControl.Items.Add(lLocus)
                Catch ex As Exception
                    'Exception because list component contains same item twice
                    'May as well ignore
                End Try
            End If
        Next
        cbControl.Text = "Select no go area from list"
    End Sub

    Private Sub cmdClearSavedNoGoSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearSavedNoGoSetting.Click
        'Remove saved no go locus name setting
        sis.SetProfileStr("RoutingTools::NoGoLocusName$", "")
        txtNoGoLocus.Text = "None selected. Routing is unrestricted."
        ' The global is cleared as well as the profile setting, so the current session stops using
        ' the no go area too.
        gvNoGoLocusName = ""
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        'Check whether a Locus has been selected and use this to set the no go area locus
        Dim s As String = CStr(cbLoci.SelectedItem)
        ' CStr of no selection gives Nothing, and Nothing = "" is True in Visual Basic, so this
        ' also covers the case where nothing is selected.
        If s = "" Then
            MsgBox("A no go area must be selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
        Else
            gvNoGoLocusName = s
            txtNoGoLocus.Text = s
            'Save to profile settings
            sis.SetProfileStr("RoutingTools::NoGoLocusName$", s)
            ' The name has already been saved to the profile at this point. A failure here still
            ' leaves the no go area saved.
            Try
                'select those features that intersect the Locus geometry 
                '(as we are setting both Locus flags we also set use existing, so should cope with existing Locus better than before)
                sis.ChangeLocusTestMode(gvNoGoLocusName, 4, 2)
            Catch ex As Exception
                MsgBox("Unnable to set spatial filter test mode", MsgBoxStyle.Information, gvMsgBoxTitle)
            End Try
        End If
    End Sub

    Private Sub cmdMakeLocus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakeLocus.Click
        'Create Locus from chosen polygon feature
        Dim sDefaultNol As String
        ' The default library is read before any change, so the warning reflects where the new
        ' locus will be stored.
        sDefaultNol = sis.GetStr(2, 0, "_DefaultNol$")
        If txtNewLocusName.Text = "" Then
            MsgBox("No name entered for No go area", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
        Else
            sis.CreateListFromSelection("SelectedItems")
            Dim sOverlay As Integer
            ' The overlay count is used as the index, so the temporary overlay is added after the
            ' existing ones.
            sOverlay = sis.GetInt(4, 0, "_nOverlay&")

            'Set overlay to a temporary one for Locus creation
            ' - as locus may not lie on the lowest (default) layer
            sis.CreateInternalOverlay("Spatial Filter", CShort(sOverlay))
            sis.SetInt(4, 0, "_nDefaultOverlay&", sOverlay)
            Try
                'create a boolean on the object list
                sis.CreateBoolean("SelectedItems", 2)

                'Create the locus from the boolean
                Try
                    sis.CreateLocusFromItem(txtNewLocusName.Text, 4, 2)
                    LoadNamedLoci(cbLoci)
                    LoadNamedLoci(cbLociToDraw)
                    Dim sMsg As String
                    sMsg = "Spatial filter created"
                    If sDefaultNol = "(temporary)" Then
                        sMsg = sMsg & vbCr & "Warning - No go area has been created in the temporary library"
                    End If
                    MsgBox(sMsg, MsgBoxStyle.Information, gvMsgBoxTitle)
                Catch ex As Exception
                    MsgBox("No go area could not be created" & vbNewLine & "CreateLocusFromItem Error", MsgBoxStyle.Critical, gvMsgBoxTitle)
                End Try
            Catch ex As Exception
                MsgBox("No go area could not be created" & vbNewLine & "CreateBoolean Error", MsgBoxStyle.Critical, gvMsgBoxTitle)
            End Try
            ' This runs whether or not locus creation succeeded, because both failures are caught
            ' above. The temporary overlay and the selection list are always cleared.
            sis.RemoveOverlay(CShort(sOverlay))
            EmptyList(sis, "SelectedItems")
        End If
    End Sub

    Private Sub cmdDrawLocus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrawLocus.Click
        'Draw locus features in an overlay from selected locus in list
        Dim sNamedLocus As String = CStr(cbLociToDraw.SelectedItem)
        If sNamedLocus = "" Then
            MsgBox("A no go area must be selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
        Else
            'Create locus in a default temporary overlay
            Dim sOverlay As Integer
            sOverlay = sis.GetInt(4, 0, "_nOverlay&")
            sis.CreateInternalOverlay("Recalled No Go Area", CShort(sOverlay))
            ' Making the new overlay the default is what makes CreateItemFromLocus draw into it.
            ' Unlike the overlay in cmdMakeLocus, this one is left in place.
            sis.SetInt(4, 0, "_nDefaultOverlay&", sOverlay)
            sis.CreateItemFromLocus(sNamedLocus)
        End If
    End Sub

    Private Sub cmdBrowseSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseSchema.Click
        'Display frmOverlays to allow user to select speed column and set header (if rbClass is selected)
        Dim nListType As Integer
        nListType = BROWSE_FOR_SCHEMA_COLUMN
        ' The class option asks frmOverlays for a different list, which returns attribute values
        ' as well as the column.
        If rbClass.Checked Then
            nListType = BROWSE_FOR_SCHEMA_COLUMN_AND_VALUES
        End If
        ' The globals are cleared first so that a cancelled dialog leaves the current property and
        ' table unchanged.
        gsColumn = ""
        gsAttributeValues.Clear()
        Dim f As New frmOverlays(sis, nListType)
        f.StartPosition = FormStartPosition.CenterScreen
        f.ShowDialog()
   
        If gsColumn <> "" Then
            txtSpeedProperty.Text = gsColumn
        End If

        If gsAttributeValues.Count > 0 Then
            DataGridView1.Rows.Clear()
            For Each v As String In gsAttributeValues
                DataGridView1.Rows.Add(New Object() {v, ""})
            Next
        End If

    End Sub

    Private Sub cmdMakeFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakeFormula.Click
        'The main function to set up the formula builder, using the supplied options
        If txtSpeedProperty.Text = "" Then
            MsgBox("Please specify which attribute contains speed data", MsgBoxStyle.Information, gvMsgBoxTitle)
            Exit Sub
        End If
        If Not rbClass.Checked And Not rbValues.Checked Then
            MsgBox("Please specify whether the attribute contains a type or a speed value", MsgBoxStyle.Information, gvMsgBoxTitle)
            Exit Sub
        End If
        If rbValues.Checked Then
            If Not rbNoSpeedDefault.Checked And Not rbNoSpeedIgnore.Checked Then
                MsgBox("Please specify how to treat links with no speed data", MsgBoxStyle.Information, gvMsgBoxTitle)
                Exit Sub
            End If
            Dim sDefaultSpeed As String = txtDefaultSpeed.Text
            If rbNoSpeedDefault.Checked Then
                If sDefaultSpeed = "" Then
                    MsgBox("Please enter a default speed", MsgBoxStyle.Information, gvMsgBoxTitle)
                    Exit Sub
                End If
                Try
                    ' The string is converted to Double for this comparison. Text that is not
                    ' numeric throws and is reported below. Anything under 0.1, including zero and
                    ' negative values, is rejected.
                    If sDefaultSpeed < 0.1 Then
                        MsgBox("Default speed must be greater than 0", MsgBoxStyle.Information, gvMsgBoxTitle)
                        Exit Sub
                    End If
                Catch ex As Exception
                    MsgBox("Please enter a numeric value for the default speed", MsgBoxStyle.Information, gvMsgBoxTitle)
                    Exit Sub
                End Try
            End If
        End If
        If rbClass.Checked Then
            'Check Type/Speed pairs
            If Not ValidateTypeSpeeds(DataGridView1) Then
                MsgBox("Types and Speeds are not valid, please check and correct them", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                Exit Sub
            End If
            Dim sOtherSpeed As String = txtOther.Text
            If sOtherSpeed = "" Then
                MsgBox("Please enter a speed for 'other' (none of the above) types", MsgBoxStyle.Information, gvMsgBoxTitle)
                Exit Sub
            End If
            Try
                If sOtherSpeed < 0.1 Then
                    MsgBox("Speed for 'other' (none of the above) types must be greater than 0", MsgBoxStyle.Information, gvMsgBoxTitle)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("Please enter a numeric value for 'other' (none of the above) types speed", MsgBoxStyle.Information, gvMsgBoxTitle)
                Exit Sub
            End Try
        End If

        MakeFormula(rbValues.Checked)
    End Sub

    Private Function ValidateTypeSpeeds(ByVal dg1 As DataGridView) As Boolean
        'Check that at least one Type is present in the table and checks each Type/Speed pair contains values of the expected type
        Dim iRowCount As Integer = 0
        For Each dr As DataGridViewRow In DataGridView1.Rows
            If Not dr Is Nothing Then
                If Not dr.Cells(0).Value Is Nothing And Not dr.Cells(1).Value Is Nothing Then
                    iRowCount = iRowCount + 1
                End If
                'Check Speed is a numeric value and Type is a string (possibly numeric, if storing a classification number)
                Try
                    ' CDbl of an empty cell gives 0 and does not fail. Only text that is not
                    ' numeric makes the table invalid.
                    Dim speed As Double = CDbl(dr.Cells(1).Value)
                    Dim s As String = Trim(CStr(dr.Cells(0).Value))
                Catch ex As Exception
                    Return False
                End Try
            End If
        Next
        ' At least one complete Type/Speed pair is required. Without one the generated Iif chain
        ' would be empty.
        If iRowCount = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub MakeFormula(ByVal FormulaOnValues As Boolean)
        'Write the formula and set it as user expression to use in generating costs
        Dim sbFormula As New System.Text.StringBuilder
        Dim sProperty As String
        sProperty = txtSpeedProperty.Text
        Dim sPropertyType As String
        ' A trailing "$" marks a string attribute. Values are wrapped in val() and class types are
        ' put in single quotes only in that case.
        sPropertyType = Strings.Right(sProperty, 1)
        Dim MilesOrKms As Boolean
        MilesOrKms = cbSpeedUnits.Text = "MPH"
        Dim dConversion As Double
        ' These factors turn a speed into a divisor, so that _length# divided by (speed / factor)
        ' gives the cost. For example, 60 km/h / 0.06 = 1000, so a link with _length# 500 costs
        ' 0.5; 30 mph / 0.0372833 is about 804.65.
        dConversion = 0.0372833 'miles
        If Not MilesOrKms Then
            dConversion = 0.06 'Kms
        End If
        Dim sConversion As String
        ' The recall code compares this text with "0.06" to detect kilometres. Changing either
        ' conversion constant means changing that check as well.
        sConversion = dConversion & ""
        If FormulaOnValues Then
            'Formula will depend on the value in the attribute column
            If rbNoSpeedIgnore.Checked Then
                sbFormula.Append("_length# / (")
                If sPropertyType = "$" Then
                    sbFormula.Append("val(")
                End If
                sbFormula.Append(sProperty)
                If sPropertyType = "$" Then
                    sbFormula.Append(")")
                End If
                sbFormula.Append("/" & sConversion)
                sbFormula.Append(")")
            Else
                sbFormula.Append("_length# / iif(Exists(")
                sbFormula.Append(Chr(34))
                sbFormula.Append(sProperty)
                sbFormula.Append(Chr(34))
                sbFormula.Append("),")
                If sPropertyType = "$" Then
                    sbFormula.Append("val(")
                End If
                sbFormula.Append(sProperty)
                If sPropertyType = "$" Then
                    sbFormula.Append(")")
                End If
                sbFormula.Append("/")
                sbFormula.Append(sConversion)
                sbFormula.Append(",")
                sbFormula.Append(txtDefaultSpeed.Text)
                sbFormula.Append("/")
                sbFormula.Append(sConversion)
                sbFormula.Append(")")
            End If
            txtUserFormula.Text = sbFormula.ToString
        Else
            'Formula will depend on the class
            Dim iCount As Integer = 0
            ' The cost is built as _length# / Iif(P='A',50,Iif(P='B',30,other))*factor. It is
            ' evaluated left to right, which gives (length / speed) * factor, the same as length /
            ' (speed / factor) in the value formulas.
            sbFormula.Append("_length# /")  'each iteration of this formula assumes we have already started dividing by something
            For Each dr As DataGridViewRow In DataGridView1.Rows
                If Not dr Is Nothing Then
                    ' This uses the same rule as ValidateTypeSpeeds: a row goes into the formula
                    ' only when both cells are set, and the blank new-row line is skipped.
                    If Not dr.Cells(0).Value Is Nothing And Not dr.Cells(1).Value Is Nothing Then
                        sbFormula.Append("Iif(")
                        sbFormula.Append(sProperty)
                        sbFormula.Append("=")
                        If sPropertyType = "$" Then
                            sbFormula.Append("'")
                        End If
                        sbFormula.Append(CStr(dr.Cells(0).Value))
                        If sPropertyType = "$" Then
                            sbFormula.Append("'")
                        End If
                        sbFormula.Append(",")
                        sbFormula.Append(CStr(dr.Cells(1).Value))
                        sbFormula.Append(",")
                        iCount = iCount + 1
                    End If
                End If
            Next
            sbFormula.Append(txtOther.Text)
            ' One closing bracket is added for each Iif opened above, so iCount must count exactly
            ' the rows that were emitted.
            For i As Integer = 1 To iCount
                sbFormula.Append(")")
            Next
            sbFormula.Append("*")
            sbFormula.Append(sConversion)
            txtUserFormula.Text = sbFormula.ToString
        End If
        ' This is saved as the current expression as soon as it is built. It is not the same as
        ' storing it as a named formula.
        sis.SetProfileStr("RoutingTools::UserFormula$", txtUserFormula.Text)
    End Sub

    ''' <summary>
    ''' This handles both radio buttons, so a switch between them runs the option setup twice.
    ''' </summary>
    Private Sub rbValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbValues.CheckedChanged, rbClass.CheckedChanged
        'This form is just for user's information, if default formula is fine there is nothing for the user to do
        SetFormulaBuilderOptions()
    End Sub

    Private Sub cmdUserFormulaSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserFormulaSave.Click
        'This sub saves a newly created or modified formula in the profile
        If txtUserFormula.Text = "" Then
            MsgBox("No expression to save", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        If txtUserFormulaName.Text = "" Then
            MsgBox("No name entered", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        Dim sbFormula As New System.Text.StringBuilder
        sbFormula.Append("<")
        sbFormula.Append(txtUserFormulaName.Text)
        sbFormula.Append(":")
        sbFormula.Append(txtUserFormula.Text)
        sbFormula.Append(">")
        ' The name is everything up to the first ":", so a name that itself contains ":" will
        ' never match on a later save.
        Dim sPattern As String = "(?i)\<(?<CONFIG>.+?):.*?\>"
        'Check whether a config of this name already exists
        ' - decide whether to overwrite
        Dim sSavedList As String = sis.GetProfileStr("RoutingTools::SavedUserFormulae$", "")
        ' Entries are stored back to back as <name:expression>. Putting a tab between "><" pairs
        ' lets each entry be split out.
        Dim sSplitList As String = sSavedList.Replace("><", ">" & vbTab & "<")
        Dim sArray() As String = sSplitList.Split(vbTab)
        Dim i As Integer = -1
        Dim iMatch As Integer = -1
        For i = 0 To sArray.GetUpperBound(0)
            If Not String.IsNullOrWhiteSpace(sArray(i)) Then
                Dim mf As System.Text.RegularExpressions.Match
                mf = System.Text.RegularExpressions.Regex.Match(sArray(i), sPattern, System.Text.RegularExpressions.RegexOptions.Singleline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If mf.Success Then
                    ' The name is compared exactly as captured, so names that differ only in case
                    ' are stored as separate entries.
                    If mf.Groups("CONFIG").ToString = txtUserFormulaName.Text Then
                        iMatch = i
                        Exit For
                    End If
                End If
            End If
        Next
        If iMatch = -1 Then
            'No match found, add the new config to the list
            sis.SetProfileStr("RoutingTools::SavedUserFormulae$", sis.GetProfileStr("RoutingTools::SavedUserFormulae$", "") & sbFormula.ToString)
            cbUserFormulaName.Items.Add(txtUserFormulaName.Text)
            txtUserFormulaName.Text = ""
            ' The name box is cleared only after a successful add. A refused overwrite keeps the
            ' name for editing.
            Application.DoEvents()        'need to allow time for list component to be updated
        Else
            'Match found, check whether to overwrite
            Dim iChoice As MsgBoxResult = MsgBox("Named expression '" & txtUserFormulaName.Text & "' aleady exists" & vbCr & "Do you want to replace it", MsgBoxStyle.YesNo, gvMsgBoxTitle)
            If iChoice = MsgBoxResult.Yes Then
                'Build a new list replacing config with match
                Dim sbNewList As New System.Text.StringBuilder
                ' Rebuilding keeps the original order and replaces only the matched entry. Blank
                ' pieces are dropped. The combo is not changed because the name is already listed.
                For i = 0 To sArray.GetUpperBound(0)
                    If Not String.IsNullOrWhiteSpace(sArray(i)) Then
                        If i = iMatch Then
                            sbNewList.Append(sbFormula.ToString)
                        Else
                            sbNewList.Append(sArray(i))
                        End If
                    End If
                Next
                sis.SetProfileStr("RoutingTools::SavedUserFormulae$", sbNewList.ToString)
                txtUserFormulaName.Text = ""
                Application.DoEvents()        'need to allow time for list component to be updated
            End If
        End If
    End Sub

    Private Sub cmdUserFormulaRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserFormulaRecall.Click
        'Put named formula into txtUserFormula and store as current expression
        If cbUserFormulaName.SelectedIndex = -1 Then
            MsgBox("No expression selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        Dim sFullConfig As String = FindNamedFormulaInSettings(sis, CStr(cbUserFormulaName.SelectedItem))
        If sFullConfig = "" Then
            MsgBox("Unable to reload named expression - please report", MsgBoxStyle.Critical, gvMsgBoxTitle)
            Exit Sub
        End If
        Dim sExpression As String = ExtractUserFormulaFromConfig(sFullConfig)
        txtUserFormula.Text = sExpression
        sis.SetProfileStr("RoutingTools::UserFormula$", txtUserFormula.Text)
        'Now attempt to find out what is in the formula... 
        'At least enough to be able to place the relevant values in the all controls
        'Clear the existing controls
        DataGridView1.Rows.Clear()
        txtOther.Text = ""
        txtSpeedProperty.Text = ""
        ' This finds the first "(" followed by a name ending in a type suffix. In "_length# /
        ' (val(P$)" the "val(" is skipped because no suffix follows it, so P$ is captured.
        Dim reRoad As New System.Text.RegularExpressions.Regex("(?i)\(\s*'?""?(?<Property>\w+[\$#&@])")
        Dim mR As System.Text.RegularExpressions.Match
        mR = reRoad.Match(sExpression)
        If mR.Success Then
            Dim sProperty As String
            sProperty = mR.Groups("Property").ToString
            txtSpeedProperty.Text = sProperty
            ' An Iif without Exists can only come from the class formula. The default-speed value
            ' formula contains both, and the ignore formula contains neither.
            If System.Text.RegularExpressions.Regex.IsMatch(sExpression, "(?i)iif") And Not System.Text.RegularExpressions.Regex.IsMatch(sExpression, "(?i)exists") Then
                'Has a class so set up the class group of controls and the expression used to extract the type/value
                ' and populate the table with type and value pairs
                rbClass.Checked = True
                Dim sbPattern As New System.Text.StringBuilder
                sbPattern.Append(sProperty.Replace("$", "\$"))
                sbPattern.Append("\s*=\s*'?""?")
                sbPattern.Append("(?<CLASS>.*?)")
                sbPattern.Append("'?""?\s*,\s*")
                ' Speeds are matched only as plain digits with an optional decimal part. A sign or
                ' an exponent would not be read back into the table.
                sbPattern.Append("(?<SPEED>\d+\.?\d*)")
                Dim m As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(sExpression, sbPattern.ToString)
                For Each m1 As System.Text.RegularExpressions.Match In m
                    Dim sClass As String = m1.Groups("CLASS").ToString
                    Dim sSpeed As String = m1.Groups("SPEED").ToString
                    DataGridView1.Rows.Add(New Object() {sClass, sSpeed})
                Next
                'Last speed in the expression, which should be "other"
                mR = System.Text.RegularExpressions.Regex.Match(sExpression, ",\s*(?<SPEED>\d+\.?\d*)(/\d+.?\d*)?\)")
                If mR.Success Then
                    txtOther.Text = mR.Groups("SPEED").ToString
                End If
            Else
                rbValues.Checked = True
                If Not System.Text.RegularExpressions.Regex.IsMatch(sExpression, "(?i)exists") Then
                    'Speed will be "ignore missing value"
                    rbNoSpeedIgnore.Checked = True
                Else
                    'Speed will be "set default missing value"
                    rbNoSpeedDefault.Checked = True
                    'Last speed in the expression, which should be the default missing value
                    mR = System.Text.RegularExpressions.Regex.Match(sExpression, ",\s*(?<SPEED>\d+\.?\d*)(/\d+.?\d*)?\)")
                    If mR.Success Then
                        txtDefaultSpeed.Text = mR.Groups("SPEED").ToString
                    End If
                End If
            End If
            'Now check whether using miles or kms
            Dim sConversion As String = ""
            ' The class formula ends in ")*factor", while the value formulas hold "/factor)". That
            ' is why the trailing form is tried first.
            mR = System.Text.RegularExpressions.Regex.Match(sExpression, "\)\s*\*\s*(?<CONVERSION>\d+.?\d*)$")
            If mR.Success Then
                sConversion = mR.Groups("CONVERSION").ToString
            Else
                mR = System.Text.RegularExpressions.Regex.Match(sExpression, "/\s*(?<CONVERSION>\d+.?\d*)\)")
                If mR.Success Then
                    sConversion = mR.Groups("CONVERSION").ToString
                End If
            End If
            ' Any value other than the kilometre factor selects index 1, and this includes a
            ' formula where no factor was found. Index 0 must stay the kilometre entry.
            If sConversion = "0.06" Then
                cbSpeedUnits.SelectedIndex = 0
            Else
                cbSpeedUnits.SelectedIndex = 1
            End If
        End If

        Application.DoEvents()  'user component needs time to update itself
    End Sub

    Private Sub cmdUserFormulaDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserFormulaDelete.Click
        'Remove named user formula from the profile and recreate the list without it
        If cbUserFormulaName.SelectedIndex = -1 Then
            MsgBox("No named expression selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If
        Dim sDeleteExpressionName As String
        sDeleteExpressionName = cbUserFormulaName.SelectedItem
        Dim sExpression As String = FindNamedFormulaInSettings(sis, sDeleteExpressionName)
        If sExpression = "" Then
            MsgBox("Unable to find named expression - please report", MsgBoxStyle.Critical, gvMsgBoxTitle)
            Exit Sub
        End If
        Dim sAll As String = sis.GetProfileStr("RoutingTools::SavedUserFormulae$", "")
        ' InStr is 1-based and String.Remove is 0-based, hence the -1. Only the first occurrence
        ' of the stored entry is removed.
        sAll = sAll.Remove(InStr(sAll, sExpression) - 1, Len(sExpression))
        sis.SetProfileStr("RoutingTools::SavedUserFormulae$", sAll)
        Try
            cbUserFormulaName.Items.Remove(sDeleteExpressionName)
            cbUserFormulaName.Text = ""
        Catch ex As Exception
        End Try
        Application.DoEvents()  'user component needs time to update itself
    End Sub

    Private Sub btnLinkAttributes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLinkAttributes.Click
        'Set up optional columns from DetailedRoad table to include on Link Directions output
        Dim f As New frmChainAttributes(sis)
        f.StartPosition = FormStartPosition.CenterScreen
        f.ShowDialog()
    End Sub

    Private Sub cmdSaveRouteAttributes_Click(sender As Object, e As EventArgs) Handles cmdSaveRouteAttributes.Click
        'Save the user selections for chain output columns
        If rbRouteDirectionsDefault.Checked Then
            sis.SetProfileStr("RoutingTools::SettingsRouteDirections$", "Default")
            sis.SetProfileStr("RoutingTools::SettingsRouteRoadName$", "RoadName1$")
            sis.SetProfileStr("RoutingTools::SettingsRouteRoadNumber$", "RoadNumber1$")
        Else
            'Other setting
            If txtRoadNameAttribute.Text = "" And txtRoadNumberAttribute.Text = "" Then
                MsgBox("Route name attributes have not been selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Else
                sis.SetProfileStr("RoutingTools::SettingsRouteDirections$", "OTHER")
                sis.SetProfileStr("RoutingTools::SettingsRouteRoadName$", txtRoadNameAttribute.Text)
                sis.SetProfileStr("RoutingTools::SettingsRouteRoadNumber$", txtRoadNumberAttribute.Text)
            End If
        End If
    End Sub

    Private Sub cmdBrowseAttributes_Click(sender As Object, e As EventArgs) Handles cmdBrowseAttributes.Click
        'Display frmOverlays to allow user to select road name columns
        gsColumn = ""
        Dim f As New frmOverlays(sis, BROWSE_FOR_ROAD_ATTRIBUTES)
        f.StartPosition = FormStartPosition.CenterScreen
        f.ShowDialog()
        ' Both boxes are overwritten from the globals after the dialog closes, whether or not a
        ' choice was made.
        txtRoadNameAttribute.Text = gsColRdName
        txtRoadNumberAttribute.Text = gsColRdNumb
    End Sub

    Private Sub PopulatePrintTemplateCombo(ByVal cbo As ComboBox)
        'Get the list of print templates in current IFS from library catalog and add to combo
        Dim arrTemplates As New ArrayList
        Dim strTemplate As String
        Dim strTemplateList() As String
        strTemplateList = Split(sis.NolCatalog("APrintTemplate", 0), vbTab)
        For iList As Integer = 0 To strTemplateList.Length - 1
            strTemplate = strTemplateList(iList)
            If strTemplate <> "" Then
                ' Duplicates are dropped and the list is sorted before it is added. Existing combo
                ' items are not cleared first.
                If Not globals.IsInArrayList(arrTemplates, strTemplate) Then
                    arrTemplates.Add(strTemplate)
                End If
            End If
        Next
        arrTemplates.Sort()
        For Each sTemp As String In arrTemplates
            cbPrintTemplates.Items.Add(sTemp)
        Next
    End Sub

    Private Sub cmdSaveRouteTemplate_Click(sender As Object, e As EventArgs) Handles cmdSaveRouteTemplate.Click
        'Save the user selections for chain output template choice
        If rbRouteTemplateDefault.Checked Then
            sis.SetProfileStr("RoutingTools::SettingsRouteTemplate$", "ITN")
        Else
            'Save other selection in $ResourceManagerPrintTemplate based on what user has selected in combo box
            If cbPrintTemplates.Text = "" Then
                MsgBox("Route directions print template has not been selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Else
                sis.SetProfileStr("RoutingTools::SettingsRouteTemplate$", "OTHER")
                sis.SetProfileStr("RoutingTools::SettingsRouteTemplateName$", cbPrintTemplates.Text)
            End If
        End If
    End Sub

    Private Sub SetCbTextIfInList(ByVal cb As ComboBox, ByVal SelectedEntry As String)
        Dim s As String
        For Each s In cb.Items
            ' Text is set only on an exact match. Otherwise the combo is left as it is.
            If s = SelectedEntry Then
                cb.Text = s
                Exit For
            End If
        Next
    End Sub

    Public Sub New(ByVal MapEdit As SIS.GisLink.Library.Desktop)

        'This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' A designer failure is shown and construction carries on. sis is still assigned
            ' below.
            globals.TopMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Information, "Debug")
        End Try


        'Add any initialization after the InitializeComponent() call
        sis = MapEdit
    End Sub

End Class
