''' <summary>
''' Drives the Settings form and Measure Route from the ribbon to check what each panel writes to
''' the map profile and how the tools use it. Each test queues one frmSettings action before
''' clicking Settings; pickers the form opens are answered by actions queued just before the button
''' that opens them. Values read inside the form go into a list and are asserted after Click
''' returns, together with profile keys and host messages. Type moves the focus away after setting
''' text, because the form checks and saves its boxes on Leave; Measure queues both route ends and
''' returns the last message.
''' </summary>
Public Class SettingsTests
    ''' <summary>Types into a box and moves the focus on, as the user does: the form saves on Leave.</summary>
    Private Shared Sub Type(f As Form, box As String, text As String)
        Dim t = PluginHost.Ctl(Of TextBox)(f, box)
        ' Focusing the box first makes the later focus change a real Leave of it.
        t.Focus()
        t.Text = text
        PluginHost.Ctl(Of Button)(f, "cmdClose").Focus()
    End Sub

    ''' <summary>
    ''' Clicks directly, without PluginHost.Press's catch, so a handler's exception is not kept for
    ''' Click.
    ''' </summary>
    Private Shared Sub Press(f As Form, button As String)
        PluginHost.Ctl(Of Button)(f, button).PerformClick()
    End Sub

    Private Shared Function Combo(f As Form, name As String) As ComboBox
        Return PluginHost.Ctl(Of ComboBox)(f, name)
    End Function

    ''' <summary>Picks the overlay in frmOverlays, then the columns in the pickers that follow.</summary>
    Private Shared Sub PickColumns(host As PluginHost, overlay As Integer, withValues As Boolean, ParamArray columns() As String)
        ' All pickers are queued before the caller presses the browse button. The host gives each
        ' queued action to the next form of its type, so columns reach the schema pickers in the
        ' order given, all with the same withValues.
        host.OnForm(Of frmOverlays)(
            Sub(o)
                Combo(o, "cbOverlay").SelectedIndex = overlay
                Press(o, "cmdOK")
            End Sub)
        For Each column In columns
            host.OnForm(Of frmSelectSchemaColumn)(
                Sub(s)
                    PluginHost.Ctl(Of ListBox)(s, "lbSchema").SelectedItem = column
                    PluginHost.Ctl(Of CheckBox)(s, "CheckBoxGetValues").Checked = withValues
                    Press(s, "cmdOK")
                End Sub)
        Next
    End Sub

    ''' <summary>Measure Route with the option shown as optionText; returns the message it ends with.</summary>
    Private Shared Function Measure(host As PluginHost, optionText As String, x1 As Double, x2 As Double, Optional label As List(Of String) = Nothing) As String
        host.OnForm(Of frmMeasure)(
            Sub(m)
                Dim c = Combo(m, "ComboBoxMeasurementOption")
                ' FindStringExact matches the displayed text; text not in the list gives -1, which
                ' leaves no option selected.
                c.SelectedIndex = c.FindStringExact(optionText)
                ' The no-go label is read while the form is still open, before OK closes it.
                If label IsNot Nothing Then label.Add(PluginHost.Ctl(Of Label)(m, "lblNoGoArea").Text)
                PluginHost.Ctl(Of Button)(m, "cmdOk").PerformClick()
            End Sub)
        ' Two queued positions answer the start and end requests, both on y = 0.
        host.Position(x1, 0)
        host.Position(x2, 0)
        host.Click("Measure Route")
        Return host.Messages.Last()
    End Function

    <Fact>
    Public Sub RoadSpeedsAreSavedRecalledAndShown()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 100, 0})))
                Dim seen As New List(Of String)
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        ' TextBoxHighways1 holds the Motorway speed. It is saved as Fast at 65,
                        ' overwritten with 50 and then recalled, so seen(0) is 65 and the profile
                        ' keeps 65.
                        Type(f, "TextBoxHighways1", "65")
                        Type(f, "TextBoxHighwaysConfigurationName", "Fast")
                        Press(f, "ButtonSaveHighwaysConfiguration")
                        Type(f, "TextBoxHighways1", "50")
                        Combo(f, "ComboBoxHighwaysConfigurationName").SelectedItem = "Fast"
                        Press(f, "ButtonRecallHighwaysConfiguration")
                        seen.Add(PluginHost.Ctl(Of TextBox)(f, "TextBoxHighways1").Text)
                        host.OnForm(Of frmSpeedFormula)(
                            Sub(s)
                                seen.Add(PluginHost.Ctl(Of TextBox)(s, "txtFormula").Text)
                                s.Close()
                            End Sub)
                        ' The shown expression divides _length# by each class's speed and
                        ' multiplies by 60 / 1609.344, turning metres per mile into minutes:
                        ' 1609.344 m at 65 gives 60 / 65 ≈ 0.92 minutes.
                        Press(f, "ButtonShowHighwaysExpression")
                        ' Deleting the only saved configuration leaves the name list with 0 items
                        ' and its profile list without Fast.
                        Press(f, "ButtonDeleteHighwaysConfiguration")
                        seen.Add(CStr(Combo(f, "ComboBoxHighwaysConfigurationName").Items.Count))

                        ' The older speed panel keeps its own keys. Speed_Motorway$ ends at 55
                        ' after the recall, and deleting Urban leaves its saved list empty.
                        Type(f, "txtMotorway", "55")
                        Type(f, "txtConfigurationName", "Urban")
                        Press(f, "cmdSaveConfiguration")
                        Type(f, "txtMotorway", "40")
                        Combo(f, "cbConfigurationName").SelectedItem = "Urban"
                        Press(f, "cmdRecallConfiguration")
                        seen.Add(PluginHost.Ctl(Of TextBox)(f, "txtMotorway").Text)
                        Press(f, "cmdDeleteConfiguration")

                        ' The Open Roads panel stores its saved configurations as JSON text
                        ' holding each Name.
                        Type(f, "TextBoxOpenRoads1", "66")
                        Type(f, "TextBoxOpenRoadsConfigurationName", "Rural")
                        Press(f, "ButtonSaveOpenRoadsConfiguration")
                        Press(f, "cmdClose")
                    End Sub)
                host.Click("Settings")

                Dim profile = host.App.Map.Profile
                Assert.Equal("65", seen(0))
                Assert.StartsWith("( _length# / CASE", seen(1))
                Assert.Contains("WHEN RouteHierarchy$ ='Motorway' THEN 65", seen(1))
                Assert.EndsWith("END ) * ( 60 / 1609.344)", seen(1))
                Assert.Equal("0", seen(2))
                Assert.Equal("55", seen(3))
                Assert.Equal("65", profile.Get("RoutingTools::Highways::RouteHierarchy::Motorway$", ""))
                Assert.DoesNotContain("Fast", profile.Get("RoutingTools::Highways::SavedSpeedConfigurations$", ""))
                Assert.Equal("55", profile.Get("RoutingTools::Speed_Motorway$", ""))
                Assert.Equal("", profile.Get("RoutingTools::SavedSpeedConfigurations$", "none"))
                Assert.Equal("66", profile.Get("RoutingTools::OpenRoads::RoadFunction::Motorway$", ""))
                Assert.Contains("""Name"":""Rural""", profile.Get("RoutingTools::OpenRoads::SavedSpeedConfigurations$", ""))
            End Sub)
    End Sub

    <Fact>
    Public Sub OwnExpressionIsBuiltSavedAndOfferedToTheTools()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(
                    Link({0, 0, 100, 0}, "RouteHierarchy$", "Minor Road", "Speed#", 30),
                    Link({100, 0, 200, 0}, "RouteHierarchy$", "A Road", "Speed#", 60),
                    Link({200, 0, 300, 0}, "RouteHierarchy$", "A Road")))
                ' The expression the class panel builds: 60 for A Road, 30 for Minor Road and
                ' txtOther's 20 for any other value.
                Dim typed = "_length# /Iif(RouteHierarchy$='A Road',60,Iif(RouteHierarchy$='Minor Road',30,20))*0.0372833"
                Dim seen As New List(Of String)
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        ' Leave saves the typed text to UserFormula$ at once, which seen(0) reads.
                        Type(f, "txtUserFormula", "_length# * 2")
                        seen.Add(host.App.Map.Profile.Get("RoutingTools::UserFormula$", ""))

                        PluginHost.Ctl(Of RadioButton)(f, "rbClass").Checked = True
                        ' With rbClass and values, the grid lists the distinct RouteHierarchy$
                        ' values as A Road then Minor Road, though the map holds Minor Road first.
                        ' Rows 0 and 1 get their speeds in that order.
                        PickColumns(host, 0, True, "RouteHierarchy$")
                        Press(f, "cmdBrowseSchema")
                        Dim grid = PluginHost.Ctl(Of DataGridView)(f, "DataGridView1")
                        ' The grid's last row is its new-row placeholder, skipped here and by
                        ' Rows.Count - 1 below.
                        seen.Add(String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value))))
                        grid.Rows(0).Cells(1).Value = "60"
                        grid.Rows(1).Cells(1).Value = "30"
                        Type(f, "txtOther", "20")
                        Press(f, "cmdMakeFormula")
                        Type(f, "txtUserFormulaName", "Types")
                        Press(f, "cmdUserFormulaSave")

                        PluginHost.Ctl(Of RadioButton)(f, "rbValues").Checked = True
                        PickColumns(host, 0, False, "Speed#")
                        Press(f, "cmdBrowseSchema")
                        ' rbValues reads each link's speed from Speed#, and with rbNoSpeedDefault
                        ' a link without it takes 20. Speed#/0.06 equals Speed# × 1000/60. The
                        ' first link, 100 m with Speed# 30, gives 100 / 500 = 0.2; the third,
                        ' without Speed#, gives 100 / (20 / 0.06) = 0.3.
                        PluginHost.Ctl(Of RadioButton)(f, "rbNoSpeedDefault").Checked = True
                        Type(f, "txtDefaultSpeed", "20")
                        Combo(f, "cbSpeedUnits").SelectedIndex = 0
                        Press(f, "cmdMakeFormula")
                        seen.Add(PluginHost.Ctl(Of TextBox)(f, "txtUserFormula").Text)
                        Type(f, "txtUserFormulaName", "Speeds")
                        Press(f, "cmdUserFormulaSave")

                        Combo(f, "cbUserFormulaName").SelectedItem = "Types"
                        ' Recalling Types restores its expression, txtOther's 20 and the grid's 2
                        ' rows, and UserFormula$ ends up holding that expression.
                        Press(f, "cmdUserFormulaRecall")
                        seen.Add(PluginHost.Ctl(Of TextBox)(f, "txtUserFormula").Text)
                        seen.Add(PluginHost.Ctl(Of TextBox)(f, "txtOther").Text & " " & (grid.Rows.Count - 1))
                        Combo(f, "cbUserFormulaName").SelectedItem = "Speeds"
                        ' Deleting Speeds leaves only Types in SavedUserFormulae$, stored as
                        ' <name:expression>.
                        Press(f, "cmdUserFormulaDelete")
                        Press(f, "cmdClose")
                    End Sub)
                host.Click("Settings")

                Assert.Equal("_length# * 2", seen(0))
                Assert.Equal("A Road,Minor Road", seen(1))
                Assert.Equal("_length# / iif(Exists(""Speed#""),Speed#/0.06,20/0.06)", seen(2))
                Assert.Equal(typed, seen(3))
                Assert.Equal("20 2", seen(4))
                Assert.Equal(typed, host.App.Map.Profile.Get("RoutingTools::UserFormula$", ""))
                Assert.Equal("<Types:" & typed & ">", host.App.Map.Profile.Get("RoutingTools::SavedUserFormulae$", ""))

                Dim options As New List(Of String)
                host.OnForm(Of frmMeasure)(
                    Sub(m)
                        ' Measure Route offers each saved expression as "Own expression - name";
                        ' Cancel closes it without measuring.
                        options.AddRange(Combo(m, "ComboBoxMeasurementOption").Items.Cast(Of Object).Select(Function(o) o.ToString()))
                        PluginHost.Ctl(Of Button)(m, "cmdCancel").PerformClick()
                    End Sub)
                host.Click("Measure Route")
                Assert.Contains("Own expression - Types", options)
                Assert.DoesNotContain("Own expression - Speeds", options)
            End Sub)
    End Sub

    <Fact>
    Public Sub NoGoAreaIsMadeDrawnChosenAndAvoidedByRouting()
        PluginHost.Run(
            Sub()
                ' A square from 400 to 600 by -100 to 100, covering the middle of the road along y
                ' = 0.
                Dim zone = "{""type"":""Feature"",""geometry"":{""type"":""Polygon"",""coordinates"":[[[400,-100],[600,-100],[600,100],[400,100],[400,-100]]]},""properties"":{}}"
                ' Four links form a 1000 by 500 loop, so a way round the zone exists.
                Dim host As New PluginHost(
                    "roads", Collection(Link({0, 0, 1000, 0}), Link({0, 0, 0, 500}), Link({0, 500, 1000, 500}), Link({1000, 500, 1000, 0})),
                    "zones", Collection(zone))
                ' cmdMakeLocus builds its locus from this selected zone.
                host.App.Map.Selection.Add(host.Items("zones")(0))
                Dim seen As New List(Of String)
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        Type(f, "txtNewLocusName", "Works")
                        Press(f, "cmdMakeLocus")
                        Combo(f, "cbLoci").SelectedItem = "Works"
                        Press(f, "cmdApply")
                        ' Clearing empties NoGoLocusName$, which seen(0) reads; the second Apply
                        ' restores Works.
                        Press(f, "cmdClearSavedNoGoSetting")
                        seen.Add(host.App.Map.Profile.Get("RoutingTools::NoGoLocusName$", "none"))
                        Press(f, "cmdApply")
                        seen.Add(PluginHost.Ctl(Of TextBox)(f, "txtNoGoLocus").Text)
                        Combo(f, "cbLociToDraw").SelectedItem = "Works"
                        ' Drawing adds the locus as a polygon in a Recalled No Go Area overlay and
                        ' leaves the 4 roads as they are.
                        Press(f, "cmdDrawLocus")
                        Press(f, "cmdClose")
                    End Sub)
                host.Click("Settings")

                Assert.Equal("Spatial filter created", host.Messages(0))
                Assert.Equal("", seen(0))
                Assert.Equal("Works", seen(1))
                Assert.Equal("Works", host.App.Map.Profile.Get("RoutingTools::NoGoLocusName$", ""))
                Assert.Equal(4, host.Items("roads").Count)
                Assert.Equal("Polygon", host.Items("Recalled No Go Area").Single().Class)

                Dim label As New List(Of String)
                ' From (0, 0) to (1000, 0) the direct road crosses the zone, so the route goes up
                ' 500, across 1000 and down 500, giving 2.00 Km.
                Assert.Equal("2.00 Km", Measure(host, "Shortest Distance using SIS", 0, 1000, label))
                Assert.Equal("No go area: Works", label(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub GeneralDirectionsAndThirdPartyOptionsAreSaved()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(
                    Link({0, 0, 2000, 0}, "RouteHierarchy$", "Motorway", "RoadName$", "High Street", "RoadNumber$", "A10")))
                ' A print template named here becomes an item of cbPrintTemplates.
                host.App.Map.Nol.Put("APrintTemplate", "A3 RouteMap", Nothing)
                ' EditPen answers the pen picker that ButtonStyleRouteLine opens, and its string
                ' is saved as RoutePen$.
                host.App.EditPen = Function(pen) "P_SOLID_0:0:255_-60R_0"
                Dim browsed = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OSRM", "data", "sample.osrm")
                host.App.Map.Profile.Set("RoutingTools::Osrm::Database$", browsed)
                Dim osrm As New List(Of String)
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        PluginHost.Ctl(Of RadioButton)(f, "rbTimeDecMin").Checked = True
                        PluginHost.Ctl(Of RadioButton)(f, "rbMiles").Checked = True
                        Press(f, "ButtonStyleRouteLine")

                        PluginHost.Ctl(Of RadioButton)(f, "rbRouteDirectionsOther").Checked = True
                        ' The two pickers take RoadName$ then RoadNumber$, saved as the road name
                        ' and road number columns.
                        PickColumns(host, 0, False, "RoadName$", "RoadNumber$")
                        Press(f, "cmdBrowseAttributes")
                        Press(f, "cmdSaveRouteAttributes")

                        Combo(f, "cbPrintTemplates").SelectedItem = "A3 RouteMap"
                        PluginHost.Ctl(Of RadioButton)(f, "rbRouteTemplateOther").Checked = True
                        Press(f, "cmdSaveRouteTemplate")

                        Dim db = Combo(f, "ComboBoxOSRMdatabase")
                        ' The list holds an empty item and the browsed path, with the path
                        ' selected at first. Index 0 clears the profile key and index 1 sets it
                        ' back, giving {"", browsed, browsed, ""}.
                        osrm.AddRange(db.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                        osrm.Add(CStr(db.SelectedItem))
                        db.SelectedIndex = 0
                        osrm.Add(host.App.Map.Profile.Get("RoutingTools::Osrm::Database$", "none"))
                        db.SelectedIndex = 1
                        Press(f, "cmdClose")
                    End Sub)
                host.Click("Settings")

                Dim profile = host.App.Map.Profile
                Assert.Equal("DM", profile.Get("RoutingTools::TimeFormat$", ""))
                Assert.Equal("MI", profile.Get("RoutingTools::DistanceFormat$", ""))
                Assert.Equal("P_SOLID_0:0:255_-60R_0", profile.Get("RoutingTools::RoutePen$", ""))
                Assert.Equal("OTHER", profile.Get("RoutingTools::SettingsRouteDirections$", ""))
                Assert.Equal("RoadName$", profile.Get("RoutingTools::SettingsRouteRoadName$", ""))
                Assert.Equal("RoadNumber$", profile.Get("RoutingTools::SettingsRouteRoadNumber$", ""))
                Assert.Equal("A3 RouteMap", profile.Get("RoutingTools::SettingsRouteTemplateName$", ""))
                Assert.Equal({"", browsed, browsed, ""}, osrm)
                Assert.Equal(browsed, profile.Get("RoutingTools::Osrm::Database$", ""))

                ' The tools take the time format saved in an earlier session, without Settings.
                Assert.Equal("1.07 minutes", Measure(host, "Highways Speeds", 0, 2000))
                ' Changed directly in the profile; the next Measure uses minutes and seconds
                ' without Settings being opened.
                profile.Set("RoutingTools::TimeFormat$", "MS")
                Assert.Equal("1 minute and 3 seconds", Measure(host, "Highways Speeds", 0, 2000))
            End Sub)
    End Sub

    <Fact>
    Public Sub NetworkIsPreparedForRouting()
        PluginHost.Run(
            Sub()
                ' Replacing the class string turns the link into a chain from 0 to 1000, lying
                ' over the first two links, with a SpeedLimit# and a Surface$.
                Dim chain = Link({0, 0, 1000, 0}, "SpeedLimit#", 30, "Surface$", "Asphalt").Replace("""Link""", """SeedChain""")
                ' The second link is not automatic; the fourth item is the chain, not a link.
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 500, 0}), Link({500, 0, 1000, 0}, "_bAuto&", 0), Link({500, 0, 500, 500}), chain))
                ' Routing takes automatic links only: (1000, 0) snaps to (500, 0) until Make Links.
                Assert.Equal("500 metres", Measure(host, "Shortest Distance using SIS", 0, 1000))
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        host.OnForm(Of frmOverlays)(
                            Sub(o)
                                ' cmdAuto asks for the overlay through frmOverlays; index 0 is
                                ' roads.
                                Combo(o, "cbOverlay").SelectedIndex = 0
                                Press(o, "cmdOK")
                            End Sub)
                        Press(f, "cmdAuto")
                        host.OnForm(Of frmChainAttributes)(
                            Sub(c)
                                ' Only SpeedLimit# is checked, so Surface$ is not copied.
                                PluginHost.Ctl(Of ListView)(c, "lstSchema").Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "SpeedLimit#").Checked = True
                                Press(c, "cmdOK")
                                Press(c, "cmdClose")
                            End Sub)
                        Press(f, "btnLinkAttributes")
                        Press(f, "cmdClose")
                    End Sub)
                host.Click("Settings")
                ' After Make Links all 3 links are automatic, so the route reaches x = 1000.
                Assert.Equal("1.00 Km", Measure(host, "Shortest Distance using SIS", 0, 1000))

                Dim links = host.Items("roads").Where(Function(i) i.Class = "Link").ToList()
                Assert.Equal({"500 metres", "'Automatic' set to true on 3 links", "Attributes coped from 1 chains", "1.00 Km"}, host.Messages)
                Assert.All(links, Sub(l) Assert.Equal(-1, CInt(l.Properties("_bAuto&"))))
                ' The first two links lie along the chain and get its SpeedLimit#; the third, from
                ' (500, 0) up to (500, 500), does not.
                Assert.Equal({30.0, 30.0}, links.Take(2).Select(Function(l) CDbl(l.Properties("SpeedLimit#"))))
                Assert.False(links(2).Properties.ContainsKey("SpeedLimit#"))
                Assert.False(links(0).Properties.ContainsKey("Surface$"))
            End Sub)
    End Sub

    <Fact>
    Public Sub SideListRestoresTheLastPanel()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 100, 0})))
                Dim seen As New List(Of Integer)
                ' The first opening picks side item 3. The second picks nothing, and the form
                ' restores 3 from SettingsTabName$.
                For Each pick In {3, -1}
                    host.OnForm(Of frmSettings)(
                        Sub(f)
                            Dim side = PluginHost.Ctl(Of Talbenor.Windows.Controls.ListboxPanelControl)(f, "ListboxPanelControl2")
                            If pick >= 0 Then side.Listbox.SelectedIndex = pick
                            seen.Add(side.ListBoxSelectedIndex)
                            ' Panel9 sits at child index 0, the front of the z-order, both times:
                            ' it is the panel shown for item 3.
                            seen.Add(side.MainPanel.Controls.GetChildIndex(PluginHost.Ctl(Of Panel)(f, "Panel9")))
                            Press(f, "cmdClose")
                        End Sub)
                    host.Click("Settings")
                Next

                Assert.Equal({3, 0, 3, 0}, seen)
                Assert.Equal("3", host.App.Map.Profile.Get("RoutingTools::SettingsTabName$", ""))
            End Sub)
    End Sub

    <Fact>
    Public Sub FormRefusesBadNamesSpeedsAndMissingChoices()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 100, 0})))
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        ' Each press or Leave below gives one refusal, in the order of the
                        ' expected messages: no name, a name with &, a speed that is not a number,
                        ' a recall with no choice, a bad Motorway speed, a recall of no
                        ' expression, a formula with no speed column, and Apply with no no-go
                        ' area.
                        Press(f, "ButtonSaveHighwaysConfiguration")
                        Type(f, "TextBoxHighwaysConfigurationName", "A&B")
                        Press(f, "ButtonSaveHighwaysConfiguration")
                        Type(f, "TextBoxHighways1", "fast")
                        Type(f, "TextBoxHighwaysConfigurationName", "Fast")
                        Press(f, "ButtonSaveHighwaysConfiguration")
                        Press(f, "ButtonRecallHighwaysConfiguration")
                        Type(f, "txtMotorway", "fast")
                        Press(f, "cmdUserFormulaRecall")
                        Press(f, "cmdMakeFormula")
                        Press(f, "cmdApply")
                        Press(f, "cmdClose")
                    End Sub)
                host.Click("Settings")

                Assert.Equal({"No name entered", "Configuration name not valid", "Not all speeds are valid",
                              "No configuration selected", "Speed not valid for class Motorway", "No expression selected",
                              "Please specify which attribute contains speed data", "A no go area must be selected"}, host.Messages)
                ' Nothing refused reaches the profile.
                Assert.Equal("", host.App.Map.Profile.Get("RoutingTools::Highways::SavedSpeedConfigurations$", ""))
                Assert.Equal("", host.App.Map.Profile.Get("RoutingTools::Speed_Motorway$", ""))
            End Sub)
    End Sub
End Class
