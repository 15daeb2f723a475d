Imports NetTopologySuite.Geometries
Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Runs Create Isochrones on small synthetic networks: the points overlay is selected,
''' frmIsochrones is filled in through a callback, and the areas that result are checked by
''' geometry, attributes and overlay layout.
''' </summary>
Public Class IsochroneTests
    ' A straight road of four 1 km links, and a 1 km square block of four links.
    Private ReadOnly Road As String = Collection(Link({0, 0, 1000, 0}), Link({1000, 0, 2000, 0}), Link({2000, 0, 3000, 0}), Link({3000, 0, 4000, 0}))
    ''' <summary>
    ''' Block is a 1 km square with corners at (0, 0) and (1000, 1000); the tests that use it put
    ''' their points at those two opposite corners.
    ''' </summary>
    Private ReadOnly Block As String = Collection(Link({0, 0, 1000, 0}), Link({1000, 0, 1000, 1000}), Link({1000, 1000, 0, 1000}), Link({0, 1000, 0, 0}))

    ''' <summary>Selects the points, fills in the form as given and presses OK.</summary>
    Private Shared Sub Run(host As PluginHost, limits As String, Optional fillResolution As String = Nothing, Optional concentric As Boolean = False,
                           Optional intersect As Boolean = False, Optional output As Integer = 0, Optional buffer As String = Nothing, Optional identifier As String = Nothing)
        ' The selection is made before the click because the tool works on the items selected.
        host.App.Map.Selection.AddRange(host.Items("points"))
        host.OnForm(Of frmIsochrones)(
            Sub(f)
                ' Left at the form's default unless given; points are then named by id, as in
                ' "point id:1".
                If identifier IsNot Nothing Then PluginHost.Ctl(Of ComboBox)(f, "cbAttributeList").SelectedItem = identifier
                PluginHost.Ctl(Of TextBox)(f, "txtTimes").Text = limits
                ' Fixed at 10 so that points lying on the roads snap.
                PluginHost.Ctl(Of TextBox)(f, "txtSnapRadius").Text = "10"
                If buffer IsNot Nothing Then PluginHost.Ctl(Of TextBox)(f, "txtBuffer").Text = buffer
                ' The fill option is ticked only when a resolution is given; otherwise the form's
                ' own state is kept.
                If fillResolution IsNot Nothing Then
                    PluginHost.Ctl(Of CheckBox)(f, "chkFillArea").Checked = True
                    PluginHost.Ctl(Of TextBox)(f, "txtResolution").Text = fillResolution
                End If
                PluginHost.Ctl(Of CheckBox)(f, "chkConcentric").Checked = concentric
                PluginHost.Ctl(Of CheckBox)(f, "chkCreateIntersect").Checked = intersect
                ' The overlay names the tests expect show the layout: 0 gives one "Isochrones"
                ' overlay, 1 one overlay per point and limit plus "Isochrones: Intersection", 2
                ' one "Isochrones: point id:N" per point, and 3 one "Isochrones: limit:L" per
                ' limit.
                PluginHost.Ctl(Of ComboBox)(f, "ComboBoxOutput").SelectedIndex = output
                host.Press(f, "cmdOK")
            End Sub)
        ' The handler is registered first because the click is what opens the form.
        host.Click("Create Isochrones")
    End Sub

    Private Shared Function Area(items As List(Of MapItem), point As Integer, limit As String) As MapItem
        ' Single throws on zero or on several matches, so each lookup also asserts exactly one
        ' area per point and limit. The ContainsKey test skips intersection items, which have no
        ' FromItem&, before CInt.
        Return items.Single(Function(i) i.Properties.ContainsKey("FromItem&") AndAlso CInt(i.Properties("FromItem&")) = point AndAlso CStr(i.Properties("IsochroneLimit$")) = limit)
    End Function

    <Fact>
    Public Sub AreasAroundSelectedPointsGrowWithTheLimit()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Road, "points", Collection(Point(0, 0, "Name$", "West"), Point(4000, 0, "Name$", "East")))
                ' The West point at x = 0 and the East point at x = 4000, with limits 1 and 2 km,
                ' give 2 × 2 = 4 areas.
                Run(host, "1 2")
                Dim isos = host.Items("Isochrones")
                Assert.Equal(4, isos.Count)
                Dim links = host.Items("roads").Select(Function(l) l.Geometry).ToList()
                ' point id, limit, the links reachable within it
                For Each c In {({1, 1, 0}), ({1, 2, 0, 1}), ({2, 1, 3}), ({2, 2, 2, 3})}
                    Dim a = Area(isos, c(0), CStr(c(1)))
                    Assert.Equal(CDbl(c(1)), a.Properties("Km#"))
                    ' The level falls as the limit grows: limit 1 gives _level& 2, and limit 2
                    ' gives 1.
                    Assert.Equal({"Radial", 3 - c(1)}, {a.Properties("Type$"), a.Properties("_level&")})
                    ' StartX# is the x of the point the area came from: 0 for point 1 and 4000 for
                    ' point 2.
                    Assert.Equal(If(c(0) = 1, 0.0, 4000.0), a.Properties("StartX#"))
                    For l As Integer = 0 To 3
                        ' Exact either way: an area must cover each listed link and no other, so
                        ' point 1's 1 km area covers link 0 but not link 1.
                        Assert.Equal(c.Skip(2).Contains(l), a.Geometry.Covers(links(l)))
                    Next
                Next
                ' One more 1 km link is reached, so the 2 km area must be more than 900 wider than
                ' the 1 km one.
                Assert.True(Area(isos, 1, "2").Geometry.EnvelopeInternal.Width > Area(isos, 1, "1").Geometry.EnvelopeInternal.Width + 900)
                Dim theme = host.App.Map.Themes("RoutingTools.ColourSpread")
                Assert.Equal("Km#", theme("_formula$"))
                ' The colour theme bands on Km#, and its first band holds "2", the larger limit;
                ' it is applied only to the overlay added last.
                Assert.Equal("2", CType(theme("band1"), Dictionary(Of String, Object))("_strValue$"))
                Assert.Equal({"RoutingTools.ColourSpread"}, host.App.Map.Overlays.Last().Themes)
                ' After the run the selection is still the points and the default overlay is 0
                ' again.
                Assert.Equal(host.Items("points"), host.App.Map.Selection)
                Assert.Equal(0, host.App.Map.DefaultOverlay)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChecksStopTheRunAndRouteFailuresAreReported()
        PluginHost.Run(
            Sub()
                ' (0, 5) is 5 m off the road and (500, 500) is far from it; the expression
                ' "_length# +" is incomplete, so routing must fail.
                Dim host As New PluginHost("roads", Road, "points", Collection(Point(0, 5), Point(500, 500)))
                host.App.Map.Profile.Set("RoutingTools::UserFormula$", "_length# +")
                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "OWN_EXPRESSION")
                host.App.Map.Selection.AddRange(host.Items("points"))
                host.OnForm(Of frmIsochrones)(
                    Sub(f)
                        Dim ok = PluginHost.Ctl(Of Button)(f, "cmdOK")
                        ' Each row is times, buffer, snap radius and resolution, and each row
                        ' trips the next check: an empty limit, the unit "x", a bad buffer (with
                        ' "1:30" accepted as a limit), a bad snap radius, a bad resolution, then a
                        ' 1 m radius that no point meets. The last two rows pass every check.
                        For Each entry In {({"", "50", "10", "10"}), ({"1 x", "50", "10", "10"}), ({"1:30", "x", "10", "10"}), ({"1", "50", "x", "10"}),
                                           ({"1", "50", "10", "x"}), ({"1", "50", "1", "10"}), ({"1", "50", "10", "10"}), ({"1", "50", "10", "10"})}
                            PluginHost.Ctl(Of TextBox)(f, "txtTimes").Text = entry(0)
                            PluginHost.Ctl(Of TextBox)(f, "txtBuffer").Text = entry(1)
                            PluginHost.Ctl(Of TextBox)(f, "txtSnapRadius").Text = entry(2)
                            PluginHost.Ctl(Of TextBox)(f, "txtResolution").Text = entry(3)
                            ' Six messages mean the first 10 m row is next; its prompt that not
                            ' every item is in range is answered No, which stops that run. The
                            ' last row is not answered No, so it goes on to routing.
                            If host.Messages.Count = 6 Then host.Answer(DialogResult.No)
                            ok.PerformClick()
                        Next
                    End Sub)
                host.Click("Create Isochrones")
                ' One message for each of the first six rows, in order, shows that each check
                ' stops the run before the later checks.
                Assert.Equal({"No isochrone limits entered", "Invalid isochrone unit entered", "Invalid buffer value entered", "Snap Radius not valid",
                              "Buffer resolution not valid", "None of the items selected are within 1m of the topological network"}, host.Messages.Take(6))
                Assert.StartsWith("Not all selected items are within 10m", host.Messages(6))
                Assert.StartsWith("Not all selected items are within 10m", host.Messages(7))
                ' Only the run that got past the range prompt reaches routing, where the
                ' incomplete expression fails.
                Assert.Equal("Route calculation failed - check expression", host.Messages(8))
                Assert.Equal(9, host.Messages.Count)
                ' No run may leave an overlay behind, failed or stopped.
                Assert.Equal({"roads", "points"}, host.App.Map.Overlays.Select(Function(o) o.Name))
            End Sub)
    End Sub

    <Fact>
    Public Sub FilledRingsAndIntersectionsAreCollatedPerLimit()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Block, "points", Collection(Point(0, 0), Point(1000, 1000)))
                ' Both points, limits 1 and 2, fill resolution "0", concentric rings, the
                ' intersection, and output 3 (one overlay per limit).
                Run(host, "1 2", "0", concentric:=True, intersect:=True, output:=3)
                Dim inner = host.Items("Isochrones: limit:1")
                Dim outer = host.Items("Isochrones: limit:2")
                ' Items come per limit in order: the two points' areas first, then their
                ' intersection.
                Assert.Equal({"Radial", "Radial", "Intersection"}, inner.Select(Function(i) i.Properties("Type$")))
                Assert.Equal({"Concentric", "Concentric", "Intersection"}, outer.Select(Function(i) i.Properties("Type$")))
                For p As Integer = 1 To 2
                    Dim ring = Area(outer, p, "2").Geometry
                    ' Less than 1 square unit of overlap means the 2 km ring leaves out the 1 km
                    ' area. Their union covering the whole square means nothing is lost between
                    ' them.
                    Assert.True(ring.Intersection(Area(inner, p, "1").Geometry).Area < 1)
                    Assert.True(ring.Union(Area(inner, p, "1").Geometry).Covers(Geometry.DefaultFactory.ToGeometry(New Envelope(0, 1000, 0, 1000))))
                Next
                ' Both corners where the 1 km areas meet, with no point's identifier.
                Dim meet = inner(2)
                Assert.Equal({"Polygon", "Polygon"}, {meet.Class, outer(2).Class})
                Assert.Equal(2, meet.Geometry.NumGeometries)
                Assert.False(meet.Properties.ContainsKey("FromItem&"))
                Assert.True(meet.Geometry.Covers(Geometry.DefaultFactory.CreatePoint(New Coordinate(1000, 0))))
                ' With output 3 there is no combined "Isochrones" overlay.
                Assert.DoesNotContain(host.App.Map.Overlays, Function(o) o.Name = "Isochrones")
            End Sub)
    End Sub

    ''' <summary>With no buffer the isochrone is the roads reached, each once: 1 km either way from 1500.</summary>
    <Fact>
    Public Sub WithNoBufferTheIsochroneIsTheRoadsReached()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Road, "points", Collection(Point(1500, 0)))
                ' Buffer "0" leaves the reached roads as lines rather than areas.
                Run(host, "1", buffer:="0")
                ' It is searched across every overlay, and Single asserts that there is one such
                ' item.
                Dim reached = host.App.Map.Overlays.SelectMany(Function(o) o.Dataset.Items).Single(Function(i) i.Properties.ContainsKey("IsochroneLimit$")).Geometry
                ' From x = 1500, 1 km reaches 500 to 2500. That is 2000 m, with the link from 1000
                ' to 2000 counted once though both directions cross it.
                Assert.Equal(2000, reached.Length, 6)
                Assert.Equal(New Envelope(500, 2500, 0, 0), reached.EnvelopeInternal)

                ' A limit typed with the user's decimal comma is read as the check reads it.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                host = New PluginHost("roads", Road, "points", Collection(Point(1500, 0)))
                ' Under de-DE, "0,5" is 0.5 km, so the reach is 1000 to 2000 and the length is
                ' 1000 m.
                Run(host, "0,5", buffer:="0")
                Assert.Equal(1000, host.App.Map.Overlays.SelectMany(Function(o) o.Dataset.Items).Single(Function(i) i.Properties.ContainsKey("IsochroneLimit$")).Geometry.Length, 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub EachOnASeparateOverlayKeepsTheIntersection()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Block, "points", Collection(Point(0, 0), Point(1000, 1000)))
                Run(host, "1", intersect:=True, output:=1)
                ' Output 1 adds one overlay per point and limit in point order, then the
                ' intersection overlay last.
                Assert.Equal({"roads", "points", "Isochrone: point id:1 limit:1", "Isochrone: point id:2 limit:1", "Isochrones: Intersection"},
                             host.App.Map.Overlays.Select(Function(o) o.Name))
                Assert.Equal("Intersection", host.Items("Isochrones: Intersection").Single().Properties("Type$"))

                ' An identifier with an apostrophe still picks out its point's isochrone.
                host = New PluginHost("roads", Block, "points", Collection(Point(0, 0, "Name$", "St John's")))
                ' Picking Name$ as the identifier names the overlay by its value, apostrophe
                ' included.
                Run(host, "1", output:=1, identifier:="Name$")
                Assert.Single(host.Items("Isochrone: point id:St John's limit:1"))
            End Sub)
    End Sub

    <Fact>
    Public Sub FillingThroughGmlKeepsTheAttributes()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Block, "points", Collection(Point(0, 0, "Name$", "Corner")))
                ' With the own-expression option, _length# / 1000 makes each 1 km link cost 1
                ' unit.
                host.App.Map.Profile.Set("RoutingTools::UserFormula$", "_length# / 1000")
                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "OWN_EXPRESSION")
                ' Limits in hours:minutes, "0:30" and "2:00", are 0.5 and 2 units; "50" is the
                ' fill resolution, and output 2 gives one overlay per point.
                Run(host, "0:30 2:00", "50", output:=2)
                ' No identifier was picked, so the overlay uses id 1 rather than "Corner".
                Dim isos = host.Items("Isochrones: point id:1")
                Assert.Equal(2, isos.Count)
                ' 0.5 units reach 500 m along each edge from the corner, so the filled area stays
                ' under 700 wide.
                Assert.True(Area(isos, 1, "0:30").Geometry.EnvelopeInternal.Width < 700)
                ' 2 units reach 2 km each way round the 4 km block, which is every link, so the
                ' fill is one solid square with no hole.
                Dim whole = Area(isos, 1, "2:00")
                Assert.Equal(0, CType(whole.Geometry, Polygon).NumInteriorRings)
                Assert.True(whole.Geometry.Covers(Geometry.DefaultFactory.CreatePoint(New Coordinate(500, 500))))
                ' FormulaUnits# holds the limit in units, 2.0 for "2:00", and as the larger of the
                ' two limits it has _level& 1.
                Assert.Equal({2.0, 1}, {whole.Properties("FormulaUnits#"), whole.Properties("_level&")})
                Assert.Empty(host.Messages)
            End Sub)
    End Sub
End Class
