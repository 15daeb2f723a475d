''' <summary>
''' Lets the user pick a routing cost option, click a start and an end point on the map, and measure
''' the route between them, passing the formatted cost back through the caller's loader object. The
''' constructor stores the desktop and loader, the load handler restores saved options, and the OK
''' handler runs the whole measurement and then closes the form. Prompt and rubber-band settings are
''' reset on every exit path from point picking. Both checkbox handlers write their state to the
''' profile and clear the other box, so at most one line option is on. Closing always restores the
''' formula cache setting.
''' </summary>
Public Class frmMeasure
    Private _sis As Talbenor.SIS.GisLink.Library.Desktop
    Private _loader As loader = Nothing

    Private Sub frmMeasure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetValuesAndFilters(_sis, Me.lblNoGoArea)

        Me.cmdOk.Enabled = SetUpMeasurementOption(_sis, Me.ComboBoxMeasurementOption, RoutingCommand.Measure)

        ' Set the route line options
        Dim checked As String = _sis.GetProfileStr("RoutingTools::MeasureCreateLineChecked$", "False")
        Me.chkCreateLine.Checked = (checked = "True")

        checked = _sis.GetProfileStr("RoutingTools::MeasureCreateLineOnNewOverlayChecked$", "False")
        ' CBool accepts "True" or "False" in any case, but throws on any other stored text.
        Me.chkCreateLineNewOverlay.Checked = CBool(checked)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim selectedOption As RoutingOption = Me.ComboBoxMeasurementOption.SelectedItem()
        Dim cost_expression As String = selectedOption.Expression
        ' Leaving before the form is hidden keeps the dialog open, so the user can choose another
        ' option.
        If RoutingSupportsNoGoLocus(selectedOption.Mode) AndAlso (NoGoLocusAvailable(_sis) = False) Then
            Exit Sub
        End If

        Dim FromX As Double, ToX As Double
        Dim FromY As Double, ToY As Double
        Dim FromZ As Double, ToZ As Double

        'the form being on top of the map/invisbile is used as a work around 
        'for GetPos not closing the form
        Me.Visible = False

        'Get the anchor for the routing measurement
        _sis.SetStr(2, 0, "_ArgPrompt$", "Position to start route from")
        _sis.SetInt(2, 0, "_RubberBandMode&", 0)

        Do

            ' A result of 0 resets the prompt, closes the form and abandons the measure. A result
            ' of 3 accepts the point, and any other result repeats the prompt.
            Select Case _sis.GetPosEx(FromX, FromY, FromZ)
                Case 0
                    _sis.SetStr(2, 0, "_ArgPrompt$", "")
                    _sis.SetInt(2, 0, "_RubberBandMode&", 0)

                    Me.Close()

                    Exit Sub
                Case 3
                    Exit Do
            End Select

        Loop

        Dim snapx As Double = 0
        Dim snapy As Double = 0
        Dim snapz As Double = 0

        Call snapToLink(_sis, FromX, FromY, FromZ, 5, snapx, snapy, snapz)

        ' Once a start point is chosen, the rubber band is anchored at it in "x,y,z" form, so the
        ' second pick draws a line from the start.
        _sis.SetStr(2, 0, "_RubberBandAnchor$", FromX & "," & FromY & "," & FromZ)
        _sis.SetInt(2, 0, "_RubberBandMode&", 1)
        _sis.SetStr(2, 0, "_ArgPrompt$", "Position to find route to")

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

        ' Routing is limited to Link and Node classes and excludes Item. MeasureRoute receives
        ' this filter by name.
        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

        ' The overlay count read before creation is reused as the new overlay's number for its pen
        ' settings and for removing it if no route results.
        Dim OverlayNum As Short = CShort(_sis.GetInt(4, 0, "_nOverlay&"))

        If chkCreateLineNewOverlay.Checked Then
            Call _sis.CreateInternalOverlay("Measure", CInt(OverlayNum))
            Call _sis.SetInt(4, 0, "_nDefaultOverlay&", OverlayNum)
            Call _sis.SetInt(5, OverlayNum, "_bPenOverride&", 0)
            Call _sis.SetStr(5, OverlayNum, "_pen$", gvRoutePen)
        End If

        Dim TimeEndedRouting As Double
        Dim TimeStartedRouting As Double = DateAndTime.Timer
        Me.Cursor = Cursors.WaitCursor

        Dim n As Double = -1

        Try
            ' The last argument asks for a line whenever either checkbox is ticked. Any exception
            ' is treated as no route, and an overlay made for this run is removed.
            n = _sis.MeasureRoute(FromX, FromY, FromZ, ToX, ToY, ToZ, cost_expression, "TopologyFilter", gvNoGoLocusName, chkCreateLine.Checked Or chkCreateLineNewOverlay.Checked)
        Catch ex As Exception
            MsgBox("No route found", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            If chkCreateLineNewOverlay.Checked Then
                Call _sis.RemoveOverlay(OverlayNum)
            End If
            Me.Close()
            Exit Sub
        End Try

        Me.Cursor = Cursors.Default
        TimeEndedRouting = DateAndTime.Timer
        ' Timer counts seconds, so a 1.234 s run shows as "1.23s".
        If gvTimerOn Then MsgBox(Format(TimeEndedRouting - TimeStartedRouting, "0.00") & "s", MsgBoxStyle.Information, "Timer")

        ' Costs below 1e-06 count as no route. For example, n = 0 gives "No route found".
        If n < 1e-06 Then
            ' no route found
            _loader.routeCost = "No route found"
            If chkCreateLineNewOverlay.Checked Then
                Call _sis.RemoveOverlay(OverlayNum)
            End If
        Else
            Dim routeCostDisplay As String
            Me.Visible = False

            routeCostDisplay = ""
            If selectedOption.Mode = "SHORTEST_SIS" Or selectedOption.Mode = "SHORTEST_OSRM" Then
                ' Only the profile value "MI" selects miles. Any other value, including the
                ' default "KM", formats in kilometres.
                Dim distanceFormat As String = _sis.GetProfileStr("RoutingTools::DistanceFormat$", "KM")

                If distanceFormat = "MI" Then
                    routeCostDisplay = FormatMiles(n)
                Else
                    routeCostDisplay = FormatKilometres(n)
                End If

            ElseIf IsTimeBasedRouting(selectedOption.Mode) Or
                (selectedOption.Mode.StartsWith("OWN_EXPRESSION") And ExpressionHasConversionToMinutes(cost_expression)) Then

                If TimeOutputFormat = 0 Then
                    ' "fixed" gives two decimals, so n = 12.5 shows as "12.50 minutes".
                    routeCostDisplay = Format(n, "fixed") & " minutes"
                Else
                    routeCostDisplay = MinsAndSecs(n)
                End If

            ElseIf (selectedOption.Mode.StartsWith("OWN_EXPRESSION")) And Not ExpressionHasConversionToMinutes(cost_expression) Then
                routeCostDisplay = Format(n, "fixed")
            End If

            If chkCreateLine.Checked Or chkCreateLineNewOverlay.Checked Then
                ' The pen and the cost text are written with SetStr(0, 0, …) and stored by
                ' UpdateItem, so the drawn line carries its cost in Route$.
                Call _sis.SetStr(0, 0, "_pen$", gvRoutePen)
                Call _sis.SetStr(0, 0, "Route$", routeCostDisplay)
                Call _sis.UpdateItem()
            End If

            ' The caller reads the result here. It stays "" from the constructor if the form
            ' closes before a route is measured.
            _loader.routeCost = routeCostDisplay

        End If

        Me.Close()

    End Sub

    Private Sub frmMeasure_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every Close call in cmdOk_Click, and Cancel, passes through here.
        Call _sis.SetInt(2, 0, "_FormulaCache&", originalFormulaCaching)
    End Sub

    Private Sub chkCreateLine_CheckedChanged(sender As Object, e As EventArgs) Handles chkCreateLine.CheckedChanged
        Dim bCreateLine As Boolean = chkCreateLine.Checked
        If bCreateLine Then
            Call _sis.SetProfileStr("RoutingTools::MeasureCreateLineChecked$", "True")
        Else
            Call _sis.SetProfileStr("RoutingTools::MeasureCreateLineChecked$", "False")
        End If

        If bCreateLine Then
            chkCreateLineNewOverlay.Checked = False
            Call _sis.SetProfileStr("RoutingTools::MeasureCreateLineOnNewOverlayChecked$", "False")
        End If

    End Sub


    Private Sub chkCreateLineNewOverlay_CheckedChanged(sender As Object, e As EventArgs) Handles chkCreateLineNewOverlay.CheckedChanged
        Dim bCreateLineOnNewOverlay As Boolean = chkCreateLineNewOverlay.Checked
        If bCreateLineOnNewOverlay Then
            Call _sis.SetProfileStr("RoutingTools::MeasureCreateLineOnNewOverlayChecked$", "True")
        Else
            Call _sis.SetProfileStr("RoutingTools::MeasureCreateLineOnNewOverlayChecked$", "False")
        End If

        ' Turn off line on current overlay
        If bCreateLineOnNewOverlay Then
            ' Clearing this box runs its handler, which saves "False" for the current-overlay
            ' option.
            chkCreateLine.Checked = False
            Call _sis.GetProfileStr("RoutingTools::MeasureCreateLineChecked$", "False")
        End If
    End Sub

    Public Sub New(ByVal Desktop As Talbenor.SIS.GisLink.Library.Desktop, ByRef caller As loader)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sis = Desktop
        _loader = caller
        ' Cleared so a stale cost from an earlier run is never returned.
        _loader.routeCost = ""
    End Sub

    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        Call SaveMeasurementOption(_sis, Me.ComboBoxMeasurementOption, Me.lblNoGoArea)

        ' OK stays disabled until an option is selected, so cmdOk_Click always has a selected
        ' item.
        Me.cmdOk.Enabled = (ComboBoxMeasurementOption.SelectedIndex > -1)
    End Sub
End Class
