' Shows a dialog that lists the point items of one overlay so the user can pick one, and returns
' the ID of the chosen item. On load it builds a tab-separated field list from the overlay schema
' and adds a matching list view column for each field. It then scans the overlay for point items
' into the PointItems list, limited to the current view if the user asks for that on a cursor
' dataset, and fills the list view through a cursor. OK copies the chosen item into the FromItem
' list before closing, and every close empties PointItems, so that copy must happen first.
Imports System.Windows.Forms

Imports Talbenor.SIS.GisLink.Library

Public Class frmSelectItemFromAttributeList
    Private OverlayNo As Integer = -1
    ''' <summary>
    ''' Stays -1 unless OK succeeds, so ShowDialog returns -1 on cancel or when the window is closed
    ''' any other way.
    ''' </summary>
    Private SelectedItem As Integer = -1
    Private sis As Desktop

    ''' <summary>
    ''' Hides the base ShowDialog so that it returns the chosen item ID instead of a DialogResult;
    ''' it blocks until the form closes.
    ''' </summary>
    Public Function ShowDialog() As Integer
        MyBase.ShowDialog()
        Return SelectedItem
    End Function

    Public Sub New(ByVal MapEdit As Desktop, ByVal OverlayPos As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        sis = MapEdit
        OverlayNo = OverlayPos

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    Private Sub frmSelectItemFromAttributeList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, including after OK, which has already copied the chosen item into
        ' FromItem by this point.
        EmptyList(sis, "PointItems")

    End Sub

    Private Sub frmSelectItemFromAttributeList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sFields As String = MakeFields(OverlayNo)
        sis.CreateClassTreeFilter("PointsFilter", "-Item +Point")
        Dim iDataSet As Integer = sis.GetInt(5, OverlayNo, "_nDataset&")
        Dim sClass As String = sis.GetStr(6, iDataSet, "_class$")

        Dim sViewExtent As String = ""

        ' Only cursor datasets offer to restrict the scan to the visible extent; sViewExtent stays
        ' empty unless the user answers Yes, and it is passed to ScanOverlay as the locus name.
        If sClass.ToUpper.Contains("CURSORDTS") Then

            Dim sb As New System.Text.StringBuilder()

            sb.Append(sis.GetStr(5, OverlayNo, "_name$"))
            sb.Append(" is a cursor dataset")
            sb.Append(vbCrLf)

            sb.Append("Do you want to restrict the search to the current view")

            If (TopMostMsgBox(sb.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, gvMsgBoxTitle) = MsgBoxResult.Yes) Then
                Dim sExtent As String = sis.GetDisplayExtent()
                Dim x1, y1, z1, x2, y2, z2 As Double

                sisLib.sisSplitExtent(sis, x1, y1, z1, x2, y2, z2, sExtent)
                sis.CreateRectLocus("ViewExtent", x1, y1, x2, y2)
                sViewExtent = "ViewExtent"
            End If
        End If

        sis.ScanOverlay("PointItems", CShort(OverlayNo), "PointsFilter", sViewExtent)
        ' The cursor opens with the fields built by MakeFields, so the values in each row line up
        ' with the list view columns added there.
        sis.OpenListCursor("FromPointSelection", "PointItems", sFields)

        PopulateListView()

        sis.CloseCursor("FromPointSelection")

    End Sub

    ''' <summary>
    ''' Builds the tab-separated field list, starting with _id&amp;, and as a side effect adds one
    ''' list view column per schema column. The ID column has width 0, so it is hidden but still
    ''' holds the item text. Widths follow the last character of the formula: &amp; gives 50, #
    ''' gives 75 and anything else gives 100.
    ''' </summary>
    Private Function MakeFields(ByVal OverlayNo As Integer) As String
        Dim sFields As New System.Text.StringBuilder

        sFields.Append("_id&")

        lvItems.Columns.Add("ID", 0, HorizontalAlignment.Right)

        sis.GetOverlaySchema(CShort(OverlayNo), "TempSchema")
        sis.LoadSchema("TempSchema")
        Dim iColumns As Integer = sis.GetInt(11, 0, "_nColumns&")
        For i As Integer = 0 To iColumns - 1
            Dim sDesc As String = sis.GetStr(12, i, "_description$")
            Dim sFormula As String = sis.GetStr(12, i, "_formula$")
            Dim iWidth As Integer = 100

            Dim sType As String = Microsoft.VisualBasic.Right(sFormula, 1)
            If sType = "&" Then
                iWidth = 50
            End If
            If sType = "#" Then
                iWidth = 75
            End If
            sFields.Append(vbTab)
            sFields.Append(sFormula)

            lvItems.Columns.Add(sDesc, iWidth, HorizontalAlignment.Right)
        Next

        Return sFields.ToString

    End Function

    Private Sub PopulateListView()

        Dim iMaxItems As Integer = 1000

        Dim bContinue As Boolean = True
        Dim iCounter As Integer = 0
        ' The loop reads a row before it checks the cursor, so an empty list must return here.
        If sis.GetListSize("PointItems") = 0 Then
            Return
        End If
        Do

            Dim lvi As ListViewItem
            ' NULL is the placeholder for missing values, and the loop below turns it into a blank
            ' cell.
            Dim sRowValues() As String = Split(sis.GetCursorFieldValues("FromPointSelection", vbTab, "NULL"), vbTab)
            lvi = New ListViewItem
            lvi.Text = sRowValues(0)

            For iIndex As Integer = 1 To sRowValues.GetUpperBound(0)
                If (sRowValues(iIndex) = "NULL") Then
                    lvi.SubItems.Add("")
                Else
                    lvi.SubItems.Add(sRowValues(iIndex))
                End If
            Next

            ' MoveCursor returning 1 means another row follows; rows are added in cursor order,
            ' which cmdOK relies on.
            bContinue = sis.MoveCursor("FromPointSelection", 1) = 1
            lvItems.Items.Add(lvi)

            iCounter += 1
            ' Caps the list at 1000 rows; with 1500 items the first 1000 are shown and the label
            ' explains the cut.
            If iCounter >= iMaxItems Then
                lblTooMany.Text = String.Format("Only the first {0} items are listed", iMaxItems)
                lblTooMany.Visible = True
                bContinue = False
            End If

        Loop While bContinue

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If lvItems.SelectedItems.Count <> 1 Then
            MsgBox("You must select a single row", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Return
        End If

        Dim lvItem As ListViewItem = lvItems.SelectedItems(0)
        SelectedItem = CInt(lvItem.Text)

        ' The row index is used as the position in PointItems, so the list view rows must stay in
        ' the order PopulateListView added them.
        Dim iIndex As Integer = lvItems.SelectedItems(0).Index

        sis.OpenList("PointItems", iIndex)
        sisLib.sisEmptyList(sis, "FromItem")
        sis.AddToList("FromItem")

        Me.Close()
    End Sub

End Class
