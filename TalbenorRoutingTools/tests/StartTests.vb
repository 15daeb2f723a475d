Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Checks that a PluginHost over a one-link "roads" collection loads the plug-in and builds the
''' "Routing Tools" ribbon group, with its three buttons in order and the entries of the Routes and
''' Points menus.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub HostLoadsPluginAndBuildsRibbon()
        PluginHost.Run(
            Sub()
                Dim host As New PluginHost("roads", Collection(Link({0, 0, 100, 0})))
                Assert.Equal("Routing Tools", host.App.RibbonGroup.Text)
                Dim names = host.App.RibbonGroup.Controls.Cast(Of SisRibbonButton).Select(Function(b) b.Text).ToList()
                Assert.Equal({"Settings", "Routes", "Points"}, names)
                Assert.Equal({"Measure Route", "Multi-Point Routing", "Create Isochrones", "Directions", "Itinerary"},
                             host.Button("Routes").SubItems.Cast(Of SisRibbonButton).Select(Function(b) b.Text).ToArray())
                ' OfType and Take(3) check only the first three ribbon-button entries under
                ' Points; later entries and non-button sub-items are not compared.
                Assert.Equal({"Link Points", "Match Points", "Find My Nearest"},
                             host.Button("Points").SubItems.OfType(Of SisRibbonButton).Take(3).Select(Function(b) b.Text).ToArray())
            End Sub)
    End Sub
End Class
