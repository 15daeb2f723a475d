' A dialog shows the routing expression produced by GvITN, GvOpenRoads or GvHighways. The
' constructor maps a case-insensitive type name to a canonical value and a caption. Load then uses
' that value to pick which generator fills the text box.
Option Explicit On

Public Class frmSpeedFormula
    ''' <summary>
    ''' Holds the canonical type name, or stays empty when the type was not recognised.
    ''' </summary>
    Private _formulaType As String = ""
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmSpeedFormula_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case _formulaType
            Case "ITN"
                ' The expression is generated each time the form loads, so it reflects the current
                ' settings.
                txtFormula.Text = GvITN.GenerateRoutingExpression
            Case "OpenRoads"
                txtFormula.Text = GvOpenRoads.GenerateRoutingExpression
            Case "Highways"
                txtFormula.Text = GvHighways.GenerateRoutingExpression
            Case Else
                txtFormula.Text = "Error: Unrecognised expression type"
        End Select
    End Sub

    Public Sub New(ByVal formulaType As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Select Case formulaType.ToUpper
            Case "ITN"
                _formulaType = "ITN"
                Me.Text = "ITN Road Speed Expression"
            Case "OPENROADS"
                _formulaType = "OpenRoads"
                Me.Text = "OS Open Roads Expression"
            Case "HIGHWAYS"
                _formulaType = "Highways"
                Me.Text = "OS Highways Expression"
            ' An unknown name leaves _formulaType empty, so Load shows the error text instead of
            ' an expression.
            Case Else
                TopMostMsgBox("Unrecognised expression type", MessageBoxButtons.OK, MessageBoxIcon.Error, gvMsgBoxTitle)
                _formulaType = ""
                Me.Text = "Unrecognised Expression type"
        End Select
    End Sub

End Class
