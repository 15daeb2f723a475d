''' <summary>
''' Tests Measure Route on a host whose roads overlay is the Roads collection. Measure first queues
''' a handler for the measure form, then sets the start and end positions and clicks the ribbon
''' button. The handler picks the option, ticks any line box and presses OK, and the result comes
''' back as the host's messages. Profile entries set before a measure change its units, formulas,
''' pen and no-go area.
''' </summary>
Public Class MeasureTests
    ''' <summary>
    ''' From (0,0) to (2000,0): straight along a 2000 m local road (20 mph), or round a 3000 m
    ''' A road (70 mph). The shortest is 2 km; the quickest 3000 / 70 * 60 / 1609.344 = 1.598 min.
    ''' Island Road is joined to nothing.
    ''' </summary>
    Private Shared ReadOnly Roads As String = Collection(
        Link({0, 0, 2000, 0}, "RoadName$", "Mill Lane", "RouteHierarchy$", "Local Road"),
        Link({0, 0, 0, 500}, "RoadName$", "London Road", "RouteHierarchy$", "A Road"),
        Link({0, 500, 2000, 500}, "RoadName$", "High Street", "RouteHierarchy$", "A Road"),
        Link({2000, 500, 2000, 0}, "RoadName$", "King Street", "RouteHierarchy$", "A Road"),
        Link({5000, 0, 6000, 0}, "RoadName$", "Island Road", "RouteHierarchy$", "A Road"))

    ''' <summary>Measure Route from (0,0) to x, y with the option and line box given; the messages shown.</summary>
    Private Shared Function Measure(host As PluginHost, optionText As String, Optional x As Double = 2000, Optional y As Double = 0, Optional lineBox As String = "") As String
        host.OnForm(Of frmMeasure)(
            Sub(f)
                Dim combo = PluginHost.Ctl(Of ComboBox)(f, "ComboBoxMeasurementOption")
                ' FindStringExact returns -1 for text that is not in the list, which leaves no
                ' option selected.
                combo.SelectedIndex = combo.FindStringExact(optionText)
                If lineBox <> "" Then PluginHost.Ctl(Of CheckBox)(f, lineBox).Checked = True
                PluginHost.Ctl(Of Button)(f, "cmdOk").PerformClick()
            End Sub)
        host.Position(0, 0)
        host.Position(x, y)
        ' The messages are cleared just before the click, so the joined text holds only this
        ' measure's messages, and a prompt with its result reads "prompt|result".
        host.Messages.Clear()
        host.Click("Measure Route")
        Return String.Join("|", host.Messages)
    End Function

    <Fact>
    Public Sub MeasuresShortestAndQuickestRoute()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads)
                Assert.Equal("2.00 Km", Measure(host, "Shortest Distance using SIS"))
                ' The quick route takes London Road, High Street and King Street, 500 + 2000 + 500
                ' = 3000 m. That is 3000 / 1609.344 / 70 h = 1.598 min = 1 min 35.9 s, shown with
                ' the seconds cut to 35.
                Assert.Equal("1 minute and 35 seconds", Measure(host, "Highways Speeds"))
            End Sub)
    End Sub

    <Fact>
    Public Sub EachOptionIsShownInItsUnits()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads)
                Dim profile = host.App.Map.Profile
                profile.Set("RoutingTools::DistanceFormat$", "MI")
                profile.Set("RoutingTools::TimeFormat$", "DM")
                profile.Set("RoutingTools::UserFormula$", "_length# / 8")
                profile.Set("RoutingTools::SavedUserFormulae$", "<Walk:_length#/(80*0.06)>")
                profile.Set("RoutingTools::Osrm::Database$", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OSRM", "data", "sample.osrm"))
                ' 2000 m / 1609.344 gives 1.243 miles.
                Assert.Equal("1.24 miles", Measure(host, "Shortest Distance using SIS"))
                ' "DM" shows decimal minutes, so the 1.598 min route shows as 1.60.
                Assert.Equal("1.60 minutes", Measure(host, "Highways Speeds"))
                ' The formula gives 2000 / 8 = 250, with no unit.
                Assert.Equal("250.00", Measure(host, "Own expression"))
                ' The saved Walk formula divides by 80 * 0.06 = 4.8, so 2000 / 4.8 gives 416.67
                ' minutes.
                Assert.Equal("416.67 minutes", Measure(host, "Own expression - Walk"))
                ' The routing service's file is the sample grid: (0,0) and (2000,0) snap to (1000,1000) and (2000,1000).
                Assert.Equal("0.62 miles", Measure(host, "Shortest Distance using OSRM database"))
            End Sub)
    End Sub

    <Fact>
    Public Sub NoRouteAndCancelShowNoCost()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads)
                ' (5500, 0) is on Island Road, which is joined to nothing, so no route exists and
                ' the map gains no new overlay.
                Assert.Equal("No route found", Measure(host, "Shortest Distance using SIS", 5500, 0, "chkCreateLineNewOverlay"))
                Assert.Equal(1, host.App.Map.Overlays.Count)
                ' This run presses OK without choosing an option or a box; the click must show no
                ' message and add no Line to roads.
                host.OnForm(Of frmMeasure)(Sub(f) PluginHost.Ctl(Of Button)(f, "cmdOk").PerformClick())
                host.Messages.Clear()
                host.Click("Measure Route")
                Assert.Equal(0, host.Messages.Count)
                Assert.Equal(0, host.Items("roads").Where(Function(i) i.Class = "Line").Count())
            End Sub)
    End Sub

    <Fact>
    Public Sub RouteLineGetsPenAndCost()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads)
                ' With chkCreateLine the route is drawn into roads itself, with its pen in _pen$
                ' and its shown cost in Route$; its length is the 3000 m A-road route.
                Measure(host, "Highways Speeds", lineBox:="chkCreateLine")
                Dim line = host.Items("roads").Single(Function(i) i.Class = "Line")
                Assert.Equal("P_SOLID_255:0:0_-40R_0", line.Properties("_pen$"))
                Assert.Equal("1 minute and 35 seconds", line.Properties("Route$"))
                Assert.Equal(3000, line.Geometry.Length, 6)
                host.App.Map.Profile.Set("RoutingTools::RoutePen$", "P_SOLID_0:0:255_-20R_0")
                ' The new pen applies to lines drawn later; chkCreateLineNewOverlay puts this line
                ' alone in a new overlay named Measure.
                Measure(host, "Shortest Distance using SIS", lineBox:="chkCreateLineNewOverlay")
                line = host.Items("Measure").Single()
                Assert.Equal("P_SOLID_0:0:255_-20R_0", line.Properties("_pen$"))
                Assert.Equal("2.00 Km", line.Properties("Route$"))
            End Sub)
    End Sub

    <Fact>
    Public Sub NoGoAreaIsAvoidedOrItsLossPrompted()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads)
                Using d = host.App.NewDesktop()
                    ' The rectangle spans x 900 to 1100 across Mill Lane at y 0, so the shortest
                    ' route must go round by the A roads, 3000 m.
                    d.CreateRectLocus("Works", 900, -100, 1100, 100)
                End Using
                host.App.Map.Profile.Set("RoutingTools::NoGoLocusName$", "Works")
                Assert.Equal("3.00 Km", Measure(host, "Shortest Distance using SIS"))
                host.App.Map.Profile.Set("RoutingTools::NoGoLocusName$", "Gone")
                ' A missing no-go locus raises a prompt; the measure then goes on to the plain
                ' 2.00 Km and the profile entry is left empty.
                Assert.Equal("No go area 'Gone' cannot be found" & vbCrLf & "Do you want to unset the No go area and continue|2.00 Km",
                             Measure(host, "Shortest Distance using SIS"))
                Assert.Equal("", host.App.Map.Profile.Get("RoutingTools::NoGoLocusName$", "?"))
            End Sub)
    End Sub
End Class
