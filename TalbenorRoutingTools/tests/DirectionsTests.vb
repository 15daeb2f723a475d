''' <summary>
''' Drives the Directions tool end to end on a PluginHost built from road data, answering its two
''' forms through callbacks and comparing the numbered text it shows. The Directions helper
''' registers a handler for each form, sets the positions and then clicks the tool; the text read
''' from the second form comes back through the shared _text field. The tests cover both route
''' engines, turn wording and distance units, and the no-route and no-position runs, which must
''' leave no text, no extra items and the formula cache at zero.
''' </summary>
Public Class DirectionsTests
    ''' <summary>
    ''' Read once from the samples folder beside the test assembly; both tests on real roads build
    ''' their host from it.
    ''' </summary>
    Private Shared ReadOnly SampleRoads As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples", "roads.geojson"))

    ''' <summary>
    ''' Shared so that the form callback and the helper both see it; it is written only when
    ''' frmRouteNew appears.
    ''' </summary>
    Private Shared _text As String

    ''' <summary>Directions between the positions given (x, y pairs) with the option given; the text shown, or Nothing.</summary>
    Private Shared Function Directions(host As PluginHost, optionText As String, ParamArray xy() As Double) As String
        ' Reset on each call so that a run where the directions form never opens returns Nothing
        ' instead of an earlier run's text.
        _text = Nothing
        host.OnForm(Of frmRouteDirections)(
            Sub(f)
                Dim combo = PluginHost.Ctl(Of ComboBox)(f, "ComboBoxMeasurementOption")
                ' FindStringExact returns -1 when no item has exactly this text, so the option
                ' names in the tests must match the combo's entries character for character.
                combo.SelectedIndex = combo.FindStringExact(optionText)
                PluginHost.Ctl(Of Button)(f, "cmdOk").PerformClick()
            End Sub)
        host.OnForm(Of frmRouteNew)(
            Sub(f)
                ' The text is read before Close is pressed because the form's controls cannot be
                ' relied on once it has closed.
                _text = PluginHost.Ctl(Of TextBox)(f, "txtDirections").Text
                PluginHost.Ctl(Of Button)(f, "cmdClose").PerformClick()
            End Sub)
        ' xy holds x, y pairs, so the loop steps by 2: 1700, 1000, 2300, 1500 sets two positions,
        ' (1700, 1000) and then (2300, 1500). With no values, no position is set.
        For i As Integer = 0 To xy.Length - 1 Step 2
            host.Position(xy(i), xy(i + 1))
        Next
        ' Cleared so that the assertions see only the messages from this run.
        host.Messages.Clear()
        host.Click("Directions")
        Return _text
    End Function

    <Fact>
    Public Sub DirectionsNameTheRoadsInOrder()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", SampleRoads)
                ' Legs of 300, 500 and 300 metres add up to 1100 m, which the total shows as 1.10
                ' Km.
                Assert.Equal("1" & vbTab & "Travel East along Mill Lane for 300 metres" & vbCrLf &
                             "2" & vbTab & "Turn left on to King Street (B1041) for 500 metres" & vbCrLf &
                             "3" & vbTab & "Turn right on to Station Road (B1040) for 300 metres" & vbCrLf &
                             vbCrLf & vbTab & "Total distance: 1.10 Km",
                             Directions(host, "Shortest Distance using SIS", 1700, 1000, 2300, 1500))
                ' The route leaves START and FINISH text items, in that order, in the roads
                ' dataset.
                Assert.Equal({"START", "FINISH"}, host.Items("roads").Where(Function(i) i.Class = "Text").Select(Function(i) i.Properties("_text$")).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub DirectionsFromTheRoutingService()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", SampleRoads)
                ' Pointing the profile at the sample database lets the routing-service option run;
                ' its wording differs (lower-case "east", "into ... and continue", an arrival
                ' line), but the total is still 1.10 Km.
                host.App.Map.Profile.Set("RoutingTools::Osrm::Database$", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OSRM", "data", "sample.osrm"))
                Assert.Equal("1" & vbTab & "Travel east along Mill Lane for 300 metres" & vbCrLf &
                             "2" & vbTab & "Turn left into King Street and continue for 500 metres" & vbCrLf &
                             "3" & vbTab & "Turn right into Station Road and continue for 300 metres" & vbCrLf &
                             "4" & vbTab & "You have reached the destination" & vbCrLf &
                             vbCrLf & vbTab & "Total distance: 1.10 Km",
                             Directions(host, "Shortest Distance using OSRM database", 1700, 1000, 2300, 1500))
            End Sub)
    End Sub

    Private Shared Function Node(x As Double, y As Double) As String
        ' Turns a Point's JSON into a Node by swapping the class text, so it depends on Point
        ' writing "_class$":"Point" exactly; otherwise the item stays a Point.
        Return Point(x, y).Replace("""_class$"":""Point""", """_class$"":""Node""")
    End Function

    ''' <summary>Straight on, right turns (one heading west), a bear left and a sharp right, in miles and yards.</summary>
    <Fact>
    Public Sub TurnWordsFollowTheAnglesAndLegsAddUp()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(
                    Link({0, 0, 1000, 0}, "RoadName$", "First Street"),
                    Link({1000, 0, 1500, 0}, "RoadName$", "Second Street"),
                    Link({1500, 0, 1500, -500}, "RoadName$", "Third Street"),
                    Link({1500, -500, 1800, -1100}, "RoadName$", "Fourth Street"),
                    Link({1800, -1100, 1200, -1100}, "RoadName$", "Fifth Street"),
                    Link({1200, -1100, 1200, -600}, "RoadName$", "Sixth Street"),
                    Node(1000, 0), Node(1500, 0), Node(1500, -500), Node(1800, -1100), Node(1200, -1100)))
                ' With "MI" the 100 m first leg, from 900 to 1000, shows as 109 yards (100 /
                ' 0.9144), and the other legs show in miles to two places.
                host.App.Map.Profile.Set("RoutingTools::DistanceFormat$", "MI")
                ' Worked legs: 500 m gives 0.31 mi. The 500 m leg south after heading east is a
                ' right turn. The leg to (1800, -1100) is sqrt(300² + 600²) ≈ 671 m, or 0.42 mi,
                ' and bears left. The 600 m leg west is a sharp right. The last 300 m leg north
                ' ends at y = -800. In total 2671 m gives 1.66 miles.
                Assert.Equal("1" & vbTab & "Travel East along First Street for 109 yards" & vbCrLf &
                             "2" & vbTab & "Continue straight on to Second Street for 0.31 miles" & vbCrLf &
                             "3" & vbTab & "Turn right on to Third Street for 0.31 miles" & vbCrLf &
                             "4" & vbTab & "Bear left on to Fourth Street for 0.42 miles" & vbCrLf &
                             "5" & vbTab & "Turn sharp right on to Fifth Street for 0.37 miles" & vbCrLf &
                             "6" & vbTab & "Turn right on to Sixth Street for 0.19 miles" & vbCrLf &
                             vbCrLf & vbTab & "Total distance: 1.66 miles",
                             Directions(host, "Shortest Distance using SIS", 900, 0, 1200, -800))

                ' The only leg bends north at a node after it starts: it still sets off East.
                host = New PluginHost("roads", Collection(Link({0, 0, 1000, 0}, "RoadName$", "Bend Road"), Link({1000, 0, 1000, 1000}, "RoadName$", "Bend Road"), Node(1000, 0)))
                ' Both links are named Bend Road and come out as one step: 900 m east from x = 100
                ' plus 900 m north to y = 900 gives 1.80 Km.
                Assert.StartsWith("1" & vbTab & "Travel East along Bend Road for 1.80 Km", Directions(host, "Shortest Distance using SIS", 100, 0, 1000, 900))
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelOrNoRouteShowsNoDirections()
        PluginHost.Run(
            Sub()
                ' The two links are 4 km apart with no link between them, so (100, 0) and (5500,
                ' 0) cannot be joined.
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 1000, 0}), Link({5000, 0, 6000, 0})))
                Assert.Null(Directions(host, "Shortest Distance using SIS", 100, 0, 5500, 0))
                Assert.Equal({"No route found"}, host.Messages)
                ' A second run with no positions set also yields no directions and adds no
                ' message.
                Assert.Null(Directions(host, "Shortest Distance using SIS"))
                ' Neither run may leave START/FINISH text or a route line behind; only the two
                ' links remain.
                Assert.Equal(0, host.Items("roads").Where(Function(i) i.Class <> "Link").Count())
                ' The formula cache property must be back at 0 after both runs.
                Assert.Equal(0, host.App.Map.AppProperties("_FormulaCache&"))
            End Sub)
    End Sub
End Class
