' Shows a dialog listing the desktop's overlays by name and, on OK, runs one action on the chosen
' overlay, picked by the mode passed to the constructor. In the automatic-links mode it scans the
' overlay's links into a named list, flags each one automatic and then restores the overlay's
' earlier status. The browse modes open frmSelectSchemaColumn instead, whose choices come back
' through shared fields in globals. The combo box index is used directly as the overlay index, so
' the list is filled in overlay order.
Imports Talbenor.SIS.GisLink.Library

Public Class frmOverlays

    Private sis As Desktop
    ''' <summary>
    ''' Compared against the MAKE_LINKS_AUTOMATIC and BROWSE_ constants in both Load and OK.
    ''' </summary>
    Private CommandAction As Integer

    Public Sub New(ByVal MapEdit As Desktop, ByVal ActionMode As Integer)

        InitializeComponent()

        CommandAction = ActionMode
        sis = MapEdit

    End Sub

    Private Sub frmOverlays_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Select Case CommandAction

            Case MAKE_LINKS_AUTOMATIC
                Me.Text = "Make Links Automatic"
            Case BROWSE_FOR_SCHEMA_COLUMN, BROWSE_FOR_SCHEMA_COLUMN_AND_VALUES
                Me.Text = "Select the overlay containing the network"
            Case BROWSE_FOR_ROAD_ATTRIBUTES
                Me.Text = "Select the overlay containing the network"
            Case Else
                ' An unknown mode only warns here; the list is still filled, and OK rejects the
                ' mode again without closing.
                MsgBox("Invalid Command Mode", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
        End Select

        ' _nOverlay& is a count, so one less is the last index; with zero overlays the bound is -1
        ' and the loop adds nothing.
        Dim intOverlays As Integer = sis.GetInt(4, 0, "_nOverlay&") - 1 'last overlay

        For i As Integer = 0 To intOverlays
            cbOverlay.Items.Add(sis.GetStr(5, i, "_name$"))
        Next

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        If cbOverlay.SelectedIndex < 0 Then
            MsgBox("No overlay selected", MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
            Exit Sub
        End If

        ' Item i was added from overlay i in Load, so the selected index is the overlay index.
        Dim ovno As Integer = cbOverlay.SelectedIndex

        Select Case CommandAction
            Case MAKE_LINKS_AUTOMATIC
                ' Saved before OverlayEditable changes the status, and written back at the end
                ' whether or not links were found.
                Dim nOvStatus As Integer = sis.GetInt(5, ovno, "_status&")
                If Not OverlayEditable(ovno) Then
                    MsgBox("Cannot make overlay edittable", MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                ' n is treated as the number of links found; zero or less goes to the "no links"
                ' message.
                Dim n As Integer = sis.ScanOverlay("Links", CShort(ovno), "LinksOnly", "")

                If n > 0 Then
                    Try
                        ' -1 is True in Visual Basic, set on every item of the Links list in one
                        ' call.
                        sis.SetListInt("Links", "_bAuto&", -1)
                        Me.Cursor = Cursors.Default

                        Select Case n
                            Case 1
                                MsgBox("'Automatic' set to true on 1 link", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
                            Case Else
                                MsgBox("'Automatic' set to true on " & n & " links", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
                        End Select

                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
                    End Try
                Else
                    Me.Cursor = Cursors.Default
                    MsgBox("Overlay does not contain any links", MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
                End If

                ' Reached after success, exception and the empty case alike.
                globals.EmptyList(sis, "Links")
                sis.SetInt(5, ovno, "_status&", nOvStatus)
                Me.Cursor = Cursors.Default

            Case BROWSE_FOR_SCHEMA_COLUMN 'Physical Attributes

                SelectSchemaColumn(ovno, False)

            Case BROWSE_FOR_ROAD_ATTRIBUTES

                SelectRoadAttributes(ovno)

            Case BROWSE_FOR_SCHEMA_COLUMN_AND_VALUES 'Field Spec Values

                SelectSchemaColumn(ovno, True)

            Case Else
                MsgBox("Invalid Command Mode", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, gvMsgBoxTitle)
                Exit Sub
        End Select

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub SelectRoadAttributes(ByVal OverlayNo As Integer)

        Dim frmSel As frmSelectSchemaColumn

        ' Cleared first, so a cancelled choice leaves that column empty instead of holding a value
        ' from an earlier run.
        globals.gsColumn = ""
        globals.gsColRdName = ""
        globals.gsColRdNumb = ""

        frmSel = New frmSelectSchemaColumn(sis, OverlayNo, False, "Select Road Name attribute")
        frmSel.StartPosition = FormStartPosition.CenterScreen
        frmSel.ShowDialog()

        If frmSel.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' frmSelectSchemaColumn reports its choice in globals.gsColumn, which is copied out
            ' before the second dialog reuses it.
            globals.gsColRdName = globals.gsColumn
        End If
        frmSel.Dispose()

        Application.DoEvents()

        globals.gsColumn = ""

        frmSel = New frmSelectSchemaColumn(sis, OverlayNo, False, "Select Road Number attribute")
        frmSel.StartPosition = FormStartPosition.CenterScreen
        frmSel.ShowDialog()

        If frmSel.DialogResult = System.Windows.Forms.DialogResult.OK Then
            globals.gsColRdNumb = globals.gsColumn
        End If
        frmSel.Dispose()

    End Sub

    Private Sub SelectSchemaColumn(ByVal OverlayNo As Integer, ByVal getValues As Boolean)
        Dim frmSel As New frmSelectSchemaColumn(sis, OverlayNo, getValues, "")

        frmSel.StartPosition = FormStartPosition.CenterScreen
        frmSel.ShowDialog()
        ' The dialog result is not inspected here, unlike in SelectRoadAttributes.
        frmSel.Dispose()

    End Sub

    ''' <summary>
    ''' Sets _status&amp; to 3 and reads it back, returning True if the value held. Otherwise, if
    ''' the overlay's dataset has class "ABdsDts" and _bOwned&amp; is 0, it sets _bOwned&amp; to -1,
    ''' reads _ExecError&amp; without using the value, and tries the status once more. Returns False
    ''' when neither attempt holds.
    ''' </summary>
    Private Function OverlayEditable(ByVal OverlayPos As Integer) As Boolean

        Dim nDset As Integer

        sis.SetInt(5, OverlayPos, "_status&", 3)
        If sis.GetInt(5, OverlayPos, "_status&") = 3 Then
            Return True
        End If

        nDset = sis.GetInt(5, OverlayPos, "_nDataset&")
        If sis.GetStr(6, nDset, "_class$") = "ABdsDts" Then
            If sis.GetInt(6, nDset, "_bOwned&") = 0 Then
                sis.SetInt(6, nDset, "_bOwned&", -1)
                Call sis.GetInt(2, 0, "_ExecError&")

                sis.SetInt(5, OverlayPos, "_status&", 3)
                If sis.GetInt(5, OverlayPos, "_status&") = 3 Then
                    Return True
                End If
            End If
        End If

        Return False

    End Function

End Class
