Public Class SettingsTests
    <Fact>
    Public Sub HighwaysSpeedIsSavedOnClose()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 100, 0})))
                host.OnForm(Of frmSettings)(
                    Sub(f)
                        Dim speed = PluginHost.Ctl(Of TextBox)(f, "TextBoxHighways1")
                        speed.Focus()
                        speed.Text = "65"
                        Dim close = PluginHost.Ctl(Of Button)(f, "cmdClose")
                        close.Focus()
                        close.PerformClick()
                    End Sub)
                host.Click("Settings")
                Assert.Equal("65", host.App.Map.Profile.Get("RoutingTools::Highways::RouteHierarchy::Motorway$", ""))
            End Sub)
    End Sub
End Class
