''' <summary>
''' Mirrors the JSON shape of an OSRM route response and turns it into numbered plain-English
''' driving instructions. GetDirections walks each route, then each leg, then each step. For every
''' step it picks a sentence template from the maneuver type and appends one instruction to the
''' caller's list. Route distances are summed across all routes into a total-distance line, in
''' kilometres or miles. DirectionFromBearing turns a departure step's outgoing bearing into a
''' compass word.
''' </summary>
Public Class OsrmRoute

    Public Class Waypoint

        Public Property location As Double()

        Public Property name As String

        Public Property hint As String

    End Class

    Public Class Intersection

        Public Property location As Double()

        Public Property bearings As List(Of Double)

        Public Property entry As Boolean()

        Public Property [out] As Integer

        Public Property [in] As Integer?

    End Class

    Public Class Maneuver

        Public Property type As String

        Public Property modifier As String

        Public Property location As Double()

        Public Property bearing_before As Double

        Public Property bearing_after As Double

        ''' <summary>
        ''' Bracketed because Exit is a Visual Basic keyword; GetDirections prints this number in
        ''' the exit-roundabout sentence.
        ''' </summary>
        Public Property [exit] As Integer

    End Class

    ''' <summary>
    ''' One step of a leg; GetDirections reads its distance, name and maneuver to build a single
    ''' instruction.
    ''' </summary>
    Public Class aStep

        Public Property mode As String

        Public Property distance As Double

        Public Property duration As Double

        Public Property intersections As List(Of Intersection)

        Public Property geometry As String

        Public Property weight As Double

        Public Property driving_side As String

        Public Property maneuver As Maneuver

        Public Property name As String

        Public Property ref As String

    End Class

    Public Class Leg

        Public Property distance As Double

        Public Property duration As Double

        Public Property weight As Double

        Public Property summary As String

        Public Property steps As List(Of aStep)

    End Class

    Public Class Route

        Public Property distance As Double

        Public Property duration As Double

        Public Property weight As Double

        Public Property weight_name As String

        Public Property geometry As String

        Public Property legs As List(Of Leg)

    End Class

    ''' <summary>
    ''' Maps a bearing in degrees to one of eight compass words, with north covering both 0–20 and
    ''' 340–360; for example "45" falls in the band above 20 and below 70 and gives "north east". A
    ''' blank input or a number outside 0–360 matches nothing and returns an empty string. Text that
    ''' Convert.ToInt32 cannot read returns "invalid bearing" instead of throwing.
    ''' </summary>
    Public Shared Function DirectionFromBearing(Bearing As String) As String
        Dim sReturn As String = ""

        If Not String.IsNullOrWhiteSpace(Bearing) Then
            Try
                Dim dVal As Integer = Convert.ToInt32(Bearing)
                If dVal >= 0 And dVal <= 20 Then
                    sReturn = "north"
                ElseIf dVal > 20 And dVal < 70 Then
                    sReturn = "north east"
                ElseIf dVal >= 70 And dVal <= 110 Then
                    sReturn = "east"
                ElseIf dVal > 110 And dVal < 160 Then
                    sReturn = "south east"
                ElseIf dVal >= 160 And dVal <= 200 Then
                    sReturn = "south"
                ElseIf dVal > 200 And dVal < 250 Then
                    sReturn = "south west"
                ElseIf dVal >= 250 And dVal <= 290 Then
                    sReturn = "west"
                ElseIf dVal > 290 And dVal < 340 Then
                    sReturn = "north west"
                ElseIf dVal >= 340 And dVal <= 360 Then
                    sReturn = "north"
                End If
            Catch ex As Exception
                sReturn = "invalid bearing"
            End Try
        End If

        Return sReturn
    End Function

    Public Property waypoints As Waypoint()

    ''' <summary>
    ''' GetDirections iterates this directly, so before the call it must be non-null, with each
    ''' route's legs and each leg's steps populated.
    ''' </summary>
    Public Property routes As List(Of Route)

    Public Property code As String

    ''' <summary>
    ''' Appends one RouteInstruction per step to RouteDirections in route, leg, step order. bMetric
    ''' chooses FormatKilometres or FormatMiles for both the step distances and the total.
    ''' TotalDistance is assigned only when the summed distance is positive, so for an empty or
    ''' zero-length response the caller's value is left as it was.
    ''' </summary>
    Public Sub GetDirections(RouteDirections As ArrayList,
                             ByRef TotalDistance As String,
                             bMetric As Boolean)

        ' Numbering carries on across routes and legs rather than restarting, so the list forms
        ' one continuous sequence.
        Dim InstNo As Integer = 0
        Dim rDist As Double = 0

        ' loop through routes and steps extracting info and adding to direction instructions arraylist
        For Each r In routes
            Dim dDist As Double = 0.0

            ' The Double route distance is converted to text and parsed back; only values that
            ' parse are added to the running total.
            If Double.TryParse(r.distance, dDist) Then
                rDist = rDist + dDist
            End If

            For Each leg In r.legs
                For Each Step1 In leg.steps
                    Dim RI As globals.RouteInstruction
                    Dim sSG As String = Nothing
                    Dim sDist As String = Nothing

                    'Format distance into nice text
                    If bMetric Then
                        sDist = FormatKilometres(Double.Parse(Step1.distance))
                    Else
                        sDist = FormatMiles(Double.Parse(Step1.distance))
                    End If

                    'Create nice text for manoeuvre
                    Select Case Step1.maneuver.type
                        ' Each maneuver type selects a template. The modifier (such as left or
                        ' slight right) is inserted as given, and the arrive sentence leaves out
                        ' the distance.
                        Case "depart"
                            sSG = String.Format("Travel {0} along {1} for {2}",
                                                DirectionFromBearing(Step1.maneuver.bearing_after), Step1.name, sDist)
                        Case "arrive"
                            sSG = "You have reached the destination"
                        Case "turn"
                            sSG = String.Format("Turn {0} into {1} and continue for {2}",
                                                Step1.maneuver.modifier, Step1.name, sDist)
                        Case "end of road"
                            sSG = String.Format("At the T-junction turn {0} into {1} and continue for {2}",
                                                Step1.maneuver.modifier, Step1.name, sDist)
                        Case "new name"
                            sSG = String.Format("Continue into {0} and on for another {1}",
                                                Step1.name, sDist)
                        Case "merge"
                            sSG = String.Format("Merge {0} into {1} and continue for {2}",
                                                Step1.maneuver.modifier, Step1.name, sDist)
                        Case "on ramp"
                            sSG = String.Format("Join {0} into {1} and continue for {2}",
                                                Step1.maneuver.modifier, Step1.name, sDist)
                        Case "off ramp"
                            sSG = String.Format("Leave {0} into {1} and continue for {2}",
                                                Step1.maneuver.modifier, Step1.name, sDist)
                        Case "fork"
                            sSG = String.Format("Take the {0} fork into {1} and continue for {2}",
                                                Step1.maneuver.modifier, Step1.name, sDist)
                        ' Roundabout and rotary entry report only the distance travelled, with no
                        ' street name or direction.
                        Case "roundabout", "rotary"
                            sSG = String.Format("Travel {0} around the roundabout", sDist)
                        Case "roundabout turn"
                            sSG = String.Format("Turn {0} at the roundabout into {1} and continue for {2}",
                                            Step1.maneuver.modifier, Step1.name, sDist)
                        Case "exit roundabout", "exit rotary"
                            ' The exit number is printed as supplied, so an exit of 2 reads "Take
                            ' exit 2 from the roundabout".
                            sSG = String.Format("Take exit {0} from the roundabout into {1} and continue for {2}",
                                                Step1.maneuver.exit, Step1.name, sDist)
                        Case "continue"
                            ' A U-turn gets its own wording that omits the street name; every
                            ' other continue step names the street and the modifier.
                            If Step1.maneuver.modifier = "uturn" Then
                                sSG = String.Format("Make a U-turn and travel back {1}",
                                                    Step1.maneuver.modifier, sDist)
                            Else
                                sSG = String.Format("Continue {0} on {1} for {2}",
                                                    Step1.maneuver.modifier, Step1.name, sDist)
                            End If
                        Case Else
                            ' Unrecognised types fall back to a raw line listing name, type,
                            ' modifier, both bearings and the distance. The distance is rounded by
                            ' {5:0}, so 152.7 is shown as "153 metres".
                            sSG = String.Format("step: {0} : {1} : {2} : {3} : {4} : {5:0} metres",
                                                Step1.name, Step1.maneuver.type, Step1.maneuver.modifier, _
                                                Step1.maneuver.bearing_before, Step1.maneuver.bearing_after, Step1.distance)
                    End Select

                    InstNo = InstNo + 1 ' start sequence at 1 not 0
                    RI = Nothing
                    RI.InstNo = InstNo
                    RI.Instruction = sSG
                    ' Stored as an untyped ArrayList item, so readers must cast each entry back to
                    ' globals.RouteInstruction.
                    RouteDirections.Add(RI)
                Next
            Next
        Next

        'display total length for journey in distance units
        If rDist > 0 Then
            ' The same unit choice as the steps is applied to the summed distance of all routes.
            If bMetric Then
                TotalDistance = String.Format("Total distance: {0}",
                                  FormatKilometres(rDist))
            Else
                TotalDistance = String.Format("Total distance: {0}",
                                  FormatMiles(rDist))
            End If
        End If

    End Sub


End Class
