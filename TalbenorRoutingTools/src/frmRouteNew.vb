''' <summary>
''' Shows the turn-by-turn directions that loader puts into txtDirections.
''' </summary>
Public Class frmRouteNew
    Private _sis As Talbenor.SIS.GisLink.Library.Desktop

    Public Sub New(ByVal Desktop As Talbenor.SIS.GisLink.Library.Desktop)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _sis = Desktop
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
