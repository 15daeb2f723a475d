''' <summary>
''' Modeless progress window. The long-running tools move prgBar and set txtProgress, and poll
''' CancelClicked between steps, which the Cancel button sets.
''' </summary>
Public Class frmProgress
    Private _cancelClicked As Boolean = False

    Public ReadOnly Property CancelClicked As Boolean
        Get
            Return _cancelClicked
        End Get
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        _cancelClicked = True
    End Sub
End Class
