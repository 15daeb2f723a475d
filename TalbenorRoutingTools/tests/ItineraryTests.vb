Imports System.Globalization
Imports AeroWizard

''' <summary>
''' The Itinerary: a modeless wizard, driven here while the host's message loop
''' runs, with stops added through the host's "Click on map".
''' </summary>
Public Class ItineraryTests
    ''' <summary>An L of 1 km links from (1000, 1000) east to (3000, 1000), then north to (3000, 2000).</summary>
    Private Shared ReadOnly Roads As String() = {Link({1000, 1000, 2000, 1000}), Link({2000, 1000, 3000, 1000}), Link({3000, 1000, 3000, 2000})}

    ''' <summary>Runs the host's message loop for a moment, or until the modeless form has closed.</summary>
    Private Shared Sub Pump(f As Form, Optional untilClosed As Boolean = False)
        ' 200 ms lets a single step settle; a 20 s cap is used when waiting for the form to close,
        ' so that a wizard that never closes cannot hang the test.
        Dim stopAt = DateTime.Now.AddMilliseconds(If(untilClosed, 20000, 200))
        Do While DateTime.Now < stopAt AndAlso Not (untilClosed AndAlso f.IsDisposed)
            ' The wizard is modeless, so its handlers run only while the message loop is pumped
            ' here; the 10 ms sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>The host's "Click on map": the position goes into _SnapPos$ and the triggers fire.</summary>
    Private Shared Sub MapClick(host As PluginHost, x As Double, y As Double)
        ' Formatted with the invariant culture because commas separate the parts: under a
        ' decimal-comma culture, 2000.5 would add an extra comma.
        host.App.Map.AppProperties("_SnapPos$") = String.Format(CultureInfo.InvariantCulture, "{0},{1},0", x, y)
        host.App.FireTrigger("AComSelectSlide::Snap")
    End Sub

    Private Shared Function OpenItinerary(host As PluginHost) As FormItinerary
        host.Click("Itinerary")
        ' Single throws unless exactly one itinerary form is open, so each test must close or
        ' cancel its wizard.
        Dim f = Application.OpenForms.OfType(Of FormItinerary)().Single()
        Pump(f)
        Return f
    End Function

    Private Shared Function Wizard(f As Form) As WizardControl
        Return PluginHost.Ctl(Of WizardControl)(f, "WizardControl1")
    End Function

    Private Shared Sub Press(f As Form, button As Button)
        ' Each press is followed by pumping so that page changes and handlers finish before the
        ' next assertion.
        button.PerformClick()
        Pump(f)
    End Sub

    Private Shared Sub Check(f As Form, name As String, Optional value As Boolean = True)
        PluginHost.Ctl(Of RadioButton)(f, name).Checked = value
    End Sub

    Private Shared Sub Tick(f As Form, name As String, value As Boolean)
        PluginHost.Ctl(Of CheckBox)(f, name).Checked = value
    End Sub

    Private Shared Sub Type(f As Form, name As String, text As String)
        PluginHost.Ctl(Of TextBox)(f, name).Text = text
    End Sub

    Private Shared Function Rows(f As Form) As String()
        ' A clicked stop reads like "2000m,1000m,0m" (its snapped position), and a listed stop
        ' reads as its attribute value, such as "Bravo".
        Return PluginHost.Ctl(Of DataGridView)(f, "DataGridViewPositions").Rows.Cast(Of DataGridViewRow) _
            .Select(Function(r) CStr(r.Cells("routeLocation").Value)).ToArray()
    End Function

    <Fact>
    Public Sub ThreeClickedStopsGiveCsvWithCumulativeLengths()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Roads))
                Dim csv = Path.Combine(host.Folder, "itinerary.csv")
                Dim f = OpenItinerary(host)
                ' The start is typed 10 m north of the road at (1000, 1010); the CSV's first row
                ' shows it snapped to (1000, 1000).
                Check(f, "RadioButtonCoordinate")
                Type(f, "TextBoxCoordinate", "1000, 1010")
                Check(f, "RadioButtonLocationsClick")
                Press(f, Wizard(f).NextButton)
                ' Each click is up to 10 m off a link and is snapped onto it, as the CSV's rounded
                ' positions show.
                MapClick(host, 2000, 1010)
                MapClick(host, 3010, 1000)
                MapClick(host, 3010, 2000)
                Press(f, Wizard(f).NextButton)
                Tick(f, "CheckBoxOutputCsv", True)
                Type(f, "TextBoxCsvFilename", csv)
                Press(f, Wizard(f).NextButton)
                ' Finishing the wizard closes it, so the test waits for the close before it reads
                ' the file.
                Pump(f, True)
                ' Length (m) is cumulative along the route: 1000, 2000 and 3000 after legs of 1 km
                ' each.
                Assert.Equal({"#,X,Y,Length (m)", "0,1000.00,1000.00,0.00", "1,2000.00,1000.00,1000.00", "2,3000.00,1000.00,2000.00", "3,3000.00,2000.00,3000.00"},
                             File.ReadAllLines(csv))
                Dim items = host.Items("Itinerary locations")
                Assert.Equal({"Start", "1", "2", "3"}, items.Where(Function(i) i.Class = "Point").Select(Function(i) CStr(i.Properties("ItineraryOrder$"))).ToArray())
                ' A single item carries routeCost#, the 3000 m total of the route.
                Assert.Equal(3000.0, CDbl(items.Single(Function(i) i.Properties.ContainsKey("routeCost#")).Properties("routeCost#")), 6)
                Assert.Empty(host.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub FourStopsInAPoorOrderAreReorderedToTheCheapest()
        PluginHost.Run(
            Sub()
                ' The extra link, from (3000, 2000) back to (2000, 2000), turns the L into one
                ' path of four 1 km links starting from (1000, 1000).
                Dim host As New PluginHost("roads", Collection(Roads.Concat({Link({3000, 2000, 2000, 2000})}).ToArray()))
                Dim f = OpenItinerary(host)
                Check(f, "RadioButtonCoordinate")
                Type(f, "TextBoxCoordinate", "1000, 1000")
                Check(f, "RadioButtonLocationsClick")
                Press(f, Wizard(f).NextButton)
                MapClick(host, 2000, 2000)
                MapClick(host, 2000, 1000)
                MapClick(host, 3000, 2000)
                MapClick(host, 3000, 1000)
                Press(f, Wizard(f).NextButton)
                Press(f, PluginHost.Ctl(Of Button)(f, "ButtonPermutations"))
                ' Along the path from (1000, 1000) the stops come at 1000, 2000, 3000 and 4000 m,
                ' so the cheapest order is that one, whatever the clicking order.
                Assert.Equal({"2000m,1000m,0m", "3000m,1000m,0m", "3000m,2000m,0m", "2000m,2000m,0m"}, Rows(f))
                Dim points = host.Items("Itinerary locations").Where(Function(i) i.Class = "Point").ToList()
                ' The points are renumbered in the new order, so ItineraryOrder$ and the x values
                ' agree.
                Assert.Equal({"Start", "1", "2", "3", "4"}, points.Select(Function(i) CStr(i.Properties("ItineraryOrder$"))).ToArray())
                Assert.Equal({1000.0, 2000, 3000, 3000, 2000}, points.Select(Function(i) i.Geometry.Coordinate.X).ToArray())
                ' 4000.00 is the whole path walked once, with no leg retraced.
                Assert.Equal("4000.00", PluginHost.Ctl(Of Label)(f, "LabelCurrentBestCostValue").Text)
                Assert.Empty(host.Messages)
                f.Close()
            End Sub)
    End Sub

    ''' <summary>Page 1's start checks, page 2's snapping, page 4's output checks and a failed leg; then Cancel.</summary>
    <Fact>
    Public Sub PagesRefuseWhatCannotBeRouted()
        PluginHost.Run(
            Sub()
                ' The extra link at y = 5000 is not joined to the L, so a stop on it can be
                ' snapped but not reached.
                Dim host As New PluginHost("roads", Collection(Roads.Concat({Link({5000, 5000, 6000, 5000})}).ToArray()))
                Dim f = OpenItinerary(host)
                Check(f, "RadioButtonLocationsClick")
                Check(f, "RadioButtonCoordinate")
                Type(f, "TextBoxCoordinate", "x 1000")
                ' An entry that cannot be read as a coordinate turns Next off; nothing is said to
                ' the user.
                Assert.False(Wizard(f).NextButton.Enabled)
                Type(f, "TextBoxCoordinate", "4000, 4000")
                ' (4000, 4000) is far from every link, so the page refuses it and stays on page 1.
                Press(f, Wizard(f).NextButton)
                Assert.Equal("WizardPage1", Wizard(f).SelectedPage.Name)
                Check(f, "RadioButtonClickOnMap")
                Assert.False(Wizard(f).NextButton.Enabled)
                host.Position(1000, 1010)
                ' The host's position, 10 m off the road, is taken as the start.
                Press(f, PluginHost.Ctl(Of Button)(f, "ButtonClickOnMap"))
                Press(f, Wizard(f).NextButton)
                Assert.Equal("WizardPage2", Wizard(f).SelectedPage.Name)
                Assert.False(Wizard(f).NextButton.Enabled)
                ' A click at (4000, 4000) finds no network and adds no row. (5500, 5000) snaps
                ' onto the separate link.
                MapClick(host, 4000, 4000)
                MapClick(host, 2000, 1000)
                MapClick(host, 5500, 5000)
                Assert.Equal({"2000m,1000m,0m", "5500m,5000m,0m"}, Rows(f))
                Press(f, Wizard(f).NextButton)
                Tick(f, "CheckBoxDisplayOnMap", False)
                Tick(f, "CheckBoxOutputCsv", False)
                ' This press, with neither output ticked, gives the first of the output messages;
                ' each later press gives one more.
                Press(f, Wizard(f).NextButton)
                Tick(f, "CheckBoxOutputCsv", True)
                Type(f, "TextBoxCsvFilename", "")
                Press(f, Wizard(f).NextButton)
                Type(f, "TextBoxCsvFilename", Path.Combine(host.Folder, "missing", "x.csv"))
                Press(f, Wizard(f).NextButton)
                Type(f, "TextBoxCsvFilename", Path.Combine(host.Folder, "x.csv"))
                ' With a usable file name, routing runs and fails on the leg to the separate link,
                ' and the wizard stays on page 4.
                Press(f, Wizard(f).NextButton)
                Assert.Equal({"Co-ordinate cannot be snapped to topology", "No network found", "No output selected", "No filename entered"}, host.Messages.Take(4).ToArray())
                Assert.StartsWith("Unable to create CVS file", host.Messages(4))
                Assert.StartsWith("MeasureRoute failed", host.Messages(5))
                Assert.Equal(6, host.Messages.Count)
                Assert.Equal("WizardPage4", Wizard(f).SelectedPage.Name)
                Press(f, Wizard(f).CancelButton)
                ' Cancel disposes of the wizard and removes its locations overlay.
                Assert.True(f.IsDisposed)
                Assert.DoesNotContain(host.App.Map.Overlays, Function(o) o.Name = "Itinerary locations")
            End Sub)
    End Sub

    ''' <summary>
    ''' Stops from a list overlay with the first of them as the start: from FormLocationList, from
    ''' the selection and from clicks; routed by the routing service, whose CSV rows have the
    ''' header's columns.
    ''' </summary>
    <Fact>
    Public Sub ListedStopsStartAtTheFirstRow()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Roads),
                                           "homes", Collection(Point(2000, 1020, "Name$", "Alpha"), Point(3020, 2000, "Name$", "Bravo"), Point(3000, 1500, "Name$", "Charlie")))
                Dim osrm = Path.Combine(host.Folder, "net.osrm")
                File.WriteAllText(osrm, Collection(Roads))
                host.App.Map.Profile.Set("RoutingTools::Osrm::Database$", osrm)
                host.App.Map.Profile.Set("RoutingTools::MeasurementOption$", "SHORTEST_OSRM")
                ' A road link is selected along with Alpha, but only Alpha is added from the
                ' selection.
                host.App.Map.Selection.AddRange({host.Items("homes")(0), host.Items("roads")(0)})
                Dim csv = Path.Combine(host.Folder, "itinerary.csv")
                Dim f = OpenItinerary(host)
                Check(f, "RadioButtonUseFirstLocation")
                Check(f, "RadioButtonLocationsOverlay")
                PluginHost.Ctl(Of ComboBox)(f, "ComboBoxLocationsOverlay").SelectedItem = "homes"
                PluginHost.Ctl(Of ComboBox)(f, "ComboBoxLocationsAttribute").SelectedItem = "Name$"
                ' The handler that ticks Bravo is registered before the button that opens
                ' FormLocationList.
                Press(f, Wizard(f).NextButton)
                host.OnForm(Of FormLocationList)(
                    Sub(l)
                        Dim list = PluginHost.Ctl(Of CheckedListBox)(l, "CheckedListBoxLocations")
                        list.SetItemChecked(list.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList().IndexOf("Bravo"), True)
                        PluginHost.Ctl(Of Button)(l, "ButtonOk").PerformClick()
                    End Sub)
                Press(f, PluginHost.Ctl(Of Button)(f, "ButtonAddLocationFromList"))
                ' With only Bravo listed, which is the start, there is no stop yet and Next stays
                ' off.
                Assert.False(Wizard(f).NextButton.Enabled)
                Press(f, PluginHost.Ctl(Of Button)(f, "ButtonAddSelectedLocations"))
                ' No home lies near (1000, 3000), so the click adds nothing and gives "No location
                ' found"; (2990, 1490) picks Charlie.
                MapClick(host, 1000, 3000)
                MapClick(host, 2990, 1490)
                Assert.Equal({"Bravo", "Alpha", "Charlie"}, Rows(f))
                Press(f, Wizard(f).NextButton)
                Tick(f, "CheckBoxOutputCsv", True)
                Type(f, "TextBoxCsvFilename", csv)
                Press(f, Wizard(f).NextButton)
                Pump(f, True)
                Assert.Equal({"No location found"}, host.Messages)
                ' With an attribute chosen, the CSV gains a Location column. The lengths add up
                ' along the roads: (3000, 2000) to (3000, 1000) to (2000, 1000) is 2000, and 1000
                ' east plus 500 north to Charlie gives 3500.
                Assert.Equal({"#,Location,X,Y,Length (m)", "1,Bravo,3020.00,2000.00,0.00", "2,Alpha,2000.00,1020.00,2000.00", "3,Charlie,3000.00,1500.00,3500.00"},
                             File.ReadAllLines(csv))
            End Sub)
    End Sub
End Class
