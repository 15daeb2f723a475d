' Edits snap-check settings kept as profile strings and, on OK, draws test markers on the map
' around the last position. Load reads each setting with a default. The Leave and CheckedChanged
' handlers write a control back as soon as it changes, so edits persist even when Cancel is
' pressed. OK reads the controls directly, sets up a label theme and an internal overlay, then
' creates a centre marker, a radius circle, one point per snap code that succeeds, and optionally
' the nearest point and vertex found by a widening scan. Failures and scan counts are gathered and
' shown in a single message box before the form closes.
Imports Talbenor.SIS.GisLink.Library
Public Class FormSnapCheck

    ''' <summary>
    ''' Desktop supplied by the caller; every profile read and write and every map call in this form
    ''' goes through it, so it must be set before Load runs.
    ''' </summary>
    Private _sis As Desktop = Nothing

    Public Sub New(mapEdit As Desktop)

        ' This call is required by the designer.
        InitializeComponent()

        _sis = mapEdit

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub FormSnapCheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TextBoxSnapRadius.Text = _sis.GetProfileStr("RoutingTools::SnapCheck::Radius$", "10")
        ' Profile values are strings, so check boxes are kept as "Yes" or "No"; any other stored
        ' text reads as unchecked.
        CheckBoxTopologyOnly.Checked = _sis.GetProfileStr("RoutingTools::SnapCheck::TopologyOnly$", "Yes") = "Yes"

        CheckBoxNearestPt.Checked = _sis.GetProfileStr("RoutingTools::SnapCheck::ScanForPoint$", "Yes") = "Yes"

        ' TextBoxSnapCodes
        Dim sCodes As String = _sis.GetProfileStr("RoutingTools::SnapCheck::SnapCodeEntries$", "L;P;V;LPV;M")

        ' Stored codes are separated by semicolons and shown one per line with blank entries
        ' dropped, so "L;;P" displays as L and P on two lines.
        Dim arrSnapCodes As String() = sCodes.Split(";"c)
        Dim sbCodes As New System.Text.StringBuilder

        For Each sCode As String In arrSnapCodes
            If Not String.IsNullOrWhiteSpace(sCode) Then
                If sbCodes.Length > 0 Then sbCodes.Append(vbCrLf)
                sbCodes.Append(sCode)
            End If
        Next
        ' When every entry is blank, the text box keeps its designer text.
        If sbCodes.Length > 0 Then
            TextBoxSnapCodes.Text = sbCodes.ToString
        End If
    End Sub

    Private Sub TextBoxSnapRadius_Leave(sender As Object, e As EventArgs) Handles TextBoxSnapRadius.Leave

        Dim sRadius As String = TextBoxSnapRadius.Text
        ' An empty box stores an empty radius instead of keeping the previous value.
        If String.IsNullOrWhiteSpace(sRadius) Then
            _sis.SetProfileStr("RoutingTools::SnapCheck::Radius$", "")
            Exit Sub
        End If
        Dim nRadius As Double = 0
        ' A negative radius is saved as its absolute value, so -5 stores 5; text that does not
        ' parse leaves the stored value unchanged and only warns.
        If Double.TryParse(sRadius, nRadius) = True Then
            If nRadius < 0 Then nRadius = -nRadius
            _sis.SetProfileStr("RoutingTools::SnapCheck::Radius$", nRadius)
            Exit Sub
        End If
        globals.TopMostMsgBox("Invalid number for snap radius", vbOKOnly, vbExclamation, globals.gvMsgBoxTitle)
    End Sub

    Private Sub CheckBoxTopologyOnly_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxTopologyOnly.CheckedChanged
        Dim sTopologyOnly As String = "No"
        If CheckBoxTopologyOnly.Checked Then sTopologyOnly = "Yes"
        _sis.SetProfileStr("RoutingTools::SnapCheck::TopologyOnly$", sTopologyOnly)

    End Sub

    Private Sub CheckBoxNearestPt_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxNearestPt.CheckedChanged

        Dim sScan As String = "No"
        If CheckBoxNearestPt.Checked Then sScan = "Yes"
        _sis.SetProfileStr("RoutingTools::SnapCheck::ScanForPoint$", sScan)

    End Sub

    Private Sub TextBoxSnapCodes_Leave(sender As Object, e As EventArgs) Handles TextBoxSnapCodes.Leave

        Dim sCodes As String = TextBoxSnapCodes.Text
        ' Empty text resets the stored list to the default codes rather than storing nothing.
        If String.IsNullOrWhiteSpace(sCodes) Then
            _sis.SetProfileStr("RoutingTools::SnapCheck::SnapCodeEntries$", "L;P;V;LPV;M")
            Exit Sub
        End If

        ' Splitting on both Cr and Lf yields an empty entry between each pair, which the blank
        ' check skips; the lines are rejoined with semicolons, the reverse of Load.
        Dim arrSnapCodes As String() = sCodes.Split(New Char() {ControlChars.Cr, ControlChars.Lf})
        Dim sbCodes As New System.Text.StringBuilder

        For Each sCode As String In arrSnapCodes
            If Not String.IsNullOrWhiteSpace(sCode) Then
                If sbCodes.Length > 0 Then sbCodes.Append(";")
                sbCodes.Append(sCode)
            End If
        Next
        If sbCodes.Length > 0 Then
            _sis.SetProfileStr("RoutingTools::SnapCheck::SnapCodeEntries$", sbCodes.ToString)

        Else
            _sis.SetProfileStr("RoutingTools::SnapCheck::SnapCodeEntries$", "L;P;V;LPV;M")
        End If

    End Sub

    ''' <summary>
    ''' Nothing more to save here, because the change handlers have already written each setting.
    ''' </summary>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        Dim nSnapRadius As Double = 0
        Try
            ' Reads the text box, not the stored profile value; CDbl throws on non-numeric text,
            ' and the early exit keeps the form open for correction.
            nSnapRadius = CDbl(TextBoxSnapRadius.Text)
            If nSnapRadius < 0 Then nSnapRadius = -nSnapRadius
        Catch ex As Exception
            globals.TopMostMsgBox("Invalid snap radius", vbOKOnly, vbExclamation, globals.gvMsgBoxTitle)
            Exit Sub
        End Try

        Dim sTopology As String = ""
        ' The filter is always created but passed to Snap2D and Scan only when topology-only is
        ' checked; otherwise an empty filter name is used.
        _sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")
        If CheckBoxTopologyOnly.Checked Then
            sTopology = "TopologyFilter"
        End If

        ' The label theme uses the Snap$ field, so each result point below is labelled with its
        ' snap code or with ClosestPoint or ClosestVertex.
        _sis.CreateLabelTheme("Snap$")
        _sis.SetInt(13, 0, "_text_alignH&", 0)
        _sis.SetInt(13, 0, "_text_alignV&", 24)
        _sis.SetInt(13, 0, "_offset&", 5)
        _sis.StoreTheme("Snaps")
        Dim nX As Double = 0
        Dim nY As Double = 0
        Dim nZ As Double = 0
        ' determine last pos
        If _sis.GetPosEx(nX, nY, nZ) = 3 Then
            Dim colAlerts As New List(Of String)
            ' create snap locations:
            Dim nMyOverlay As Integer = _sis.GetInt(4, 0, "_nOverlay&")
            _sis.CreateInternalOverlay("Snaps", nMyOverlay)
            _sis.InsertOverlayTheme(nMyOverlay, "Snaps", 0)
            _sis.SetInt(4, 0, "_nDefaultOverlay&", nMyOverlay)
            _sis.SetFlt(5, nMyOverlay, "GPointScaleOverride#", -0.5)

            ' Start marker and a circle of the snap radius around it show the area the snaps
            ' searched.
            _sis.CreatePoint(nX, nY, 0, "Plus", 0, 1)
            _sis.SetStr(0, 0, "_pen$", "Black")
            _sis.SetStr(0, 0, "_brush$", "Yellow")
            _sis.CreateCircle(nX, nY, 0, nSnapRadius)
            _sis.SetStr(0, 0, "_pen$", "Gray")
            _sis.SetStr(0, 0, "_brush$", "Blank")


            ' Each non-blank line is tried on its own; a snap that throws is recorded as an alert
            ' and the remaining codes still run.
            Dim arrSnapCodes As String() = TextBoxSnapCodes.Text.Split(New Char() {ControlChars.Cr, ControlChars.Lf})
            For Each sSnapCode As String In arrSnapCodes
                If Not String.IsNullOrWhiteSpace(sSnapCode) Then
                    Try
                        Dim sSnap2D As String = _sis.Snap2D(nX, nY, nSnapRadius, 0, sSnapCode, sTopology, "")
                        ' got a fix so create point
                        Dim nNewX As Double = 0
                        Dim nNewY As Double = 0
                        Dim nNewZ As Double = 0
                        _sis.SplitPos(nNewX, nNewY, nNewZ, sSnap2D)

                        _sis.CreatePoint(nNewX, nNewY, 0, "Cross Simple", 0, 1)
                        _sis.SetStr(0, 0, "_pen$", "Blue")
                        _sis.SetStr(0, 0, "_brush$", "Red")
                        _sis.SetStr(0, 0, "Snap$", sSnapCode)
                        ' Each result point carries its distance from the start position in
                        ' Distance#, alongside the snap code in Snap$.
                        _sis.SetFlt(0, 0, "Distance#", globals.GetDistanceBetween2Points(_sis, nX, nY, nNewX, nNewY))
                        _sis.UpdateItem()
                    Catch ex As Exception
                        colAlerts.Add($"{sSnapCode} snap failed")
                    End Try
                End If
            Next

            If CheckBoxNearestPt.Checked = True Then
                ' Scan for nearest points
                Dim bFound As Boolean = False
                ' Scan radius grows in steps of the snap radius: with radius 10 the passes search
                ' 10, 20, 30 and so on. The loop test sees the previous radius, so the last pass
                ' can reach 1,000,000 (999,990 passes the test, then 1,000,000 is scanned).
                Dim nRadius As Double = nSnapRadius
                Dim nCount As Integer = 1
                Dim nClosestPtX As Double = 0
                Dim nClosestPtY As Double = 0
                Dim nClosestVtxX As Double = 0
                Dim nClosestVtxY As Double = 0

                ' Sentinel distance; a closest marker is drawn only when a smaller distance
                ' replaced it.
                Dim nClosestPtDistance As Double = 99999999 ' larger than whole Map file
                Dim nClosestVtxDistance As Double = 99999999 ' larger than whole Map file
                Do While nRadius < 1000000 And bFound = False 'arbitrary maximum limit
                    nRadius = nSnapRadius * nCount
                    _sis.CreateCircleLocus("SearchLocus", nX, nY, nRadius)
                    _sis.ChangeLocusTestMode("SearchLocus", 2, 2)

                    ' Each pass adds its item count to the alerts, so the final message lists
                    ' every scan made.
                    Dim nFound As Integer = _sis.Scan("FoundItems", "V", sTopology, "SearchLocus")
                    colAlerts.Add($"Scan {nCount}, {nFound} items")
                    If nFound > 0 Then
                        ' For every found item, both the closest point and the closest vertex
                        ' within the current radius are tried; an exception counts as no
                        ' candidate. Strict less-than keeps the first of equal distances.
                        For i As Integer = 0 To nFound - 1
                            _sis.OpenList("FoundItems", i)
                            Try
                                Dim sClosestPt As String = _sis.GetClosestPt(nX, nY, nRadius)
                                If Not String.IsNullOrWhiteSpace(sClosestPt) Then
                                    Dim nPtX As Double = 0
                                    Dim nPtY As Double = 0
                                    Dim nPtZ As Double = 0
                                    Dim nDistance As Double = 0
                                    _sis.SplitPos(nPtX, nPtY, nPtZ, sClosestPt)
                                    nDistance = globals.GetDistanceBetween2Points(_sis, nX, nY, nPtX, nPtY)
                                    If nDistance < nClosestPtDistance Then
                                        nClosestPtDistance = nDistance
                                        nClosestPtX = nPtX
                                        nClosestPtY = nPtY
                                    End If
                                End If
                            Catch ex As Exception
                                ' no close point
                            End Try
                            Try
                                Dim sClosestVertex As String = _sis.GetClosestVertex(nX, nY, nRadius)

                                If Not String.IsNullOrWhiteSpace(sClosestVertex) Then
                                    Dim nPtX As Double = 0
                                    Dim nPtY As Double = 0
                                    Dim nPtZ As Double = 0
                                    Dim nDistance As Double = 0
                                    _sis.SplitPos(nPtX, nPtY, nPtZ, sClosestVertex)
                                    nDistance = globals.GetDistanceBetween2Points(_sis, nX, nY, nPtX, nPtY)
                                    If nDistance < nClosestVtxDistance Then
                                        nClosestVtxDistance = nDistance
                                        nClosestVtxX = nPtX
                                        nClosestVtxY = nPtY
                                    End If
                                End If
                            Catch ex As Exception
                                ' no close pt
                            End Try
                        Next i
                        ' The loop stops after the first pass that finds any items, even if
                        ' neither closest lookup produced a candidate.
                        bFound = True ' get out once have gathered points
                        _sis.EmptyList("FoundItems")
                        ' Only drawn when some item yielded a closest point; the vertex result
                        ' below is handled independently.
                        If nClosestPtDistance < 99999999 Then
                            ' Create point at nClosestPtX
                            _sis.CreatePoint(nClosestPtX, nClosestPtY, 0.0, "Cross Simple", 0, 1)
                            _sis.SetStr(0, 0, "_pen$", "Blue")
                            _sis.SetStr(0, 0, "_brush$", "Purple")
                            _sis.SetStr(0, 0, "Snap$", "ClosestPoint")
                            _sis.SetFlt(0, 0, "Distance#", nClosestPtDistance)
                            _sis.UpdateItem()
                        End If
                        If nClosestVtxDistance < 99999999 Then
                            ' Create point at nClosestVtxX
                            _sis.CreatePoint(nClosestVtxX, nClosestVtxY, 0.0, "Cross Simple", 0, 1)
                            _sis.SetStr(0, 0, "_pen$", "Blue")
                            _sis.SetStr(0, 0, "_brush$", "Purple")
                            _sis.SetStr(0, 0, "Snap$", "ClosestVertex")
                            _sis.SetFlt(0, 0, "Distance#", nClosestVtxDistance)
                            _sis.UpdateItem()
                        End If
                    End If

                    nCount += 1
                    ' With a zero radius every pass would search the same radius 0, so a single
                    ' pass is made.
                    If nSnapRadius <= 0 Then Exit Do
                Loop
            End If

            ' When the nearest-point scan ran, this list is never empty, because each pass adds a
            ' line.
            If colAlerts.Count > 0 Then
                Dim sb As New System.Text.StringBuilder
                For Each sAlert In colAlerts
                    If sb.Length > 0 Then sb.Append(vbCrLf)
                    sb.Append(sAlert)
                Next
                globals.TopMostMsgBox(sb.ToString, vbOKOnly, vbExclamation, globals.gvMsgBoxTitle)
            End If
        End If

        ' Reached after a completed check and also when GetPosEx did not return 3.
        Me.Close()

    End Sub

End Class
