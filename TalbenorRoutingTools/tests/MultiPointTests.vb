Imports AeroWizard
Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Multi-Point Routing, individual and bulk, through the ribbon and the wizard. The roads
''' make a T: A and B on the cross bar, C at the top of the stem and D half way up it, so A-C
''' costs 2000 m, A-D 1500, B-C 1500 and B-D 1000. A link far off stands alone, with E on it.
''' </summary>
Public Class MultiPointTests
    ''' <summary>
    ''' The links meet at (1100, 0), where the cross bar and the stem join; the last link, from x
    ''' 2900 to 3100 at y 3000, touches nothing.
    ''' </summary>
    Private Shared ReadOnly Roads As String = Collection(
        Link({100, 0, 1100, 0}, "RouteHierarchy$", "Local Road"), Link({1100, 0, 2100, 0}, "RouteHierarchy$", "Local Road"),
        Link({1100, 0, 1100, 1000}, "RouteHierarchy$", "Local Road"), Link({2900, 3000, 3100, 3000}, "RouteHierarchy$", "Local Road"))
    Private Shared ReadOnly Froms As String = Collection(Point(100, 0, "Name$", "A"), Point(1600, 0, "Name$", "B"))
    Private Shared ReadOnly Tos As String = Collection(Point(1100, 1000, "Name$", "C"), Point(1100, 500, "Name$", "D"))
    ''' <summary>
    ''' E sits on the lone link, so every network route to it fails, while a straight line to it
    ''' still works.
    ''' </summary>
    Private Shared ReadOnly TosAndE As String = Collection(Point(1100, 1000, "Name$", "C"), Point(1100, 500, "Name$", "D"), Point(3000, 3000, "Name$", "E"))

    ''' <summary>Clicks Multi-Point Routing and drives the wizard, which must end closed; a failure closes it and is thrown.</summary>
    Private Shared Sub Run(host As PluginHost, drive As Action(Of Form))
        ' The wizard is driven inside the click, so a failure there is caught and kept, the form
        ' is closed so the click can finish, and the failure is rethrown afterwards.
        Dim failure As Exception = Nothing
        host.OnForm(Of FormMultiPointRoutingAero)(
            Sub(f)
                Try
                    drive(f)
                    ' A DialogResult still None after driving means neither finish nor cancel
                    ' closed the wizard; the page name shows where it stopped.
                    If f.DialogResult = DialogResult.None Then Throw New Exception("The wizard is still open on " & Page(f))
                Catch ex As Exception
                    failure = ex
                    f.Close()
                End Try
            End Sub)
        host.Click("Multi-Point Routing")
        If failure IsNot Nothing Then Throw failure
    End Sub

    Private Shared Function C(Of T As Control)(f As Form, name As String) As T
        Return PluginHost.Ctl(Of T)(f, name)
    End Function

    Private Shared Sub Pick(f As Form, combo As String, text As String)
        Dim cb = C(Of ComboBox)(f, combo)
        ' Items are matched by their ToString text, so they need not be strings. A text not found
        ' gives index -1, which clears the selection.
        cb.SelectedIndex = cb.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList().IndexOf(text)
    End Sub

    Private Shared Sub NextPage(f As Form)
        ' The wizard's own Next button is clicked, so a refused move leaves the wizard on the same
        ' page, which Page then reports.
        C(Of WizardControl)(f, "Wizard1").NextButton.PerformClick()
    End Sub

    Private Shared Function Page(f As Form) As String
        Return C(Of WizardControl)(f, "Wizard1").SelectedPage.Name
    End Function

    ''' <summary>Sets the finish page's outputs: the CSV file (or none) and the Routes overlay.</summary>
    Private Shared Sub Output(f As Form, csv As String, overlay As Boolean)
        ' An empty path unticks the one-file box, so "" means no CSV.
        C(Of CheckBox)(f, "chkOneFile").Checked = csv <> ""
        C(Of TextBox)(f, "txtOutputFile").Text = csv
        C(Of CheckBox)(f, "chkCreateOverlay").Checked = overlay
    End Sub

    ''' <summary>Sets the finish page's limits: a distance in km and closest N ("" for none).</summary>
    Private Shared Sub Limits(f As Form, km As String, n As String)
        ' Each limit's box is ticked only when its text is not empty, so the text and the tick
        ' always agree.
        C(Of CheckBox)(f, "chkLimit").Checked = km <> ""
        C(Of TextBox)(f, "txtLimit").Text = km
        C(Of CheckBox)(f, "chkClosestN").Checked = n <> ""
        C(Of TextBox)(f, "txtClosestN").Text = n
    End Sub

    ''' <summary>The individual branch: overlays from/to, Name$ on both, every point, then finish.</summary>
    Private Shared Sub Individual(host As PluginHost, measure As String, finish As Action(Of Form), Optional snapRadius As String = Nothing)
        Run(host,
            Sub(f)
                ' The pages go in this order: mode, overlays and measure, Name$ attributes, point
                ' lists with snap radii, then finish.
                C(Of RadioButton)(f, "RadioButtonMeasureRoute").Checked = True
                NextPage(f)
                Pick(f, "cbFrom", "from") : Pick(f, "cbTo", "to") : Pick(f, "ComboBoxMeasurementOption", measure)
                NextPage(f)
                Pick(f, "cbFromAtt", "Name$") : Pick(f, "cbToAtt", "Name$")
                NextPage(f)
                ' Passing Nothing leaves both radius boxes as the wizard shows them.
                If snapRadius IsNot Nothing Then
                    C(Of TextBox)(f, "txtSnapRadiusFromPoints").Text = snapRadius
                    C(Of TextBox)(f, "txtSnapRadiusToPoints").Text = snapRadius
                End If
                ' Add All fills both point lists, so every from point is paired with every to
                ' point.
                C(Of Button)(f, "cmdFromAddAll").PerformClick() : C(Of Button)(f, "cmdToAddAll").PerformClick()
                NextPage(f)
                finish(f)
            End Sub)
    End Sub

    ''' <summary>The bulk branch: every point of the From overlay and of to, then finish.</summary>
    Private Shared Sub Bulk(host As PluginHost, measure As String, limit As String, finish As Action(Of Form), Optional from As String = "from")
        Run(host,
            Sub(f)
                ' The bulk pages go in this order: mode and measure with snap radius 5 and the
                ' search limit, the From overlay, the To overlay, then finish.
                C(Of RadioButton)(f, "RadioButtonMultiRoute").Checked = True
                NextPage(f)
                Pick(f, "ComboBoxMultiRouteMeasurementOption", measure)
                C(Of TextBox)(f, "TextBoxMultiSnapRadius").Text = "5"
                ' The limit goes in as typed; these tests use "10" with distance measures and
                ' "2:00" with Highways Speeds.
                C(Of TextBox)(f, "TextBoxMultiSearchLimit").Text = limit
                NextPage(f)
                ' from is "from" by default but can name another overlay, such as "far".
                Pick(f, "ComboBoxFromOverlay", from) : Pick(f, "ComboBoxFromAttribute", "Name$")
                C(Of RadioButton)(f, "RadioButtonMultiFromAll").Checked = True
                NextPage(f)
                Pick(f, "ComboBoxToOverlay", "to") : Pick(f, "ComboBoxToAttribute", "Name$")
                C(Of RadioButton)(f, "RadioButtonMultiToAll").Checked = True
                NextPage(f)
                finish(f)
            End Sub)
    End Sub

    ''' <summary>The From and To names of the CSV file's rows.</summary>
    Private Shared Function Pairs(csv As String) As String()
        ' Drops the header, strips the quotes and keeps the first two fields, so "A","C",
        ' 2000.00,... gives A,C.
        Return File.ReadAllLines(csv).Skip(1).Select(Function(l) String.Join(",", l.Replace("""", "").Split(","c).Take(2))).ToArray()
    End Function

    ''' <summary>The items of the last Routes overlay made.</summary>
    Private Shared Function Routes(host As PluginHost) As List(Of MapItem)
        ' The last Routes overlay is taken because each run that draws routes adds another. Items
        ' marked Deleted are left out, so only routes still on the map count.
        Return host.App.Map.Overlays.Last(Function(o) o.Name = "Routes").Dataset.Items.Where(Function(i) Not i.Deleted).ToList()
    End Function

    Private Shared Function Lines(host As PluginHost) As String()
        ' Each route line becomes "From-To cost", for example A-C 2000.
        Return Routes(host).Where(Function(i) i.Class = "Line").
            Select(Function(i) $"{i.Properties("From$")}-{i.Properties("To$")} {i.Properties("RouteCost#")}").ToArray()
    End Function

    <Fact>
    Public Sub IndividualRoutesEveryPairToCsvAndOverlay()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "from", Froms, "to", Tos)
                Dim csv = Path.Combine(host.Folder, "out.csv")
                Individual(host, "Shortest Distance using SIS", Sub(f)
                                                                    Output(f, csv, True)
                                                                    NextPage(f)
                                                                End Sub)
                ' Rows follow from order, then to order. The snapped columns equal the points
                ' because each point lies on a link. The costs are A-C 1000 + 1000, A-D 1000 +
                ' 500, B-C 500 + 1000 and B-D 500 + 500.
                Assert.Equal({"From,To,metres,Snapped_From_X,Snapped_From_Y,Snapped_To_X,Snapped_To_Y",
                              """A"",""C"", 2000.00, 100.00,0.00, 1100.00,1000.00",
                              """A"",""D"", 1500.00, 100.00,0.00, 1100.00,500.00",
                              """B"",""C"", 1500.00, 1600.00,0.00, 1100.00,1000.00",
                              """B"",""D"", 1000.00, 1600.00,0.00, 1100.00,500.00"}, File.ReadAllLines(csv))
                Assert.Equal({"A-C 2000", "A-D 1500", "B-C 1500", "B-D 1000"}, Lines(host))
                ' Point items list each location once, in order of first use: A, its tos C and D,
                ' then B.
                Assert.Equal({"A", "C", "D", "B"}, Routes(host).Where(Function(i) i.Class = "Point").Select(Function(i) CStr(i.Properties("Location$"))).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub IndividualKeepsTheTypedSnapRadii()
        PluginHost.Run(
            Sub()
                ' A and C stand 30 m off the roads: the default radius of 5 m does not reach them.
                Dim host As New PluginHost("roads", Roads, "from", Collection(Point(100, 30, "Name$", "A")), "to", Collection(Point(1130, 1000, "Name$", "C")))
                Dim csv = Path.Combine(host.Folder, "out.csv")
                ' The first run types 50 and the second types nothing yet still routes, so the
                ' radius from the first run was kept. The CSV is deleted each time, so each
                ' assertion reads only its own run.
                For Each radius In {"50", Nothing}
                    File.Delete(csv)
                    Individual(host, "Shortest Distance using SIS", Sub(f)
                                                                        Output(f, csv, False)
                                                                        NextPage(f)
                                                                    End Sub, radius)
                    Assert.Equal({"A,C"}, Pairs(csv))
                Next
                ' No message means that neither run reported a failed snap.
                Assert.Empty(host.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub IndividualSnapsPointsWestOfTheGridOrigin()
        PluginHost.Run(
            Sub()
                ' The only link and both points have negative x, and the link carries no property
                ' but its class.
                Dim host As New PluginHost("roads", Collection(Link({-2000, 0, -1000, 0})), "from", Collection(Point(-2000, 0, "Name$", "A")), "to", Collection(Point(-1000, 0, "Name$", "C")))
                Dim csv = Path.Combine(host.Folder, "out.csv")
                Individual(host, "Shortest Distance using SIS", Sub(f)
                                                                    Output(f, csv, False)
                                                                    NextPage(f)
                                                                End Sub)
                Assert.Equal({"A,C"}, Pairs(csv))
            End Sub)
    End Sub

    <Fact>
    Public Sub BulkRoutesEachOriginToCsvSortedAndOverlay()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "from", Froms, "to", Tos)
                Dim csv = Path.Combine(host.Folder, "out.csv")
                Bulk(host, "Shortest Distance using SIS", "10", Sub(f)
                                                                    Output(f, csv, True)
                                                                    NextPage(f)
                                                                End Sub)
                ' Each origin's rows are sorted by cost, D before C, and X, Y give the
                ' destination.
                Assert.Equal({"From,To,metres,X,Y",
                              """A"",""D"",1500.000,1100.00,500.00",
                              """A"",""C"",2000.000,1100.00,1000.00",
                              """B"",""D"",1000.000,1100.00,500.00",
                              """B"",""C"",1500.000,1100.00,1000.00"}, File.ReadAllLines(csv))
                ' The lines are sorted before comparing, so only the set of routes is checked, not
                ' their order in the overlay.
                Assert.Equal({"A-C 2000", "A-D 1500", "B-C 1500", "B-D 1000"}, Lines(host).OrderBy(Function(s) s).ToArray())
                ' No property key beginning "MultiRoute::" may be left on any route item.
                Assert.DoesNotContain(Routes(host), Function(i) i.Properties.Keys.Any(Function(k) k.StartsWith("MultiRoute::")))
            End Sub)
    End Sub

    <Fact>
    Public Sub IndividualClosestNLimitTimeColumnsFailuresAndFilePerFrom()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "from", Froms, "to", TosAndE)
                Dim csv = Path.Combine(host.Folder, "out.csv")
                Individual(host, "Shortest Distance using SIS", Sub(f)
                                                                    ' Closest 1 keeps each from point's cheapest route:
                                                                    ' A-D 1500 over A-C 2000 and B-D 1000 over B-C 1500.
                                                                    ' E is never reached.
                                                                    Output(f, csv, False) : Limits(f, "", "1")
                                                                    NextPage(f)
                                                                End Sub)
                Assert.Equal({"A,D", "B,D"}, Pairs(csv))
                Individual(host, "Shortest Distance using SIS", Sub(f)
                                                                    Output(f, csv, False) : Limits(f, "1.2", "")
                                                                    NextPage(f)
                                                                End Sub)
                ' The 1.2 km limit keeps A-D even though its route is 1500 m. The kept pairs match
                ' the straight-line gaps: A-D 1118 m, B-C 1118 and B-D 707 are within 1200, while
                ' A-C is 1414.
                Assert.Equal({"A,D", "B,C", "B,D"}, Pairs(csv))
                Individual(host, "Highways Speeds", Sub(f)
                                                        Output(f, csv, False) : Limits(f, "", "")
                                                        NextPage(f)
                                                    End Sub)
                Dim rows = File.ReadAllLines(csv)
                Assert.Equal("From,To,decimal_minutes, Excel_time,Snapped_From_X,Snapped_From_Y,Snapped_To_X,Snapped_To_Y", rows(0))
                ' 2000 m on a 20 mph local road is 2000 / 1609.344 / 20 h = 3.73 min. The Excel
                ' column holds that as a fraction of a day: 3.728 / 1440 = 0.002589.
                Assert.StartsWith("""A"",""C"", 3.73, 0.002589", rows(1))
                Assert.Equal({"A,C", "A,D", "B,C", "B,D"}, Pairs(csv))
                ' Routes are numbered from point by from point, then to point by to point, so A-E
                ' is 3 and B-E is 6. Failed routes get no CSV row.
                Assert.Equal("Measure Route failed on 2 routes" & vbNewLine & vbNewLine & "Route 3, from A to E" & vbNewLine & "Route 6, from B to E", host.Messages.Last())
                Individual(host, "None - draw straight lines between end-points",
                           Sub(f)
                               Output(f, "", True)
                               ' Each from point gets its own file, named by its from name, in the
                               ' chosen folder. Straight lines need no network, so B.csv reaches E
                               ' and all 6 lines are drawn.
                               C(Of CheckBox)(f, "chkMultipleFiles").Checked = True
                               C(Of TextBox)(f, "txtOutputFolder").Text = host.Folder
                               NextPage(f)
                           End Sub)
                ' The straight A-C line spans 1000 by 1000, so it is 1414.21 m, and its columns
                ' hold the unsnapped ends.
                Assert.Equal({"From,To,metres,From_X,From_Y,To_X,To_Y", """A"",""C"", 1414.21, 100.00,0.00, 1100.00,1000.00"},
                             File.ReadAllLines(Path.Combine(host.Folder, "A.csv")).Take(2).ToArray())
                Assert.Equal({"B,C", "B,D", "B,E"}, Pairs(Path.Combine(host.Folder, "B.csv")))
                Assert.Equal(6, Routes(host).Where(Function(i) i.Class = "Line").Count())
            End Sub)
    End Sub

    <Fact>
    Public Sub BulkClosestNTimeColumnsUnreachedRowsAndFailurePrompt()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "from", Froms, "to", TosAndE,
                                           "far", Collection(Point(5000, 5000, "Name$", "F"), Point(100, 0, "Name$", "A")))
                Dim csv = Path.Combine(host.Folder, "out.csv")
                ' With Highways Speeds and a 2:00 limit, only B-D fits: 1000 m at 20 mph is 1.864
                ' min. A-D and B-C take 2.796 min and A-C takes 3.728.
                Bulk(host, "Highways Speeds", "2:00", Sub(f)
                                                          Output(f, csv, True) : Limits(f, "", "")
                                                          NextPage(f)
                                                      End Sub)
                Dim rows = File.ReadAllLines(csv)
                Assert.Equal("From,To,decimal_minutes,Excel_time,distance (m),X,Y", rows(0))
                ' Every pair still gets a row. For A, which reaches nothing, the rows are in to
                ' order; for B the reached D comes first.
                Assert.Equal({"A,C", "A,D", "A,E", "B,D", "B,C", "B,E"}, Pairs(csv))
                ' An unreached row keeps the destination's X and Y but leaves the time, Excel time
                ' and distance empty.
                Assert.Equal("""A"",""C"",,,,1100.00,1000.00", rows(1))
                Assert.StartsWith("""B"",""D"",1.864,0.001294", rows(4))
                Assert.EndsWith(",1000,1100.00,500.00", rows(4))
                Assert.StartsWith("B-D 1.864", Assert.Single(Lines(host)))
                Assert.Equal({"C Could not be routed to", "D Could not be routed to", "E Could not be routed to"},
                             Routes(host).Where(Function(i) i.Class = "Point").Select(Function(i) $"{i.Properties("Location$")} {i.Properties("RoutingStatus$")}").ToArray())
                ' The columns of the newest overlay, in order, as formulas.
                Assert.Equal({"From$", "To$", "RouteCost#", "_length#", "Location$", "RoutingStatus$"},
                             host.App.Map.Overlays.Last().Schema.Select(Function(c) c.Formula).ToArray())
                Assert.Equal("In your selection, there were points that were not be routed to", host.Messages.Last())
                Bulk(host, "Shortest Distance using SIS", "10", Sub(f)
                                                                    Output(f, csv, True) : Limits(f, "", "1")
                                                                    NextPage(f)
                                                                End Sub)
                Assert.Equal({"A,D", "B,D"}, Pairs(csv))
                Assert.Equal({"A-D 1500", "B-D 1000"}, Lines(host).OrderBy(Function(s) s).ToArray())
                ' No answers the failure prompt for F, the first from point, so routing stops
                ' before A and the CSV holds only its header.
                host.Answer(DialogResult.No)
                Bulk(host, "Shortest Distance using SIS", "10", Sub(f)
                                                                    Output(f, csv, False)
                                                                    NextPage(f)
                                                                End Sub, "far")
                ' F at (5000, 5000) is nearest the lone link's end at (3100, 3000): sqrt(1900² +
                ' 2000²) = 2759 m.
                Assert.Contains("Routing from F has failed." & vbCrLf & "No links were found within the snap radius. (The point is 2759m from the network)" &
                                vbCrLf & "Do you want to continue with routing from the next from point", host.Messages)
                Assert.Single(File.ReadAllLines(csv))

                ' Names with an apostrophe: the routes beyond the closest N are still removed.
                host = New PluginHost("roads", Roads, "from", Collection(Point(100, 0, "Name$", "O'Hara")), "to", Collection(Point(1100, 1000, "Name$", "St John's"), Point(1100, 500, "Name$", "D")))
                Bulk(host, "Shortest Distance using SIS", "10", Sub(f)
                                                                    Output(f, "", True) : Limits(f, "", "1")
                                                                    NextPage(f)
                                                                End Sub)
                ' With closest 1, the 2000 m route to St John's goes and the 1500 m route to D
                ' stays.
                Assert.Equal({"O'Hara-D 1500"}, Lines(host))
            End Sub)
    End Sub

    <Fact>
    Public Sub WizardNextRulesAndFinishChecks()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Roads, "from", Froms, "to", Tos)
                Dim badFile = Path.Combine(host.Folder, "none", "out.csv")
                Run(host,
                    Sub(f)
                        Dim wizard = C(Of WizardControl)(f, "Wizard1")
                        C(Of RadioButton)(f, "RadioButtonMeasureRoute").Checked = True
                        NextPage(f)
                        Pick(f, "cbFrom", "from")
                        ' Next stays off until both the from and the to overlays are chosen.
                        Assert.False(wizard.NextButton.Enabled)
                        Pick(f, "cbTo", "to")
                        NextPage(f)
                        Pick(f, "cbFromAtt", "Name$") : Pick(f, "cbToAtt", "Name$")
                        C(Of RadioButton)(f, "rbFromAttributes").Checked = True
                        ' Choosing from points by attributes holds Next back on this page;
                        ' choosing by item releases it.
                        Assert.False(wizard.NextButton.Enabled)
                        C(Of RadioButton)(f, "rbFromItem").Checked = True
                        NextPage(f)
                        ' With no points added, Next gives "No routes to process" and the wizard
                        ' stays on the point page, where Add All follows.
                        NextPage(f)
                        Assert.Equal("No routes to process", host.Messages.Last())
                        C(Of Button)(f, "cmdFromAddAll").PerformClick() : C(Of Button)(f, "cmdToAddAll").PerformClick()
                        NextPage(f)
                        Dim refused = Sub(setup As Action, message As String)
                                          ' Each refusal starts from no outputs, no limits and no
                                          ' per-from files, so only its own setup differs.
                                          Output(f, "", False) : Limits(f, "", "")
                                          C(Of CheckBox)(f, "chkMultipleFiles").Checked = False
                                          setup()
                                          NextPage(f)
                                          Assert.Equal(message, host.Messages.Last())
                                          ' A refused finish leaves the wizard on FinishPage1,
                                          ' ready for the next case.
                                          Assert.Equal("FinishPage1", Page(f))
                                      End Sub
                        refused(Sub()
                                End Sub, "You have not specified what output is required, i.e. CSV file(s) and/or an overlay of routes")
                        refused(Sub() C(Of CheckBox)(f, "chkOneFile").Checked = True, "No output file selected")
                        refused(Sub() C(Of CheckBox)(f, "chkMultipleFiles").Checked = True, "No output folder selected")
                        refused(Sub()
                                    C(Of CheckBox)(f, "chkMultipleFiles").Checked = True
                                    C(Of TextBox)(f, "txtOutputFolder").Text = Path.Combine(host.Folder, "none")
                                End Sub, "Output folder does not exist")
                        refused(Sub() Limits(f, "ten", ""), "'Ignore Routes' limit is not a valid number")
                        refused(Sub() Limits(f, "", "five"), "'closest' limit is not valid")
                        ' A file in a folder that does not exist passes the page checks but fails
                        ' when it is opened, and the wizard still ends closed.
                        Output(f, badFile, False) : Limits(f, "", "")
                        NextPage(f)
                    End Sub)
                Assert.StartsWith("Unable to open file " & badFile, host.Messages.Last())
                Run(host,
                    Sub(f)
                        Dim wizard = C(Of WizardControl)(f, "Wizard1")
                        C(Of RadioButton)(f, "RadioButtonMultiRoute").Checked = True
                        NextPage(f)
                        C(Of TextBox)(f, "TextBoxMultiSnapRadius").Text = "5"
                        ' A search limit of "2:75" turns Next off, and "2:15" turns it back on.
                        C(Of TextBox)(f, "TextBoxMultiSearchLimit").Text = "2:75"
                        Assert.False(wizard.NextButton.Enabled)
                        C(Of TextBox)(f, "TextBoxMultiSearchLimit").Text = "2:15"
                        NextPage(f)
                        Pick(f, "ComboBoxFromOverlay", "from") : Pick(f, "ComboBoxFromAttribute", "Name$")
                        C(Of RadioButton)(f, "RadioButtonMultiFromAll").Checked = True
                        NextPage(f)
                        Pick(f, "ComboBoxToOverlay", "to") : Pick(f, "ComboBoxToAttribute", "Name$")
                        C(Of RadioButton)(f, "RadioButtonMultiToRadius").Checked = True
                        C(Of TextBox)(f, "TextBoxMultiToRadius").Text = "x"
                        Assert.False(wizard.NextButton.Enabled)
                        ' The bad destination radius holds back only its own page.
                        wizard.BackButton.PerformClick()
                        Assert.True(wizard.NextButton.Enabled)
                        NextPage(f)
                        C(Of TextBox)(f, "TextBoxMultiToRadius").Text = "2"
                        NextPage(f)
                        ' A limit that is not a number keeps the bulk finish on FinishPage1 with
                        ' the progress box still hidden; Cancel then closes the wizard.
                        Output(f, badFile, False) : Limits(f, "x", "")
                        NextPage(f)
                        Assert.Equal("FinishPage1", Page(f))
                        Assert.False(C(Of GroupBox)(f, "GroupBoxProgress").Visible)
                        wizard.CancelButton.PerformClick()
                    End Sub)
                Assert.StartsWith("Unable to open file " & badFile, host.Messages.Last())
            End Sub)
    End Sub
End Class
