' Shared enums, settings and helper routines for a set of routing commands that drive a GIS
' desktop through the GisLink Desktop object. SetValuesAndFilters has to run before the other
' routines read the module-level state it fills in: the filters, speed tables, no-go locus name,
' route pen, time format and coordinate type. Directions flow from XmlRouteDirections to
' GenerateRouteDirections, which walks the route line in the "RouteLine" list and groups its
' vertices into RouteLeg values. OutputRouteDirections and OutputSingleDirection then write those
' legs as XML. BuildDirectionList reads that XML, or an OSRM JSON response, back into numbered
' RouteInstruction values. The remaining routines fill combo boxes from overlay schemas and the
' profile, keep named user formulae in one profile string, format distances and times, and test or
' snap positions against topology links.
Imports System.Text.RegularExpressions
Imports Talbenor.SIS.GisLink.Library

Module globals
    ''' <summary>
    ''' Identifies the command being set up. SetUpMeasurementOption uses it to leave OSRM out for
    ''' Isochrones and MultiPoint_Bulk, and to add STRAIGHTLINE only for LinkPoints, MatchPoints and
    ''' MultiPoint_Individual.
    ''' </summary>
    Enum RoutingCommand
        Directions
        FindMyNearest
        Isochrones
        LinkPoints
        MatchPoints
        Measure
        MultiPoint
        MultiPoint_Bulk
        MultiPoint_Individual
        Settings
        Itinerary
    End Enum
    ''' <summary>
    ''' Result of linksAreAutomatic: no links in the search circle, every link found automatic, or
    ''' at least one link with _bAuto&amp; equal to 0.
    ''' </summary>
    Public Enum AutoLinkStatus
        NoneFound
        Automatic
        NotAutomatic
    End Enum
    ''' <summary>
    ''' OUTPUT_IN_SECONDS and TIME_MINUTES_AND_SECONDS share the value 1, and the other pair shares
    ''' 0. TimeOutputFormat's initial value is therefore the same number SetValuesAndFilters stores
    ''' for the profile value "MS".
    ''' </summary>
    Public Const OUTPUT_IN_MINUTES As Integer = 0
    Public Const OUTPUT_IN_SECONDS As Integer = 1
    Public Const TIME_DECIMAL_MINUTES As Integer = 0
    Public Const TIME_MINUTES_AND_SECONDS As Integer = 1
    ''' <summary>
    ''' Each member takes the value of a TIME_ constant, so a converted member equals the matching
    ''' TimeOutputFormat value.
    ''' </summary>
    Public Enum enumTimeOutputFormat
        ToDecimalMinutes = TIME_DECIMAL_MINUTES
        ToMinsSecs = TIME_MINUTES_AND_SECONDS
    End Enum

    Public gvTimerOn As Boolean = False
    Public Const MAKE_LINKS_AUTOMATIC As Integer = 1
    Public Const BROWSE_FOR_SCHEMA_COLUMN As Integer = 2
    Public Const BROWSE_FOR_ROAD_ATTRIBUTES As Integer = 3
    Public Const BROWSE_FOR_SCHEMA_COLUMN_AND_VALUES As Integer = 4
    Public gvMsgBoxTitle As String = "Mapworks Routing Tools"
    Public gvCantTakeOverMessage As String = "Unable to access map window" & vbNewLine & vbNewLine &
                           "Close any open SIS dialogs and try again"

    ''' <summary>
    ''' Name of the locus to avoid when routing; an empty string means none. SetValuesAndFilters
    ''' loads it from the profile, and NoGoLocusAvailable clears it and its profile entry when the
    ''' user agrees.
    ''' </summary>
    Public gvNoGoLocusName As String = ""
    ''' <summary>
    ''' Written as _point_height&amp; on both the START and FINISH labels by Place_Text.
    ''' </summary>
    Private gvStartFinishPointSize As Integer = -8
    ''' <summary>
    ''' The three speed tables stay Nothing until SetValuesAndFilters creates them and reads their
    ''' speeds, so any code using them depends on that call having run.
    ''' </summary>
    Public GvITN As SpeedITN = Nothing
    Public GvOwnExpression As String = Nothing
    Public GvOpenRoads As SpeedOpenRoads = Nothing
    Public GvHighways As SpeedHighways = Nothing
    ''' <summary>
    ''' Profile value RoutingTools::Osrm::Database$ as read at load; SetUpMeasurementOption reads
    ''' the profile entry directly instead.
    ''' </summary>
    Public GvOsrmDb As String = ""
    ''' <summary>
    ''' Holds one of the TIME_ constants once SetValuesAndFilters has run.
    ''' </summary>
    Public TimeOutputFormat As Integer = OUTPUT_IN_SECONDS
    ''' <summary>
    ''' One numbered line of directions with the position it applies to. BuildDirectionList fills a
    ''' list of these and GetStringFromDirectionsList prints it.
    ''' </summary>
    Public Structure RouteInstruction
        Dim InstNo As Integer
        Dim X As Double
        Dim Y As Double
        Dim Instruction As String
    End Structure
    ''' <summary>
    ''' A run of consecutive route vertices sharing one road name and nature. X, Y is the vertex
    ''' where the run starts, and AngleFirst is the angle from that vertex back along the incoming
    ''' segment (-1 for the first run). AngleLast is the angle from that vertex along its first
    ''' outgoing segment. CumulativeDistance is the route length from the start to the end of the
    ''' run.
    ''' </summary>
    Private Structure RouteLeg
        Dim RoadName As String
        Dim AngleFirst As Double
        Dim AngleLast As Double
        Dim CumulativeDistance As Double
        Dim RoadNature As String
        Dim X As Double
        Dim Y As Double
    End Structure
    Public gsColumn As String = ""
    ''' <summary>
    ''' Column names read by GetRoadName and GetRoadNature. GenerateRouteDirections clears the name
    ''' and number columns for the Default and ITN settings, so GetRoadName detects them again.
    ''' gsColRdForm is set only by that detection and otherwise keeps its last value.
    ''' </summary>
    Public gsColRdName As String = ""
    Public gsColRdNumb As String = ""
    Public gsColRdForm As String = ""
    Public gsAttributeValues As New List(Of String)
    Public RouteMapTemplate As String = ""
    ''' <summary>
    ''' Pen applied by StyleRouteLine. SetValuesAndFilters replaces it with the profile value,
    ''' falling back to this same string.
    ''' </summary>
    Public GvRoutePen As String = "P_SOLID_255:0:0_-40R_0"
    Public Const DefaultRouteMapTemplate As String = "A4 RouteMap"
    ''' <summary>
    ''' The _FormulaCache&amp; value found when SetValuesAndFilters ran, before it wrote 7 in its
    ''' place.
    ''' </summary>
    Public originalFormulaCaching As Integer = 0
    ''' <summary>
    ''' Set by SetValuesAndFilters when GetAxesType returns 1. When True, snap radii are converted
    ''' from metres by adjustedRadius, distances go through MeasureGreatCircle, and snapToLink
    ''' returns its input position unchanged.
    ''' </summary>
    Public _sphericalCoordinates As Boolean = False
    ''' <summary>
    ''' Coordinate system passed to MeasureGreatCircle; an empty value makes
    ''' GetDistanceBetween2Points use the planar formula.
    ''' </summary>
    Public _crs As String = "OGC.WGS_1984"

    ''' <summary>
    ''' Builds the text from the hour, minute and second components of a TimeSpan. Hours and minutes
    ''' appear only when non-zero, while seconds always appear, with any fraction dropped. For
    ''' example, 75.5 minutes gives "1 hour, 15 minutes and 30 seconds", 0.5 gives "30 seconds", and
    ''' 120.1 gives "2 hours, 6 seconds".
    ''' </summary>
    Public Function MinsAndSecs(ByVal dMinutes As Double) As String
        Dim s As New System.Text.StringBuilder
        Dim ts As TimeSpan = TimeSpan.FromMinutes(dMinutes)
        If ts.Hours > 0 Then
            If ts.Hours = 1 Then
                s.Append("1 hour, ")
            Else
                s.AppendFormat("{0} hours, ", ts.Hours)
            End If
        End If
        If ts.Minutes > 0 Then
            If ts.Minutes = 1 Then
                s.Append("1 minute and ")
            Else
                s.AppendFormat("{0} minutes and ", ts.Minutes)
            End If
        End If
        If ts.Seconds = 1 Then
            s.Append("1 second")
        Else
            s.AppendFormat("{0} seconds", ts.Seconds)
        End If
        Return s.ToString
    End Function

    ''' <summary>
    ''' Labels the two ends of the first item in the "RouteLine" list. The start angle runs from the
    ''' first vertex toward the second and the finish angle from the second-to-last vertex toward
    ''' the last, so both follow the direction of travel. The line needs at least two vertices for
    ''' indices 1 and NoPts - 2 to exist.
    ''' </summary>
    Public Sub AnnotateRouteLine(ByVal Sis As Desktop)
        Sis.OpenList("RouteLine", 0)

        Dim StartXPos As Double
        Dim StartYPos As Double
        Dim StartAngle As Double
        Dim FinishXPos As Double
        Dim FinishYPos As Double
        Dim FinishAngle As Double
        Dim NoPts As Integer
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        NoPts = Sis.GetGeomNumPt(0)

        ' The Z value is read but not used; only plan positions matter for the angles.
        sisSplitPos(Sis, StartXPos, StartYPos, Z, Sis.GetGeomPt(0, 0))
        sisSplitPos(Sis, X, Y, Z, Sis.GetGeomPt(0, 1))

        StartAngle = GetAngle(StartXPos, StartYPos, X, Y)

        sisSplitPos(Sis, X, Y, Z, Sis.GetGeomPt(0, NoPts - 2))
        sisSplitPos(Sis, FinishXPos, FinishYPos, Z, Sis.GetGeomPt(0, NoPts - 1))

        FinishAngle = GetAngle(X, Y, FinishXPos, FinishYPos)
        Place_Text(Sis, StartXPos, StartYPos, StartAngle, FinishXPos, FinishYPos, FinishAngle)

        ' Place_Text leaves the newly created FINISH text as the current item, so the route line
        ' is reopened to make it current again for the caller.
        Sis.OpenList("RouteLine", 0)

    End Sub

    ''' <summary>
    ''' Creates START and FINISH text items and styles both the same way; only their alignment
    ''' differs. Before either text is created, the window's current display scale is copied to the
    ''' default overlay and _bScaleOverride&amp; is set there.
    ''' </summary>
    Public Sub Place_Text(ByVal Sis As Desktop, ByVal x1 As Double, ByVal y1 As Double, ByVal angle1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal angle2 As Double)
        Dim TempScale As Double
        Dim DefaultOverlay As Integer

        TempScale = sisGetFlt(Sis, SIS_OT_WINDOW, 0, "_displayScale#")
        DefaultOverlay = sisGetInt(Sis, SIS_OT_WINDOW, 0, "_nDefaultOverlay&")
        sisSetFlt(Sis, 5, DefaultOverlay, "_scale#", TempScale)
        sisSetInt(Sis, 5, DefaultOverlay, "_bScaleOverride&", True)

        Sis.CreateText(x1, y1, 0.0, "START")

        Sis.SetStr(SIS_OT_ITEM, 0, "_pen$", "P_SOLID_255:0:0_0_0")
        Sis.SetStr(SIS_OT_ITEM, 0, "_font$", "Arial")
        Sis.SetInt(SIS_OT_ITEM, 0, "_text_bold&", True)
        Sis.SetInt(SIS_OT_ITEM, 0, "_point_height&", gvStartFinishPointSize)
        Sis.SetInt(SIS_OT_ITEM, 0, "_text_box&", False)
        Sis.SetInt(SIS_OT_ITEM, 0, "_text_opaque&", True)
        Sis.SetStr(SIS_OT_ITEM, 0, "_brush$", "B_SO_255:255:255_255:255:255")
        Sis.SetInt(SIS_OT_ITEM, 0, "_level&", 1)

        ' The quadrant of the departure angle picks the START alignment pair. A boundary value
        ' falls to the lower branch, so exactly 270 uses the second pair and exactly 90 uses the
        ' last.
        If angle1 > 270.0 Then
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
        ElseIf angle1 > 180.0 Then
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
        ElseIf angle1 > 90.0 Then
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
        Else
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
        End If

        Sis.UpdateItem()

        Sis.CreateText(x2, y2, 0.0, "FINISH")

        Sis.SetStr(SIS_OT_ITEM, 0, "_pen$", "P_SOLID_255:0:0_0_0")
        Sis.SetStr(SIS_OT_ITEM, 0, "_font$", "Arial")
        Sis.SetInt(SIS_OT_ITEM, 0, "_text_bold&", True)
        Sis.SetInt(SIS_OT_ITEM, 0, "_point_height&", gvStartFinishPointSize)
        Sis.SetInt(SIS_OT_ITEM, 0, "_text_box&", False)
        Sis.SetInt(SIS_OT_ITEM, 0, "_text_opaque&", True)
        Sis.SetStr(SIS_OT_ITEM, 0, "_brush$", "B_SO_255:255:255_255:255:255")
        Sis.SetInt(SIS_OT_ITEM, 0, "_level&", 1)

        ' For each quadrant, FINISH uses the other value from START in both the horizontal and the
        ' vertical setting, because angle2 is the direction of arrival into the end point rather
        ' than of departure from the start.
        If angle2 > 270.0 Then
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
        ElseIf angle2 > 180.0 Then
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
        ElseIf angle2 > 90.0 Then
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
        Else
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
            Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
        End If

        Sis.UpdateItem()
    End Sub

    ''' <summary>
    ''' Re-applies Place_Text's quadrant tables to labels that already exist. START is taken as item
    ''' 0 and FINISH as item 1 of the "text" list, so that list must already hold the labels in that
    ''' order. Matching is case-insensitive through UCase, and any other string changes nothing.
    ''' </summary>
    Public Sub Reposition_Text(ByVal Sis As Desktop, ByVal StartOrFinish As String, ByVal angle As Double)
        'Repositions Start or Finish text on route finder map

        Select Case UCase(StartOrFinish)
            Case "START"
                Sis.OpenList("text", 0)

                If angle > 270.0 Then
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
                ElseIf angle > 180.0 Then
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
                ElseIf angle > 90.0 Then
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
                Else
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
                End If

                Sis.UpdateItem()

            Case "FINISH"
                Sis.OpenList("text", 1)

                If angle > 270.0 Then
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
                ElseIf angle > 180.0 Then
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 0)
                ElseIf angle > 90.0 Then
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 2)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
                Else
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignH&", 0)
                    Sis.SetInt(SIS_OT_ITEM, 0, "_text_alignV&", 8)
                End If

                Sis.UpdateItem()
        End Select
    End Sub

    ''' <summary>
    ''' Turns the route line into legs and writes them as XML. A vertex counts as a junction when
    ''' exactly one topology node lies within the snap radius. At each junction the link under the
    ''' next segment is snapped to read its road name and nature, and a new leg starts only where
    ''' either value changes. A route A–B–C–D whose name changes at C gives two legs, A to C and C
    ''' to D, with cumulative distances of the length to C and the total length.
    ''' </summary>
    Private Sub GenerateRouteDirections(ByVal Sis As Desktop, ByVal XmlO As System.Xml.XmlTextWriter, ByVal bMetric As Boolean)
        Dim structRouteLeg As RouteLeg
        Dim NoPts, i As Long
        Dim PtX, PtY, PtZ, PrvX, PrvY, NxtX, NxtY As Double
        Dim NodeX, NodeY As Double
        Dim QryX, QryY, QryCumDist As Double
        Dim PrevStreet, NxtStreet As String
        Dim PrevNature, NxtNature As String, AngleIn, AngleOut As Double
        Dim TotalLength As Double
        Dim FirstX As Double
        Dim FirstY As Double
        Dim AngleFirst As Double = -1
        Dim AngleLast As Double
        Dim RouteDirections As New ArrayList
        Dim RouteX As Double
        Dim RouteY As Double
        ' 0.1 map units for projected data. With spherical coordinates, 1.5 metres is converted to
        ' degrees for the current view by adjustedRadius.
        Dim dSnapRadius As Double = 0.1
        If _sphericalCoordinates Then
            dSnapRadius = adjustedRadius(Sis, 1.5)
        End If


        Dim sRouteType As String = "Default"
        ' If the profile read fails, the setting stays "Default".
        Try
            sRouteType = Sis.GetProfileStr("RoutingTools::SettingsRouteDirections$", "Default")
        Catch ex As Exception

        End Try
        ' Default and ITN clear the name and number columns so GetRoadName detects them from the
        ' first link it reads. Other settings take both column names from the profile.
        If sRouteType = "Default" Or sRouteType = "ITN" Then
            gsColRdName = ""
            gsColRdNumb = ""
        Else
            gsColRdName = Sis.GetProfileStr("RoutingTools::SettingsRouteRoadName$", "")
            gsColRdNumb = Sis.GetProfileStr("RoutingTools::SettingsRouteRoadNumber$", "")
        End If

        ' Recreated here so the snaps below see only links and the scans see only nodes.
        Sis.CreateClassTreeFilter("LinksOnly", "-Item +Link")
        Sis.CreateClassTreeFilter("NodesOnly", "-Item +Node")
        ' The caller's current item, taken to be the route line, becomes the only member of
        ' "RouteLine". The list is reopened after snaps and scans because they change the current
        ' item.
        EmptyList(Sis, "RouteLine")
        Sis.AddToList("RouteLine")
        Sis.GetGeomNumPt(0)

        Sis.OpenList("RouteLine", 0)
        ' The route's full length becomes the cumulative distance of the final leg.
        TotalLength = Sis.GetFlt(SIS_OT_ITEM, 0, "_length#")

        'Get the first and second points
        sisSplitPos(Sis, FirstX, FirstY, PtZ, Sis.GetGeomPt(0, 0))
        sisSplitPos(Sis, PrvX, PrvY, PtZ, Sis.GetGeomPt(0, 1))

        'Store the first point for later
        RouteX = FirstX
        RouteY = FirstY

        ' Using the midpoint of the first segment puts the snap on the link under that segment
        ' rather than at a junction shared by several links.
        QryX = (FirstX + PrvX) / 2
        QryY = (FirstY + PrvY) / 2

        Try
            ' A failed snap is ignored, and the name and nature reads then use whichever item is
            ' current.
            Sis.Snap2D(QryX, QryY, dSnapRadius, 0, "L", "LinksOnly", "")
        Catch ex As Exception
        End Try

        'Get the angle between the first and second points
        AngleLast = GetAngle(FirstX, FirstY, PrvX, PrvY)

        'Get the road name between the first and second points
        PrevStreet = GetRoadName(Sis)

        'Get the nature of the road between the first and second points
        PrevNature = GetRoadNature(Sis)

        Sis.OpenList("RouteLine", 0)
        NoPts = Sis.GetGeomNumPt(0)
        ' Vertex 0, the start, is not tested. A later vertex counts as a junction only when the
        ' circle locus around it holds exactly one node.
        For i = 1 To NoPts - 1
            'get the next point
            sisSplitPos(Sis, NodeX, NodeY, PtZ, Sis.GetGeomPt(0, i))
            'Search for a route node near to this point
            Sis.CreateCircleLocus("SearchRad", NodeX, NodeY, dSnapRadius)
            If Sis.Scan("NodeList", "H", "NodesOnly", "SearchRad") = 1 Then
                Sis.OpenList("RouteLine", 0)
                'Found a node, so get the previous and current points
                sisSplitPos(Sis, PrvX, PrvY, PtZ, Sis.GetGeomPt(0, i - 1))
                sisSplitPos(Sis, PtX, PtY, PtZ, Sis.GetGeomPt(0, i))

                ' AngleIn points from the junction back to the previous vertex, opposite to the
                ' direction of travel; OutputSingleDirection depends on this when it subtracts the
                ' outward angle.
                AngleIn = GetAngle(PtX, PtY, PrvX, PrvY)

                ' Route length from the start up to this junction, used as the end distance of the
                ' leg that closes here.
                QryCumDist = Sis.GetGeomLengthUpto(0, -1, PtX, PtY, PtZ)

                'Create a new locus around a second point along on this leg
                'to enable checking of any change in road/street
                If i < NoPts - 1 Then
                    sisSplitPos(Sis, NxtX, NxtY, PtZ, Sis.GetGeomPt(0, i + 1))
                    AngleOut = GetAngle(PtX, PtY, NxtX, NxtY)
                    'get mid-point of this leg
                    QryX = (PtX + NxtX) / 2
                    QryY = (PtY + NxtY) / 2
                End If
                Try
                    Sis.Snap2D(QryX, QryY, dSnapRadius, 0, "L", "LinksOnly", "")
                Catch ex As Exception
                End Try

                'Get the road name between this node and the next
                NxtStreet = GetRoadName(Sis)

                'Get the nature of the road between this node and the next
                NxtNature = GetRoadNature(Sis)

                ' Junctions where neither the name nor the nature changes add nothing, so the
                ' current leg runs on through them.
                If NxtStreet <> PrevStreet Or NxtNature <> PrevNature Then
                    'Add the details of this leg to the collection
                    structRouteLeg = Nothing
                    structRouteLeg.AngleFirst = AngleFirst
                    If i < NoPts - 1 Then
                        structRouteLeg.AngleLast = AngleLast
                    End If
                    ' This closes the current leg at the junction. Its start angles and position
                    ' were stored when the leg began.
                    structRouteLeg.CumulativeDistance = QryCumDist
                    structRouteLeg.RoadNature = PrevNature
                    structRouteLeg.RoadName = PrevStreet
                    structRouteLeg.X = RouteX
                    structRouteLeg.Y = RouteY
                    RouteDirections.Add(structRouteLeg)

                    PrevStreet = NxtStreet
                    PrevNature = NxtNature
                    ' The new leg begins at this vertex; its inward angle, outward angle and
                    ' position are kept until it is closed.
                    AngleFirst = AngleIn
                    AngleLast = AngleOut
                    RouteX = NodeX
                    RouteY = NodeY
                End If
                Sis.OpenList("RouteLine", 0)
            End If
        Next i
        'Add the details of the last leg
        structRouteLeg = Nothing
        structRouteLeg.AngleFirst = AngleFirst
        structRouteLeg.AngleLast = AngleLast
        structRouteLeg.CumulativeDistance = TotalLength
        structRouteLeg.RoadNature = PrevNature
        structRouteLeg.RoadName = PrevStreet
        structRouteLeg.X = RouteX
        structRouteLeg.Y = RouteY
        RouteDirections.Add(structRouteLeg)

        OutputRouteDirections(RouteDirections, XmlO, bMetric)

        ' Removes the search circle from the default NOL; the filters created above are left in
        ' place.
        DeleteLocus(Sis, "SearchRad")
    End Sub

    ''' <summary>
    ''' Writes each leg as Instruction_Point_X, Instruction_Point_Y and Instruction elements inside
    ''' RouteDirections, then a Distance element with the total. A leg's distance is its cumulative
    ''' distance minus the previous leg's. Cumulative values 400 and 1250 therefore give legs of 400
    ''' and 850 and a total of 1250.
    ''' </summary>
    Private Sub OutputRouteDirections(ByVal RouteDirections As ArrayList, ByVal XmlO As Xml.XmlTextWriter, ByVal bMetric As Boolean)
        Dim AngleOut As Double
        Dim sPreviousType As String = ""
        Dim dPrevCummulativeDistance As Double = 0.0
        Dim iCount As Integer = 0
        XmlO.WriteStartElement("RouteDirections")
        Dim structRouteLeg As globals.RouteLeg
        Dim dRoundaboutAngle As Double
        ' Nothing entries are replaced with a default RouteLeg rather than skipped.
        For Each sl As Object In RouteDirections
            If sl Is Nothing Then
                structRouteLeg = New globals.RouteLeg
            Else
                structRouteLeg = sl
            End If
            iCount += 1
            'Output the details of the leg
            With structRouteLeg
                Dim sPresentType As String = .RoadNature
                AngleOut = .AngleLast
                ' On entering a roundabout its outward angle is remembered. On the leg after a
                ' roundabout, that remembered angle replaces the leg's own outward angle.
                If sPresentType = "Roundabout" And sPreviousType <> "Roundabout" Then
                    dRoundaboutAngle = AngleOut
                End If
                If sPresentType <> "Rondabout" And sPreviousType = "Roundabout" Then
                    AngleOut = dRoundaboutAngle
                End If

                ' The position is written before the instruction; BuildDirectionList pairs them in
                ' that order.
                OutputSingleDirectionPosition(XmlO, .X, .Y)
                OutputSingleDirection(XmlO, AngleOut, .AngleFirst, .RoadName, .RoadNature, .CumulativeDistance - dPrevCummulativeDistance, bMetric)
                dPrevCummulativeDistance = .CumulativeDistance
                sPreviousType = sPresentType
            End With
        Next

        ' dPrevCummulativeDistance now holds the last leg's cumulative distance, which
        ' GenerateRouteDirections set to the route's total length.
        XmlO.WriteStartElement("Distance")
        If bMetric Then
            XmlO.WriteString("Total distance: " & FormatKilometres(dPrevCummulativeDistance))
        Else
            XmlO.WriteString("Total distance: " & FormatMiles(dPrevCummulativeDistance))
        End If
        XmlO.WriteEndElement()

        XmlO.WriteEndElement() ' close 'outer' element

    End Sub

    ''' <summary>
    ''' Returns the direction from the first point to the second in degrees, anticlockwise from the
    ''' positive x axis, from 0 up to but not including 360. Atan yields -90 to 90, so 180 is added
    ''' for points to the left and 360 for points below and to the right. From (0,0): (1,1) gives
    ''' 45, (-1,1) gives -45+180 = 135, (-1,-1) gives 45+180 = 225, and (1,-1) gives -45+360 = 315.
    ''' Identical points give 270.
    ''' </summary>
    Public Function GetAngle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        GetAngle = 0
        'Returns the angle between two points
        If x2 = x1 Then
            'Vertical line
            If y2 > y1 Then
                GetAngle = 90
            Else
                GetAngle = 270
            End If
        Else
            If y2 = y1 Then
                'Horizontal line
                If x2 > x1 Then
                    GetAngle = 0
                Else
                    GetAngle = 180
                End If
            Else
                'Anything else
                If y2 > y1 Then
                    If x2 > x1 Then
                        GetAngle = System.Math.Atan((y2 - y1) / (x2 - x1)) * 180 / Math.PI
                    Else
                        GetAngle = (System.Math.Atan((y2 - y1) / (x2 - x1)) + Math.PI) * 180 / Math.PI
                    End If
                ElseIf y2 < y1 Then
                    If x2 > x1 Then
                        GetAngle = (System.Math.Atan((y2 - y1) / (x2 - x1)) + 2 * Math.PI) * 180 / Math.PI
                    Else
                        GetAngle = (System.Math.Atan((y2 - y1) / (x2 - x1)) + Math.PI) * 180 / Math.PI
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the form-of-way column found by GetRoadName from the current item and keeps only
    ''' "Roundabout" or "Slip Road". Any other value, an empty column name or a failed read gives an
    ''' empty string, so legs differ in nature only at roundabouts and slip roads.
    ''' </summary>
    Private Function GetRoadNature(ByVal Sis As Desktop) As String
        Dim sTemp As String = ""
        'Returns the "Nature" of the road at the cursor position
        If gsColRdForm <> "" Then
            Try
                sTemp = Sis.GetStr(SIS_OT_ITEM, 0, gsColRdForm)
                If sTemp <> "Roundabout" And sTemp <> "Slip Road" Then
                    sTemp = ""
                End If
            Catch eR As Exception
                sTemp = ""
            End Try
        End If
        GetRoadNature = sTemp
    End Function

    ''' <summary>
    ''' Builds a display name for the current link. While no name column is known, it tests three
    ''' column layouts in order and takes the first one present, setting all three column globals;
    ''' that choice holds until the name column is cleared. A name and a number combine as "Name
    ''' (Number)", e.g. "Station Road (B1234)", and either one alone is used as it is.
    ''' </summary>
    Private Function GetRoadName(ByVal Sis As Desktop) As String
        Dim sRoadName As String = ""
        Dim sStreet As String = ""
        Dim sRoadNumber As String = ""

        GetRoadName = ""

        'Returns the "name" of the road at the cursor position
        If gsColRdName = "" Then
            ' Set if it's never been set before
            If Sis.Evaluate(SIS_OT_ITEM, 0, "Exists('RoadName$')") = -1 Then
                gsColRdName = "RoadName$"
                gsColRdNumb = "RoadClassificationNumber$"
                gsColRdForm = "FormOfWay$"
            ElseIf Sis.Evaluate(SIS_OT_ITEM, 0, "Exists('Name1$')") = -1 Then
                gsColRdName = "Name1$"
                gsColRdNumb = "RoadClassificationNumber$"
                gsColRdForm = "FormOfWay$"
            ElseIf Sis.Evaluate(SIS_OT_ITEM, 0, "Exists('RoadName1$')") = -1 Then
                gsColRdName = "RoadName1$"
                gsColRdNumb = "RoadNumber1$"
                gsColRdForm = "NatureOfRoad$"
            End If
        End If
        Try
            If gsColRdName <> "" Then
                sStreet = Sis.GetStr(SIS_OT_ITEM, 0, gsColRdName)
            End If
        Catch eS As Exception
            sStreet = ""
        End Try
        Try
            If gsColRdNumb <> "" Then
                sRoadNumber = Sis.GetStr(SIS_OT_ITEM, 0, gsColRdNumb)
            End If
        Catch eN As Exception
            sRoadNumber = ""
        End Try
        If sStreet <> "" And sRoadNumber = "" Then
            sRoadName = sStreet
        ElseIf sStreet <> "" And sRoadNumber <> "" Then
            sRoadName = sStreet & " (" & sRoadNumber & ")"
        ElseIf sStreet = "" And sRoadNumber <> "" Then
            sRoadName = sRoadNumber
        Else
            ' With neither a name nor a number, a DescriptiveTerms$ of "Footpath" gives "Unnamed
            ' footpath". A missing column, any other value or a failed read gives "Unnamed road".
            Try
                If Sis.Evaluate(SIS_OT_ITEM, 0, "Exists('DescriptiveTerms$')") = 0 Then
                    sRoadName = "Unnamed road"
                Else
                    If Sis.GetStr(SIS_OT_ITEM, 0, "DescriptiveTerms$") = "Footpath" Then
                        sRoadName = "Unnamed footpath"
                    Else
                        sRoadName = "Unnamed road"
                    End If
                End If
            Catch ex As Exception
                sRoadName = "Unnamed road"
            End Try
        End If
        Return sRoadName
    End Function

    ''' <summary>
    ''' Coordinates are rounded to whole map units. BuildDirectionList later reads them back with
    ''' CDbl and pairs them with the following Instruction element.
    ''' </summary>
    Private Sub OutputSingleDirectionPosition(ByVal XmlO As System.Xml.XmlTextWriter, ByVal x As Double, ByVal y As Double)
        XmlO.WriteStartElement("Instruction_Point_X")
        XmlO.WriteString(CStr(Math.Round(x, 0)))
        XmlO.WriteEndElement()
        XmlO.WriteStartElement("Instruction_Point_Y")
        XmlO.WriteString(CStr(Math.Round(y, 0)))
        XmlO.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Angles are in degrees as returned by GetAngle, taken at the junction where the leg starts.
    ''' A negative inward angle (-1) is read as the first leg and gives a compass heading instead of
    ''' a turn.
    ''' </summary>
    Private Sub OutputSingleDirection(ByVal XmlO As System.Xml.XmlTextWriter, ByVal OutwardAngle As Double, ByVal InwardAngle As Double, ByVal RoadName As String, ByVal RoadNature As String, ByVal Distance As Double, ByVal bMetric As Boolean)
        XmlO.WriteStartElement("Instruction")

        Dim InstructionText As String = ""

        'Output a description of the turn and the road to follow at a junction
        ' OutwardAngle is the angle from the junction to the next vertex of the leg to follow
        if RoadNature = "Roundabout" or RoadNature = "Slip Road" then
            select case RoadNature 
                Case "Roundabout"
                    InstructionText = "Travel around roundabout"
                Case "Slip Road"
                    InstructionText = "Travel along slip road"
            End Select
        Else
            ' For the first leg, the outward angle is mapped to one of eight 45-degree compass
            ' sectors, with 0 as east and 90 as north. A value on a boundary takes the earlier
            ' branch, so 22.5 is East and 30 is North East.
            If InwardAngle < 0 Then
                'First leg
                If OutwardAngle >= 337.5 Or OutwardAngle <= 22.5 Then
                    InstructionText = "Travel East along "
                ElseIf OutwardAngle >= 22.5 And OutwardAngle <= 67.5 Then
                    InstructionText = "Travel North East along "
                ElseIf OutwardAngle >= 67.5 And OutwardAngle <= 112.5 Then
                    InstructionText = "Travel North along "
                ElseIf OutwardAngle >= 112.5 And OutwardAngle <= 157.5 Then
                    InstructionText = "Travel North West along "
                ElseIf OutwardAngle >= 157.5 And OutwardAngle <= 202.5 Then
                    InstructionText = "Travel West along "
                ElseIf OutwardAngle >= 202.5 And OutwardAngle <= 247.5 Then
                    InstructionText = "Travel South West along "
                ElseIf OutwardAngle >= 247.5 And OutwardAngle <= 292.5 Then
                    InstructionText = "Travel South along "
                ElseIf OutwardAngle >= 292.5 And OutwardAngle <= 337.5 Then
                    InstructionText = "Travel South East along "
                Else
                    InstructionText = "Travel along "
                End If
            Else
                'Angle between outward and inward
                Dim AngleDif As Double
                Dim bLeft As Boolean
                ' InwardAngle points back along the road just travelled, so going straight on
                ' makes the difference about 180. Coming from the west (inward 180), heading north
                ' (outward 90) gives 90, a left turn. Heading south (270) gives -90, a right turn.
                ' Heading east (0) gives 180, straight on.
                AngleDif = InwardAngle - OutwardAngle

                'Find the sense of the turn
                If AngleDif < 0 Then
                    If AngleDif > -180 Then
                        bLeft = False
                    Else
                        bLeft = True
                    End If
                ElseIf AngleDif > 0 Then
                    If AngleDif < 180 Then
                        bLeft = True
                    Else
                        bLeft = False
                    End If
                End If

                'Find the degree of the turn
                Dim AbsAngleDif As Double
                AbsAngleDif = Math.Abs(AngleDif)
                If AbsAngleDif < 0 Then AbsAngleDif += 360

                ' Bands are set by the absolute difference. Under 90 or over 270 is a sharp turn,
                ' 90–135 and 225–270 are ordinary turns, 135–175 and 185–225 are bears, and
                ' 175–185 is straight on. For example, coming from the west and leaving north-west
                ' (outward 135) gives 45, a sharp left.
                If AbsAngleDif < 90 Or AbsAngleDif > 270 Then
                    'Sharp Turn
                    If bLeft = True Then
                        InstructionText = "Turn sharp left on to "
                    Else
                        InstructionText = "Turn sharp right on to "
                    End If
                ElseIf AbsAngleDif >= 90 And AbsAngleDif < 135 Or AbsAngleDif >= 225 And AbsAngleDif <= 270 Then
                    'Turn
                    If bLeft = True Then
                        InstructionText = "Turn left on to "
                    Else
                        InstructionText = "Turn right on to "
                    End If
                ElseIf AbsAngleDif >= 135 And AbsAngleDif < 175 Or AbsAngleDif >= 185 And AbsAngleDif < 225 Then
                    'Bear left/right
                    If bLeft = True Then
                        InstructionText = "Bear left on to "
                    Else
                        InstructionText = "Bear right on to "
                    End If
                Else
                    'No change
                    InstructionText = "Continue straight on to "
                End If
            End If
            If RoadName <> "" Then
                InstructionText = InstructionText & RoadName
            Else
                If RoadNature = "Footpath" Then
                    InstructionText = InstructionText & "unnamed footpath"
                Else
                    InstructionText = InstructionText & "unnamed road"
                End If
            End If
        End If
        ' The distance is appended to every instruction, roundabouts and slip roads included, in
        ' kilometres or metres, or in miles or yards.
        If bMetric Then
            InstructionText = InstructionText & " for " & FormatKilometres(Distance)
        Else
            InstructionText = InstructionText & " for " & FormatMiles(Distance)
        End If
        XmlO.WriteString(InstructionText)
        XmlO.WriteEndElement() ' close 'inner' element
    End Sub

    ''' <summary>
    ''' Produces &lt;Route&gt;&lt;RouteDirections&gt;…&lt;/RouteDirections&gt;&lt;/Route&gt;, where
    ''' the inner element and its children are written by OutputRouteDirections. Closing the writer
    ''' flushes its output into the StringWriter before the text is returned.
    ''' </summary>
    Public Function XmlRouteDirections(ByVal Sis As Desktop, ByVal bMetric As Boolean) As String
        'Generates a string of route directions as XML to be passed to the electronic form
        'when a user completes a road route
        Dim sw As New System.IO.StringWriter
        Dim XmlO As New System.Xml.XmlTextWriter(sw)
        XmlO.WriteStartElement("Route")

        GenerateRouteDirections(Sis, XmlO, bMetric)

        ' close 'outer' element
        XmlO.WriteEndElement()
        XmlO.Flush()
        XmlO.Close()
        Return (sw.ToString)
    End Function


    ''' <summary>
    ''' Fills RouteDirections from one of two sources chosen by the current item. When the item
    ''' carries an OSRM::Route::Response$ value, the JSON is parsed by BuildDirectionListFromOsrm.
    ''' Otherwise directions are generated from the route line as XML and read back, and this XML
    ''' path is also taken if the existence test throws.
    ''' </summary>
    Public Sub BuildDirectionList(ByVal Sis As Desktop, ByVal RouteDirections As ArrayList, ByRef TotalDistance As String, ByVal bMetric As Boolean)
        'used in Routing Sample - builds up directions in an array
        'from XML string generated when a user completes a road route
        Dim UsesITN As Boolean = True
        Dim UsesOsrm As Boolean = False
        Dim sVariable As String = "OSRM::Route::Response$"
        Try
            ' Exists returns -1 when the variable is present, and the two flags are set so that
            ' exactly one path runs.
            If CInt(Sis.Evaluate(SIS_OT_ITEM, 0, String.Format("Exists('{0}')", sVariable))) = -1 Then
                UsesOsrm = True
                UsesITN = False
            End If
        Catch ex As Exception

        End Try

        If UsesOsrm Then
            BuildDirectionListFromOsrm(Sis.GetStr(SIS_OT_ITEM, 0, sVariable), RouteDirections, TotalDistance, bMetric)
        End If

        If UsesITN Then
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.LoadXml(XmlRouteDirections(Sis, bMetric))
            ' Selects every child of RouteDirections: each leg's coordinate and Instruction
            ' elements, and the closing Distance element.
            Dim nodes As Xml.XmlNodeList = xmlDoc.SelectNodes("/Route/RouteDirections/*")
            Dim PosX As String = ""
            Dim PosY As String = ""
            Dim Inst As String = ""
            Dim strInstructNo As Integer = 0
            ' An instruction is added once X, Y and the text have all been seen, and the three are
            ' then cleared for the next leg. Numbering starts at 1. The Distance element only sets
            ' TotalDistance, to its full text such as "Total distance: 1.25 Km".
            For Each node As Xml.XmlNode In nodes
                Select Case node.Name
                    Case "Instruction_Point_X"
                        PosX = node.InnerText
                    Case "Instruction_Point_Y"
                        PosY = node.InnerText
                    Case "Instruction"
                        Inst = node.InnerText
                    Case "Distance"
                        TotalDistance = node.InnerText
                End Select

                If Inst <> "" And PosX <> "" And PosY <> "" Then
                    strInstructNo = strInstructNo + 1
                    Dim dirInstruction As New RouteInstruction
                    dirInstruction.InstNo = strInstructNo
                    dirInstruction.X = CDbl(PosX)
                    dirInstruction.Y = CDbl(PosY)
                    dirInstruction.Instruction = Inst
                    RouteDirections.Add(dirInstruction)
                    Inst = ""
                    PosX = ""
                    PosY = ""
                End If
            Next node
        End If

    End Sub

    ''' <summary>
    ''' Prints one line per instruction as number, tab, text and CRLF, then a blank line and the
    ''' total after a tab. Nothing entries print as number 0 with empty text.
    ''' </summary>
    Public Function GetStringFromDirectionsList(ByVal Directions As ArrayList, ByVal TotalLength As String) As String
        'Creates and returns a string of Route directions from supplied array
        Dim sOuStr As New System.Text.StringBuilder
        For Each se As Object In Directions
            Dim structRouteInst As RouteInstruction
            If se Is Nothing Then
                structRouteInst = New RouteInstruction
            Else
                structRouteInst = se
            End If
            sOuStr.Append(CStr(structRouteInst.InstNo) & vbTab & structRouteInst.Instruction & vbCrLf)
        Next
        sOuStr.Append(vbCrLf & vbTab & TotalLength)
        Return sOuStr.ToString
    End Function

    ''' <summary>
    ''' Looks for gvNoGoLocusName among the tab-separated locus names in the catalog and returns
    ''' True on an exact match. Otherwise the user is asked whether to drop the no-go area. Yes
    ''' clears the name and its profile entry and returns True, so routing continues without it; No
    ''' returns False.
    ''' </summary>
    Public Function NoGoLocusAvailable(ByVal Sis As Desktop) As Boolean
        Dim vLoci() As String = Split(Sis.NolCatalog("ALocus", 0), vbTab)
        For i As Integer = 0 To vLoci.GetUpperBound(0)
            If vLoci(i) = gvNoGoLocusName Then
                Return True
            End If
        Next
        If MsgBox("No go area '" & gvNoGoLocusName & "' cannot be found" & vbCrLf & _
                  "Do you want to unset the No go area and continue", vbYesNo, "No go area not found") = vbYes Then
            gvNoGoLocusName = ""
            Sis.SetProfileStr("RoutingTools::NoGoLocusName$", "")
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Deletes the named locus only from the open NOL whose name matches the _DefaultNol$ setting.
    ''' Errors, such as the locus not existing, are ignored.
    ''' </summary>
    Public Sub DeleteLocus(ByVal Sis As Desktop, ByVal LocusName As String)
        Dim nNols As Integer
        Dim sWork As String
        Dim iCurrentNol As Integer
        nNols = Sis.GetNumNol()
        sWork = Sis.GetStr(2, 0, "_DefaultNol$")
        For iCurrentNol = 0 To nNols - 1
            If Sis.GetStr(8, iCurrentNol, "_name$") = sWork Then
                Try
                    Sis.DeleteNolObject(CType(iCurrentNol, Short), "ALocus", LocusName)
                Catch eR As Exception

                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the route pen on the current item and rebuilds "RouteLine" to hold just that item,
    ''' which AnnotateRouteLine then opens as item 0. The current item therefore has to be the route
    ''' line.
    ''' </summary>
    Public Sub StyleRouteLine(ByVal Sis As Desktop, ByVal Annotate As Boolean)
        'Style the route line appropriately and - if required - apply annotation
        Sis.SetStr(SIS_OT_ITEM, 0, "_pen$", GvRoutePen)
        Sis.UpdateItem()

        EmptyList(Sis, "RouteLine")
        Sis.AddToList("RouteLine")

        If Annotate Then
            AnnotateRouteLine(Sis)
        End If
    End Sub

    ''' <summary>
    ''' A negative overlay number leaves the combo empty and disabled. Otherwise the overlay's
    ''' schema is loaded as "TempSchema", each column's description is added, and the list is
    ''' sorted. GetFormulaFromDescription loads the same schema name, so it can map a chosen
    ''' description back to its formula.
    ''' </summary>
    Public Sub PopulateSchemaCombo(ByVal Sis As Desktop, ByVal cb As ComboBox, ByVal OverlayNo As Integer)
        'Sub to load the schema selected from OverlayNo and populate the combobox
        'cb with the description fields
        Dim i As Integer

        cb.Items.Clear()

        If OverlayNo < 0 Then
            cb.Enabled = False
            Exit Sub
        End If

        Sis.GetOverlaySchema(CType(OverlayNo, Short), "TempSchema")
        Sis.LoadSchema("TempSchema")

        For i = 0 To Sis.GetInt(11, 0, "_nColumns&") - 1
            Dim sWork As String = Sis.GetStr(12, i, "_description$")
            cb.Items.Add(sWork)
        Next
        cb.Enabled = True
        cb.Sorted = True
    End Sub

    ''' <summary>
    ''' Lists every overlay in number order, so a SelectedIndex is an overlay number, and selects
    ''' the one named savedName when there is one.
    ''' </summary>
    Public Sub PopulateOverlayCombo(ByVal Sis As Desktop, ByVal cb As ComboBox, ByVal savedName As String)
        cb.Items.Clear()
        For i As Integer = 0 To Sis.GetInt(4, 0, "_nOverlay&") - 1
            cb.Items.Add(Sis.GetStr(5, i, "_name$"))
        Next
        ' IndexOf gives -1 when savedName is absent, which leaves nothing selected.
        cb.SelectedIndex = cb.Items.IndexOf(savedName)
    End Sub

    ''' <summary>
    ''' Loads the overlay's schema as "TempSchema" and returns the formula of the first column whose
    ''' description matches exactly, or an empty string when none does.
    ''' </summary>
    Public Function GetFormulaFromDescription(ByVal Sis As Desktop, ByVal OverlayNo As Integer, ByVal Description As String) As String
        GetFormulaFromDescription = ""
        Sis.GetOverlaySchema(CType(OverlayNo, Short), "TempSchema")
        Sis.LoadSchema("TempSchema")
        Dim cols As Integer = Sis.GetInt(11, 0, "_nColumns&")
        For i As Integer = 0 To cols - 1
            If Sis.GetStr(12, i, "_description$") = Description Then
                Return Sis.GetStr(12, i, "_formula$")
            End If
        Next
    End Function

    ''' <summary>
    ''' Compares the squared distance with the squared tolerance, so no square root is needed. For
    ''' example, (0,0) and (0.6,0.8) with tolerance 1 give 0.36 + 0.64 = 1, which counts as
    ''' coincident.
    ''' </summary>
    Public Function PointsAreCoincident(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal Tolerance As Double) As Boolean
        'Returns true if the distance between two points
        'is less than or equal to the Tolerance supplied
        Dim AbsX As Double
        Dim AbsY As Double
        Dim TolSqd As Double

        AbsX = Math.Abs(x1 - x2)
        AbsY = Math.Abs(y1 - y2)
        TolSqd = Tolerance * Tolerance

        Return (AbsX * AbsX + AbsY * AbsY <= TolSqd)
    End Function

    ''' <summary>
    ''' The comparison is exact and case-sensitive, and an empty name returns False without
    ''' searching. The loop converts each item to String, so the combo has to hold strings.
    ''' </summary>
    Public Function NameInCombo(ByVal cb As ComboBox, ByVal strName As String) As Boolean
        'Returns true if Name is in the combobox
        NameInCombo = False
        If strName <> "" Then
            For Each item As String In cb.Items
                If item = strName Then
                    Return True
                End If
            Next
        End If
    End Function

    Public Function IsSimpleProperty(ByVal formula As String) As Boolean
        ' Determine whether this formula is a simple column reference
        ' (no functions etc.) This includes the SIS string type suffixes
        ' since a filter just needs changing to "=" with no quotes.
        Dim re As New System.Text.RegularExpressions.Regex("^\w+[\&\#\$]$")
        Return re.IsMatch(formula)
    End Function

    Public Sub GetFirstAndLastPoints(ByVal Sis As Desktop, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double)
        ' Pre-condition:   The current item is a single line.
        ' Post-condition:  x1,y1 are the coordinates of the first vertex in the line.
        '                  x2,y2 are the coordinates of the last vertex in the line.
        Dim zDummy As Double
        Dim numPts As Integer
        'Get the start and finish xy coords for this line
        numPts = Sis.GetGeomNumPt(0)
        sisSplitPos(Sis, x1, y1, zDummy, Sis.GetGeomPt(0, 0))
        sisSplitPos(Sis, x2, y2, zDummy, Sis.GetGeomPt(0, numPts - 1))
    End Sub

    ''' <summary>
    ''' Shows two-decimal kilometres from 1000 metres up and whole metres below that. The test uses
    ''' the unrounded value, so 1234 becomes 1.23 Km while 999.6 is shown as 1000 metres.
    ''' </summary>
    Public Function FormatKilometres(ByVal metres As Double) As String
        If metres >= 1000 Then
            Return Format(metres / 1000, "0.00 Km")
        End If
        Return Format(metres, "0 metres")
    End Function

    ''' <summary>
    ''' Converts with 1.0936 yards per metre and 1760 yards per mile. Below a tenth of a mile (176
    ''' yards, about 161 metres) whole yards are shown; otherwise two-decimal miles. For example,
    ''' 100 metres is 109.36 yards and shows as 109 yards, while 200 metres is 0.124 miles and shows
    ''' as 0.12 miles.
    ''' </summary>
    Public Function FormatMiles(ByVal metres As Double) As String
        Dim yards As Double = metres * 1.0936

        Dim miles As Double = yards / 1760 '1 Mile = 1760 Yards
        If miles < 0.1 Then
            Return Format(yards, "0 yards")
        End If
        Return Format(miles, "0.00 miles")
    End Function

    ''' <summary>
    ''' Compares case-insensitively through UCase on both sides. An empty list returns False
    ''' straight away, and entries are converted to String for the comparison.
    ''' </summary>
    Public Function IsInArrayList(ByVal al As ArrayList, ByVal LookFor As String) As Boolean
        'Check if a value is in the supplied arraylist
        IsInArrayList = False
        If al.Count <> 0 Then
            Dim sWork As String = UCase(LookFor)
            For Each se As Object In al
                Dim s As String = se
                If sWork = UCase(s) Then
                    Return True
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Only GisLinkException is swallowed here, whereas DeleteList below ignores every exception.
    ''' </summary>
    Public Sub EmptyList(ByVal Sis As Desktop, ByVal ListName As String)
        ' If the list does not exist return without emptying it
        Try
            Sis.EmptyList(ListName)
        Catch e As GisLinkException
        End Try
    End Sub

    Public Sub DeleteList(ByVal Sis As Desktop, ByVal ListName As String)
        ' If the list does not exist return without deleting it
        Try
            Sis.Delete(ListName)
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears AlAttsWithLastChar, then adds one formula per description in AdditionalAtts, keeping
    ''' the same order and index. A description with no matching column adds an empty string.
    ''' GetFormulaFromDescription reloads the schema for each description.
    ''' </summary>
    Public Sub MakeAlFieldList(ByVal Sis As Desktop, ByVal OverlayNo As Integer, ByVal AdditionalAtts As ArrayList, ByVal AlAttsWithLastChar As ArrayList)
        Dim WorkFormula As String
        AlAttsWithLastChar.Clear()
        'Add columns specified by the user to the list
        For Each sWork As String In AdditionalAtts
            WorkFormula = GetFormulaFromDescription(Sis, OverlayNo, sWork)
            AlAttsWithLastChar.Add(WorkFormula)
        Next
    End Sub

    ''' <summary>
    ''' The greedy .* runs up to the last backslash, and the name must end in a dot followed by word
    ''' characters. "C:\Apps\Tools\Route.dll" gives "Route.dll"; text without a backslash or an
    ''' extension gives an empty string.
    ''' </summary>
    Public Function GetFileNameFromFullPath(ByVal Filename As String) As String
        Dim Match As System.Text.RegularExpressions.Match = Regex.Match(Filename, "^.*\\(?<Name>.*\.\w+)$", RegexOptions.IgnoreCase)
        Return Match.Groups("Name").ToString
    End Function

    ''' <summary>
    ''' Uses the same split as above but keeps the part before the last backslash, so
    ''' "C:\Apps\Tools\Route.dll" gives "C:\Apps\Tools".
    ''' </summary>
    Public Function GetFolderFromFileName(ByVal Filename As String) As String
        Dim Match As System.Text.RegularExpressions.Match = Regex.Match(Filename, "^(?<Path>.*)\\.*\.\w+$", RegexOptions.IgnoreCase)
        Return Match.Groups("Path").ToString
    End Function

    ''' <summary>
    ''' Looks for a shortcut, in the Custom folder under the application's startup path or in one of
    ''' its direct subfolders, whose target file name equals dllToLookFor ignoring case, and returns
    ''' that target's folder. Shortcuts are resolved through the Windows Script Host shell, and the
    ''' top folder is searched before the subfolders. The first match wins; no match, or any
    ''' exception, gives an empty string.
    ''' </summary>
    Public Function GetShortcutTargetFolder(ByVal dllToLookFor As String) As String
        Dim sReturn As New System.Text.StringBuilder
        Dim sCustomPath As String = Application.StartupPath & "\Custom"
        Try
            If System.IO.Directory.Exists(sCustomPath) Then
                Dim shortcutList As New List(Of String)
                Dim DirInfo As New System.IO.DirectoryInfo(sCustomPath)
                Dim FileList() As System.IO.FileInfo
                FileList = DirInfo.GetFiles("*.lnk")
                For Each File As System.IO.FileInfo In FileList
                    shortcutList.Add(sCustomPath & "\" & File.Name)
                Next
                With DirInfo
                    For Each shortcut As String In shortcutList
                        Dim shortcutFile As IWshRuntimeLibrary.IWshShortcut = CType(New IWshRuntimeLibrary.WshShell().CreateShortcut(shortcut), IWshRuntimeLibrary.IWshShortcut)
                        If UCase(GetFileNameFromFullPath(shortcutFile.TargetPath)) = UCase(dllToLookFor) Then
                            sReturn.Append(GetFolderFromFileName(shortcutFile.TargetPath))
                            Return sReturn.ToString
                        End If
                    Next
                    For Each subDirInfo As System.IO.DirectoryInfo In .GetDirectories
                        Dim sFolder As String = sCustomPath & "\" & subDirInfo.Name
                        Dim dirInfoFolder As New System.IO.DirectoryInfo(sFolder)
                        shortcutList.Clear()
                        Dim FileList2() As System.IO.FileInfo
                        FileList2 = dirInfoFolder.GetFiles("*.lnk")
                        For Each File As System.IO.FileInfo In FileList2
                            shortcutList.Add(sFolder & "\" & File.Name)
                        Next
                        For Each shortcut As String In shortcutList
                            Dim shortcutFile As IWshRuntimeLibrary.IWshShortcut = CType(New IWshRuntimeLibrary.WshShell().CreateShortcut(shortcut), IWshRuntimeLibrary.IWshShortcut)
                            If UCase(GetFileNameFromFullPath(shortcutFile.TargetPath)) = UCase(dllToLookFor) Then
                                sReturn.Append(GetFolderFromFileName(shortcutFile.TargetPath))
                                Return sReturn.ToString
                            End If
                        Next
                    Next subDirInfo
                End With
            End If
        Catch exErr As Exception

        End Try
        Return sReturn.ToString
    End Function

    ''' <summary>
    ''' Matches TemplateName between word boundaries in the print-template catalog. When it is
    ''' absent, RouteDirectionsTemplate.nol from the folder found by GetShortcutTargetFolder for
    ''' this assembly's DLL is inserted and the catalog checked again. A failed insert returns
    ''' False.
    ''' </summary>
    Public Function PrintTemplateAvailable(ByVal Sis As Desktop, ByVal TemplateName As String) As Boolean
        Dim bTemplateFound As Boolean = False
        Dim sTemplates As String = Sis.NolCatalog("APrintTemplate", 0)
        Dim templateCheck As New Regex("\b" & TemplateName & "\b")
        If templateCheck.Match(sTemplates).Success Then
            bTemplateFound = True
        Else
            Dim sNolFile As String = GetShortcutTargetFolder(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".dll") & "\RouteDirectionsTemplate.nol"
            Try
                Sis.NolInsert(sNolFile, 0, -1)
                sTemplates = Sis.NolCatalog("APrintTemplate", 0)
                If templateCheck.IsMatch(sTemplates) Then
                    bTemplateFound = True
                End If
            Catch ex As Exception
                bTemplateFound = False
            End Try
        End If
        Return bTemplateFound
    End Function

    Public Sub SetValuesAndFilters(ByVal Sis As Desktop, ByVal NoGoLabel As Label)
        ' When the Cap is loaded, do any calculations/filter creation which
        ' only needs doing once and which is independent of item type/overlay.
        Sis.CreateClassTreeFilter("LinksOnly", "-Item +Link")
        Sis.CreateClassTreeFilter("NodesOnly", "-Item +Node")
        Sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")
        Sis.CreateClassTreeFilter("PointFilter", "-Item +Point")
        Sis.CreateClassTreeFilter("PhotoFilter", "-Item +Photo")

        GvITN = New SpeedITN(Sis)
        GvITN.ReadSpeedsFromOptionsDatabase()

        GvHighways = New SpeedHighways(Sis)
        GvHighways.ReadSpeedsFromOptionsDatabase()

        GvOpenRoads = New SpeedOpenRoads(Sis)
        GvOpenRoads.ReadSpeedsFromOptionsDatabase()

        GvOwnExpression = Sis.GetProfileStr("RoutingTools::UserFormula$", "")
        gvNoGoLocusName = Sis.GetProfileStr("RoutingTools::NoGoLocusName$", "")
        ' A Nothing label is accepted; otherwise the label is shown only when a no-go area is set.
        If Not IsNothing(NoGoLabel) Then
            If gvNoGoLocusName = "" Then
                NoGoLabel.Text = ""
                NoGoLabel.Visible = False
            Else
                NoGoLabel.Text = "No go area: " & gvNoGoLocusName
                NoGoLabel.Visible = True
            End If
        End If
        GvOsrmDb = Sis.GetProfileStr("RoutingTools::Osrm::Database$", "")
        GvRoutePen = Sis.GetProfileStr("RoutingTools::RoutePen$", "P_SOLID_255:0:0_-40R_0")
        ' The profile value "MS", which is also the default, selects minutes and seconds; any
        ' other text selects decimal minutes.
        TimeOutputFormat = If(Sis.GetProfileStr("RoutingTools::TimeFormat$", "MS") = "MS", TIME_MINUTES_AND_SECONDS, TIME_DECIMAL_MINUTES)

        originalFormulaCaching = Sis.GetInt(2, 0, "_FormulaCache&")
        Sis.SetInt(2, 0, "_FormulaCache&", 7)

        _sphericalCoordinates = (Sis.GetAxesType() = 1)
    End Sub

    ''' <summary>
    ''' Passes the arguments to a TopMostMessageBox and returns the result of its show.
    ''' </summary>
    Public Function TopMostMsgBox(ByVal prompt As String, ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal title As String) As MsgBoxResult
        Dim msgBox As New TopMostMessageBox(prompt, button, icon, title)
        Return msgBox.show
    End Function

    ''' <summary>
    ''' Returns True as soon as any link or node lies inside the current display extent on a
    ''' qualifying overlay. With limitToSnappable, only overlays whose _status&amp; is at least 2
    ''' are checked. An overlay qualifies when its dataset number can be read, is above 0, and has
    ''' the class ABdsDts or AInternalDts. TempList is emptied after each scan.
    ''' </summary>
    Public Function topologyInViewExtent(ByVal sis As Talbenor.SIS.GisLink.Library.Desktop, ByVal limitToSnappable As Boolean) As Boolean
        Dim x1 As Double, y1 As Double, z1 As Double
        Dim x2 As Double, y2 As Double, z2 As Double
        Dim displayExtent As String = sis.GetDisplayExtent
        sisSplitExtent(sis, x1, y1, z1, x2, y2, z2, displayExtent)
        sis.CreateRectLocus("ViewExtent", x1, y1, x2, y2)
        sis.ChangeLocusTestMode("ViewExtent", 2, 1)
        sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")
        For i As Integer = 0 To sis.GetInt(4, 0, "_nOverlay&") - 1 Step 1
            Dim status = sis.GetInt(5, i, "_status&")
            If (limitToSnappable And status >= 2) Or Not limitToSnappable Then
                Dim dataset As Integer = 0
                Try
                    dataset = sis.GetInt(5, i, "_nDataset&")
                Catch
                End Try
                If dataset > 0 Then
                    Dim clssName = sis.GetStr(6, dataset, "_class$")
                    If clssName = "ABdsDts" Or clssName = "AInternalDts" Then
                        Dim itemsFound = sisLib.sisScanOverlay(sis, "TempList", i, "TopologyFilter", "ViewExtent")
                        sisLib.sisEmptyList(sis, "TempList")
                        If itemsFound > 0 Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Zero counts as valid; only negative or unconvertible text is rejected. result is written
    ''' only on success, so otherwise it keeps the caller's value.
    ''' </summary>
    Public Function isPositiveNumber(ByVal userInput As String, ByRef result As Double) As Boolean
        If IsNothing(userInput) Then Return False
        If userInput = "" Then Return False

        Dim re As Double = 0
        Try
            re = CDbl(userInput)
            If re < 0 Then Return False
            result = re
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same rules as isPositiveNumber. CInt rounds fractional text to the nearest
    ''' integer with halves going to even, so "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    Public Function isPositiveInteger(ByVal userInput As String, ByRef result As Integer) As Boolean
        If IsNothing(userInput) Then Return False
        If userInput = "" Then Return False

        Dim re As Integer = 0
        Try
            re = CInt(userInput)
            If re < 0 Then Return False
            result = re
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the planar distance unless coordinates are spherical and _crs is set. In that case
    ''' MeasureGreatCircle is used, and if it throws, the planar formula is applied to the raw
    ''' coordinates. For example, (0,0) to (3,4) is 5 in the planar case.
    ''' </summary>
    Public Function GetDistanceBetween2Points(ByVal sis As Desktop, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        If _sphericalCoordinates Then
            If _crs = "" Then
                Dim dx As Double = x1 - x2
                Dim dy As Double = y1 - y2
                Return Math.Sqrt(dx * dx + dy * dy)
            End If
            Try
                Return sis.MeasureGreatCircle(x1, y1, 0, x2, y2, 0, _crs)
            Catch ex As Exception
                Dim dx As Double = x1 - x2
                Dim dy As Double = y1 - y2
                Return Math.Sqrt(dx * dx + dy * dy)
            End Try
        Else
            Dim dx As Double = x1 - x2
            Dim dy As Double = y1 - y2
            Return Math.Sqrt(dx * dx + dy * dy)
        End If
    End Function
    ''' <summary>
    ''' Returns False when there are no overlays or the number is out of range. Reading
    ''' _nDataset&amp; serves as a probe: if it throws, the overlay counts as not visible; otherwise
    ''' a _status&amp; of 1 or more counts as visible.
    ''' </summary>
    Public Function isOverlayVisible(ByVal sis As Desktop, ByVal overlayNo As Integer) As Boolean

        Dim nOverlay = sis.GetInt(4, 0, "_nOverlay&")
        If nOverlay = 0 Then Return False
        If overlayNo < 0 Or overlayNo >= nOverlay Then Return False
        Try
            sis.GetInt(5, overlayNo, "_nDataset&")
            If sis.GetInt(5, overlayNo, "_status&") >= 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saved formulae sit back to back in one profile string as "&lt;name:formula&gt;" entries.
    ''' Putting a tab between each "&gt;&lt;" pair and splitting on tab separates them, and the
    ''' regex takes the text before the first colon as the name.
    ''' "&lt;Fast:_length#/10&gt;&lt;Slow:_length#/5&gt;" therefore lists Fast and Slow. The
    ''' optional "-- current --" entry goes first and is selected; without it, nothing is selected.
    ''' </summary>
    Public Sub LoadNamedFormulaIntoCombo(ByVal sis As Desktop, ByVal cb As ComboBox, ByVal AddCurrentOption As Boolean)
        cb.Items.Clear()
        ' Are we storing a custom formula? If so, we need to add a "current" option to the list
        If (AddCurrentOption) Then
            cb.Items.Add("-- current --")
        End If
        Dim regexUserFormula As String = "(?i)\<(?<CONFIG>.+?):.*?\>"

        Dim profile As String = sis.GetProfileStr("RoutingTools::SavedUserFormulae$", "")
        Dim userFormulae = profile.Replace("><", ">" & vbTab.ToString & "<").Split(vbTab)

        For i As Integer = 0 To userFormulae.GetUpperBound(0) Step 1
            If Not String.IsNullOrWhiteSpace(userFormulae(i)) Then
                Dim Match As System.Text.RegularExpressions.Match = Regex.Match(userFormulae(i), regexUserFormula, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If Match.Success Then
                    Dim configName = Match.Groups("CONFIG").ToString
                    cb.Items.Add(configName)
                End If
            End If
        Next
        If AddCurrentOption Then
            cb.SelectedIndex = 0
        Else
            cb.SelectedIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Parses the same profile string as LoadNamedFormulaIntoCombo. For each entry it adds a
    ''' RoutingOption built from "OWN_EXPRESSION - name", the name and its formula; entries with a
    ''' blank formula are skipped.
    ''' </summary>
    Public Sub AddNamedFormulaIntoCombo(ByVal sis As Desktop, ByVal cb As ComboBox)
        Dim regexUserFormula As String = "(?i)\<(?<CONFIG>.+?):.*?\>"
        Dim profile As String = sis.GetProfileStr("RoutingTools::SavedUserFormulae$", "")
        Dim userFormulae = profile.Replace("><", ">" & vbTab.ToString & "<").Split(vbTab)

        For i As Integer = 0 To userFormulae.GetUpperBound(0) Step 1
            If Not String.IsNullOrWhiteSpace(userFormulae(i)) Then
                Dim Match As System.Text.RegularExpressions.Match = Regex.Match(userFormulae(i), regexUserFormula, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If Match.Success Then
                    Dim configName = Match.Groups("CONFIG").ToString
                    Dim formula = ExtractUserFormulaFromConfig(userFormulae(i))
                    If Not String.IsNullOrWhiteSpace(formula) Then
                        cb.Items.Add(New RoutingOption($"OWN_EXPRESSION - {configName}", configName, formula))
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the whole "&lt;name:formula&gt;" entry whose name equals ConfigName exactly, or an
    ''' empty string when none does; the first match wins.
    ''' </summary>
    Public Function FindNamedFormulaInSettings(ByVal sis As Desktop, ByVal ConfigName As String) As String
        Dim userEnteredConfig As String = ""
        Dim regexUserFormula As String = "(?i)\<(?<CONFIG>.+?):.*?\>"
        Dim profile As String = sis.GetProfileStr("RoutingTools::SavedUserFormulae$", "")
        Dim userFormulae = profile.Replace("><", ">" & vbTab.ToString & "<").Split(vbTab)

        For i As Integer = 0 To userFormulae.GetUpperBound(0) Step 1
            If Not String.IsNullOrWhiteSpace(userFormulae(i)) Then
                Dim Match As System.Text.RegularExpressions.Match = Regex.Match(userFormulae(i), regexUserFormula, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If Match.Success AndAlso Match.Groups("CONFIG").ToString = ConfigName Then
                    ' found it!
                    userEnteredConfig = userFormulae(i)
                    Exit For
                End If
            End If
        Next
        Return userEnteredConfig
    End Function
    ''' <summary>
    ''' InStr gives the 1-based position of the first colon, and Mid takes everything after it
    ''' except the last character. For "&lt;Fast:_length#/10&gt;" (18 characters, colon at 6), that
    ''' is Mid(s, 7, 11) = "_length#/10". Colons inside the formula are kept, since only the first
    ''' one splits.
    ''' </summary>
    Public Function ExtractUserFormulaFromConfig(ByVal strConfig As String) As String
        Dim loc = InStr(strConfig, ":", CompareMethod.Text)
        Return Mid(strConfig, loc + 1, Len(strConfig) - loc - 1) 'chop off enclosing <>
    End Function
    ''' <summary>
    ''' With no selection, shows a message and returns False. An item starting with "--" stands for
    ''' the current formula and leaves the profile unchanged. Otherwise the saved entry for the
    ''' selected name is looked up and its formula written to RoutingTools::UserFormula$; a name
    ''' with no entry shows an error message and returns False.
    ''' </summary>
    Public Function recallUserFormula(ByVal sis As Desktop, ByVal cb As ComboBox) As Boolean
        If cb.SelectedIndex = -1 Then
            MsgBox("No expression selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            recallUserFormula = False
        Else
            If cb.SelectedItem.ToString.StartsWith("--") Then
                ' don't need to do anything
                recallUserFormula = True
            Else
                Dim userEnteredConfig = FindNamedFormulaInSettings(sis, CStr(cb.SelectedItem))
                If userEnteredConfig = "" Then
                    MsgBox("Unable to reload named expression - please report", MsgBoxStyle.Critical, gvMsgBoxTitle)
                    recallUserFormula = False
                Else
                    Dim userFormula As String = ExtractUserFormulaFromConfig(userEnteredConfig)
                    sis.SetProfileStr("RoutingTools::UserFormula$", userFormula)
                    recallUserFormula = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Scans the links within the circle around (x, y) into "linksAtPoint", then filters that list
    ''' for _bAuto&amp; equal to 0. Any such link gives NotAutomatic, otherwise Automatic, and no
    ''' links at all gives NoneFound. The radius is passed to the locus as given, and each list is
    ''' emptied when it was filled.
    ''' </summary>
    Public Function linksAreAutomatic(ByVal sis As Desktop, ByVal x As Double, ByVal y As Double, ByVal snapRadiusInMetres As Double) As globals.AutoLinkStatus
        sis.CreateCircleLocus("circleLocus", x, y, snapRadiusInMetres)
        sis.ChangeLocusTestMode("circleLocus", 2, 2)
        sis.CreateClassTreeFilter("LinksFilter", "-Item +Link")
        ' first see if there are any links within this circle
        If sis.Scan("linksAtPoint", "H", "LinksFilter", "circleLocus") > 0 Then
            ' only need to evaluate if there are links here
            sis.CreatePropertyFilter("nonAutoLinksFilter", "_bAuto&=0")
            Dim nonAutoCount As Integer = sis.ScanList("nonAuto", "linksAtPoint", "nonAutoLinksFilter", "")
            If nonAutoCount > 0 Then
                sis.EmptyList("nonAuto")
            End If
            sis.EmptyList("linksAtPoint")
            If nonAutoCount > 0 Then
                Return globals.AutoLinkStatus.NotAutomatic
            Else
                Return globals.AutoLinkStatus.Automatic
            End If
        Else
            Return globals.AutoLinkStatus.NoneFound
        End If
    End Function
    ''' <summary>
    ''' For spherical coordinates, converts metres to degrees using 111320 metres per degree, scaled
    ''' by the cosine of the latitude midway between the bottom and top of the display extent.
    ''' Projected coordinates return the value unchanged. At a mid-latitude of 60 degrees, 1.5
    ''' metres gives 1.5 / 111320 × 0.5 ≈ 0.0000067 degrees.
    ''' </summary>
    Public Function adjustedRadius(ByVal sis As Desktop, ByVal radiusInMetres As Double) As Double
        Dim metresPerDegree As Integer
        Dim displayExtent As String
        Dim x1, y1, z1, x2, y2, z2 As Double
        If _sphericalCoordinates Then
            metresPerDegree = 111320
            displayExtent = sis.GetDisplayExtent
            sisSplitExtent(sis, x1, y1, z1, x2, y2, z2, displayExtent)
            Dim latitudeInRadians As Double = (y1 + y2) / 2 * Math.PI / 180
            Dim radiusInDegrees As Double = 1 / metresPerDegree * radiusInMetres
            Dim cosLatitude As Double = Math.Cos(latitudeInRadians)
            Return Math.Abs(radiusInDegrees * cosLatitude)
        Else
            Return radiusInMetres
        End If
    End Function
    ''' <summary>
    ''' Lists the simple column references of an overlay's schema, leaving out float columns (suffix
    ''' #) when AllowFloats is False, and selects propertyToSelect when it is among them. A negative
    ''' overlay number just empties the combo. Otherwise the schema is loaded as "OverlaySchema" and
    ''' the combo is emptied before refilling, so a property that is not found leaves nothing
    ''' selected.
    ''' </summary>
    Public Sub LoadPropertyNames(ByVal sis As Desktop, ByVal OverlayNo As Integer, ByVal cboAttribute As ComboBox, ByVal AllowFloats As Boolean, ByVal propertyToSelect As String)
        If OverlayNo >= 0 Then
            Dim indexToSelect As Integer = -1

            ' get the schema for this overlay
            sis.GetOverlaySchema(OverlayNo, "OverlaySchema")
            sis.LoadSchema("OverlaySchema")

            ' each column in the schema
            Dim schemaColumns As Integer = sis.GetInt(11, 0, "_nColumns&")

            ' empty the combo
            cboAttribute.Items.Clear()

            For iSchema As Integer = 0 To schemaColumns - 1

                'Attr name doesn't appear in overlay schema, so let's
                'look at how it is made up

                ' set true until we find a barrier
                Dim bAdd As Boolean = True
                Dim formula As String = sis.GetStr(12, iSchema, "_formula$")
                If IsSimpleProperty(formula) = False Then
                    ' not a simple column reference
                    bAdd = False
                End If

                If AllowFloats = False And Right(formula, 1) = "#" Then
                    bAdd = False
                End If

                If bAdd Then
                    ' add this attribute to the combo
                    cboAttribute.Items.Add(formula)

                    ' is it the one we want to select?
                    If formula = propertyToSelect Then
                        indexToSelect = cboAttribute.Items.Count - 1
                    End If
                End If

            Next

            ' select the one we were after
            If indexToSelect > -1 Then
                cboAttribute.SelectedIndex = indexToSelect
            End If

        Else
            ' empty down the combo
            cboAttribute.Items.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Looks for objectName among the tab-separated entries of the catalog for objectType. If it is
    ''' absent, RouteDirectionsTemplate.nol from the folder given by GetShortcutTargetFolder is
    ''' inserted and the catalog checked again. The insert happens only if the file exists and no
    ''' open NOL already has that name, ignoring case. A failing first catalog read shows a warning
    ''' and returns False; failures after that leave the result False.
    ''' </summary>
    Public Function ObjectAvailable(ByVal sis As Desktop, ByVal objectType As String, ByVal objectName As String) As Boolean
        Dim bAvailable As Boolean = False
        Dim catalog As String = Nothing
        Try
            catalog = sis.NolCatalog(objectType, 0)
        Catch ex As Exception
            TopMostMsgBox("NolCatalog failed: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
            Return False
        End Try
        Dim list = catalog.Split(vbTab)
        For Each item In list
            If item = objectName Then
                bAvailable = True
                Exit For
            End If
        Next

        'Object not available in catalog so see if name has been shared
        If Not bAvailable Then
            Dim shareName As String = GetShortcutTargetFolder(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ".dll") & "\RouteDirectionsTemplate.nol"
            If System.IO.File.Exists(shareName) Then
                'Loop through the currently open NOLs to see if
                'this NOL has already been opened
                Dim openNol As Boolean = True
                For i As Integer = 0 To sis.GetNumNol - 1
                    If sis.GetStr(8, i, "_name$").ToUpper = shareName.ToUpper Then
                        openNol = False
                        ' found it so don't need to search any more
                        Exit For
                    End If
                Next
                If openNol Then
                    Try
                        sis.NolInsert(shareName, 0, -1)
                        'check if NOL has been added to the catalog
                        catalog = sis.NolCatalog(objectType, 0)
                        list = catalog.Split(vbTab)
                        For Each item In list
                            If item = objectName Then
                                bAvailable = True
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        Return bAvailable
    End Function
    ''' <summary>
    ''' Returns the path of fileName in a routing tools folder under the user's application data,
    ''' creating the folder if needed. Any existing file is deleted so the caller starts without
    ''' one. If that deletion fails, a message is shown and an empty string returned.
    ''' </summary>
    Public Function MakeDatabaseName(ByVal fileName As String) As String
        Dim tempFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "MapworksRoutingTools")
        IO.Directory.CreateDirectory(tempFolder)
        tempFolder = IO.Path.Combine(tempFolder, fileName)
        If IO.File.Exists(tempFolder) Then
            Try
                IO.File.Delete(tempFolder)
            Catch ex As Exception
                MsgBox("Unable to delete " & tempFolder & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, gvMsgBoxTitle)
                Return ""
            End Try
        End If
        Return tempFolder
    End Function
    ''' <summary>
    ''' An empty name is ignored, and so are delete errors.
    ''' </summary>
    Public Sub DisposeOfDatabase(ByVal dbName As String)
        If dbName <> "" Then
            Try
                If IO.File.Exists(dbName) Then
                    IO.File.Delete(dbName)
                End If
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the measurement choices in a fixed order. SHORTEST_SIS comes first, then
    ''' SHORTEST_OSRM when an OSRM database is set in the profile and the command is neither
    ''' Isochrones nor MultiPoint_Bulk. The three SPEED_ options follow, then OWN_EXPRESSION and any
    ''' named formulae when a user formula is set, and STRAIGHTLINE only for LinkPoints, MatchPoints
    ''' and MultiPoint_Individual. The saved mode is then selected; if it is not among the choices,
    ''' nothing is selected and False is returned.
    ''' </summary>
    Public Function SetUpMeasurementOption(ByVal sis As Desktop, ByVal MeasurementCombo As ComboBox, ByVal Command As RoutingCommand) As Boolean
        Dim optionFound As Boolean = False
        MeasurementCombo.Items.Clear()
        MeasurementCombo.Items.Add(New RoutingOption("SHORTEST_SIS"))

        ' can't run bulk isochrones using OSRM
        ' also if Routing Tools adds a way of calling OSRM to generate isochrones, then remove from here
        If Command <> globals.RoutingCommand.Isochrones And Command <> globals.RoutingCommand.MultiPoint_Bulk Then
            If sis.GetProfileStr("RoutingTools::Osrm::Database$", "") <> "" Then
                MeasurementCombo.Items.Add(New RoutingOption("SHORTEST_OSRM"))
            End If
        End If
        MeasurementCombo.Items.Add(New RoutingOption("SPEED_HIGHWAYS"))
        MeasurementCombo.Items.Add(New RoutingOption("SPEED_OPENROADS"))
        MeasurementCombo.Items.Add(New RoutingOption("SPEED_ITN"))
        If Not String.IsNullOrWhiteSpace(GvOwnExpression) Then
            MeasurementCombo.Items.Add(New RoutingOption("OWN_EXPRESSION"))
            AddNamedFormulaIntoCombo(sis, MeasurementCombo)
        End If
        If Command = globals.RoutingCommand.LinkPoints Or Command = globals.RoutingCommand.MatchPoints Or Command = globals.RoutingCommand.MultiPoint_Individual Then
            ' option not available for "To Nearest" processing
            MeasurementCombo.Items.Add(New RoutingOption("STRAIGHTLINE"))
        End If

        Dim valueToSelect As String = sis.GetProfileStr("RoutingTools::MeasurementOption$", "SHORTEST_SIS")
        Dim indexToSelect As Integer = -1
        For i As Integer = 0 To MeasurementCombo.Items.Count - 1
            Dim ro As RoutingOption = MeasurementCombo.Items.Item(i)
            If (ro.Mode = valueToSelect) Then
                indexToSelect = i
                optionFound = True
                Exit For
            End If
        Next
        MeasurementCombo.SelectedIndex = indexToSelect
        Return optionFound
    End Function
    ''' <summary>
    ''' Saves the selected mode, or SHORTEST_SIS when nothing is selected. The no-go label is shown
    ''' or hidden according to RoutingSupportsNoGoLocus, but only when there is a selection.
    ''' </summary>
    Public Sub SaveMeasurementOption(ByVal sis As Desktop, ByVal MeasurementCombo As ComboBox, ByVal NoGoLabel As Label)

        Dim valueToSave As String = "SHORTEST_SIS"
        If MeasurementCombo.SelectedIndex <> -1 Then
            Dim ro As RoutingOption = MeasurementCombo.Items.Item(MeasurementCombo.SelectedIndex)
            valueToSave = ro.Mode
            If RoutingSupportsNoGoLocus(valueToSave) Then
                NoGoLabel.Visible = True
            Else
                NoGoLabel.Visible = False
            End If
        End If
        sis.SetProfileStr("RoutingTools::MeasurementOption$", valueToSave)

    End Sub
    ''' <summary>
    ''' True only for the three SPEED_ modes.
    ''' </summary>
    Public Function IsTimeBasedRouting(ByVal RoutingMode As String) As Boolean

        IsTimeBasedRouting = False

        If RoutingMode = "SPEED_HIGHWAYS" Or RoutingMode = "SPEED_OPENROADS" Or RoutingMode = "SPEED_ITN" Then
            Return True
        End If

    End Function
    ''' <summary>
    ''' Every mode except SHORTEST_OSRM and STRAIGHTLINE counts as supporting a no-go area, unknown
    ''' names included.
    ''' </summary>
    Public Function RoutingSupportsNoGoLocus(ByVal RoutingMode As String) As Boolean
        Dim supports As Boolean = True
        If RoutingMode = "SHORTEST_OSRM" Or RoutingMode = "STRAIGHTLINE" Then
            supports = False
        End If
        Return supports
    End Function
    ''' <summary>
    ''' The first pattern needs the whole expression to start with _length# and a division, and to
    ''' end by dividing or multiplying by one of two fixed factors, optionally followed by a closing
    ''' bracket, as in "_length#/(speed*0.06)". The second pattern looks anywhere for a
    ''' multiplication by 60 over 1609.344.
    ''' </summary>
    Public Function ExpressionHasConversionToMinutes(ByVal Expression As String) As Boolean

        ExpressionHasConversionToMinutes = False

        If Regex.IsMatch(Expression, "^_length#\s*/.+[/\*](0\.06|0\.0372833)\)?$") Or _
           Regex.IsMatch(Expression, "\*\s*(\s*60\s*/\s*1609.344\s*)") Then
            Return True
        End If

    End Function
    ' convert either a decimal number of minutes, or a time in the format Minutes:Seconds into a decimal
    Public Function DbleFromTime(ByVal Limit As String) As Double
        ' Text in the form minutes:seconds, with seconds from 00 to 59, becomes minutes plus
        ' seconds/60, so "5:30" is 5.5 and "90:05" is about 90.083. Anything else goes to CDbl, so
        ' "7.25" gives 7.25, and text in neither form raises CDbl's conversion error.
        DbleFromTime = 0
        ' check that the time is in the correct format
        If Not Regex.IsMatch(Limit, "^\d+:[0-5]\d$") Then
            ' assume that the supplied time is in float format
            Return CDbl(Limit)
        Else
            Dim timeStruct As Match = Regex.Match(Limit, "^(?<minutes>\d+):(?<seconds>[0-5]\d)$")
            ' 5:00 is the same as 05:00, so if the delimiter is a colon, assume the format is minutes:seconds
            Return CDbl(timeStruct.Groups("minutes").Value) + (CDbl(timeStruct.Groups("seconds").Value) / 60)

        End If

    End Function

    ''' <summary>
    ''' Returns True when exactly one item is selected and it is a Line. For any other single
    ''' selection, the item's dataset is scanned through a Line-only filter. Exactly one result
    ''' replaces the selection with that line and returns True, while several results return False.
    ''' The scan list is emptied whenever it holds items.
    ''' </summary>
    Public Function SingleLineItem(ByVal sis As Desktop) As Boolean
        Dim bLineSelected As Boolean = False
        If sis.GetNumSel = 1 Then
            sis.OpenSel(0)
            If sis.GetStr(SIS_OT_ITEM, 0, "_class$") = "Line" Then
                bLineSelected = True
            Else
                Dim itemDataset = sis.GetDataset ' dataset of currently selected item
                sis.CreateClassTreeFilter("LinesOnly", "-Item +Line")
                Dim retVal = sis.ScanDataset("SingleLineItemList", itemDataset, "LinesOnly", "") ' currently selected item scanned onto list
                If retVal > 0 Then  ' i.e. found a line
                    If retVal = 1 Then
                        sis.DeselectAll() 'found one in the same dataset, 
                        sis.OpenList("SingleLineItemList", 0) ' so open it and select it using SelectItem
                        sis.SelectItem()
                        bLineSelected = True
                    End If
                    sis.EmptyList("SingleLineItemList")
                End If
            End If
        End If
        Return bLineSelected
    End Function

    ''' <summary>
    ''' Deserializes the OSRM JSON into an OsrmRoute, which then adds the directions and total. A
    ''' parse error shows a warning and leaves RouteDirections and TotalDistance unchanged.
    ''' </summary>
    Private Sub BuildDirectionListFromOsrm(ByVal Response As String, ByVal RouteDirections As ArrayList, ByRef TotalDistance As String, ByVal bMetric As Boolean)
        Dim Serializer As New System.Web.Script.Serialization.JavaScriptSerializer
        Dim body As OsrmRoute = Nothing
        Try
            body = Serializer.Deserialize(Of OsrmRoute)(Response)
        Catch ex As Exception
            TopMostMsgBox($"Error reading OSRM response:{vbNewLine},{ex.Message}", MessageBoxButtons.OK, MessageBoxIcon.Warning, gvMsgBoxTitle)
        End Try
        If Not IsNothing(body) Then
            body.GetDirections(RouteDirections, TotalDistance, bMetric)
        End If
    End Sub

    ''' <summary>
    ''' Spherical data is returned unchanged and counted as snapped. For projected data, links are
    ''' scanned in a circle starting at Radius, doubling after each empty scan, for at most 10 scans
    ''' (up to 512 × Radius). The radius is doubled once more after a successful scan, unless it was
    ''' the tenth. So with Radius 5 and a link 12 away, the scans use 5, 10 and 20, and the
    ''' closest-point search uses 40.
    ''' </summary>
    Public Function snapToLink(ByVal mapEdit As Desktop, ByVal xIn As Double, ByVal yIn As Double, ByVal zIn As Double, ByVal Radius As Double, ByRef xOut As Double, ByRef yOut As Double, ByRef zOut As Double) As Boolean
        Dim snapped As Boolean = False
        If _sphericalCoordinates Then
            xOut = xIn
            yOut = yIn
            zOut = 0
            snapped = True
        Else
            mapEdit.CreateClassTreeFilter("LinksOnly", "-Item +Link")
            Dim maxAttempts As Integer = 10
            Dim attempt As Integer = 1
            Dim foundCount As Integer = 0
            Dim searchRadius As Double = Radius
            ' widen the search until a link is found or the attempts run out
            While foundCount = 0
                mapEdit.CreateCircleLocus("RoutingTools.SeachLocus", xIn, yIn, searchRadius)
                mapEdit.ChangeLocusTestMode("RoutingTools.SeachLocus", 2, 2)
                foundCount = mapEdit.Scan("FoundItems", "H", "LinksOnly", "RoutingTools.SeachLocus")
                attempt += 1
                If attempt > maxAttempts Then
                    Exit While
                End If
                searchRadius *= 2
            End While
            If foundCount > 0 Then
                Dim bestX As Double = 0
                Dim bestY As Double = 0
                Dim bestZ As Double = 0
                Dim bestDistance As Double = 99999999
                For i As Integer = 0 To foundCount - 1
                    mapEdit.OpenList("FoundItems", i)
                    Try
                        ' Each found link becomes current in turn, and a failure on one link skips
                        ' it.
                        Dim closestPt As String = mapEdit.GetClosestPt(xIn, yIn, searchRadius)
                        If Not String.IsNullOrWhiteSpace(closestPt) Then
                            Dim ptX As Double = 0
                            Dim ptY As Double = 0
                            Dim ptZ As Double = 0
                            Dim distance As Double = 0
                            mapEdit.SplitPos(ptX, ptY, ptZ, closestPt)
                            distance = GetDistanceBetween2Points(mapEdit, xIn, yIn, ptX, ptY)
                            If distance < bestDistance Then
                                bestDistance = distance
                                bestX = ptX
                                bestY = ptY
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
                mapEdit.EmptyList("FoundItems")
                ' If bestDistance still holds its starting value, no link gave a closest point;
                ' xOut, yOut and zOut are then left as they were and False is returned. Otherwise
                ' zOut is set to 0.
                If bestDistance < 99999999 Then
                    xOut = bestX
                    yOut = bestY
                    zOut = bestZ
                    snapped = True
                End If
            End If
        End If
        Return snapped
    End Function

End Module
