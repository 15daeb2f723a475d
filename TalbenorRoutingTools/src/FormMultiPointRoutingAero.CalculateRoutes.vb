' Works out a cost for each pairing of start and destination locations, writes the results as CSV
' rows, and can draw each route and its labelled end points into a new map overlay. It also holds
' the wizard page handlers that check inputs, enable Next, save choices as profile strings and
' pick the next page. CalculateRoutes reads FromLocations, ToLocations, _routingOption, _snapInSis
' and _sphericalCoordinates, which must be set before it runs. Cancelling works through the shared
' _cancelClicked flag: ButtonCancel sets it, and DoEvents calls inside the loop let that click be
' handled. For each start point, BuildClosestList and AddToDisToList can build a short list of its
' nearest destinations.
Imports Talbenor.SIS.GisLink.Library
Imports AeroWizard
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text

Partial Public Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

#Region "Routing method"

    ''' <summary>
    ''' RouteLimit above zero skips pairs whose straight-line distance exceeds it, and ClosestN
    ''' above zero keeps only that many nearest destinations for each start point. The cost comes
    ''' from MeasureRoute when a routing expression is set, and is otherwise the straight-line
    ''' distance.
    ''' </summary>
    Private Sub CalculateRoutes(ByVal RouteLimit As Double, ByVal ClosestN As Integer)

        ' Both counts are widened to Long before they are multiplied, so a large job such as
        ' 50,000 by 50,000 (2.5 billion pairs) does not overflow Integer. The total counts every
        ' pair, including pairs that are skipped later.
        Dim TotalCalcs As Long = CLng(FromLocations.Count) * CLng(ToLocations.Count)
        Dim CurrentRouteNum As Long = 0
        Dim sw As StreamWriter = Nothing
        Dim FolderName As String = ""
        ' One list is reused for every start point, because BuildClosestList clears it before
        ' refilling it.
        Dim ClosestList As New ArrayList
        Dim AddExcelTimeWhereDurationExists As Boolean = False
        Dim BadFileNames As New List(Of String)
        ' Paths are compared without regard to letter case, so a path that differs only in case
        ' counts as already used and is appended to rather than recreated.
        Dim UsedFileNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim doClosest As Boolean = ClosestN > 0
        Cursor = Cursors.WaitCursor
        Dim unit As String = "metres"
        ' In time-based modes the unit text holds two column names, which gives the header an
        ' extra column to match the extra day-fraction value written for each row.
        If IsTimeBasedRouting(_routingOption.Mode) Then
            unit = "decimal_minutes, Excel_time"
            AddExcelTimeWhereDurationExists = True
        ElseIf _routingOption.Mode.StartsWith("OWN_EXPRESSION") Then
            unit = "units"
        End If

        ' When neither option is ticked, no writer is ever opened, so no CSV is written and only
        ' the overlay output, if chosen, is produced.
        Dim OutputOneFile As Boolean = chkOneFile.Checked
        Dim OutputManyFiles As Boolean = chkMultipleFiles.Checked

        If OutputOneFile Then
            Try
                ' CreateText replaces an existing file of the same name, which is why the browse
                ' dialog asks before overwriting.
                sw = File.CreateText(txtOutputFile.Text)
                If _snapInSis Then
                    sw.WriteLine("From,To," & unit & ",Snapped_From_X,Snapped_From_Y,Snapped_To_X,Snapped_To_Y")
                Else
                    sw.WriteLine("From,To," & unit & ",From_X,From_Y,To_X,To_Y")
                End If
            Catch ex As Exception
                ' Opening the file fails before redraw is switched off or progress is shown, so
                ' only the cursor needs restoring before returning.
                Me.Cursor = Cursors.Default
                MsgBox("Unable to open file " & txtOutputFile.Text & Chr(13) & ex.Message, MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                Exit Sub
            End Try
        Else
            FolderName = txtOutputFolder.Text
        End If

        Dim CreateOverlay As Boolean = chkCreateOverlay.Checked

        If CreateOverlay Then
            ' The value read here becomes the index of the new Routes overlay, and the
            ' default-overlay and pen settings below use it.
            Dim LayerName As Short = _sis.GetInt(4, 0, "_nOverlay&")

            _sis.CreateInternalOverlay("Routes", LayerName)
            _sis.SetInt(4, 0, "_nDefaultOverlay&", LayerName) ' So user turns to this layer
            ' The overlay's own pen is turned on so that routes are drawn with gvRoutePen.
            _sis.SetInt(5, LayerName, "_bPenOverride&", 0)
            _sis.SetStr(5, LayerName, "_pen$", gvRoutePen)
        End If

        'Progress bar update frequency
        Dim ProgressBarUpdateDivisor As Long = TotalCalcs \ 100
        ' The divisor makes the bar update about once per percent; with 250 pairs it is 2. With
        ' fewer than 100 pairs, integer division gives 0, which the counter (starting at 1) would
        ' never equal, so it is forced up to 1.
        If ProgressBarUpdateDivisor = 0 Then ProgressBarUpdateDivisor = 1
        Dim ProgressBarRefresh As Long = 0

        ' The flag is reset on every run, so a cancel from an earlier run does not stop this one.
        _cancelClicked = False
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 0
        GroupBoxProgress.Visible = True
        ' Redraw stays off for the whole loop and is turned back on after it, or on the file-error
        ' exit.
        sisRedrawOff(_sis)

        For Each fl As RouteLocation In FromLocations
            If _cancelClicked Then Exit For

            If OutputManyFiles Then
                Dim Prefix As String = fl.ID
                ' Start points with the same ID, or IDs that sanitise to the same text, share one
                ' path. A path already written in this run is appended to, so every such start
                ' point's rows remain.
                Dim fileName As String = FolderName & "\" & SanitiseFileSuffix(Prefix) & ".csv"
                ' HashSet.Add returns False for a path it already holds. A repeated path is
                ' therefore opened for appending and gets no second header. For example, IDs "A/B"
                ' and "AB" both sanitise to AB.csv.
                Dim AppendToFile As Boolean = Not UsedFileNames.Add(fileName)
                Try
                    ' The writer for the previous start point was closed at the end of its pass,
                    ' so sw can be reassigned here.
                    sw = If(AppendToFile, File.AppendText(fileName), File.CreateText(fileName))
                    If Not AppendToFile Then
                        If _snapInSis Then
                            sw.WriteLine("From,To," & unit & ",Snapped_From_X,Snapped_From_Y,Snapped_To_X,Snapped_To_Y")
                        Else
                            sw.WriteLine("From,To," & unit & ",From_X,From_Y,To_X,To_Y")
                        End If
                    End If
                Catch ex As Exception
                    ' Files written for earlier start points stay on disk. Redraw, cursor and
                    ' progress display are restored before returning.
                    Me.Cursor = Cursors.Default
                    MsgBox("Unable to create file " & fileName & Chr(13) & ex.Message, MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                    sisRedrawOn(_sis)
                    Me.Cursor = Cursors.Default
                    GroupBoxProgress.Visible = False
                    Exit Sub
                End Try
            End If

            If doClosest Then
                ' The short list depends on the start point's coordinates, so it is rebuilt for
                ' each start point.
                BuildClosestList(fl.X, fl.Y, ToLocations, ClosestN, RouteLimit, ClosestList)
            End If

            For Each tl As RouteLocation In ToLocations
                If _cancelClicked Then Exit For
                CurrentRouteNum = CurrentRouteNum + 1
                'Add to progress bar
                ProgressBarRefresh = ProgressBarRefresh + 1
                If ProgressBarRefresh = ProgressBarUpdateDivisor Then
                    ' The percentage is computed in floating point and then rounded by CInt; with
                    ' 250 pairs, route 2 gives 0.8, which becomes 1.
                    ProgressBar1.Value = CInt((CurrentRouteNum / TotalCalcs) * 100)
                    ProgressBarRefresh = 0
                End If
                LabelProgress.Text = "Route " & CurrentRouteNum & " of " & TotalCalcs & ", " & fl.ID & " to " & tl.ID
                ' Handling pending window messages keeps the form responsive and lets a Cancel
                ' click set _cancelClicked before the next check.
                System.Windows.Forms.Application.DoEvents()
                Dim ProcessRoute As Boolean = True
                If RouteLimit > 0 Then
                    ' The limit is tested against straight-line distance, not the routed cost, so
                    ' a pair within range can still produce a longer routed cost.
                    If GetDistanceBetween(fl, tl) > RouteLimit Then ProcessRoute = False
                End If
                ' Pairs skipped by either filter still advance the route counter, so progress
                ' still reaches the full total.
                If doClosest And Not IsOnClosestList(tl.ID, ClosestList) Then ProcessRoute = False
                If ProcessRoute Then
                    'If we have a NoGo area, then we must use the Measure Route command, 
                    'since that command is the only one that honours the NoGo

                    Dim RouteSucceeded As Boolean = True
                    Dim RouteCost As Double = 0.0
                    ' A non-empty expression routes over the network, using the topology filter
                    ' and the NoGo locus. CInt(True) is -1 in VB, so the last argument passed is
                    ' -1 or 0.
                    If _routingOption.Expression <> "" Then
                        Try
                            RouteCost = _sis.MeasureRoute(fl.X, fl.Y, 0.0, tl.X, tl.Y, 0.0, _routingOption.Expression, "TopologyFilter", gvNoGoLocusName, CInt(CreateOverlay))
                        Catch ex As Exception
                            ' A failed route writes no row and adds no attributes. It is recorded
                            ' for the summary message, and the run goes on to the next pair.
                            RouteSucceeded = False

                            Dim badFileNameMessage As String = String.Format("Route {0}, from {1} to {2}", CurrentRouteNum, fl.ID, tl.ID)

                            BadFileNames.Add(badFileNameMessage)

                        End Try
                    Else
                        ' Without an expression, a plain straight line is stored as the overlay
                        ' item, and its length is used as the cost.
                        If CreateOverlay Then
                            _sis.MoveTo(fl.X, fl.Y, 0)
                            _sis.LineTo(tl.X, tl.Y, 0)
                            _sis.StoreAsLine()
                        End If

                        RouteCost = GetDistanceBetween(fl, tl)
                    End If

                    If RouteSucceeded Then
                        If CreateOverlay Then
                            _sis.SetStr(0, 0, "From$", fl.ID)
                            _sis.SetStr(0, 0, "To$", tl.ID)
                            ' The cost is passed through the "fixed" format, which rounds it to
                            ' two decimals before it is stored, so 12.3456 is stored as 12.35.
                            _sis.SetFlt(0, 0, "RouteCost#", CDbl(Format(RouteCost, "fixed")))
                            _sis.UpdateItem()

                            ' CreatePoint checks for an existing point of the same name first, so
                            ' start and destination points shared by many routes are drawn only
                            ' once.
                            CreatePoint(fl.X, fl.Y, fl.ID)
                            CreatePoint(tl.X, tl.Y, tl.ID)

                        End If
                        If Not IsNothing(sw) Then
                            ' Each row starts with the two quoted IDs and the cost rounded to two
                            ' decimals, for example "A","B", 12.35, followed by the coordinates.
                            sw.Write("""" & fl.ID & """,""" & tl.ID & """, " & (Format(RouteCost, "fixed")) & ", ")
                            If AddExcelTimeWhereDurationExists Then
                                ' Dividing minutes by 1440 gives a fraction of a day, the form
                                ' Excel uses for times, so 90 minutes is written as 0.0625.
                                sw.Write(RouteCost / 1440 & ", ")
                            End If

                            ' Spherical coordinates are written to five decimals, because two
                            ' decimals of a degree would be too coarse; other coordinates use the
                            ' two-decimal "fixed" format.
                            If _sphericalCoordinates Then
                                sw.WriteLine(String.Format("{0:0.00000}, {1:0.00000}, {2:0.00000}, {3:0.00000}", fl.X, fl.Y, tl.X, tl.Y))
                            Else
                                sw.WriteLine(Format(fl.X, "fixed") & "," & Format(fl.Y, "fixed") & ", " & Format(tl.X, "fixed") & "," & Format(tl.Y, "fixed"))
                            End If

                            ' Each row is flushed as soon as it is written, so rows already
                            ' produced are on disk if the run is cancelled or stops partway.
                            sw.Flush()
                        End If
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
            Next tl
            ' In per-start-point mode the file is closed after each start point, including after a
            ' cancel breaks out of the inner loop.
            If Not OutputOneFile And Not IsNothing(sw) Then sw.Close()
        Next fl
        sisRedrawOn(_sis)
        _sis.Redraw(1)
        Me.Cursor = Cursors.Default
        GroupBoxProgress.Visible = False
        ' The single output file stays open for the whole run and is closed only here, after a
        ' cancel as well as after a complete run.
        If OutputOneFile And Not IsNothing(sw) Then sw.Close()

        If BadFileNames.Count > 0 Then
            Dim maxMessages As Integer = 20
            Dim MessageBuilder As New System.Text.StringBuilder

            ' The count note appears only when there are more than 20 failures, because only the
            ' first 20 are listed.
            If BadFileNames.Count = 1 Then
                MessageBuilder.Append("Measure Route failed on 1 route")
            Else
                MessageBuilder.Append(String.Format("Measure Route failed on {0} routes", BadFileNames.Count))

                If BadFileNames.Count > maxMessages Then
                    MessageBuilder.Append(vbNewLine)
                    MessageBuilder.Append(String.Format("(Only the first {0} are listed below)", maxMessages))
                End If
            End If

            MessageBuilder.Append(vbNewLine)

            ' The bound starts at 19, and drops to the last index only when there are 19 failures
            ' or fewer. For example, 20 failures lists entries 0 to 19, 25 lists the first 20, and
            ' 3 lists entries 0 to 2.
            Dim upperBound As Integer = maxMessages - 1

            If BadFileNames.Count <= upperBound Then
                upperBound = BadFileNames.Count - 1
            End If

            For i As Integer = 0 To upperBound
                MessageBuilder.Append(vbNewLine)
                MessageBuilder.Append(BadFileNames(i))
            Next i

            TopMostMsgBox(MessageBuilder.ToString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End If
    End Sub

    ''' <summary>
    ''' Sets the path for single-file output. The overwrite prompt matters because CalculateRoutes
    ''' replaces any existing file at that path.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        SaveFileDialog1.Title = "Create Routing Results File"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Filter = "CSV|*.csv"
        SaveFileDialog1.FilterIndex = 0
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            txtOutputFile.Text = SaveFileDialog1.FileName
        End If
    End Sub
    ''' <summary>
    ''' Sets the folder used when one CSV is written for each start point.
    ''' </summary>
    Private Sub cmdBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseFolder.Click
        Dim FolderBrowserDialog As New FolderBrowserDialog
        FolderBrowserDialog.Description = "Select or create the folder where CSV files are to be written"
        FolderBrowserDialog.ShowNewFolderButton = True
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.MyComputer
        If FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Turns a start-point ID into a file name by removing control characters, then the characters
    ''' &lt;&gt;:\/|?* and the double quote, then each ".." pair. Matches are removed left to right
    ''' without overlapping, so "..." becomes "." and "...." becomes empty. An empty result becomes
    ''' "InvalidName_" plus the next value of the BadFileNamePostFix counter. Those names differ
    ''' from one another, so each such ID gets its own file.
    ''' </summary>
    Private Function SanitiseFileSuffix(ByVal SuffixIn As String) As String
        Dim SafeFileSuffix As String = SuffixIn
        Dim InitialLength As Integer = Len(SafeFileSuffix)
        ' Remove X01 to X1F control characters
        SafeFileSuffix = Regex.Replace(SafeFileSuffix, "[\x01-\x1F]", "")
        Dim LengthAfterCtrl As Integer = Len(SafeFileSuffix)
        'remove <>:/\|?*" banned characters
        SafeFileSuffix = Regex.Replace(SafeFileSuffix, "[<>:\\/\|\?\*""]", "")
        Dim LengthAfterBanned As Integer = Len(SafeFileSuffix)
        ' remove ..
        SafeFileSuffix = Regex.Replace(SafeFileSuffix, "\.\.", "")
        Dim LengthAfterDotDot As Integer = Len(SafeFileSuffix)
        If SafeFileSuffix = "" Then
            BadFileNamePostFix = BadFileNamePostFix + 1
            SafeFileSuffix = "InvalidName_" + CStr(BadFileNamePostFix)
        End If
        Return SafeFileSuffix
    End Function

    ''' <summary>
    ''' Called only while the Routes overlay is the default overlay. It searches a 1-unit square
    ''' around the point for point items whose Location$ equals Name, and creates a new labelled
    ''' point only when it finds none.
    ''' </summary>
    Private Sub CreatePoint(ByVal x As Double, ByVal y As Double, ByVal Name As String)
        ' First see if it already exists
        Dim LayerName As Integer = _sis.GetInt(4, 0, "_nDefaultOverlay&")
        Dim FoundPoint As Boolean = False
        _sis.CreateClassTreeFilter("PointFilter", "-Item +Point")
        _sis.CreateRectLocus("PointBoxLocus", x - 0.5, y - 0.5, x + 0.5, y + 0.5)
        _sis.ChangeLocusTestMode("PointBoxLocus", 7, 0)
        ' Only point items are searched, so route lines passing through the square are ignored.
        Dim NumFound As Integer = _sis.ScanOverlay("PointsFound", CShort(LayerName), "PointFilter", "PointBoxLocus")
        Dim i As Integer
        i = 0
        ' When NumFound is 0, the test 0 > -1 is true at the start, so the loop body never runs.
        Do Until i > NumFound - 1
            _sis.OpenList("PointsFound", i)
            If _sis.GetStr(0, 0, "Location$") = Name Then
                FoundPoint = True
            End If
            i = i + 1
        Loop
        ' The found list and the search locus are removed after each scan, so their fixed names
        ' can be reused on the next call.
        EmptyList(_sis, "PointsFound")
        DeleteLocus(_sis, "PointBoxLocus")

        If Not FoundPoint Then
            _sis.CreatePoint(x, y, 0, "", 0, 1)
            _sis.SetStr(0, 0, "Location$", Name)
            _sis.UpdateItem()
        End If

    End Sub

    ''' <summary>
    ''' The arrays have MaxNum + 1 slots because VB uses upper bounds, but AddToDisToList fills only
    ''' slots 0 to MaxNum - 1, so the last slot stays Nothing. Filled slots are copied in order of
    ''' increasing distance, and the empty ones are skipped.
    ''' </summary>
    Private Sub BuildClosestList(ByVal X As Double, ByVal Y As Double, ByVal ToList As System.Collections.ArrayList, ByVal MaxNum As Integer, ByVal MaxDist As Double, ByRef ClosestN As ArrayList)
        Dim ClosestIds(MaxNum) As String
        Dim ClosestDists(MaxNum) As Double
        ClosestN.Clear()
        For Each tl As RouteLocation In ToList
            ' Distances here are straight-line distances between the two points, not routed costs.
            Dim Dist As Double = GetDistanceBetween2Points(_sis, X, Y, tl.X, tl.Y)
            AddToDisToList(tl.ID, Dist, ClosestIds, ClosestDists, MaxNum, MaxDist)
        Next tl
        For i As Integer = 0 To MaxNum
            If Not IsNothing(ClosestIds(i)) Then
                ClosestN.Add(ClosestIds(i))
            End If
        Next

    End Sub

    Private Function GetDistanceBetween(ByVal rl1 As RouteLocation, ByVal rl2 As RouteLocation) As Double
        Return GetDistanceBetween2Points(_sis, rl1.X, rl1.Y, rl2.X, rl2.Y)
    End Function

    ''' <summary>
    ''' Checks each entry in turn and returns True on the first exact match. It returns False when
    ''' there is no match or the list is empty.
    ''' </summary>
    Private Function IsOnClosestList(ByVal ID As String, ByVal ClosestList As ArrayList) As Boolean
        IsOnClosestList = True
        For Each tID As String In ClosestList
            If ID = tID Then
                Exit Function
            End If
        Next
        IsOnClosestList = False
    End Function

    ''' <summary>
    ''' Keeps up to MaxN IDs sorted by increasing distance, inserting the new candidate at the first
    ''' slot that is empty or farther away than it. A candidate beyond a positive MaxDist is dropped
    ''' when it reaches a filled slot. Ties go after existing entries because the test is a strict
    ''' less-than. For example, with MaxN = 3 and slots [A 5, B 8, C 12], adding D at 7 gives [A 5,
    ''' D 7, B 8], and C drops off the end.
    ''' </summary>
    Private Sub AddToDisToList(ByVal ToId As String, ByVal Dist As Double, ByRef ToIds As String(), ByRef Dists As Double(),
                               ByVal MaxN As Integer, ByVal MaxDist As Double)
        For i As Integer = 0 To MaxN - 1
            If IsNothing(ToIds(i)) Then
                ToIds(i) = ToId
                Dists(i) = Dist
                Exit For
            ElseIf MaxDist > 0 AndAlso Dist > MaxDist Then
                'Not interested in putting routes longer than MaxDist on list
                Exit For
            ElseIf Dist < Dists(i) Then
                ' Shifting starts from the end so that no entry is overwritten before it has been
                ' copied down; the entry in the last slot is lost.
                For x As Integer = MaxN - 1 To i + 1 Step -1
                    Dists(x) = Dists(x - 1)
                    ToIds(x) = ToIds(x - 1)
                Next
                Dists(i) = Dist
                ToIds(i) = ToId
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only sets the flag. The routing loop checks it before each start point and each destination,
    ''' so a route that is already being measured still completes.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        _cancelClicked = True
    End Sub

#End Region

#Region "Measurement Option"
    ''' <summary>
    ''' Restores the measurement option, snap radius and search limit from profile strings, then
    ''' checks them at once so Next shows the correct state.
    ''' </summary>
    Private Sub WizardPageMultiMeasureOption_BeforeDisplay(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPageMultiMeasureOption.Initialize
        SetValuesAndFilters(_sis, Me.LabelNoGoArea)
        SetUpMeasurementOption(_sis, ComboBoxMultiRouteMeasurementOption, RoutingCommand.MultiPoint_Bulk)
        TextBoxMultiSnapRadius.Text = _sis.GetProfileStr("RoutingTools::MultiPoint::BulkSnap$", "")
        TextBoxMultiSearchLimit.Text = _sis.GetProfileStr("RoutingTools::MultiPoint::BulkSearch$", "")
        wizardPageMultiMeasureOptionOkToGo()
    End Sub

    ''' <summary>
    ''' Next needs a chosen measurement option and a snap radius that passes isPositiveNumber. The
    ''' search limit must pass isPositiveNumber or match a minutes:seconds-style form such as
    ''' "1:30"; "1:75" fails because the second digit group must start with 0 to 5.
    ''' </summary>
    Private Sub wizardPageMultiMeasureOptionOkToGo()
        Dim mOKtoGo As Boolean = True
        If ComboBoxMultiRouteMeasurementOption.SelectedIndex = -1 Then mOKtoGo = False
        ' Cost only receives the parsed values; it is not used afterwards.
        Dim Cost As Double = 0
        If Not isPositiveNumber(TextBoxMultiSnapRadius.Text, Cost) Then mOKtoGo = False
        If Not isPositiveNumber(TextBoxMultiSearchLimit.Text, Cost) And Not Regex.IsMatch(TextBoxMultiSearchLimit.Text, "^\d+:[0-5]\d$") Then
            mOKtoGo = False
        End If
        WizardPageMultiMeasureOption.AllowNext = mOKtoGo
    End Sub

#End Region

#Region "Select Points From Overlay"
    ''' <summary>
    ''' Restores the saved overlay, attribute and selection method. The method is uppercased so a
    ''' stored "List" matches "LIST"; an empty or unknown value leaves the radio buttons unchanged.
    ''' </summary>
    Private Sub WizardPageMultiSelectFromOverlay_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles WizardPageMultiSelectFromOverlay.Initialize
        PopulateOverlayCombo(_sis, ComboBoxFromOverlay, _sis.GetProfileStr("RoutingTools::MultiPoint::FromOverlay$", ""))
        LoadPropertyNames(_sis, ComboBoxFromOverlay.SelectedIndex, Me.ComboBoxFromAttribute, False, _sis.GetProfileStr("RoutingTools::MultiPoint::FromAttribute$", ""))
        Select Case _sis.GetProfileStr("RoutingTools::MultiPoint::FromPointSelectionMethod$", "").ToUpper()
            Case "ALL"
                RadioButtonMultiFromAll.Checked = True
            Case "LIST"
                RadioButtonMultiFromList.Checked = True
            Case "VIEWEXTENT"
                RadioButtonMultiFromViewExtent.Checked = True
        End Select
        wizardPageMultiSelectFromOverlayOkToGo()
    End Sub

    ''' <summary>
    ''' Next needs an overlay, an attribute and one of the three selection methods.
    ''' </summary>
    Private Sub wizardPageMultiSelectFromOverlayOkToGo()
        Dim mOKtoGo As Boolean = True
        If ComboBoxFromOverlay.SelectedIndex = -1 Then mOKtoGo = False
        If ComboBoxFromAttribute.SelectedIndex = -1 Then mOKtoGo = False
        If Not RadioButtonMultiFromAll.Checked And _
        Not RadioButtonMultiFromList.Checked And _
        Not RadioButtonMultiFromViewExtent.Checked Then mOKtoGo = False

        WizardPageMultiSelectFromOverlay.AllowNext = mOKtoGo
    End Sub
#End Region

#Region "Select destination points from Overlay"
    ''' <summary>
    ''' Same checks as for the start points, with a fourth method, Radius, that also needs a radius
    ''' passing isPositiveNumber.
    ''' </summary>
    Private Sub wizardPageMultiSelectToOverlayOkToGo()
        Dim mOKtoGo As Boolean = True
        If ComboBoxToOverlay.SelectedIndex = -1 Then mOKtoGo = False
        If ComboBoxToAttribute.SelectedIndex = -1 Then mOKtoGo = False
        If Not RadioButtonMultiToAll.Checked And _
        Not RadioButtonMultiToList.Checked And _
        Not RadioButtonMultiToViewExtent.Checked And _
        Not RadioButtonMultiToRadius.Checked Then mOKtoGo = False
        If RadioButtonMultiToRadius.Checked Then
            Dim d As Double = 0
            If Not isPositiveNumber(TextBoxMultiToRadius.Text, d) Then mOKtoGo = False
        End If
        WizardPageMultiSelectToOverlay.AllowNext = mOKtoGo
    End Sub

#End Region
    ''' <summary>
    ''' The finish page always allows Next.
    ''' </summary>
    Private Sub finishPageOkToGo()
        Dim mOKtoGo As Boolean = True
        FinishPage1.AllowNext = mOKtoGo
    End Sub

#Region "From Overlay Events"
    ''' <summary>
    ''' The attribute list is reloaded for the newly chosen overlay, and the overlay name is saved,
    ''' or cleared when nothing is selected.
    ''' </summary>
    Private Sub ComboBoxFromOverlay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFromOverlay.SelectedIndexChanged
        LoadPropertyNames(_sis, ComboBoxFromOverlay.SelectedIndex,
                          ComboBoxFromAttribute, False, _sis.GetProfileStr("RoutingTools::MultiPoint::FromAttribute$", ""))
        If ComboBoxFromOverlay.SelectedIndex >= 0 Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromOverlay$", CStr(ComboBoxFromOverlay.SelectedItem))
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromOverlay$", "")
        End If
        wizardPageMultiSelectFromOverlayOkToGo()
    End Sub

#End Region

#Region "To Overlay Events"
    Private Sub ComboBoxToOverlay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxToOverlay.SelectedIndexChanged
        LoadPropertyNames(_sis, ComboBoxToOverlay.SelectedIndex,
                          ComboBoxToAttribute, False, _sis.GetProfileStr("RoutingTools::MultiPoint::ToAttribute$", ""))
        If ComboBoxToOverlay.SelectedIndex >= 0 Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToOverlay$", CStr(ComboBoxToOverlay.SelectedItem))
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToOverlay$", "")
        End If
        wizardPageMultiSelectToOverlayOkToGo()
    End Sub
#End Region

#Region "From Selection dialog events"
    ''' <summary>
    ''' CheckedChanged fires both for the button being cleared and for the one being set, so the
    ''' chain acts on whichever button is checked now. Only List leads to the page for choosing
    ''' individual points; All and ViewExtent go straight to the destination overlay page.
    ''' </summary>
    Private Sub RadioButtonMultiFromSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMultiFromViewExtent.CheckedChanged, RadioButtonMultiFromList.CheckedChanged, RadioButtonMultiFromAll.CheckedChanged
        If RadioButtonMultiFromList.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromPointSelectionMethod$", "List")
            WizardPageMultiSelectFromOverlay.NextPage = WizardPageMultiSelectFromPoints
        ElseIf RadioButtonMultiFromAll.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromPointSelectionMethod$", "All")
            WizardPageMultiSelectFromOverlay.NextPage = WizardPageMultiSelectToOverlay
        ElseIf RadioButtonMultiFromViewExtent.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::FromPointSelectionMethod$", "ViewExtent")
            WizardPageMultiSelectFromOverlay.NextPage = WizardPageMultiSelectToOverlay
        End If
        wizardPageMultiSelectFromOverlayOkToGo()
    End Sub

    ''' <summary>
    ''' Runs on every edit and when focus leaves. Valid text is saved; otherwise an empty string is
    ''' saved, so invalid text is not restored the next time the page opens.
    ''' </summary>
    Private Sub TextBoxMultiSearchLimit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMultiSearchLimit.Leave, TextBoxMultiSearchLimit.TextChanged
        Dim d As Double = 0
        If isPositiveNumber(TextBoxMultiSearchLimit.Text, d) Or Regex.IsMatch(TextBoxMultiSearchLimit.Text, "^\d+:[0-5]\d$") Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::BulkSearch$", TextBoxMultiSearchLimit.Text)
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::BulkSearch$", "")
        End If
        wizardPageMultiMeasureOptionOkToGo()
    End Sub

    ''' <summary>
    ''' Follows the same save-or-clear rule as the search limit, but accepts only a value that
    ''' passes isPositiveNumber.
    ''' </summary>
    Private Sub TextBoxMultiSnapRadius_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMultiSnapRadius.Leave, TextBoxMultiSnapRadius.TextChanged
        Dim d As Double = 0
        If isPositiveNumber(TextBoxMultiSnapRadius.Text, d) Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::BulkSnap$", TextBoxMultiSnapRadius.Text)
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::BulkSnap$", "")
        End If
        wizardPageMultiMeasureOptionOkToGo()
    End Sub
#End Region

#Region "To Selection dialog events"
    ''' <summary>
    ''' Every method except List goes straight to the finish page; List first opens the page for
    ''' choosing destination points.
    ''' </summary>
    Private Sub RadioButtonMultiToSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMultiToRadius.CheckedChanged, _
    RadioButtonMultiToViewExtent.CheckedChanged, RadioButtonMultiToList.CheckedChanged, RadioButtonMultiToAll.CheckedChanged
        If RadioButtonMultiToAll.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToPointSelectionMethod$", "All")
            WizardPageMultiSelectToOverlay.NextPage = FinishPage1
        ElseIf RadioButtonMultiToRadius.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToPointSelectionMethod$", "Radius")
            WizardPageMultiSelectToOverlay.NextPage = FinishPage1
        ElseIf RadioButtonMultiToViewExtent.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToPointSelectionMethod$", "ViewExtent")
            WizardPageMultiSelectToOverlay.NextPage = FinishPage1
        ElseIf RadioButtonMultiToList.Checked Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToPointSelectionMethod$", "List")
            WizardPageMultiSelectToOverlay.NextPage = WizardPageMultiSelectToPoints
        End If
        wizardPageMultiSelectToOverlayOkToGo()
    End Sub

    ''' <summary>
    ''' Besides overlay, attribute and method, this also restores the radius text, then checks the
    ''' page.
    ''' </summary>
    Private Sub WizardPageMultiSelectToOverlay_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles WizardPageMultiSelectToOverlay.Initialize
        PopulateOverlayCombo(_sis, ComboBoxToOverlay, _sis.GetProfileStr("RoutingTools::MultiPoint::ToOverlay$", ""))
        LoadPropertyNames(_sis, ComboBoxToOverlay.SelectedIndex, Me.ComboBoxToAttribute, False, _sis.GetProfileStr("RoutingTools::MultiPoint::ToAttribute$", ""))
        Select Case _sis.GetProfileStr("RoutingTools::MultiPoint::ToPointSelectionMethod$", "").ToUpper()
            Case "ALL"
                RadioButtonMultiToAll.Checked = True
            Case "LIST"
                RadioButtonMultiToList.Checked = True
            Case "VIEWEXTENT"
                RadioButtonMultiToViewExtent.Checked = True
            Case "RADIUS"
                RadioButtonMultiToRadius.Checked = True
        End Select
        TextBoxMultiToRadius.Text = _sis.GetProfileStr("RoutingTools::MultiPoint::ToPointRadius$", "")
        wizardPageMultiSelectToOverlayOkToGo()
    End Sub
#End Region

#Region "From Selection Events"
    ''' <summary>
    ''' The full list is refilled from the chosen overlay and attribute only while _bulkClearFrom is
    ''' set. The flag is then cleared, so coming back to this page keeps the user's current
    ''' selection.
    ''' </summary>
    Private Sub WizardPageMultiSelectFromPoints_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles WizardPageMultiSelectFromPoints.Initialize
        Dim anyDuplicates As Boolean
        If _bulkClearFrom Then
            AddItemsToList(_sis, ComboBoxFromOverlay.SelectedIndex, CStr(ComboBoxFromAttribute.SelectedItem), ListBoxFromAll, _
                           FromOverlayItemIds, anyDuplicates)
            ListBoxFromSelected.Items.Clear()
            _bulkClearFrom = False
        End If
        WizardPageMultiSelectFromPointsOkToGo()
    End Sub

    ''' <summary>
    ''' Next is allowed only when at least one start point has been selected.
    ''' </summary>
    Private Sub WizardPageMultiSelectFromPointsOkToGo()
        Dim mOKtoGo As Boolean = ListBoxFromSelected.Items.Count > 0
        WizardPageMultiSelectFromPoints.AllowNext = mOKtoGo
    End Sub
#End Region
End Class
