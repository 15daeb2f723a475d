Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Link Points and Match Points, run from the ribbon on a road along y = 0 from x = 0 to 3000.
''' </summary>
Public Class PointsTests
    ''' <summary>
    ''' Three 1000 m links meeting at x = 1000 and x = 2000, so a route along the road costs the x
    ''' distance between the snapped points.
    ''' </summary>
    Private Shared ReadOnly Road As String = Collection(Link({0, 0, 1000, 0}), Link({1000, 0, 2000, 0}), Link({2000, 0, 3000, 0}))

    ''' <summary>Match Points keeps the chosen line attributes for the session: each test starts without.</summary>
    Public Sub New()
        ' The lists are Shared and outlive the form, so one test's choices would reach the next.
        ' xUnit builds a new instance for each test, so clearing them here runs before every test.
        frmPointToPoint.AdditFromProps.Clear()
        frmPointToPoint.AdditToProps.Clear()
    End Sub

    ''' <summary>Runs Link Points: setUp fills the form, then OK; a form left open is closed.</summary>
    Private Shared Sub LinkPoints(host As PluginHost, setUp As Action(Of frmLinkSinglePoint))
        ' Queued before the click, since the host serves actions to forms as they show. A refused
        ' OK leaves the form visible, and closing it lets the click return.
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
        ' The profile keys seed the form's last-used overlays and attributes, so the helper's form
        ' needs no combo choices.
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

    ''' <summary>
    ''' Route lines are read from the overlay added last, which belongs to the latest run, and are
    ''' picked by their Route$ value (Network trace or Straight Line).
    ''' </summary>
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
                ' The attribute list picks the from item; row 0 is Home, the only point.
                host.OnForm(Of frmSelectItemFromAttributeList)(
                    Sub(f)
                        PluginHost.Ctl(Of ListView)(f, "lvItems").Items(0).Selected = True
                        PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                    End Sub)
                host.OnForm(Of frmLinkSinglePoint)(
                    Sub(f)
                        PluginHost.Ctl(Of ComboBox)(f, "cbFromOverlay").SelectedItem = "homes"
                        PluginHost.Ctl(Of ComboBox)(f, "cbToOverlay").SelectedItem = "sites"
                        ' Queued inside the first action so that it waits for the attributes form
                        ' that cmdLineAttributes opens. Its action checks the first item on each
                        ' side, then presses OK on both forms.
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
                ' Each route adds a connector at each end that lies off the road: 2 for A, 2 for B
                ' and 1 for C, the 5 straight lines counted below.
                Dim traces = Lines(host, "Network trace")
                Assert.Equal({"A", "B", "C"}, traces.Select(Function(l) CStr(l.Properties("To_Name$"))).ToArray())
                ' Home at (0, 50) snaps to (0, 0) and A at (1000, -50) to (1000, 0), a cost of
                ' 1000; B and C likewise give 2000 and 3000.
                Assert.Equal({1000.0, 2000.0, 3000.0}, traces.Select(Function(l) CDbl(l.Properties("RouteCost#"))).ToArray())
                ' Connectors from Home to the road and from A and B to it; C stands on the road.
                Assert.Equal(5, Lines(host, "Straight Line").Count)
                ' Every line in the routes overlay carries From_Name$, taken from the item checked
                ' in cblFrom.
                Assert.All(host.Items("Link-point routes"), Sub(l) Assert.Equal("Home", l.Properties("From_Name$")))
            End Sub)
    End Sub

    <Fact>
    Public Sub MatchPointsRoutesBetweenMatchedPairs()
        PluginHost.Run(
            Sub()
                ' Codes pair H1 with S1 (A) and H2 with S2 (B); H3's C and S3's Z have no partner,
                ' so there are 2 matches. H1 snaps at x = 0 and S1 at x = 2000, H2 at 1000 and S2
                ' at 3000, so both routes cost 2000.
                Dim host As New PluginHost("roads", Road,
                                           "homes", Collection(Point(0, 50, "Name$", "H1", "Code$", "A"), Point(1000, 50, "Name$", "H2", "Code$", "B"), Point(2000, 50, "Name$", "H3", "Code$", "C")),
                                           "sites", Collection(Point(2000, -50, "Name$", "S1", "Code$", "A", "Visitors&", 120), Point(3000, 0, "Name$", "S2", "Code$", "B"), Point(500, 0, "Name$", "S3", "Code$", "Z")))
                LastUsedCodes(host)
                host.OnForm(Of frmPointToPoint)(
                    Sub(f)
                        host.OnForm(Of frmLineAttributes)(
                            Sub(a)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblFrom").SetItemChecked(1, True)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblTo").SetItemChecked(1, True)
                                PluginHost.Ctl(Of CheckedListBox)(a, "cblTo").SetItemChecked(2, True)
                                PluginHost.Ctl(Of Button)(a, "cmdOK").PerformClick()
                                ' OK is pressed through host.Press from within the attributes
                                ' form's action, so an error from the run is thrown by Click.
                                host.Press(f, "cmdOK")
                            End Sub)
                        PluginHost.Ctl(Of Button)(f, "cmdLineAttributes").PerformClick()
                    End Sub)
                host.Click("Match Points")
                ' No answer is queued, so the host presses the confirmation box's first button;
                ' the traces below show that the run then goes ahead.
                Assert.Equal("2 matches found. OK to proceed with route calculations?", host.Messages.Last())
                Dim traces = Lines(host, "Network trace")
                Assert.Equal({"A", "B"}, traces.Select(Function(l) CStr(l.Properties("Match$"))).ToArray())
                Assert.Equal({2000.0, 2000.0}, traces.Select(Function(l) CDbl(l.Properties("RouteCost#"))).ToArray())
                Assert.Equal({"H1", "H2"}, traces.Select(Function(l) CStr(l.Properties("From_Name$"))).ToArray())
                Assert.Equal({"S1", "S2"}, traces.Select(Function(l) CStr(l.Properties("To_Name$"))).ToArray())
                ' S2 has no Visitors&: its line is made, without one.
                Assert.Equal({"120", ""}, traces.Select(Function(l) If(l.Properties.ContainsKey("To_Visitors&"), CStr(l.Properties("To_Visitors&")), "")).ToArray())
                ' The scratch database is gone.
                Dim appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                ' The scratch MatchPoints.db3 must be left in no folder directly under application
                ' data.
                Assert.DoesNotContain(Directory.GetDirectories(appData), Function(d) File.Exists(Path.Combine(d, "MatchPoints.db3")))
            End Sub)
    End Sub

    <Fact>
    Public Sub StraightLinesWhenAskedOrWhenTheTraceFails()
        PluginHost.Run(
            Sub()
                ' Far lies by a link that joins nothing, so no route reaches it.
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 1000, 0}), Link({5000, 5000, 6000, 5000})),
                                           "homes", Collection(Point(0, 50, "Code$", "F")),
                                           "sites", Collection(Point(1000, -50, "Code$", "N"), Point(5500, 5050, "Code$", "F")))
                ' With chkPointSelected, this selected home becomes the from point.
                host.App.Map.Selection.Add(host.Items("homes")(0))
                Dim fromSelected = Sub(f As frmLinkSinglePoint)
                                       PluginHost.Ctl(Of CheckBox)(f, "chkPointSelected").Checked = True
                                       PluginHost.Ctl(Of ComboBox)(f, "cbToOverlay").SelectedItem = "sites"
                                   End Sub
                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "STRAIGHTLINE")
                LinkPoints(host, fromSelected)
                Assert.Equal("2 routes created", host.Messages.Last())
                ' From (0, 50), N at (1000, -50) lies 1000 across and 100 down, and Far at (5500,
                ' 5050) lies 5500 across and 5000 up.
                Assert.Equal({Math.Sqrt(1000 ^ 2 + 100 ^ 2), Math.Sqrt(5500 ^ 2 + 5000 ^ 2)},
                             Lines(host, "Straight Line").Select(Function(l) CDbl(l.Properties("RouteCost#"))).ToArray())
                Assert.Empty(Lines(host, "Network trace"))

                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "SHORTEST_SIS")
                ' Routing by SIS traces N. Far, on a link that joins nothing, falls back to a
                ' straight line, which the message reports.
                LinkPoints(host, fromSelected)
                Assert.Equal("2 routes created" & vbCrLf & vbCrLf & "Straight line routes have been created where network trace failed", host.Messages.Last())
                Assert.Single(Lines(host, "Network trace"))

                ' Match Points pairs code F only. Its trace fails, and the single straight line
                ' made takes the points' straight distance as its cost.
                MatchPoints(host)
                Dim line = Lines(host, "Straight Line").Single()
                Assert.Equal("F", line.Properties("Match$"))
                Assert.Equal(Math.Sqrt(5500 ^ 2 + 5000 ^ 2), CDbl(line.Properties("RouteCost#")))
            End Sub)
    End Sub

    <Fact>
    Public Sub MatchPointsDistanceFilterAndSelectedFromPoints()
        PluginHost.Run(
            Sub()
                ' B's route goes round a loop 2200 m long although B's points are 220 m apart; C's are 2068 m apart.
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 1000, 0}), Link({1000, 0, 1000, 200}), Link({1000, 200, 0, 200})),
                                           "homes", Collection(Point(0, -10, "Code$", "A"), Point(0, -10, "Code$", "B"), Point(0, -10, "Code$", "C")),
                                           "sites", Collection(Point(900, -10, "Code$", "A"), Point(0, 210, "Code$", "B"), Point(1000, 1800, "Code$", "C")))
                ' Each limit is typed with the focus then moved to OK, so the box's Leave check
                ' runs before the click. For "abc", that check and the OK handler each report, the
                ' latter after the match count is confirmed, and that run leaves no routes
                ' overlay: only one Match-point routes overlay exists. With 1500, only A's match,
                ' 900 m along the road, is traced.
                For Each limit In {"abc", "1500"}
                    MatchPoints(host,
                        Sub(f)
                            PluginHost.Ctl(Of CheckBox)(f, "CheckBoxFilterMatches").Checked = True
                            Dim box = PluginHost.Ctl(Of TextBox)(f, "TextBoxLimit")
                            box.Focus()
                            box.Text = limit
                            PluginHost.Ctl(Of Button)(f, "cmdOK").Focus()
                        End Sub)
                Next
                Assert.Equal({"Distance not valid", "3 matches found. OK to proceed with route calculations?", "Limiting distance is not valid",
                              "3 matches found. OK to proceed with route calculations?"}, host.Messages.ToArray())
                Assert.Equal(1, host.App.Map.Overlays.Where(Function(o) o.Name = "Match-point routes").Count())
                Assert.Equal({"A"}, Lines(host, "Network trace").Select(Function(l) CStr(l.Properties("Match$"))).ToArray())

                ' homes(1) has code B. With chkSelected only it is matched, and with the filter
                ' off its 2200 m trace is made.
                host.App.Map.Selection.Add(host.Items("homes")(1))
                MatchPoints(host,
                    Sub(f)
                        PluginHost.Ctl(Of CheckBox)(f, "CheckBoxFilterMatches").Checked = False
                        PluginHost.Ctl(Of CheckBox)(f, "chkSelected").Checked = True
                    End Sub)
                Assert.Equal("1 match found. OK to proceed with route calculation?", host.Messages.Last())
                Assert.Equal({"B"}, Lines(host, "Network trace").Select(Function(l) CStr(l.Properties("Match$"))).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub FormsCheckTheirInput()
        PluginHost.Run(
            Sub()
                ' A feature with null geometry, so this from item has no place to route from.
                Dim noPlace = "{""type"":""Feature"",""geometry"":null,""properties"":{""_class$"":""Point"",""Code$"":""E"",""y#"":1}}"
                Dim host As New PluginHost("roads", Road,
                                           "homes", "{""type"":""FeatureCollection"",""features"":[" & noPlace & "]}",
                                           "sites", Collection(Point(1000, 0, "Code$", "S", "y#", 1)))
                ' With nothing chosen the first message appears, and the helper closes the form
                ' the refusal leaves open.
                LinkPoints(host, Sub(f)
                                 End Sub)
                For Each row In {-1, 0}
                    ' Each lambda keeps its own copy of the row: -1 cancels the attribute list,
                    ' and 0 picks the item without geometry.
                    Dim r = row
                    host.OnForm(Of frmSelectItemFromAttributeList)(
                        Sub(f)
                            If r < 0 Then
                                PluginHost.Ctl(Of Button)(f, "cmdCancel").PerformClick()
                            Else
                                PluginHost.Ctl(Of ListView)(f, "lvItems").Items(r).Selected = True
                                PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                            End If
                        End Sub)
                    LinkPoints(host, Sub(f)
                                         PluginHost.Ctl(Of ComboBox)(f, "cbToOverlay").SelectedItem = "sites"
                                         PluginHost.Ctl(Of ComboBox)(f, "cbFromOverlay").SelectedItem = "homes"
                                     End Sub)
                Next
                ' Picking the item without geometry gives both the empty-item message and a count
                ' of 0 routes.
                Assert.Equal({"From Point and To overlay not selected", "No from item selected", "Trying to Link from an empty item", "0 routes created"},
                             host.Messages.ToArray())

                host.Messages.Clear()
                ' LastUsedCodes has not yet written the profile, so nothing is chosen; the refused
                ' form is closed here by hand.
                host.OnForm(Of frmPointToPoint)(
                    Sub(f)
                        PluginHost.Ctl(Of Button)(f, "cmdOK").PerformClick()
                        f.Close()
                    End Sub)
                host.Click("Match Points")
                ' Codes E and S never match.
                MatchPoints(host)
                ' An extra from attribute "y" makes building the scratch SQLite table fail on a
                ' duplicate column y. The run must still close its progress form, leave no cursor
                ' behind and remove the database file, as the checks after it show.
                frmPointToPoint.AdditFromProps.Add("y")
                MatchPoints(host)
                Assert.Equal({"From and To overlay and attribute not selected", "No matches found"}, host.Messages.Take(2).ToArray())
                Assert.StartsWith("SQLite error encountered: ", host.Messages(2))
                Assert.Contains("duplicate column name: y", host.Messages(2))
                Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(o) TypeOf o Is frmProgress)
                Assert.Empty(host.App.Map.Cursors)
                Dim appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                Assert.DoesNotContain(Directory.GetDirectories(appData), Function(d) File.Exists(Path.Combine(d, "MatchPoints.db3")))
            End Sub)
    End Sub
End Class
