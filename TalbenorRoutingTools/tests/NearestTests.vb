Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' NearestTests
''' </summary>
Public Class NearestTests
    ' Two parallel roads joined only at x = 1000: the target across the gap is nearer in a straight
    ' line (190 m) but 2180 m away by road; the one along the same road is 590 m away. Far off, a
    ' road whose link is not automatic.
    Private Shared ReadOnly Roads As String = Collection(
        Link({0, 0, 1000, 0}, "_bAuto&", -1), Link({0, 200, 1000, 200}, "_bAuto&", -1), Link({1000, 0, 1000, 200}, "_bAuto&", -1),
        Link({0, 100000, 1000, 100000}, "_bAuto&", 0))
    ''' <summary>
    ''' Targets(0) is Across and Targets(1) is Along; the second test selects Targets(0) by that
    ''' index.
    ''' </summary>
    Private Shared ReadOnly Targets As String = Collection(Point(10, 195, "Name$", "Across"), Point(600, 5, "Name$", "Along"))

    ''' <summary>
    ''' Queues the frmFindNearest answers, then clicks the ribbon button. The action must be queued
    ''' first because the host's timer gives each action to the next form of its type that shows.
    ''' Overlay index 1 is targets, the second map loaded. The radius is read in km, as the "0.1 KM"
    ''' message shows. OK goes through host.Press, so an error from its handler is thrown by Click.
    ''' </summary>
    Private Shared Sub Find(host As PluginHost, radius As String, createLine As Boolean)
        host.OnForm(Of frmFindNearest)(
            Sub(f)
                PluginHost.Ctl(Of ComboBox)(f, "cbOverlay").SelectedIndex = 1
                PluginHost.Ctl(Of TextBox)(f, "txtMaxDistance").Text = radius
                PluginHost.Ctl(Of CheckBox)(f, "chkCreateLine").Checked = createLine
                host.Press(f, "cmdOK")
            End Sub)
        host.Click("Find My Nearest")
    End Sub

    <Fact>
    Public Sub FindsNearestByRouteAndOffersDirections()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "targets", Targets)
                ' The position answers the plug-in's request for a start point. Yes answers the
                ' directions question, which then opens frmRouteNew.
                host.Position(10, 5)
                host.Answer(DialogResult.Yes)
                Dim directions As String = Nothing
                host.OnForm(Of frmRouteNew)(
                    Sub(f)
                        directions = PluginHost.Ctl(Of TextBox)(f, "txtDirections").Text
                        PluginHost.Ctl(Of Button)(f, "cmdClose").PerformClick()
                    End Sub)
                Find(host, "10", True)
                Assert.Equal("Nearest is 590 metres" & vbCrLf & "Would you like directions", host.Messages(0))
                Dim made = host.Items("My Nearest")
                Assert.Equal({"Line", "Text", "Text"}, made.Select(Function(i) i.Class).ToArray())
                ' The line made is the route itself, so its length equals the 590 m cost; the two
                ' texts label its START and FINISH.
                Assert.Equal(590, made(0).Geometry.Length, 6)
                Assert.Equal({"START", "FINISH"}, made.Skip(1).Select(Function(i) CStr(i.Properties("_text$"))).ToArray())
                Assert.StartsWith("1" & vbTab & "Travel East along", directions)
                Assert.Equal("True", host.App.Map.Profile.Get("RoutingTools::FindMyNearestCreateRoute$", ""))

                ' from the selected target: it is not its own nearest
                host.App.Map.Selection.Clear()
                ' From Across at (10, 195) the route runs 990 m to x = 1000 on the upper road, 200
                ' m down, and 400 m back to Along at x = 600. That is 1590 m, shown as 1.59 Km. No
                ' position is queued, since the selected item is the start.
                host.App.Map.Selection.Add(host.Items("targets")(0))
                host.App.Map.Profile.Set("RoutingTools::FindNearestUseSelectedItem$", "True")
                Find(host, "10", False)
                Assert.Equal("Nearest is 1.59 Km", host.Messages.Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub ReportsWhyNoneIsFound()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "targets", Targets)
                host.OnForm(Of frmFindNearest)(
                    Sub(f)
                        Dim ok = PluginHost.Ctl(Of Button)(f, "cmdOK")
                        ' The first OK, before any overlay is chosen, gives the first message.
                        ' Each refused OK leaves the form open, so the same form serves all three
                        ' checks before Cancel.
                        ok.PerformClick()
                        PluginHost.Ctl(Of ComboBox)(f, "cbOverlay").SelectedIndex = 1
                        For Each radius In {"far", "0.000001"}
                            PluginHost.Ctl(Of TextBox)(f, "txtMaxDistance").Text = radius
                            ok.PerformClick()
                        Next
                        PluginHost.Ctl(Of Button)(f, "cmdCancel").PerformClick()
                    End Sub)
                host.Click("Find My Nearest")
                Assert.Equal({"No overlay selected", "Invalid search radius entered", "Search radius too small"}, host.Messages)
                ' With no position queued, AskPosition returns Nothing and the plug-in takes that
                ' as a cancel. No message is shown and no result overlay is made, so the map keeps
                ' its 2 overlays.
                Find(host, "10", False) ' no position: the user cancels
                Assert.Equal(3, host.Messages.Count)
                Assert.Equal(2, host.App.Map.Overlays.Count)
                host.Position(10, 5)
                ' 0.1 km is less than the 590 m to Along.
                Find(host, "0.1", False)
                Assert.Equal("None found within 0.1 KM", host.Messages.Last())
                ' Next to the far road, whose link is not automatic.
                host.Position(10, 100005)
                Find(host, "0.1", False)
                Assert.Equal("Not all links are Automatic - see Routing Tools / Settings / General", host.Messages.Last())

                ' An expression the routing refuses: reported, and the overlays are as they were.
                host.App.Map.Profile.Set("RoutingTools::UserFormula$", "_length# +")
                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "OWN_EXPRESSION")
                host.Position(10, 5)
                Find(host, "10", False)
                Assert.StartsWith("Invalid expression", host.Messages.Last())
                Assert.Equal({"roads", "targets"}, host.App.Map.Overlays.Select(Function(o) o.Name))
                Assert.Equal(0, host.App.Map.DefaultOverlay)

                ' the routing service's network: the nearest by route again
                host.App.Map.Profile.Set("RoutingTools::Osrm::Database$", Path.Combine(host.Folder, "roads.geojson"))
                ' Points the routing service at the roads file the host wrote, so its route cost
                ' matches the earlier one.
                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "SHORTEST_OSRM")
                host.Position(10, 5)
                Find(host, "10", False)
                Assert.Equal("Nearest is 590 metres", host.Messages.Last())
            End Sub)
    End Sub
End Class
