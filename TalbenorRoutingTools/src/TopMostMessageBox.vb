' Shows a message box owned by a hidden, topmost one-pixel form so that the box comes up above
' other windows. The constructor blocks until the user answers and stores the button pressed, and
' show() just returns that stored answer.
Imports Microsoft.VisualBasic
Public Class TopMostMessageBox
    Dim _result As MsgBoxResult = 0
    Public Sub New(prompt As String, button As System.Windows.Forms.MessageBoxButtons, _
            icon As System.Windows.Forms.MessageBoxIcon, _
            title As String)

        Dim TopMostForm As New Form
        TopMostForm.Size = New Size(1, 1)
        TopMostForm.StartPosition = FormStartPosition.CenterScreen
        ' Show must run before TopMost and Visible so that the form's window exists.
        TopMostForm.Show()
        TopMostForm.Focus()
        TopMostForm.BringToFront()
        TopMostForm.TopMost = True
        TopMostForm.Visible = False
        ' The DialogResult is stored as the MsgBoxResult with the same number, e.g. Yes is 6 in
        ' both.
        _result = MessageBox.Show(TopMostForm, prompt, title, button, icon)
        TopMostForm.Dispose()
    End Sub

    Public Function show() As MsgBoxResult
        Return _result
    End Function

End Class
