Imports System.Data.SQLite
Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' PointToPoint
''' </summary>
Public Class frmPointToPoint

    '''<summary>Overlay number of the "from" point overlay.</summary>
    Public Shared FromOverlay As Integer = -1
    '''<summary>Overlay number of the "to" point overlay.</summary>
    Public Shared ToOverlay As Integer = -1
    '''<summary>Collection of additional attributes to be included in the results dbf, as selected via the Line Attributes button</summary>
    ''' <remarks>
    ''' AdditFromProps holds displayed names ("Dataset", "Name") as entered in Line Attributes popup.
    ''' AdditFromPropsQualified holds formulas with qualifier character ("1_from.fme$", "5_from.fme$")
    ''' </remarks>
    Public Shared AdditFromProps As New System.Collections.ArrayList
    ''' <summary>
    ''' These lists are Shared, so the Line Attributes choices last across openings of this form for
    ''' the rest of the session. The qualified lists below are per instance and are filled from
    ''' these in cmdOK_Click.
    ''' </summary>
    Public Shared AdditToProps As New System.Collections.ArrayList
    '''<summary>Collection of additional (fully qualified) attribute formulas to be output to the table of connections</summary>
    Private AdditFromPropsQualified As New System.Collections.ArrayList
    Private AdditToPropsQualified As New System.Collections.ArrayList
    ''' <summary>Denotes whether any action will be done on the selected items (is checkbox selected) or all items</summary>
    Private LimitToSelection As Boolean = False
    '''<summary>Collection of control variables for the progress-reporting form</summary>
    Private oForm As frmProgress
    '''<summary>Own (local) variable holding reference to the SIS.Application object (Public variable of entire application)</summary>
    Private _sis As Desktop

    ''' <summary>
    ''' Startup of form (calls InitializeComponent)
    ''' </summary>
    ''' <param name="MapEdit">SIS Application variable</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal MapEdit As Desktop)
        MyBase.New()
        InitializeComponent()
        _sis = MapEdit
    End Sub

 
    ''' <summary>
    ''' Press Cancel button on form
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Restore original formula caching setting
    ''' </summary>
    Private Sub frmPointToPoint_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs on every close, including Cancel, a declined run and the end of a run.
        _sis.SetInt(2, 0, "_FormulaCache&", originalFormulaCaching)
    End Sub

    ''' <summary>
    ''' Initialisations when form opened
    ''' </summary>
    Private Sub frmPointToPoint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oName As String
        SetValuesAndFilters(_sis, lblNoGoArea)

        ' Set up the measurement combobox and store the routing option in the dataset (for this user, the last used option)
        cmdOK.Enabled = SetUpMeasurementOption(_sis, ComboBoxMeasurementOption, RoutingCommand.MatchPoints)
        ' Find all visible overlays and add to both combo boxes
        Dim nOverlays As Integer = _sis.GetInt(4, 0, "_nOverlay&")
        cbFromOverlay.Items.Clear()
        cbToOverlay.Items.Clear()
        For Overlayno As Integer = 0 To nOverlays - 1
            If _sis.GetInt(5, Overlayno, "_status&") > 0 Then      ' status > 0: overlay is visible
                Dim n As String = _sis.GetStr(5, Overlayno, "_name$")
                cbFromOverlay.Items.Add(n)
                cbToOverlay.Items.Add(n)
            End If
        Next

        'create a sorted list not in order found
        cbFromOverlay.Sorted = True
        cbToOverlay.Sorted = True
        cbFromAttribute.Enabled = False
        cbToAttribute.Enabled = False
        chkSelected.Enabled = _sis.GetNumSelEx > 0

        ' The following code looks for a previously used Overlay and Attribute and selects them for the user
        oName = _sis.GetProfileStr("RoutingTools::MatchPointsFromOverlay$", "")
        ' A saved name is restored only if that overlay is still listed as visible. The attribute
        ' combo is filled before its saved name is checked, because the check looks inside that
        ' combo.
        If NameInCombo(cbFromOverlay, oName) Then
            cbFromOverlay.Text = oName
            Dim attName As String = _sis.GetProfileStr("RoutingTools::MatchPointsFromAttribute$", "")
            PopulateSchemaCombo(_sis, cbFromAttribute, sisLib.GetOverlayNoFromName(_sis, cbFromOverlay.Text, True))
            If NameInCombo(cbFromAttribute, attName) Then
                cbFromAttribute.Text = attName
            End If
        End If
        oName = _sis.GetProfileStr("RoutingTools::MatchPointsToOverlay$", "")
        If NameInCombo(cbToOverlay, oName) Then
            cbToOverlay.Text = oName
            Dim attName As String = _sis.GetProfileStr("RoutingTools::MatchPointsToAttribute$", "")
            PopulateSchemaCombo(_sis, cbToAttribute, sisLib.GetOverlayNoFromName(_sis, cbToOverlay.Text, True))
            If NameInCombo(cbToAttribute, attName) Then
                cbToAttribute.Text = attName
            End If
        End If

        ' The filter flag is stored as the text Yes or No, and any other stored value leaves the
        ' box unchecked.
        CheckBoxFilterMatches.Checked = _sis.GetProfileStr("RoutingTools::MatchPointsFilter$", "No") = "Yes"
        TextBoxLimit.Text = _sis.GetProfileStr("RoutingTools::MatchPointsFilterDistance$", "")
        TextBoxLimit.Enabled = CheckBoxFilterMatches.Checked

    End Sub

    ''' <summary>
    ''' Change in the selected "from" point overlay name in combo box
    ''' </summary>
    Private Sub cbFromOverlay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFromOverlay.SelectionChangeCommitted
        ' SelectionChangeCommitted fires only on a user choice, not when Load sets Text, which is
        ' why Load fills the attribute combo itself.
        PopulateSchemaCombo(_sis, cbFromAttribute, sisLib.GetOverlayNoFromName(_sis, cbFromOverlay.Text, True))
    End Sub

    ''' <summary>
    ''' Change in the selected "to" point overlay name in combo box
    ''' </summary>
    Private Sub cbToOverlay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbToOverlay.SelectionChangeCommitted
        PopulateSchemaCombo(_sis, cbToAttribute, sisLib.GetOverlayNoFromName(_sis, cbToOverlay.Text, True))
    End Sub

    ''' <summary>
    ''' This runs the whole match: save choices, open cursors, copy both overlays into a scratch
    ''' SQLite file, count pairs, ask the user, draw lines, delete the file and close the form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If (cbFromAttribute.Text = "" Or cbFromOverlay.Text = "" Or cbToOverlay.Text = "" Or cbToAttribute.Text = "") Then
            MsgBox("From and To overlay and attribute not selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
        Else
            Dim theFormula As String
            theFormula = _sis.GetProfileStr("RoutingTools::UserFormula$", "")
            Dim userOption As RoutingOption = ComboBoxMeasurementOption.SelectedItem
            Dim RoutingFormula As String = userOption.Expression
            ' A routing mode that uses a no-go area stops here if none is available, before any
            ' choice is saved or any cursor is opened.
            If RoutingSupportsNoGoLocus(userOption.Mode) AndAlso Not NoGoLocusAvailable(_sis) Then
                Exit Sub
            End If
            ' The choices are saved before the run, so they come back on the next Load even if the
            ' run is cancelled or finds nothing.
            _sis.SetProfileStr("RoutingTools::MatchPointsFromOverlay$", cbFromOverlay.Text)
            _sis.SetProfileStr("RoutingTools::MatchPointsFromAttribute$", cbFromAttribute.Text)
            _sis.SetProfileStr("RoutingTools::MatchPointsToOverlay$", cbToOverlay.Text)
            _sis.SetProfileStr("RoutingTools::MatchPointsToAttribute$", cbToAttribute.Text)

            FromOverlay = sisLib.GetOverlayNoFromName(_sis, cbFromOverlay.Text, True)
            Dim FromFormula As String = GetFormulaFromDescription(_sis, FromOverlay, cbFromAttribute.Text)
            ToOverlay = sisLib.GetOverlayNoFromName(_sis, cbToOverlay.Text, True)
            Dim ToFormula As String = GetFormulaFromDescription(_sis, ToOverlay, cbToAttribute.Text)

            ' Both buttons stay disabled for the rest of the run. Only a failure in CreateDatabase
            ' turns them back on, because every other path below closes the form.
            cmdCancel.Enabled = False
            cmdOK.Enabled = False

            ' The selection limit needs both the box ticked and a current selection. It applies to
            ' the From points only; the To cursor always covers the whole overlay.
            LimitToSelection = chkSelected.Checked And _sis.GetNumSel > 0

            ' Open both cursors because we're going to read both overlays and save out data to a database.
            Dim ToCursorFields As String
            If LimitToSelection Then
                ' The selection is turned into a list so the From cursor can be opened on it. The
                ' list is emptied only after the cursor is open.
                _sis.CreateListFromSelection("Selected")
                Dim FromCursorFields As String = MakeCursorFieldList(FromOverlay, FromFormula, AdditFromProps)
                _sis.OpenListCursor("FromCursor", "Selected", FromCursorFields)
                EmptyList(_sis, "Selected")
            Else
                Dim FromCursorFields As String = MakeCursorFieldList(FromOverlay, FromFormula, AdditFromProps)
                _sis.OpenOverlayCursor("FromCursor", FromOverlay, FromCursorFields, 0)
            End If
            ToCursorFields = MakeCursorFieldList(ToOverlay, ToFormula, AdditToProps)
            _sis.OpenOverlayCursor("ToCursor", ToOverlay, ToCursorFields, 0)

            ' Initialise the checking form
            oForm = New frmProgress()
            oForm.StartPosition = FormStartPosition.CenterScreen
            oForm.Show()

            ' Create database and tables in it
            Dim CancelClicked As Boolean = False
            oForm.prgBar.Minimum = 1
            oForm.prgBar.Maximum = 100
            oForm.prgBar.Value = 1
            oForm.txtProgress.Text = "Reading overlay data"
            Application.DoEvents()


            'get number in from overlay
            Dim FromNumItems As Integer = _sis.ScanOverlay("temp", FromOverlay, "", "")
            ' Both counts cover the whole overlays and only size the progress bars. The temp list
            ' is emptied straight after.
            Dim ToNumItems As Integer = _sis.ScanOverlay("temp", ToOverlay, "", "")
            EmptyList(_sis, "temp")


            ' An empty name means the user did not confirm a database file, so the run ends with
            ' nothing written.
            Dim dbName As String = MakeDatabaseName("MatchPoints.db3")
            If dbName = "" Then
                ' database name was not confirmed, so end
                oForm.Close()
                Cursor = Cursors.Default
                Me.Close()
                Exit Sub
            End If
            ' The field lists here come from the same MakeCursorFieldList calls used to open the
            ' cursors. Table columns therefore line up one-for-one with cursor fields, which
            ' PopulateTable relies on when it writes field i into column i.
            If (CreateDatabase(dbName, MakeCursorFieldList(FromOverlay, FromFormula, AdditFromProps), MakeCursorFieldList(ToOverlay, ToFormula, AdditToProps))) Then
                ' The following is done to get the qualifier (1_from, 2_from etc.) onto the fields from CursorFields, whereas only the displayed names ("Dataset" etc.)
                '  are in AdditFromProps and AdditToProps
                MakeAlFieldList(_sis, FromOverlay, AdditFromProps, AdditFromPropsQualified)
                MakeAlFieldList(_sis, ToOverlay, AdditToProps, AdditToPropsQualified)
                ' Create a table row for each point in the overlay. Output the x, y, and also the attribute under the cursor for both From and To overlays
                PopulateTable(dbName, "FROM", MakeCursorFieldList(FromOverlay, FromFormula, AdditFromProps), FromNumItems)
                ' Cancel during the From load skips the To load. Either way, both cursors and the
                ' progress form are closed below.
                If oForm.CancelClicked Then
                    CancelClicked = True
                End If
                If Not CancelClicked Then
                    PopulateTable(dbName, "TO", MakeCursorFieldList(ToOverlay, ToFormula, AdditToProps), ToNumItems)
                End If
                If oForm.CancelClicked Then
                    CancelClicked = True
                End If
                ' close the cursors
                _sis.CloseCursor("FromCursor")
                _sis.CloseCursor("ToCursor")
                oForm.Close()
                oForm = Nothing

                If Not CancelClicked Then ' if not cancelled, find all items in -  and matched to - destination overlay, and create routes
                    Dim NumRoutes As Integer = CountRoutes(dbName)
                    If NumRoutes > 0 Then
                        Dim strTextToUser As String = "1 match found. OK to proceed with route calculation?"
                        If NumRoutes <> 1 Then
                            strTextToUser = CStr(NumRoutes) & " matches found. OK to proceed with route calculations?"
                        End If
                        ' Nothing is drawn unless the user answers Yes to the pair count.
                        If MsgBox(strTextToUser, MsgBoxStyle.YesNo, gvMsgBoxTitle) = MsgBoxResult.Yes Then
                            CreateRoutes(dbName, RoutingFormula, NumRoutes)
                        End If
                    Else
                        MsgBox("No matches found", MsgBoxStyle.Information, gvMsgBoxTitle)
                    End If
                End If

                ' The scratch database is disposed on every path that reaches this point: cancel,
                ' no match, user decline or after drawing.
                DisposeOfDatabase(dbName)

                Me.Close()
            Else
                _sis.CloseCursor("FromCursor")
                _sis.CloseCursor("ToCursor")
                oForm.Close()
                oForm = Nothing
                DisposeOfDatabase(dbName)
            End If

        End If

    End Sub

    Private Function AlreadyProcessed(ByVal Id As String, ByVal al As ArrayList) As Boolean
        Dim retVal As Boolean = False       'assume not already processed
        For Each thing In al
            If CStr(thing) = Id Then
                retVal = True
                Exit For
            End If
        Next
        Return retVal
    End Function

    Private Function CountRoutes(ByVal FromOverlay As Integer, ByVal FromAtt As String, ByVal ToOverlay As Integer, ByVal ToAtt As String) As Integer
        'iterate through from items.  don't count any invalid matches (from points with no matches)
        'have to count identical points matched to more than one
        'count unique matches - will match each point only once
        Cursor = Cursors.WaitCursor
        Dim NumMatches As Integer = 0       'initialise number of matches
        Dim MatchCodes As New ArrayList     'keep track of match ids already processed, in order to avoid double-counting
        Dim FromMatchesRemain As Boolean = True
        Do While FromMatchesRemain      ' process until all 'from' points are processed

            Dim FromFields() As String = Split(_sis.GetCursorFieldValues("FromCursor", vbTab, "NULL"), vbTab)
            If FromFields(2) <> "NULL" Then
                If Not AlreadyProcessed(FromFields(2), MatchCodes) Then     'only count each match code once
                    _sis.MoveCursorToBegin("ToCursor")
                    Dim ToMatchesRemain As Boolean = True                      ' reset from start of 'to' items
                    Do While ToMatchesRemain
                        ' Get the "To" point and check for a valid match code
                        Dim ToFields() As String = Split(_sis.GetCursorFieldValues("ToCursor", vbTab, "NULL"), vbTab)
                        If ToFields(2) <> "NULL" Then
                            ' A possible match is found
                            If FromFields(2) = ToFields(2) Then   ' if a match found, count the route if points are not coincident
                                Dim p1X As Double = CDbl(FromFields(0))
                                Dim p1Y As Double = CDbl(FromFields(1))
                                Dim p2X As Double = CDbl(ToFields(0))
                                Dim p2Y As Double = CDbl(ToFields(1))
                                If Not PointsAreCoincident(p1X, p1Y, p2X, p2Y, adjustedRadius(_sis, 1)) Then
                                    NumMatches += 1
                                End If
                            End If
                        End If
                        ToMatchesRemain = _sis.MoveCursor("ToCursor", 1) = 1
                    Loop
                    MatchCodes.Add(FromFields(2))
                End If
            End If
            FromMatchesRemain = _sis.MoveCursor("FromCursor", 1) = 1
        Loop
        MatchCodes.Clear()
        Cursor = Cursors.Default
        Return NumMatches

    End Function

    Private Sub cmdLineAttributes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLineAttributes.Click
        'the global FromOverlay and ToOverlay need to be populated before calling DisplayAttributes
        FromOverlay = sisLib.GetOverlayNoFromName(_sis, cbFromOverlay.Text, True)
        ToOverlay = sisLib.GetOverlayNoFromName(_sis, cbToOverlay.Text, True)

        ' create an instance of frmLineAttributes
        Dim DisplayPropertiesForm As New frmLineAttributes(_sis, FromOverlay, ToOverlay, AdditFromProps, AdditToProps)
        DisplayPropertiesForm.StartPosition = FormStartPosition.CenterScreen
        DisplayPropertiesForm.Show()
    End Sub

    ''' <summary>
    ''' Create a field list for any given point overlay, with x and y and formula of matching attribute first, followed by any property chosen to be displayed
    ''' </summary>
    ''' <param name="OverlayNo">Overlay number of the point overlay</param>
    ''' <param name="MatchAtt">Formula of the attribute to be used to match from and to point</param>
    ''' <param name="AdditionalAtts">Collection of additional properties to be output</param>
    ''' <returns>Field list</returns>
    ''' <remarks>
    ''' Called in Match Points
    ''' </remarks>
    Private Function MakeCursorFieldList(ByVal OverlayNo As Integer,
                                         ByVal MatchAtt As String,
                                         ByVal AdditionalAtts As ArrayList) As String

        Dim sb As New System.Text.StringBuilder
        ' x and y always come first and both end in #, so PopulateTable inserts them unquoted. The
        ' match formula is always third, which is the column named ref.
        If _sphericalCoordinates Then
            sb.Append("_oLon#" & vbTab & "_oLat#" & vbTab & MatchAtt)
        Else
            sb.Append("_ox#" & vbTab & "_oy#" & vbTab & MatchAtt)
        End If
        For Each AdditAtt As String In AdditionalAtts
            sb.Append(vbTab)
            sb.Append(GetFormulaFromDescription(_sis, OverlayNo, AdditAtt))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Add all the chosen attributes to the current item
    ''' </summary>
    ''' <param name="sqlrdr">Data reader containing the chosen attributes</param>
    Public Sub AddAttributesToCurrentItem(sqlrdr As SQLiteDataReader)
        ' first the from attributes
        Dim fieldNo As Integer = 5 ' first index is 0. Columns 0-4 are reserved for x, y From and To overlay numbers and match attributes
        For Each att As String In AdditFromPropsQualified
            ' set the equivalent "From" property in the new route to the value of the OverlayNo's att from the saved attribute
            ' A numeric value missing on the point was stored as NULL, and leaves the property unset.
            Select Case Strings.Right(att, 1)
                Case "$"
                    _sis.SetStr(0, 0, "From_" & att, CStr(sqlrdr(fieldNo)))
                Case "&"
                    If Not sqlrdr.IsDBNull(fieldNo) Then _sis.SetInt(0, 0, "From_" & att, CInt(sqlrdr(fieldNo)))
                Case "#"
                    If Not sqlrdr.IsDBNull(fieldNo) Then _sis.SetFlt(0, 0, "From_" & att, sqlrdr.GetDouble(fieldNo))
            End Select
            fieldNo += 1

        Next
        For Each att As String In AdditToPropsQualified
            ' set the equivalent "To" property in the new route to the value of the OverlayNo's att from the saved attribute
            Select Case Strings.Right(att, 1)
                Case "$"
                    _sis.SetStr(0, 0, "To_" & att, CStr(sqlrdr(fieldNo)))
                Case "&"
                    If Not sqlrdr.IsDBNull(fieldNo) Then _sis.SetInt(0, 0, "To_" & att, CInt(sqlrdr(fieldNo)))
                Case "#"
                    If Not sqlrdr.IsDBNull(fieldNo) Then _sis.SetFlt(0, 0, "To_" & att, CDbl(sqlrdr(fieldNo)))
            End Select
            fieldNo += 1
        Next

    End Sub

    ''' <summary>
    ''' Creates a new database of the given name with two tables (one for each overlay picked) with the selected additional properties, 
    ''' x and y coordinates, and a code recording which routes start and end at which points.
    ''' </summary>
    ''' <param name="dbName">Name of new database</param>
    ''' <param name="FromFields">Attribute list for the point in the "from" overlay. (already tab-separated)</param>
    ''' <param name="toFields">Attribute list for the point in the "to" overlay</param>
    ''' <returns>A boolean value - was this successfully created?</returns>
    Private Function CreateDatabase(ByVal dbName As String, ByVal FromFields As String, ByVal ToFields As String) As Boolean

        Dim conn As New SQLiteConnection
        ' Set the connection string according to the location of the target SQLite database
        Dim ConnectionString As String = "Data Source=" & dbName & ";"
        conn.ConnectionString = ConnectionString

        ' Any failure reports the message, re-enables OK and Cancel and returns False, so
        ' cmdOK_Click leaves the form open.
        Try
            ' Open the connection
            conn.Open()

            ' Create a command object, and set its connection to our active connection
            Dim cmd As SQLiteCommand = conn.CreateCommand

            'create FromPoints 
            cmd.CommandText = MakeCreateTableSql("FromPoints", FromFields)
            cmd.ExecuteNonQuery()

            cmd.CommandText = MakeCreateTableSql("ToPoints", ToFields)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            ' Close the connection
            conn.Close()

        Catch ex As Exception

            MsgBox("SQLite error encountered: " & ex.Message, MsgBoxStyle.Critical, gvMsgBoxTitle)
            cmdCancel.Enabled = True
            cmdOK.Enabled = True
            Return False        ' failed to create successfully

        End Try

        Return True ' creation was successful

    End Function

    Private Function MakeCreateTableSql(ByVal TableName As String, ByVal AttributeList As String) As String
        ' make a sql string to create a table with the given attributes. Allow for all types of property: $, # and &
        Dim sb As New System.Text.StringBuilder
        sb.Append("CREATE TABLE ")
        sb.Append(TableName)
        sb.Append(" (x REAL, y REAL")     ' all tables hold this kind of entry (SQLite 'type affinities')
        Dim c() As String = Split(AttributeList, vbTab)

        For Index As Integer = 2 To c.GetUpperBound(0)   ' start at 2 since item 0 = x, 1 = y
            sb.Append(", ")
            If Index = 2 Then
                ' the third element of AttributeList is the match formula. Use a known column name here ("ref") to name the column
                ' This assumes that any db will have only one single matching attribute per from/to overlay pair
                sb.Append("ref")
            Else
                sb.Append(Strings.Left(c(Index), Len(c(Index)) - 1)) ' drop the last character (# & or $ symbol denoting the attribute type)
            End If
            ' For example, "_ox#<tab>_oy#<tab>Code$<tab>Height#" gives CREATE TABLE FromPoints (x
            ' REAL, y REAL, ref TEXT, Height DOUBLE);. A formula ending in any other character
            ' yields a column with no declared type, which SQLite accepts.
            Select Case Strings.Right(c(Index), 1)
                Case "&"
                    sb.Append(" INTEGER")  ' SQLite 'type affinities'
                Case "#"
                    sb.Append(" DOUBLE")   ' SQLite 'type affinities'
                Case "$"
                    sb.Append(" TEXT")   ' SQLite 'type affinities'
            End Select
        Next
        sb.Append(");")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Fill the database table with the given values.
    ''' </summary>
    ''' <param name="dbName">Full path name of database</param>
    ''' <param name="FromOrTo">Is it the From points table, or the To points table?</param>
    ''' <param name="AttributeList">List of formulas of attributes of points (including x and y), tab-separated</param>
    ''' <param name="NumItems">Total number of items in overlay</param>
    Private Sub PopulateTable(ByVal dbName As String, ByVal FromOrTo As String, ByVal AttributeList As String, ByVal NumItems As Integer)

        ' Connect to a local database
        ' The name of the cursor to populate from
        Dim CursorName As String = ""
        ' The name of the database table to populate
        Dim TableName As String = ""
        ' The name of the database table index to populate
        Dim PointIndexName As String = ""
        Dim ValueNameList As String = makeValueNameList(AttributeList)
        ' count number of failures to insert
        Dim Failures As Integer = 0
        ' count number of checking items
        Dim ItemCounter As Integer = 0

        ' Only "FROM" or "TO", in any case, are accepted. Each one picks the cursor, table and
        ' index names as one set.
        Select Case UCase(FromOrTo)
            Case "FROM"
                CursorName = "FromCursor"
                TableName = "FromPoints"
                PointIndexName = "FromPointIdx"
                oForm.txtProgress.Text = "Loading From overlay points"
            Case "TO"
                CursorName = "ToCursor"
                TableName = "ToPoints"
                PointIndexName = "ToPointIdx"
                oForm.txtProgress.Text = "Loading To overlay points"
            Case Else
                MsgBox("Unrecognised 'From' or 'To' Choice: " & FromOrTo, MsgBoxStyle.Critical, gvMsgBoxTitle)
                Exit Sub
        End Select
        oForm.prgBar.Minimum = 1
        oForm.prgBar.Maximum = 100
        oForm.prgBar.Value = 1
        Application.DoEvents()


        ' split the attribute list into its formulas
        Dim c() As String = Split(AttributeList, vbTab)
        ' alter all entries to be only the type signifier letter (i.e. x, y, &, $ etc.) not the qualifier 
        For s As Integer = 0 To c.GetUpperBound(0)
            ' After this loop c holds only the type character per column, for example "_ox#",
            ' "_oy#", "Code$" become "#", "#", "$". x and y therefore always go in unquoted, as
            ' numbers.
            c(s) = Strings.Right(c(s), 1)
        Next
        Dim udtSvc As SQLiteConnection
        ' The Connection String property identifies the location of the target database.
        udtSvc = New SQLiteConnection
        udtSvc.ConnectionString = "Data Source=" & dbName & ";"

        ' Open the connection
        udtSvc.Open()

        ' Create a command object, and set its connection to our active connection
        Dim cmd As SQLiteCommand = udtSvc.CreateCommand

        ' synchronous=0 stops SQLite waiting for each write to reach the disk. This matters
        ' because every row below is its own auto-committed INSERT, and the file is only a scratch
        ' store for this run. A failure here is reported, but loading still goes ahead.
        Try
            ' https://stackoverflow.com/questions/8262328/improve-sqlite-insert-performance
            cmd.CommandText = "PRAGMA synchronous=0;"
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "PopulateTable")
        End Try

        Dim ItemsRemaining As Boolean = True
        Do While ItemsRemaining
            ' Get all fields in the cursor: X, Y; Attributes that need to be checked and are part of the Match formula.
            Dim Fields() As String = Split(_sis.GetCursorFieldValues(CursorName, vbTab, "NULL"), vbTab)
            ' Rows with no match value or no x are not written, so they can never join. Index 2 is
            ' the match formula and index 0 is x, as laid out by MakeCursorFieldList.
            If Fields(2) <> "NULL" And Fields(0) <> "NULL" Then
                ' A record for the table is created containing x, y and the match attribute. Add the record to 
                ' the end of the appropriate table.
                Dim ValuesBuilder As New System.Text.StringBuilder
                ' The values need to be surrounded by parentheses
                ' The values need to be separated with commas
                ValuesBuilder.Append("(")
                For Index As Integer = 0 To c.GetUpperBound(0)
                    If Index > 0 Then
                        ValuesBuilder.Append(", ")
                    End If
                    ' A missing value arrives as the text NULL. In & and # columns it is inserted
                    ' bare and so becomes SQL NULL, while in $ columns it is stored as the quoted
                    ' text 'NULL'.
                    Select Case c(Index)
                        Case "$"
                            ValuesBuilder.Append("'")
                            ' Doubling single quotes stops an apostrophe from ending the SQL
                            ' string literal, e.g. St John's is written as 'St John''s'.
                            ValuesBuilder.Append(Fields(Index).Replace("'", "''"))
                            ValuesBuilder.Append("'")
                        Case "&", "#"
                            ValuesBuilder.Append(Fields(Index))
                    End Select
                Next
                ValuesBuilder.Append(");")
                Dim InsertSql As New System.Text.StringBuilder
                InsertSql.Append("INSERT INTO ")
                InsertSql.Append(TableName)
                InsertSql.Append(makeValueNameList(AttributeList)) ' value name is always separated from value list by one space char
                InsertSql.Append("VALUES ")
                InsertSql.Append(ValuesBuilder.ToString)
                cmd.CommandText = InsertSql.ToString
                ' Only rows actually written advance the counter, while NumItems counts the whole
                ' overlay. For example, 37 of 250 gives CInt(14.8) = 15 percent. The bar moves
                ' only when the whole percentage rises, so the form is refreshed about 100 times
                ' per table at most, not once per row.
                ItemCounter += 1        ' add to total items checked
                ' calculate progress through checking all items in dataset
                Dim p As Integer = CInt(ItemCounter / NumItems * 100)      'percentage completed
                ' update progress bar if current value exceeds current value of progress bar
                If p > oForm.prgBar.Value Then
                    'update the progress bar
                    oForm.prgBar.Value = p
                    Application.DoEvents()        'Required to update the form.
                End If

                ' A row that fails to insert is skipped and counted, and loading carries on with
                ' the next item.
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Failures += 1       'how many failed to insert? (Not used for anything at the moment)
                End Try
            End If
            ' Cancel is checked after every item. The table is then left part-filled, and the
            ' caller reads oForm.CancelClicked to skip the rest.
            ItemsRemaining = _sis.MoveCursor(CursorName, 1) = 1
            If oForm.CancelClicked Then
                ItemsRemaining = False
            End If

        Loop

        ' once the database has been populated, create an index based on the ref attribute ("ref" is always the name given to the third column in all db tables)
        cmd.CommandText = "CREATE INDEX " & PointIndexName & " ON " & TableName & " (ref);"
        ' The index on ref is built once, after all inserts, rather than being updated per row. It
        ' serves the ref joins in CountRoutes and CreateRoutes. An error building it is ignored
        ' and the join then runs unindexed.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try


        ' Close the database connection
        cmd.Dispose()
        udtSvc.Close()
    End Sub

    Private Function makeValueNameList(ByVal attributeList As String) As String
        Dim nameIdxBldr As New System.Text.StringBuilder
        ' This builds the INSERT column list in the same order as MakeCreateTableSql, e.g. " (x,
        ' y, ref, Height) " for the list above. The leading and trailing spaces separate it from
        ' the table name and from VALUES.
        nameIdxBldr.Append(" (x, y, ref")
        Dim c() As String = Split(attributeList, vbTab)
        For Index As Integer = 3 To c.GetUpperBound(0)   ' start at 3 since x=0, y=1 and match attribute = 2
            nameIdxBldr.Append(", ")
            nameIdxBldr.Append(Strings.Left(c(Index), Len(c(Index)) - 1))
        Next
        nameIdxBldr.Append(") ")
        Return nameIdxBldr.ToString
    End Function

    ''' <summary>
    ''' Find the number of points that are successfully matched (ref same in both tables), so the number of attempted route calculations
    ''' </summary>
    ''' <param name="dbName">Name of database holding both tables</param>
    ''' <returns>Number of routes</returns>
    Private Function CountRoutes(ByVal dbName As String) As Integer
        Dim udtSvc As SQLiteConnection
        ' The Connection String property identifies the location of the target database.
        ' SQLite
        udtSvc = New SQLiteConnection With {.ConnectionString = "Data Source=" & dbName & ";"}

        ' Open the connection
        udtSvc.Open()

        ' Create a command object, and set its connection to our active connection
        Dim cmd As SQLiteCommand = udtSvc.CreateCommand


        ' An inner join pairs every From row with every To row that shares its ref. For example, 3
        ' From points and 2 To points with the same value count as 6 routes, and a value found on
        ' one side only counts 0.
        cmd.CommandText = "SELECT COUNT(*) FROM FromPoints JOIN ToPoints ON FromPoints.ref = ToPoints.ref;"

        Dim reader As SQLiteDataReader = cmd.ExecuteReader
        reader.Read()
        Dim NumRoutes As Integer = CInt(reader.Item(0))

        ' Close the database connection
        cmd.Dispose()
        udtSvc.Close()
        Return NumRoutes
    End Function

    ''' <summary>
    ''' Create a new line between every From-match and To-match (same "ref" attribute value) with the difference/ratio property, the area property and the match code of that ref.
    ''' </summary>
    ''' <param name="dbName">Name of database</param>
    ''' <param name="RoutingFormula">Formula to take the difference/ratio - either straight line or via a routing formula</param>
    ''' <param name="NumRoutes">Number of routes to be attempted to be created - used to calculate the progress of the window.</param>
    Public Sub CreateRoutes(ByVal dbName As String, ByVal RoutingFormula As String, ByVal NumRoutes As Integer)
        Dim FilterMatches As Boolean = CheckBoxFilterMatches.Checked
        Dim FilterDistance As Double = 0.0
        Try
            FilterDistance = CDbl(TextBoxLimit.Text)
        Catch ex As Exception
        End Try
        ' A blank or non-numeric limit leaves FilterDistance at 0, so it is rejected here, but
        ' only when filtering is on. Nothing has been drawn yet at this point.
        If FilterMatches And FilterDistance <= 0.0 Then
            TopMostMsgBox("Limiting distance is not valid", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            Exit Sub
        End If
        oForm = New frmProgress()
        oForm.StartPosition = FormStartPosition.CenterScreen
        oForm.Show()

        oForm.txtProgress.Text = "Creating Routes"        ' initialise progress bar
        oForm.prgBar.Minimum = 1
        oForm.prgBar.Maximum = 100
        oForm.prgBar.Value = 1

        Application.DoEvents()

        ' The count is read before the new overlay is created and is passed as its position. It is
        ' then made the default overlay, so every line stored below goes there.
        Dim OutputOverlay As Integer = _sis.GetInt(4, 0, "_nOverlay&")
        _sis.CreateInternalOverlay("Match-point routes", OutputOverlay)
        ' set new overlay to default output so all new items created below are output to this new overlay 
        _sis.SetInt(4, 0, "_nDefaultOverlay&", OutputOverlay)
        Dim RoutesChecked As Integer = 0        ' reset number of checked routes
        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT f.x, f.y, f.ref, t.x, t.y")

        For Each prop As String In AdditFromProps
            sql.Append(", f.")
            Dim TheAttribute As String = GetFormulaFromDescription(_sis, FromOverlay, prop)
            sql.Append(Strings.Left(TheAttribute, Len(TheAttribute) - 1)) ' remove type character from end
        Next
        For Each prop As String In AdditToProps
            sql.Append(", t.")
            Dim TheAttribute As String = GetFormulaFromDescription(_sis, ToOverlay, prop)
            sql.Append(Strings.Left(TheAttribute, Len(TheAttribute) - 1)) ' remove type character from end

        Next
        ' This is the same join as in CountRoutes, so NumRoutes is the row count of this reader.
        ' ORDER BY keeps all pairs of one match value together. Each extra column name is derived
        ' as in MakeCreateTableSql, the formula minus its type character, and must stay that way
        ' to resolve.
        sql.Append(" FROM FromPoints f JOIN ToPoints t ON f.ref = t.ref WHERE f.x IS NOT NULL AND t.x IS NOT NULL ORDER BY f.ref;")
        ' open database. Work through reader and create route between Match-Points

        ' connect to database and create a reader
        Dim udtSvc As SQLiteConnection = New SQLiteConnection
        udtSvc.ConnectionString = "Data Source=" & dbName & ";"

        ' Open the connection
        udtSvc.Open()

        ' Create a command object, and set its connection to our active connection
        Dim cmd As SQLiteCommand = udtSvc.CreateCommand

        cmd.CommandText = sql.ToString

        Dim reader As SQLiteDataReader = cmd.ExecuteReader
        ' switch off redraw so the routes are not calculated until the next redraw event
        sisLib.sisRedrawOFF(_sis)
        Dim matchString As String = ""      'keep track of match, to report invalid matches
        Do While reader.Read()
            ' get x and y ordinates of both From and To Point
            Dim px1 As Double = reader.GetDouble(0)      ' x ordinate of from point
            Dim py1 As Double = reader.GetDouble(1)      ' y ordinate of from point
            Dim px2 As Double = reader.GetDouble(3)      ' x ordinate of to point
            Dim py2 As Double = reader.GetDouble(4)      ' y ordinate of to point
            Dim thisMatch As String = CStr(reader(2))    ' the matching code of these points

            ' Distance between points is less than 1 metre - these are data errors - ignore these matches
            Dim dist As Double = GetDistanceBetween2Points(_sis, px1, py1, px2, py2)
            ' The 1-or-less rule applies even with filtering off. With filtering on, a pair whose
            ' straight-line distance exceeds FilterDistance is dropped here, before any route is
            ' measured, so a network route is only tried for pairs that already pass.
            Dim Create As Boolean = True
            If FilterMatches And dist > FilterDistance Then
                Create = False
            End If
            If dist <= 1 Then
                Create = False
            End If

            If Create Then
                If RoutesChecked = 0 Then
                    matchString = thisMatch
                End If

                If matchString <> thisMatch Then
                    matchString = thisMatch
                End If

                RoutesChecked += 1

                'now check if there is a routing formula
                If RoutingFormula = "" Then
                    'create straight line
                    CreateStraightLineRoute(px1, py1, px2, py2, thisMatch)
                    AddAttributesToCurrentItem(reader)
                    _sis.UpdateItem()
                Else        'create route using routing formula (shortest route)
                    ' Only a result above zero counts as a found route; the calls below then act
                    ' on that route as the current item.
                    Dim r0 As Double = sisLib.sisMeasureRoute(_sis, px1, py1, 0, px2, py2, 0, RoutingFormula, "", gvNoGoLocusName, True) 'make route shorter
                    If r0 > 0 Then          'a valid route
                        ' check if the cost is greater than the maximum - if so, don't create a route
                        Dim Toobig As Boolean = False
                        If FilterMatches Then
                            ' This test compares the route's own _length# with FilterDistance, so
                            ' a pair that passed the straight-line test can still be dropped when
                            ' the network path is longer. RouteCost# below stores r0, not
                            ' _length#.
                            Dim RouteCost As Double = sisLib.sisGetFlt(_sis, 0, 0, "_length#")
                            If RouteCost > FilterDistance Then
                                Toobig = True
                                sisLib.sisDeleteItem(_sis)
                            End If
                        End If
                        If Not Toobig Then
                            _sis.SetStr(0, 0, "Match$", thisMatch)
                            StyleRouteLine(_sis, False)
                            _sis.SetStr(0, 0, "Route$", "Network trace")
                            AddAttributesToCurrentItem(reader)      ' add the additional attributes read from the database table
                            _sis.SetFlt(0, 0, "RouteCost#", r0)
                            _sis.UpdateItem()

                            ' get start and end coords
                            Dim ox1 As Double
                            Dim oy1 As Double
                            Dim ox2 As Double
                            Dim oy2 As Double
                            ' The network route may start and end away from the points themselves.
                            ' The dotted red connectors below close any gap wider than
                            ' adjustedRadius(_sis, 10), so one pair can produce up to three lines,
                            ' all with the same Match$ and attributes.
                            GetFirstAndLastPoints(_sis, ox1, oy1, ox2, oy2)

                            ' if either Route From or To point is not coincident with point, add straight line
                            If Not PointsAreCoincident(ox1, oy1, px1, py1, adjustedRadius(_sis, 10)) Then
                                _sis.MoveTo(px1, py1, 0)
                                _sis.LineTo(ox1, oy1, 0)
                                _sis.StoreAsLine()

                                _sis.SetStr(0, 0, "_pen$", "P_DOT_255:0:0_0_0")

                                _sis.SetStr(0, 0, "Match$", thisMatch)
                                _sis.SetStr(0, 0, "Route$", "Straight Line")
                                AddAttributesToCurrentItem(reader)
                                _sis.UpdateItem()
                            End If

                            If Not PointsAreCoincident(ox2, oy2, px2, py2, adjustedRadius(_sis, 10)) Then
                                _sis.MoveTo(ox2, oy2, 0)
                                _sis.LineTo(px2, py2, 0)
                                _sis.StoreAsLine()

                                _sis.SetStr(0, 0, "_pen$", "P_DOT_255:0:0_0_0")

                                _sis.SetStr(0, 0, "Match$", thisMatch)
                                _sis.SetStr(0, 0, "Route$", "Straight Line")
                                AddAttributesToCurrentItem(reader)
                                _sis.UpdateItem()
                            End If


                        End If
                        'Update progress bar
                        Application.DoEvents()
                        If oForm.CancelClicked Then
                            Exit Do
                        End If
                    Else        ' no route found - create a straight line. But still add-in all attributes specified by the user
                        ' With no network route, a straight line is drawn instead. Only the
                        ' straight-line distance tests above have been applied to it.
                        CreateStraightLineRoute(px1, py1, px2, py2, thisMatch)
                        AddAttributesToCurrentItem(reader)      ' add the additional attributes read from the database table
                        _sis.UpdateItem()
                    End If
                End If
                ' RoutesChecked counts only pairs that passed the distance tests, so filtered
                ' pairs do not advance the bar. For example, 12 of 40 gives 30 percent.
                Dim p As Integer = CInt(RoutesChecked / NumRoutes * 100)      'percentage completed
                ' update progress bar if current value exceeds current value of progress bar
                If p > oForm.prgBar.Value Then
                    'update the progress bar
                    oForm.prgBar.Value = p
                    Application.DoEvents()        'Required to update the form.
                End If
                If oForm.CancelClicked Then
                    Exit Do
                End If
            End If

        Loop
        ' Cancel also exits the loop to here. Redraw stays off until every line is stored, then it
        ' is switched back on and forced once.
        cmd.Dispose()
        udtSvc.Close()

        ' our progress bar form is no longer required
        oForm.Close()
        oForm = Nothing
        ' restore drawing - This will draw all of the routes
        sisLib.sisRedrawON(_sis)
        _sis.Redraw(1)
    End Sub

    ''' <summary>
    ''' Create a straight line with its properties of length, cost and match code.
    ''' </summary>
    ''' <param name="x1">X ordinate of start point</param>
    ''' <param name="y1">Y ordinate of start point</param>
    ''' <param name="x2">X ordinate of end point</param>
    ''' <param name="y2">Y ordinate of end point</param>
    ''' <param name="MatchCode">Match code</param>
    ''' <remarks>
    ''' The properties of the line are supplied by this routine.
    ''' (Any additional attributes are populated separately by AddAttributesToCurrentItem).
    ''' </remarks>
    Private Sub CreateStraightLineRoute(ByVal x1 As Double, ByVal y1 As Double,
                                        ByVal x2 As Double, ByVal y2 As Double, ByVal MatchCode As String)
        _sis.MoveTo(x1, y1, 0)
        _sis.LineTo(x2, y2, 0)
        _sis.StoreAsLine()
        StyleRouteLine(_sis, False)
        _sis.SetStr(0, 0, "Match$", MatchCode)
        _sis.SetStr(0, 0, "Route$", "Straight Line")
        ' A failure to read the length or set RouteCost# is ignored, and the line is still updated
        ' without it.
        Try
            _sis.SetFlt(0, 0, "RouteCost#", _sis.GetFlt(0, 0, "_length#"))
        Catch ex As Exception
        End Try
        _sis.UpdateItem()
    End Sub

    ''' <summary>
    ''' Store the value of the filter checkbox in the datastore and enable/disable the text box for the filter distance value.
    ''' </summary>
    Private Sub CheckBoxFilterMatches_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFilterMatches.CheckedChanged
        TextBoxLimit.Enabled = CheckBoxFilterMatches.Checked
        Dim FilterString As String = "No"
        If CheckBoxFilterMatches.Checked Then
            FilterString = "Yes"
        End If
        _sis.SetProfileStr("RoutingTools::MatchPointsFilter$", FilterString)
    End Sub

    ''' <summary>
    ''' Check that the entered value in the filter distance text box is valid (if not, provide message). If valid, store it in the datastore.
    ''' </summary>
    Private Sub TextBoxLimit_Leave(sender As Object, e As EventArgs) Handles TextBoxLimit.Leave
        ' An invalid or non-positive entry is reported and stored as empty, so the next Load shows
        ' an empty box. The text in the box is left as typed, and CreateRoutes checks it again.
        Dim LimitString As String = ""
        If TextBoxLimit.Text <> "" Then
            Dim LimitNumber As Double = 0.0
            If Double.TryParse(TextBoxLimit.Text, LimitNumber) Then
                If LimitNumber <= 0 Then
                    TopMostMsgBox("Distance not valid", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
                Else
                    LimitString = TextBoxLimit.Text
                End If
            Else
                TopMostMsgBox("Distance not valid", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            End If
        End If
        _sis.SetProfileStr("RoutingTools::MatchPointsFilterDistance$", LimitString)
    End Sub

    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        SaveMeasurementOption(_sis, ComboBoxMeasurementOption, lblNoGoArea)
        ' OK is available only while a measurement option is selected, because cmdOK_Click reads
        ' SelectedItem as a RoutingOption.
        cmdOK.Enabled = ComboBoxMeasurementOption.SelectedIndex > -1
    End Sub
End Class
