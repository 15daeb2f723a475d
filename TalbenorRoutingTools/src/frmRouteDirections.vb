''' <summary>
''' Asks for a start and a finish position, routes between them with the chosen measurement
''' option and leaves the labelled route line as the single selected item. loader then builds the
''' directions from it when ShowDirections is True.
''' </summary>
Public Class frmRouteDirections
    Private _sis As Talbenor.SIS.GisLink.Library.Desktop
    Private _loader As loader = Nothing
    Private helpText As New uiHelpText

    Public Sub New(ByVal Desktop As Talbenor.SIS.GisLink.Library.Desktop, ByRef caller As loader)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _sis = Desktop
        _loader = caller
        ' loader never clears the flag, so every close that is not a found route leaves it False.
        _loader.ShowDirections = False
        lblHelp.Text = helpText.GetHelpText(0)
    End Sub

    Private Sub frmRouteDirections_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetValuesAndFilters(_sis, Me.lblNoGoArea)

        Me.cmdOk.Enabled = SetUpMeasurementOption(_sis, Me.ComboBoxMeasurementOption, RoutingCommand.Directions)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim selectedOption As RoutingOption = Me.ComboBoxMeasurementOption.SelectedItem()
        Dim cost_expression As String = selectedOption.Expression
        If RoutingSupportsNoGoLocus(selectedOption.Mode) AndAlso (NoGoLocusAvailable(_sis) = False) Then
            Exit Sub
        End If

        Dim FromX As Double, ToX As Double
        Dim FromY As Double, ToY As Double
        Dim FromZ As Double, ToZ As Double

        Me.Visible = False

        _sis.SetStr(2, 0, "_ArgPrompt$", "Position to start route from")
        _sis.SetInt(2, 0, "_RubberBandMode&", 0)
        Do
            Select Case _sis.GetPosEx(FromX, FromY, FromZ)
                Case 0
                    _sis.SetStr(2, 0, "_ArgPrompt$", "")
                    Me.Close()
                    Exit Sub
                Case 3
                    Exit Do
            End Select
        Loop

        _sis.SetStr(2, 0, "_RubberBandAnchor$", FromX & "," & FromY & "," & FromZ)
        _sis.SetInt(2, 0, "_RubberBandMode&", 1)
        _sis.SetStr(2, 0, "_ArgPrompt$", "Position to finish route at")
        Do
            Select Case _sis.GetPosEx(ToX, ToY, ToZ)
                Case 0
                    _sis.SetStr(2, 0, "_ArgPrompt$", "")
                    _sis.SetInt(2, 0, "_RubberBandMode&", 0)
                    Me.Close()
                    Exit Sub
                Case 3
                    Exit Do
            End Select
        Loop

        _sis.SetStr(2, 0, "_ArgPrompt$", "")
        _sis.SetInt(2, 0, "_RubberBandMode&", 0)

        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

        Dim n As Double = -1
        Try
            n = _sis.MeasureRoute(FromX, FromY, FromZ, ToX, ToY, ToZ, cost_expression, "TopologyFilter", gvNoGoLocusName, True)
        Catch ex As Exception
            n = -1
        End Try

        If n < 1e-06 Then
            MsgBox("No route found", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
        Else
            ' The new route line is the current item: style it, label START and FINISH, and make it
            ' the only selected item for SingleLineItem.
            StyleRouteLine(_sis, True)
            _sis.DeselectAll()
            _sis.SelectItem()
            _loader.ShowDirections = True
        End If

        Me.Close()
    End Sub

    Private Sub frmRouteDirections_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Call _sis.SetInt(2, 0, "_FormulaCache&", originalFormulaCaching)
    End Sub

    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        Call SaveMeasurementOption(_sis, Me.ComboBoxMeasurementOption, Me.lblNoGoArea)
        Me.cmdOk.Enabled = (ComboBoxMeasurementOption.SelectedIndex > -1)
    End Sub
End Class
