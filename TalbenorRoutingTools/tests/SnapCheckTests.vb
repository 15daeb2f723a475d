Imports Talbenor.SIS.GisLink.Library

Public Class SnapCheckTests
    ''' <summary>The Snap button shows only on the developers' machine, so the form is shown as its handler does.</summary>
    Private Shared Sub SnapCheck(host As PluginHost)
        Dim d As Desktop = host.App.NewDesktop()
        Dim frm As New FormSnapCheck(d)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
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
                Assert.Equal({"L 1050,1000", "V 1000,1000", "LPV 1050,1000", "M 1060,1000", "ClosestPoint 1050,1000", "ClosestVertex 1000,1000"}, marks)
                Assert.Equal(5, CDbl(snaps(2).Properties("Distance#")), 6)
            End Sub)
    End Sub
End Class
