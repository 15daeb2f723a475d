' Runs a bulk routing job from many origin items to many destination items and lets the user pick
' those items in the wizard. CalculateMultiRoute gathers origins into the "FromItems" list and
' destinations into "ToItems", either once or per origin by radius. For each origin it makes one
' multi-route call, parses the returned endpoint tuples, writes cost-sorted CSV rows, and can keep
' the route lines on a new "Routes" overlay. It also creates the "TopologyFilter" that
' distanceToTopology snaps with, so that helper must run after it. The page handlers save inputs
' to the profile and gate wizard navigation; _bulkClearTo is set on commit and consumed when the
' points page initialises.
Imports System.IO
Imports Talbenor.SIS.GisLink.Library
Imports System.Data.OleDb
Imports Talbenor.Windows.Controls
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Text
Imports System.Text.RegularExpressions
Imports AeroWizard

Partial Public Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when an output file cannot be created; a cancelled run, failed origins or
    ''' unreachable destinations still return True. Redraw is off for the whole origin loop, so any
    ''' early Return after it has to switch redraw back on.
    ''' </summary>
    Private Function CalculateMultiRoute() As Boolean
        Const listName As String = "ForMultiRoute"
        Dim duplicateList As String = "duplicateList"
        Dim pToOverlayIndex As Int16 = -1
        Dim destinationNotConnected As Boolean = False
        ' Limits snapping and routing to links and nodes. distanceToTopology snaps with this same
        ' filter name.
        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

        ' The snap radius text is converted with adjustedRadius before use; CDbl throws if the
        ' text is not numeric.
        Dim MaxSnapDist As Double = globals.adjustedRadius(_sis, CDbl(Me.TextBoxMultiSnapRadius.Text))

        Dim routeLimit As Double = 0
        ' Accepts either "minutes:seconds" or a plain number. For example "2:30" gives 2 + 30/60 =
        ' 2.5. The pattern only allows seconds from 00 to 59, so "2:75" is passed to CDbl as it
        ' stands.
        If Regex.IsMatch(TextBoxMultiSearchLimit.Text, "^\d+:[0-5]\d$") Then
            Dim timeMatch As Match = Regex.Match(TextBoxMultiSearchLimit.Text, "^(?<minutes>\d+):(?<seconds>[0-5]\d)$")
            routeLimit = CDbl(timeMatch.Groups("minutes").Value) + CDbl(timeMatch.Groups("seconds").Value) / 60
        Else
            routeLimit = CDbl(TextBoxMultiSearchLimit.Text)
        End If

        ' In this mode the entered limit is multiplied by 1000, so 2.5 becomes 2500.
        If _routingOption.Mode = "SHORTEST_SIS" Then
            routeLimit = routeLimit * 1000
        End If

        ' -1 means no limit on the rows written per origin; the row loop tests for exactly -1.
        Dim closestN As Integer = -1
        If Me.chkClosestN.Checked Then
            closestN = CInt(Me.txtClosestN.Text)
        End If

        ' The header columns must match what each row writes. Time-based rows write cost,
        ' cost/1440 and distance. Own-expression rows write cost and distance. Other modes write
        ' cost only.
        Dim costColumnName = "metres"
        Dim writeTime = False
        Dim writeDistance = False
        If globals.IsTimeBasedRouting(_routingOption.Mode) Then
            costColumnName = "decimal_minutes,Excel_time,distance (m)"
            writeTime = True
            writeDistance = True
        ElseIf _routingOption.Mode.StartsWith("OWN_EXPRESSION") Then
            costColumnName = "units,distance (m)"
            writeDistance = True
        End If

        ' With no origins, nothing is routed or written and the function still returns True.
        Dim numFrom As Integer = buildListOfFromItems()

        If numFrom > 0 Then
            _cancelClicked = False
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = numFrom
            ProgressBar1.Value = 0
            LabelProgress.Text = "Progress"
            ButtonCancel.Visible = False
            Me.GroupBoxProgress.Visible = True
            ' DoEvents lets the progress panel paint and lets UI events run before the long loop
            ' starts.
            Application.DoEvents()

            Dim numTo As Integer = 0

            ' In radius mode -1 is only a non-zero marker so the job goes ahead; the real
            ' destinations are scanned around each origin inside the loop.
            If RadioButtonMultiToRadius.Checked Then
                numTo = -1
            Else
                numTo = buildListOfToItems()
            End If

            ' Zero destinations skips file creation, the overlay and the loop, but FromItems is
            ' still emptied below.
            If numTo <> 0 Then
                Dim sw As StreamWriter = Nothing
                Dim folderPath As String = ""
                Dim writeToOneFile As Boolean = chkOneFile.Checked
                Dim writeToOneFilePerFromPoint As Boolean = chkMultipleFiles.Checked
                ' Paths are compared without regard to case, so "A.csv" and "a.csv" count as the
                ' same file.
                Dim usedFilePaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                ' The shared file is created once, truncating any existing file, and gets one
                ' header. A failure here returns before the overlay is created or redraw is turned
                ' off.
                If writeToOneFile Then
                    Try
                        sw = File.CreateText(txtOutputFile.Text)
                        sw.WriteLine("From,To," + costColumnName + ",X,Y")
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox("Unable to open file " + txtOutputFile.Text + vbCr + ex.Message, MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                        GroupBoxProgress.Visible = False
                        Return False
                    End Try
                Else
                    folderPath = txtOutputFolder.Text
                End If

                Dim createResultsLines As Boolean = chkCreateOverlay.Checked

                ' This list receives a copy of the origin and destinations and, after the
                ' multi-route call, holds the route lines that carry the MultiRoute:: attributes.
                duplicateList = "duplicateList_ReturnAdvancedResults"
                Const pOverlayName As String = "Routes"
                ' The current value of _nOverlay& becomes the index of the new Routes overlay.
                ' That overlay is then made the default, so items created during routing land on
                ' it.
                pToOverlayIndex = CShort(_sis.GetInt(4, 0, "_nOverlay&"))
                Dim toListIndex As Integer
                Dim endPointsForMultiRoute As String

                _sis.CreateInternalOverlay(pOverlayName, pToOverlayIndex)
                _sis.SetInt(4, 0, "_nDefaultOverlay&", pToOverlayIndex)
                ' Turns pen override off on the new overlay and sets its pen to the route pen.
                _sis.SetInt(5, pToOverlayIndex, "_bPenOverride&", 0)
                _sis.SetStr(5, pToOverlayIndex, "_pen$", gvRoutePen)

                sisLib.sisRedrawOff(_sis)
                For y = 0 To numFrom - 1

                    If _cancelClicked Then
                        Exit For
                    End If

                    ' Makes origin y the current item; the GetFlt/GetInt calls with (0, 0) below
                    ' read from it.
                    _sis.OpenList("FromItems", y)

                    Dim originName As String = sisLib.sisEvaluate(_sis, 0, 0, ComboBoxFromAttribute.SelectedItem).ToString()
                    Dim originItemId As Integer = sisLib.sisGetInt(_sis, 0, 0, "_id&")
                    Dim originDataset As Integer = sisLib.sisGetDataset(_sis)
                    Dim originX As Double = 0
                    Dim originY As Double = 0
                    ' Spherical data takes longitude/latitude members, other data the projected
                    ' _ox#/_oy#. These values feed the radius locus, the failure diagnosis and no
                    ' output row.
                    If _sphericalCoordinates Then
                        originX = _sis.GetFlt(0, 0, "_oLon#")
                        originY = _sis.GetFlt(0, 0, "_oLat#")
                    Else
                        originX = _sis.GetFlt(0, 0, "_ox#")
                        originY = _sis.GetFlt(0, 0, "_oy#")
                    End If

                    LabelProgress.Text = "Routing from " + originName
                    Application.DoEvents()

                    ' Rebuilds ToItems around each origin from a circle whose radius is the
                    ' entered value times 1000. If the scan finds nothing, numTo is 0 and this
                    ' origin is skipped, though its progress step still counts.
                    If RadioButtonMultiToRadius.Checked Then
                        sisLib.sisEmptyList(_sis, "ToItems")
                        _sis.CreateCircleLocus("CircleLocus", originX, originY, CDbl(TextBoxMultiToRadius.Text) * 1000)
                        _sis.ChangeLocusTestMode("CircleLocus", 2, 2) ' intersect, both
                        numTo = _sis.ScanOverlay("ToItems", Me.ComboBoxToOverlay.SelectedIndex, "", "CircleLocus")
                    End If

                    ' create output file for the results from this FROM item, if required
                    If writeToOneFilePerFromPoint Then
                        Dim fileName As String = originName
                        ' Two origins whose names sanitise to the same text share one path. A
                        ' path already written in this run is appended to, so every origin's
                        ' results remain.
                        Dim filePath As String = folderPath + "\" + SanitiseFileSuffix(fileName) + ".csv"
                        ' HashSet.Add returns False when the path was already used in this run,
                        ' which selects append mode.
                        Dim appendToFile As Boolean = Not usedFilePaths.Add(filePath)

                        Try
                            sw = If(appendToFile, File.AppendText(filePath), File.CreateText(filePath))
                            ' Only a newly created file gets a header, so appended sections from
                            ' origins with the same name do not repeat it.
                            If Not appendToFile Then
                                sw.WriteLine("From, To, " + costColumnName + ", X, Y")
                            End If
                        Catch ex As Exception
                            Me.Cursor = Cursors.Default
                            MsgBox("Unable to create file " + filePath + vbCr + ex.Message, MsgBoxStyle.Exclamation, gvMsgBoxTitle)
                            ' Redraw was turned off before the loop, so this early return has to
                            ' restore it.
                            sisLib.sisRedrawOn(_sis)
                            Me.Cursor = Cursors.Default
                            GroupBoxProgress.Visible = False
                            Return False
                        End Try
                    End If

                    ' listName is rebuilt as the origin plus every destination. duplicateList is
                    ' then set to the intersection of listName with itself, which is a copy of it,
                    ' and the multi-route call works on that copy.
                    If numTo > 0 Then ' check before routing to
                        ' remove routes from previous pass for this FROM item
                        sisLib.sisEmptyList(_sis, listName)
                        sisLib.sisAddToList(_sis, listName)
                        sisLib.SisCombineLists(_sis, listName, listName, "ToItems", sis_combine_type.sis_combine_add)
                        sisLib.SisCombineLists(_sis, duplicateList, listName, listName, sis_combine_type.sis_combine_intersect)

                        ' The origin's position in the combined list is the start index. The count
                        ' passed is numTo + 1, for the destinations plus the origin.
                        toListIndex = sisLib.getListIndex(_sis, listName, originItemId, originDataset)
                        Dim listIndex As String = toListIndex.ToString()
                        Dim sw1 As New Stopwatch
                        sw1.Start()

                        endPointsForMultiRoute = _
                            sisLib.sisMultiRoute(_sis, duplicateList, toListIndex, numTo + 1, routeLimit, MaxSnapDist, _routingOption.Expression, "TopologyFilter", gvNoGoLocusName)

                        sw1.Stop()
                        Dim elapsed As Double = sw1.ElapsedMilliseconds / 1000

                        ' A successful result starts with "(" and lists endpoint tuples. Any other
                        ' result is treated as a failed origin: the message explains it, and the
                        ' user can stop unless this is the last origin. The GoTo skips result
                        ' handling but still advances progress and closes a per-origin file.
                        If Not endPointsForMultiRoute.StartsWith("(") Then
                            ' route failed - maybe there are no links
                            Dim linkStatus As AutoLinkStatus = linksAreAutomatic(_sis, originX, originY, MaxSnapDist)
                            Dim distance As Double = distanceToTopology(originX, originY)
                            Dim sb As New Text.StringBuilder
                            sb.Append("Routing from ")
                            sb.Append(originName)
                            sb.Append(" has failed.")
                            sb.Append(vbCrLf)
                            If linkStatus = AutoLinkStatus.NoneFound Then
                                sb.Append(String.Format("No links were found within the snap radius. (The point is {0:0}m from the network)", distance))
                            End If
                            If linkStatus = AutoLinkStatus.NotAutomatic Then
                                sb.Append("Not all links are Automatic - see Routing Tools / Settings / General")
                            End If
                            If y < numFrom - 1 Then
                                sb.Append(vbCrLf)
                                sb.Append("Do you want to continue with routing from the next from point")
                                If TopMostMsgBox(sb.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, gvMsgBoxTitle) = MsgBoxResult.No Then
                                    ' Leaving here can leave a per-origin file open; the close
                                    ' after the loop handles it.
                                    Exit For
                                End If
                            Else
                                TopMostMsgBox(sb.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                            End If
                            GoTo continue1
                        End If

                        LabelProgress.Text = "Processing results from " + originName
                        ButtonCancel.Visible = True
                        Application.DoEvents()

                        ' Every route line gets the origin name in From$. The LongerRoutes filter
                        ' and the schema below both depend on it.
                        sisLib.sisSetListStr(_sis, duplicateList, "From$", originName)

                        ' Destinations are collected in a table first so they can be sorted by
                        ' cost before any row is written.
                        Dim dtToPoints As New DataTable("toPoints")
                        Dim colName As New DataColumn("name", GetType(String))
                        dtToPoints.Columns.Add(colName)
                        Dim colCost As New DataColumn("cost", GetType(Double))
                        dtToPoints.Columns.Add(colCost)
                        Dim colX As New DataColumn("x", GetType(Double))
                        dtToPoints.Columns.Add(colX)
                        Dim colY As New DataColumn("y", GetType(Double))
                        dtToPoints.Columns.Add(colY)
                        Dim colDistance As New DataColumn("distance", GetType(Double))
                        dtToPoints.Columns.Add(colDistance)

                        ' endPointsForMultiRoute string contains a list of item indexes, costs, and distances 
                        ' for the endpoints of the routes found from this origin

                        Dim pattern As String = "\((?<index>\d+),(?<cost>\d+\.?\d*),(?<distance>\d+\.?\d*)\)"
                        ' Each tuple gives one endpoint. For example "(3,12.5,800)" yields index
                        ' 3, cost 12.5 and distance 800. Only unsigned decimal numbers match, so a
                        ' tuple in any other form is ignored by Matches. Only returnedLinkCount is
                        ' incremented here.
                        Dim returnedLinkCount As Integer = 0
                        Dim endPointRegex As New System.Text.RegularExpressions.Regex(pattern)
                        Dim matches As MatchCollection = endPointRegex.Matches(endPointsForMultiRoute)
                        For Each item As Match In matches
                            Dim s As String = item.Value
                            Dim indexString As String = item.Groups("index").Value
                            Dim costString As String = item.Groups("cost").Value
                            Dim distanceString As String = item.Groups("distance").Value

                            ' Indexes are compared as strings with the origin's own index, so the
                            ' origin's entry in the result is never treated as a destination.
                            If indexString <> listIndex Then
                                returnedLinkCount += 1
                                ' The index refers to listName, which has the same order as the
                                ' copy passed to the multi-route call. Each opened destination is
                                ' also added to "routedTo" for the not-routed difference later.
                                sisLib.sisOpenList(_sis, listName, CInt(indexString))
                                sisLib.sisAddToList(_sis, "routedTo")

                                Dim destName As String = sisLib.sisEvaluate(_sis, 0, 0, ComboBoxToAttribute.SelectedItem).ToString()
                                Dim destX As Double = 0
                                Dim destY As Double = 0
                                If _sphericalCoordinates Then
                                    destX = _sis.GetFlt(0, 0, "_oLon#")
                                    destY = _sis.GetFlt(0, 0, "_oLat#")
                                Else
                                    destX = _sis.GetFlt(0, 0, "_ox#")
                                    destY = _sis.GetFlt(0, 0, "_oy#")
                                End If

                                Dim rowToPoints As DataRow = dtToPoints.NewRow()
                                rowToPoints("name") = destName
                                rowToPoints("cost") = CDbl(costString)
                                rowToPoints("x") = destX
                                rowToPoints("y") = destY
                                rowToPoints("distance") = CDbl(distanceString)
                                dtToPoints.Rows.Add(rowToPoints)

                                If createResultsLines Then
                                    ' Finds the route line whose EndIndex& equals this
                                    ' destination's index and stamps the destination name into
                                    ' To$. The EndIndex& attribute is removed later, so this
                                    ' lookup must happen inside this loop.
                                    _sis.CreatePropertyFilter("ScanForToIndex", String.Format("MultiRoute::EndIndex&={0}", CInt(indexString)))

                                    If _sis.ScanList("routeLine", duplicateList, "ScanForToIndex", "") > 0 Then
                                        _sis.SetListStr("routeLine", "To$", destName)
                                        _sis.EmptyList("routeLine")
                                    End If
                                End If
                            End If
                        Next
                        ' The cost is copied into RouteCost# before MultiRoute::Cost# is removed;
                        ' the other order would copy nothing.
                        sisLib.sisRemoveListAtt(_sis, duplicateList, "MultiRoute::EndIndex&")
                        sisLib.sisRemoveListAtt(_sis, duplicateList, "MultiRoute::StartIndex&")
                        sisLib.sisSetListFormula(_sis, duplicateList, "RouteCost#", "MultiRoute::Cost#")
                        sisLib.sisRemoveListAtt(_sis, duplicateList, "MultiRoute::Cost#")

                        ' After a cancel, the route lines for this origin remain but none of its
                        ' rows are written. The shared file is still closed after the loop.
                        If _cancelClicked Then
                            Exit For
                        End If

                        ' sort results by cost, to make it easier to output the closest n 
                        Dim view As New DataView(dtToPoints)
                        ' The sort is ascending, so the first n rows are the n cheapest. For
                        ' example, with closestN = 3 and five results, rows 4 and 5 are not
                        ' written and are queued for route-line deletion.
                        view.Sort = "cost"

                        Dim destNotFoundCounter As New List(Of String)
                        Dim numLinesWritten As Integer = 0

                        For Each rowView As DataRowView In view
                            numLinesWritten += 1

                            ' Counting and queueing still run when there is no writer, so route
                            ' lines beyond n are removed even without CSV output.
                            If closestN = -1 Or numLinesWritten <= closestN Then
                                If Not IsNothing(sw) Then
                                    ' write the data
                                    sw.Write(String.Format("""{0}"",""{1}"",{2:0.000},", originName, rowView("name"), rowView("cost")))
                                    If writeTime Then
                                        ' Dividing minutes by 1440 gives the fraction of a day
                                        ' used as a spreadsheet time, so 90 minutes writes 0.0625.
                                        sw.Write((rowView("cost") / 1440) & ",")
                                    End If
                                    If writeDistance Then
                                        sw.Write(rowView("distance") & ",")
                                    End If
                                    sw.WriteLine(String.Format("{0:0.00},{1:0.00}", rowView("x"), rowView("y")))
                                End If
                            Else
                                ' haven't written this record to the text file
                                ' if the to points overlay is getting results lines, these endPoints are getting a results line that may need to be deleted
                                destNotFoundCounter.Add(rowView("name"))
                            End If
                        Next

                        ' tidy up
                        If Not IsNothing(sw) Then
                            ' Flushing after each origin puts a shared file's rows on disk as the
                            ' run goes on.
                            sw.Flush()
                        End If

                        view.Dispose()
                        dtToPoints.Dispose()

                        ' Both lists are emptied so the next origin starts from fresh lists.
                        sisLib.sisEmptyList(_sis, listName)
                        sisLib.sisEmptyList(_sis, duplicateList)

                        If createResultsLines And destNotFoundCounter.Count > 0 Then
                            ' some destinations may have been successfully routed to
                            ' but we may have deliberately discarded some of the less
                            ' favourable routes, in which case these endPoints are getting a results line that may need to be deleted
                            ' delete all results lines from FromPoint to any end point that isn't in the shortest n endpoints
                            Dim borderSQL As New StringBuilder()

                            ' Builds a filter such as From$='A' AND ( To$='X' OR To$='Y' ). Single
                            ' quotes are doubled, so O'Neil becomes O''Neil. Matching uses names,
                            ' not item indexes.
                            borderSQL.AppendFormat("From$='{0}' AND ( ", originName.Replace("'", "''"))

                            Dim firstTime As Boolean = True
                            For Each kvp As String In destNotFoundCounter
                                If Not firstTime Then
                                    borderSQL.Append(" OR ")
                                End If
                                borderSQL.AppendFormat("To$='{0}'", kvp.Replace("'", "''"))
                                firstTime = False
                            Next kvp

                            borderSQL.Append(")")

                            _sis.CreatePropertyFilter("LongerRoutes", borderSQL.ToString)

                            ' Scans only the Routes overlay into a list of the same name and
                            ' deletes the route lines it finds.
                            Dim numLongerRoutes As Integer = _sis.ScanOverlay("LongerRoutes", pToOverlayIndex, "LongerRoutes", "")
                            If numLongerRoutes > 0 Then
                                _sis.Delete("LongerRoutes")
                            End If
                        End If

                        ' notRoutedTo = ToItems minus routedTo. The flag is set whenever this is
                        ' non-empty, even in closest-n mode, where nothing else is done with these
                        ' items.
                        sisLib.SisCombineLists(_sis, "notRoutedTo", "ToItems", "routedTo", sis_combine_type.sis_combine_diff)

                        Dim numNotRoutedTo As Integer = sisLib.sisGetListSize(_sis, "notRoutedTo")
                        If numNotRoutedTo > 0 Then
                            ' haven't routed to these endpoints, 
                            ' because maybe they're on a piece of unconnected topology, or the route exceeds the route limit
                            destinationNotConnected = True
                            ' Unrouted rows leave every cost column empty. In time mode the three
                            ' commas after the names plus the two extra commas give seven fields,
                            ' lined up with the header.
                            If closestN < 0 Then ' not restricting the number of routes / not searching the n closest endPoints 
                                For unrouted = 0 To numNotRoutedTo - 1
                                    sisLib.sisOpenList(_sis, "notRoutedTo", unrouted)
                                    Dim destName As String = sisLib.sisEvaluate(_sis, 0, 0, ComboBoxToAttribute.SelectedItem).ToString()
                                    Dim destX As Double = 0
                                    Dim destY As Double = 0
                                    If _sphericalCoordinates Then
                                        destX = _sis.GetFlt(0, 0, "_oLon#")
                                        destY = _sis.GetFlt(0, 0, "_oLat#")
                                    Else
                                        destX = _sis.GetFlt(0, 0, "_ox#")
                                        destY = _sis.GetFlt(0, 0, "_oy#")
                                    End If

                                    If Not IsNothing(sw) Then
                                        ' write the data
                                        sw.Write(String.Format("""{0}"",""{1}"",,", originName, destName))
                                        If writeTime Then
                                            sw.Write(",")
                                        End If
                                        If writeDistance Then
                                            sw.Write(",")
                                        End If
                                        sw.WriteLine(String.Format("{0:0.00},{1:0.00}", destX, destY))
                                    End If

                                    If createResultsLines Then
                                        ' Marks each unreachable destination with a point item on
                                        ' the default overlay, the Routes overlay, carrying a
                                        ' status text. The schema shows that text only when the
                                        ' flag is set.
                                        CreatePoint(destX, destY, destName)
                                        _sis.SetStr(0, 0, "RoutingStatus$", "Could not be routed to")
                                        _sis.UpdateItem()
                                    End If
                                Next unrouted
                            End If
                        End If
                        ' Cleared here so the next origin's difference is not affected by this
                        ' origin's results.
                        sisLib.sisEmptyList(_sis, "routedTo")
                        sisLib.sisEmptyList(_sis, "notRoutedTo")
                    End If
' Both the success path and the failure GoTo arrive here.
continue1:
                    ProgressBar1.Value = y + 1
                    Application.DoEvents()

                    ' Per-origin files are closed each pass, which also lets AppendText reopen a
                    ' path used again. The shared file stays open until after the loop.
                    If Not writeToOneFile And Not IsNothing(sw) Then
                        sw.Close()
                    End If
                Next y
                ' ToItems is emptied after the loop, once no pass needs it any more.
                sisLib.sisEmptyList(_sis, "ToItems")

                ' The four columns get map tips except _length#. The SetInt(12, n, ...) indexes
                ' match the InsertSchemaColumn positions. Location$ and RoutingStatus$ are added
                ' only when some destination was not routed.
                If createResultsLines Then
                    _sis.LoadSchema("") ' load empty schema
                    _sis.InsertSchemaColumn("From$", 0)
                    _sis.InsertSchemaColumn("To$", 1)
                    _sis.InsertSchemaColumn("RouteCost#", 2)
                    _sis.InsertSchemaColumn("_length#", 3)
                    _sis.SetInt(12, 0, "_bMapTip&", -1)
                    _sis.SetInt(12, 1, "_bMapTip&", -1)
                    _sis.SetInt(12, 2, "_bMapTip&", -1)
                    _sis.SetInt(12, 3, "_bMapTip&", 0)
                    If destinationNotConnected Then
                        _sis.InsertSchemaColumn("Location$", 4)
                        _sis.InsertSchemaColumn("RoutingStatus$", 5)
                        _sis.SetInt(12, 4, "_bMapTip&", -1)
                        _sis.SetInt(12, 5, "_bMapTip&", -1)
                    End If
                    _sis.StoreSchema("multiRouteSchema")
                    _sis.SetOverlaySchema(pToOverlayIndex, "multiRouteSchema")
                Else
                    ' Without result lines the overlay only served the routing run and is removed.
                    _sis.RemoveOverlay(pToOverlayIndex)
                End If
                sisLib.sisRedrawOn(_sis)

                ' The shared file is closed only after the whole loop, so every origin's rows end
                ' up in it. A per-origin file left open by an early Exit For is closed here too.
                If Not IsNothing(sw) Then
                    sw.Close()
                End If
                If createResultsLines Then
                    _sis.Redraw(1)
                End If
            End If
            ' FromItems is emptied whether or not destinations were found; only the file-creation
            ' failures return before this.
            sisLib.sisEmptyList(_sis, "FromItems")
        End If

        GroupBoxProgress.Visible = False
        Application.DoEvents()

        ' Shown after the progress panel is hidden, once for the whole run rather than per origin.
        If destinationNotConnected Then
            TopMostMsgBox("In your selection, there were points that were not be routed to", MessageBoxButtons.OK, MessageBoxIcon.Information, gvMsgBoxTitle)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills "FromItems" from the whole overlay, the current view rectangle or the picked list, and
    ''' returns the count. If no radio button is checked, the list is left empty and 0 is returned.
    ''' The view extent's z values are read but not used.
    ''' </summary>
    Private Function buildListOfFromItems() As Integer
        Dim numberFound As Integer = 0
        sisLib.sisEmptyList(_sis, "FromItems")
        If Me.RadioButtonMultiFromAll.Checked Then
            numberFound = _sis.ScanOverlay("FromItems", Me.ComboBoxFromOverlay.SelectedIndex, "", "")
        ElseIf Me.RadioButtonMultiFromViewExtent.Checked Then
            Dim xMin As Double
            Dim yMin As Double
            Dim zMin As Double
            Dim xMax As Double
            Dim yMax As Double
            Dim zMax As Double

            Dim viewExtent As String = _sis.GetDisplayExtent()
            _sis.SplitExtent(xMin, yMin, zMin, xMax, yMax, zMax, viewExtent)
            _sis.CreateRectLocus("ViewExtent", xMin, yMin, xMax, yMax)
            numberFound = _sis.ScanOverlay("FromItems", Me.ComboBoxFromOverlay.SelectedIndex, "", "ViewExtent")

        ElseIf Me.RadioButtonMultiFromList.Checked Then
            numberFound = buildSisListFromSelection("FromItems", Me.ComboBoxFromOverlay.SelectedIndex, Me.ComboBoxFromAttribute.SelectedItem, Me.ListBoxFromSelected)
        End If
        Return numberFound
    End Function


    ''' <summary>
    ''' Mirrors buildListOfFromItems for "ToItems". Radius mode has no branch here because
    ''' CalculateMultiRoute scans around each origin instead.
    ''' </summary>
    Private Function buildListOfToItems() As Integer
        Dim numberFound As Integer = 0
        'list of "to" locations

        sisLib.sisEmptyList(_sis, "ToItems")

        If Me.RadioButtonMultiToAll.Checked Then
            numberFound = _sis.ScanOverlay("ToItems", Me.ComboBoxToOverlay.SelectedIndex, "", "")
        ElseIf Me.RadioButtonMultiToViewExtent.Checked Then
            Dim xMin As Double
            Dim yMin As Double
            Dim zMin As Double
            Dim xMax As Double
            Dim yMax As Double
            Dim zMax As Double
            Dim viewExtent As String = _sis.GetDisplayExtent()
            _sis.SplitExtent(xMin, yMin, zMin, xMax, yMax, zMax, viewExtent)
            _sis.CreateRectLocus("ViewExtent", xMin, yMin, xMax, yMax)
            numberFound = _sis.ScanOverlay("ToItems", Me.ComboBoxToOverlay.SelectedIndex, "", "ViewExtent")
        ElseIf Me.RadioButtonMultiToList.Checked Then
            numberFound = buildSisListFromSelection("ToItems", Me.ComboBoxToOverlay.SelectedIndex, Me.ComboBoxToAttribute.SelectedItem, Me.ListBoxToSelected)
        End If
        Return numberFound
    End Function
    ''' <summary>
    ''' Starts from a 10-pixel radius and doubles it after each miss, up to 20 times, making 21 snap
    ''' attempts. The last attempt uses 2^20 times the start radius. Returns -1 if nothing was
    ''' found, which the failure message would print as "-1m". Depends on "TopologyFilter" already
    ''' existing.
    ''' </summary>
    Private Function distanceToTopology(x As Double, y As Double) As Double
        Dim pass As Integer = 0
        Dim location As String = ""
        Dim radius As Double = globals.adjustedRadius(_sis, 10) ' 10 pixels
        location = Snap(x, y, radius, "TopologyFilter")
        While location = ""
            pass += 1
            If pass > 20 Then
                Exit While
            End If
            radius = radius * 2
            location = Snap(x, y, radius, "TopologyFilter")
        End While
        If location = "" Then
            Return -1
        Else
            Dim x1 As Double = 0
            Dim y1 As Double = 0
            Dim z1 As Double
            sisLib.sisSplitPos(_sis, x1, y1, z1, location)
            Return globals.GetDistanceBetween2Points(_sis, x, y, x1, y1)
        End If
    End Function

    ''' <summary>
    ''' Handles TextChanged as well as Leave, so the profile value is rewritten on every keystroke.
    ''' Invalid text stores an empty string, then the page's Next state is checked again.
    ''' </summary>
    Private Sub TextBoxMultiToRadius_Leave(sender As System.Object, e As System.EventArgs) Handles TextBoxMultiToRadius.Leave, TextBoxMultiToRadius.TextChanged

        Dim limit As Double = 0.0
        If isPositiveNumber(TextBoxMultiToRadius.Text, limit) Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToPointRadius$", TextBoxMultiToRadius.Text)
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::ToPointRadius$", "")
        End If

        wizardPageMultiSelectToOverlayOkToGo()
    End Sub

    ''' <summary>
    ''' Stores the text only when it is a positive number; otherwise the saved value is cleared.
    ''' </summary>
    Private Sub txtLimit_Leave(sender As System.Object, e As System.EventArgs) Handles txtLimit.Leave
        Dim limit As Double = 0.0
        If isPositiveNumber(txtLimit.Text, limit) Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::EndPointDistance$", txtLimit.Text)
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::EndPointDistance$", "")
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the other profile fields, but the text must be a positive integer.
    ''' </summary>
    Private Sub txtClosestN_Leave(sender As System.Object, e As System.EventArgs) Handles txtClosestN.Leave
        Dim limit As Double = 0.0
        If isPositiveInteger(txtClosestN.Text, limit) Then
            _sis.SetProfileStr("RoutingTools::MultiPoint::ClosestN$", txtClosestN.Text)
        Else
            _sis.SetProfileStr("RoutingTools::MultiPoint::ClosestN$", "")
        End If
    End Sub

    ''' <summary>
    ''' Cancelling the move keeps the user on the page when the overlay is hidden. _bulkClearFrom is
    ''' set either way.
    ''' </summary>
    Private Sub WizardPageMultiSelectFromOverlay_BeforeMoveNext(ByVal sender As System.Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPageMultiSelectFromOverlay.Commit
        'perform some validtion on content here
        If Not isOverlayVisible(_sis, Me.ComboBoxFromOverlay.SelectedIndex) Then
            TopMostMsgBox("Selected overlay is not visible", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            e.Cancel = True
        End If

        _bulkClearFrom = True
    End Sub

    ''' <summary>
    ''' Only list mode needs the destination-picking page; the other modes go straight to the finish
    ''' page. The flag tells that page to reload its full list the next time it initialises.
    ''' </summary>
    Private Sub WizardPageMultiSelectToOverlay_BeforeMoveNext(ByVal sender As System.Object, ByVal e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPageMultiSelectToOverlay.Commit
        'perform some validtion on content here
        If Not isOverlayVisible(_sis, Me.ComboBoxToOverlay.SelectedIndex) Then
            TopMostMsgBox("Selected overlay is not visible", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            e.Cancel = True
        End If
        If Me.RadioButtonMultiToList.Checked Then
            WizardPageMultiSelectToOverlay.NextPage = WizardPageMultiSelectToPoints
        Else
            WizardPageMultiSelectToOverlay.NextPage = FinishPage1
        End If

        _bulkClearTo = True
    End Sub

    ''' <summary>
    ''' Chooses coordinate member names to match the coordinate system, passes them to MoveAll along
    ''' with the snap radius, and then rechecks whether Next is allowed.
    ''' </summary>
    Private Sub ButtonFromAddAll_Click(sender As Object, e As EventArgs) Handles ButtonFromAddAll.Click
        Dim xMember As String = "_ox#"
        Dim yMember As String = "_oy#"
        If _sphericalCoordinates Then
            xMember = "_oLon#"
            yMember = "_oLat#"
        End If
        MoveAll(ListBoxFromAll, ListBoxFromSelected, _
     globals.adjustedRadius(_sis, CDbl(Me.TextBoxMultiSnapRadius.Text)), Me.ComboBoxFromOverlay.SelectedIndex, Me.ComboBoxFromAttribute.SelectedItem, _
     xMember, yMember, FromLocations, FromOverlayItemIds)
        WizardPageMultiSelectFromPointsOkToGo()
    End Sub


    ''' <summary>
    ''' Same member choice as add-all, but only the selected entries are passed and no overlay id
    ''' list is given.
    ''' </summary>
    Private Sub ButtonFromAddSelected_Click(sender As Object, e As EventArgs) Handles ButtonFromAddSelected.Click
        Dim xMember As String = "_ox#"
        Dim yMember As String = "_oy#"
        If _sphericalCoordinates Then
            xMember = "_oLon#"
            yMember = "_oLat#"
        End If
        MoveSelectedLocation(ListBoxFromAll, ListBoxFromSelected, _
            globals.adjustedRadius(_sis, CDbl(Me.TextBoxMultiSnapRadius.Text)), Me.ComboBoxFromOverlay.SelectedIndex, Me.ComboBoxFromAttribute.SelectedItem, _
            xMember, yMember, FromLocations)
        WizardPageMultiSelectFromPointsOkToGo()
    End Sub
    ''' <summary>
    ''' Every change to the selected list is followed by a recheck of the page's Next state.
    ''' </summary>
    Private Sub ButtonFromRemoveSelected_Click(sender As Object, e As EventArgs) Handles ButtonFromRemoveSelected.Click
        RemoveSelectedLocation(ListBoxFromAll, ListBoxFromSelected, FromLocations)
        WizardPageMultiSelectFromPointsOkToGo()
    End Sub

    ''' <summary>
    ''' Clears the picked origins through the shared helper and then rechecks Next.
    ''' </summary>
    Private Sub ButtonFromRemoveAll_Click(sender As Object, e As EventArgs) Handles ButtonFromRemoveAll.Click
        RemoveAllSelectedLocations(ListBoxFromAll, ListBoxFromSelected, FromLocations)
        WizardPageMultiSelectFromPointsOkToGo()
    End Sub

    ''' <summary>
    ''' The full list is reloaded and the picks are cleared only after a commit on the overlay page.
    ''' Returning to this page otherwise keeps the user's selection.
    ''' </summary>
    Private Sub WizardPageMultiSelectToPoints_BeforeDisplay(sender As Object, e As EventArgs) Handles WizardPageMultiSelectToPoints.Initialize
        If _bulkClearTo = True Then
            AddItemsToList(_sis, Me.ComboBoxToOverlay.SelectedIndex, _
                      Me.ComboBoxToAttribute.SelectedItem, ListBoxToAll, ToOverlayItemIds, False)
            Me.ListBoxToSelected.Items.Clear()
            _bulkClearTo = False
        End If
        WizardPageMultiSelectToPointsOkToGo()
    End Sub

    ''' <summary>
    ''' Next is allowed only when at least one destination has been picked.
    ''' </summary>
    Private Sub WizardPageMultiSelectToPointsOkToGo()
        WizardPageMultiSelectToPoints.AllowNext = ListBoxToSelected.Items.Count > 0
    End Sub


    ''' <summary>
    ''' Mirrors the origin add-all handler for destinations, using the destination overlay,
    ''' attribute, locations and id list.
    ''' </summary>
    Private Sub ButtonToAddAll_Click(sender As Object, e As EventArgs) Handles ButtonToAddAll.Click
        Dim xMember As String = "_ox#"
        Dim yMember As String = "_oy#"
        If _sphericalCoordinates Then
            xMember = "_oLon#"
            yMember = "_oLat#"
        End If
        MoveAll(ListBoxToAll, ListBoxToSelected, _
     adjustedRadius(_sis, CDbl(Me.TextBoxMultiSnapRadius.Text)), Me.ComboBoxToOverlay.SelectedIndex, Me.ComboBoxToAttribute.SelectedItem, _
     xMember, yMember, ToLocations, ToOverlayItemIds)
        WizardPageMultiSelectToPointsOkToGo()
    End Sub

    ''' <summary>
    ''' Destination version of add-selected; the snap radius comes from the same text box as for
    ''' origins.
    ''' </summary>
    Private Sub ButtonToAddSelected_Click(sender As Object, e As EventArgs) Handles ButtonToAddSelected.Click
        Dim xMember As String = "_ox#"
        Dim yMember As String = "_oy#"
        If _sphericalCoordinates Then
            xMember = "_oLon#"
            yMember = "_oLat#"
        End If
        MoveSelectedLocation(ListBoxToAll, ListBoxToSelected, _
         adjustedRadius(_sis, CDbl(Me.TextBoxMultiSnapRadius.Text)), Me.ComboBoxToOverlay.SelectedIndex, Me.ComboBoxToAttribute.SelectedItem, _
            xMember, yMember, ToLocations)
        WizardPageMultiSelectToPointsOkToGo()
    End Sub

    ''' <summary>
    ''' Removes the picked destinations through the shared helper and rechecks Next.
    ''' </summary>
    Private Sub ButtonToRemoveSelected_Click(sender As Object, e As EventArgs) Handles ButtonToRemoveSelected.Click
        RemoveSelectedLocation(ListBoxToAll, ListBoxToSelected, ToLocations)
        WizardPageMultiSelectToPointsOkToGo()
    End Sub


End Class
