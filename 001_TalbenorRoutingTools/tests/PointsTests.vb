Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Link Points and Match Points, run from the ribbon on a road along y = 0 from x = 0 to 3000.
''' </summary>
Public Class PointsTests
    Private Shared ReadOnly Road As String = Collection(Link({0, 0, 1000, 0}), Link({1000, 0, 2000, 0}), Link({2000, 0, 3000, 0}))

    ''' <summary>Runs Link Points: setUp fills the form, then OK; a form left open is closed.</summary>
    Private Shared Sub LinkPoints(host As PluginHost, setUp As Action(Of frmLinkSinglePoint))
        host.OnForm(Of frmLinkSinglePoint)(
            Sub(f)
                setUp(f)
                PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                If f.Visible Then f.Close()
            End Sub)
        host.Click("Link Points")
    End Sub

    ''' <summary>Runs Match Points from homes to sites on Code, as last used; setUp then OK.</summary>
    Private Shared Sub MatchPoints(host As PluginHost, Optional setUp As Action(Of frmPointToPoint) = Nothing)
        LastUsedCodes(host)
        host.OnForm(Of frmPointToPoint)(
            Sub(f)
                If setUp IsNot Nothing Then setUp(f)
                PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                If f.Visible Then f.Close()
            End Sub)
        host.Click("Match Points")
    End Sub

    Private Shared Sub LastUsedCodes(host As PluginHost)
        For Each side In {"From", "To"}
            host.App.Map.Profile.Set("RoutingTools::MatchPoints" & side & "Overlay$", If(side = "From", "homes", "sites"))
            host.App.Map.Profile.Set("RoutingTools::MatchPoints" & side & "Attribute$", "Code")
        Next
    End Sub

    Private Shared Function Lines(host As PluginHost, route As String) As List(Of MapItem)
        Return host.App.Map.Overlays.Last().Dataset.Items.Where(Function(l) CStr(l.Properties("Route$")) = route).ToList()
    End Function

    <Fact>
    Public Sub LinkPointsRoutesToEveryPointWithAttributes()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Road,
                                           "homes", Collection(Point(0, 50, "Name$", "Home")),
                                           "sites", Collection(Point(1000, -50, "Name$", "A"), Point(2000, 50, "Name$", "B"), Point(3000, 0, "Name$", "C")))
                host.OnForm(Of frmSelectItemFromAttributeList)(
                    Sub(f)
                        PluginHost.Ctl(Of ListView)(f, "lvItems").Items(0).Selected = True
                        PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                    End Sub)
                host.OnForm(Of frmLinkSinglePoint)(
                    Sub(f)
                        PluginHost.Ctl(Of ComboBox)(f, "cbFromOverlay").SelectedItem = "homes"
                        PluginHost.Ctl(Of ComboBox)(f, "cbToOverlay").SelectedItem = "sites"
                        host.OnForm(Of frmLineAttributes)(
                            Sub(a)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblFrom").SetItemChecked(0, True)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblTo").SetItemChecked(0, True)
                                PluginHost.Ctl(Of Button)(a, "cmdOK").PerformClick()
                                PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                            End Sub)
                        PluginHost.Ctl(Of Button)(f, "cmdLineAttributes").PerformClick()
                    End Sub)
                host.Click("Link Points")
                Assert.Equal("3 routes created", host.Messages.Last())
                Dim traces = Lines(host, "Network trace")
                Assert.Equal({"A", "B", "C"}, traces.Select(Function(l) CStr(l.Properties("To_Name$"))).ToArray())
                Assert.Equal({1000.0, 2000.0, 3000.0}, traces.Select(Function(l) CDbl(l.Properties("RouteCost#"))).ToArray())
                ' Connectors from Home to the road and from A and B to it; C stands on the road.
                Assert.Equal(5, Lines(host, "Straight Line").Count)
                Assert.All(host.Items("Link-point routes"), Sub(l) Assert.Equal("Home", l.Properties("From_Name$")))
            End Sub)
    End Sub

    <Fact>
    Public Sub MatchPointsRoutesBetweenMatchedPairs()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Road,
                                           "homes", Collection(Point(0, 50, "Name$", "H1", "Code$", "A"), Point(1000, 50, "Name$", "H2", "Code$", "B"), Point(2000, 50, "Name$", "H3", "Code$", "C")),
                                           "sites", Collection(Point(2000, -50, "Name$", "S1", "Code$", "A"), Point(3000, 0, "Name$", "S2", "Code$", "B"), Point(500, 0, "Name$", "S3", "Code$", "Z")))
                LastUsedCodes(host)
                host.OnForm(Of frmPointToPoint)(
                    Sub(f)
                        host.OnForm(Of frmLineAttributes)(
                            Sub(a)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblFrom").SetItemChecked(1, True)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblTo").SetItemChecked(1, True)
                                PluginHost.Ctl(Of Button)(a, "cmdOK").PerformClick()
                                PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                            End Sub)
                        PluginHost.Ctl(Of Button)(f, "cmdLineAttributes").PerformClick()
                    End Sub)
                host.Click("Match Points")
                Assert.Equal("2 matches found. OK to proceed with route calculations?", host.Messages.Last())
                Dim traces = Lines(host, "Network trace")
                Assert.Equal({"A", "B"}, traces.Select(Function(l) CStr(l.Properties("Match$"))).ToArray())
                Assert.Equal({2000.0, 2000.0}, traces.Select(Function(l) CDbl(l.Properties("RouteCost#"))).ToArray())
                Assert.Equal({"H1", "H2"}, traces.Select(Function(l) CStr(l.Properties("From_Name$"))).ToArray())
                Assert.Equal({"S1", "S2"}, traces.Select(Function(l) CStr(l.Properties("To_Name$"))).ToArray())
                ' The scratch database is gone.
                Dim appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                Assert.DoesNotContain(Directory.GetDirectories(appData), Function(d) File.Exists(Path.Combine(d, "MatchPoints.db3")))
            End Sub)
    End Sub
End Class
