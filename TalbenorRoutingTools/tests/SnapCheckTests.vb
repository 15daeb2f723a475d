Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Drives the snap-check form end to end: a PluginHost is built over a "roads" collection holding
''' one link, the cursor is placed, and a handler registered with OnForm fills the radius box and
''' clicks OK while SnapCheck shows the dialog. Each handler is registered before SnapCheck is
''' called, because ShowDialog blocks until the form closes. Assertions then read the host's
''' messages and the "Snaps" items.
''' </summary>
Public Class SnapCheckTests
    ''' <summary>The Snap button shows only on the developers' machine, so the form is shown as its handler does.</summary>
    Private Shared Sub SnapCheck(host As PluginHost)
        Dim d As Desktop = host.App.NewDesktop()
        Dim frm As New FormSnapCheck(d)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
        ' The desktop is disposed only after the dialog has closed.
        d.Dispose()
    End Sub

    <Fact>
    Public Sub MarksEachSnapAroundALink()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Link({1000, 1000, 1120, 1000, 1200, 1000})))
                host.Position(1050, 1005)
                host.OnForm(Of FormSnapCheck)(
                    Sub(f)
                        Dim radius = PluginHost.Ctl(Of TextBox)(f, "TextBoxSnapRadius")
                        Dim ok = PluginHost.Ctl(Of Button)(f, "ButtonOk")
                        ' A non-numeric radius is tried first so that "Invalid snap radius" is
                        ' raised before the valid run with 60.
                        radius.Text = "sixty"
                        ok.PerformClick()
                        radius.Text = "60"
                        ok.PerformClick()
                    End Sub)
                SnapCheck(host)
                Assert.Equal({"Invalid snap radius", "P snap failed" & vbCrLf & "Scan 1, 1 items"}, host.Messages)
                Dim snaps = host.Items("Snaps")
                Assert.Equal({"Point", "Polygon"}, snaps.Take(2).Select(Function(i) i.Class).ToArray())
                Dim marks = snaps.Skip(2).Select(Function(i) CStr(i.Properties("Snap$")) & " " & i.Geometry.Coordinate.X & "," & i.Geometry.Coordinate.Y)
                ' Marks are read from the third item on, each as its Snap$ code followed by its
                ' coordinates.
                Assert.Equal({"L 1050,1000", "V 1000,1000", "LPV 1050,1000", "M 1060,1000", "ClosestPoint 1050,1000", "ClosestVertex 1000,1000"}, marks)
                ' The cursor at (1050,1005) lies 5 above the link along y = 1000, so the first
                ' mark's distance is 5, compared to six decimal places.
                Assert.Equal(5, CDbl(snaps(2).Properties("Distance#")), 6)

                ' Nothing lies within the first ring of 10 m: the third ring reaches the link, and its closest point is marked.
                host.Position(1050, 1025)
                host.OnForm(Of FormSnapCheck)(
                    Sub(f)
                        PluginHost.Ctl(Of TextBox)(f, "TextBoxSnapRadius").Text = "10"
                        PluginHost.Ctl(Of Button)(f, "ButtonOk").PerformClick()
                    End Sub)
                SnapCheck(host)
                ' Reads the last overlay's dataset, skips its first two items as before, and keeps
                ' only the marks whose code starts with Closest.
                Dim closest = host.App.Map.Overlays.Last().Dataset.Items.Skip(2).Where(Function(i) CStr(i.Properties("Snap$")).StartsWith("Closest"))
                Assert.Equal({"ClosestPoint 1050,1000"}, closest.Select(Function(i) CStr(i.Properties("Snap$")) & " " & i.Geometry.Coordinate.X & "," & i.Geometry.Coordinate.Y))
            End Sub)
    End Sub
End Class
