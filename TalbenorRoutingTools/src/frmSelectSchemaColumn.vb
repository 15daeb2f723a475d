' Lets the user pick a plain attribute column from an overlay schema. When the tick box is shown
' and checked, it also collects the distinct values of that column over the overlay's link items.
' Load lists only schema formulas that are a single name with a type suffix. OK stores the choice
' in gsColumn, which getLinkAttributeValues then uses to open its cursor, so these steps must run
' in that order. Distinct values are counted in roadClasses and copied into gsAttributeValues in
' ascending alphabetical order.
Imports Talbenor.SIS.GisLink.Library
Imports System.Collections.Generic
Imports System.Text
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Public Class frmSelectSchemaColumn

    Private OverlayNo As Integer = 0
    Private WindowText As String = ""
    Private sis As Desktop

    ''' <summary>
    ''' Holds each distinct value seen and how often it appeared; it is cleared and rebuilt on every
    ''' call to getLinkAttributeValues.
    ''' </summary>
    Private roadClasses As New List(Of RoadClassification)
    Private Structure RoadClassification
        Public roadClass As String
        Public roadClassCount As Integer
    End Structure

    ''' <summary>
    ''' Create a new form to use to select a schema column name string
    ''' </summary>
    ''' <param name="MapEdit">The Libary desktop object</param>
    ''' <param name="OverlayPos">0 based overlay number</param>
    ''' <param name="WindowTitle">The Text to be displayed in the Form's title bar</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal MapEdit As Desktop, ByVal OverlayPos As Integer, ByVal showTickBox As Boolean, Optional ByVal WindowTitle As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        OverlayNo = OverlayPos
        If WindowTitle = "" Then
            WindowTitle = "Select Schema Column"
        Else
            WindowText = WindowTitle
        End If
        Me.Text = WindowTitle
        sis = MapEdit
        ' The tick box decides whether OK also gathers the column's values; when the box is hidden
        ' it is ignored, even if it is checked.
        CheckBoxGetValues.Visible = showTickBox
    End Sub

    Private Sub frmSelectSchemaColumn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sTitle As String = sis.GetStr(5, OverlayNo, "_name$")
        lblOverlayName.Text = sTitle

        sis.GetOverlaySchema(CShort(OverlayNo), "RoutingOverlaySchema")
        sis.LoadSchema("RoutingOverlaySchema")
        Dim iColumns As Integer = sis.GetInt(11, 0, "_nColumns&")
        lbSchema.Items.Clear()
        For iIndex As Integer = 0 To iColumns - 1
            Dim sFormula As String = sis.GetStr(12, iIndex, "_formula$")
            ' Accepts only a name made of word characters that ends in &, # or $, so RoadType$ is
            ' listed while an expression such as a+b# is not.
            Dim pattern As String = "^\w+[\&\#\$]$"

            Dim reg As New Regex(pattern)
            If (reg.IsMatch(sFormula)) Then
                lbSchema.Items.Add(sFormula)
            End If
        Next iIndex

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim sSelected As String = ""
        If lbSchema.SelectedItems.Count > 0 Then

            sSelected = lbSchema.SelectedItem.ToString

        End If

        If sSelected = "" Then
            MsgBox("Please select a schema column", MsgBoxStyle.Information, gvMsgBoxTitle)
            Return
        End If

        ' Must be set before getLinkAttributeValues runs, because that method opens its cursor on
        ' gsColumn.
        gsColumn = sSelected

        ' Get the road class values?
        If CheckBoxGetValues.Visible And CheckBoxGetValues.Checked Then
            getLinkAttributeValues(OverlayNo)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub getLinkAttributeValues(ByVal overlayNo As Integer)

        Me.Cursor = Cursors.WaitCursor
        gsAttributeValues.Clear()
        roadClasses.Clear()

        sis.CreateClassTreeFilter("LinksOnly", "-Item +Link")
        ' Scans only the overlay's link items into itemList; if none are found, both result
        ' collections stay cleared.
        Dim linkCount As Integer = sis.ScanOverlay("itemList", overlayNo, "LinksOnly", "")

        If (linkCount > 0) Then
            Dim status As Integer
            sis.OpenListCursor("cursor", "itemList", gsColumn)

            Dim moveCount As Integer = 0
            Dim scanCount As Integer = 0
            Dim totalCount As Long = 0
            Dim continueSearching As Boolean = True
            Dim watch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch()
            watch.Start()

            Do
                ' Reads up to 500 values as one tab-separated string, then advances 500 rows; when
                ' MoveCursor returns 0, the loop ends after this block has been processed.
                Dim sRowValues As String = sis.GetCursorValues("cursor", 0, 500, vbTab, "null")
                status = sis.MoveCursor("cursor", 500)

                scanCount = scanCount + 1
                Dim Items() As String = Split(sRowValues, vbTab)
                ' Every split entry counts toward the link total, blank ones included, although
                ' only non-blank values are recorded.
                totalCount = totalCount + Items.GetUpperBound(0) + 1
                For i As Integer = 0 To Items.GetUpperBound(0)
                    If Items(i) <> "" Then
                        addClassification(Items(i))
                    End If

                    ' Once more than 60 seconds have passed, the user is asked whether to go on;
                    ' continueSearching makes sure the prompt appears only once. For example, 3
                    ' values found after 12000 links reads "3 values have been found on 12000
                    ' links".
                    If (watch.ElapsedMilliseconds / 1000 > 60) And (continueSearching) Then
                        continueSearching = False

                        Dim sb As StringBuilder = New StringBuilder
                        If (gsAttributeValues.Count = 1) Then
                            sb.Append("1 value has been found on ")
                        Else
                            sb.Append(CStr(gsAttributeValues.Count))
                            sb.Append(" values have been found on ")
                        End If
                        sb.Append(CStr(totalCount))
                        sb.Append(" links")
                        sb.Append(vbCrLf)
                        sb.Append(vbCrLf)
                        sb.Append("Do you want to keep searching for more?")

                        If (TopMostMsgBox(sb.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Question, gvMsgBoxTitle) = MsgBoxResult.No) Then
                            ' Leaving early still closes the cursor and empties itemList, and the
                            ' values found so far are kept.
                            Exit Do
                        End If
                    End If
                Next

            Loop Until status = 0
            sis.CloseCursor("cursor")
            sis.EmptyList("itemList")

            ' The comparer orders descending and the loop below walks backwards, so values B, A, C
            ' sort to C, B, A and are added as A, B, C.
            roadClasses.Sort(AddressOf sortRoadClassificationsAlphabetically)

            For i As Integer = roadClasses.Count - 1 To 0 Step -1
                gsAttributeValues.Add(roadClasses.Item(i).roadClass)
            Next
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Searches the known values one by one; a value not yet seen is added with a count of 1.
    ''' </summary>
    Private Sub addClassification(ByVal roadClass As String)
        For i As Integer = 0 To roadClasses.Count - 1
            Dim classification As RoadClassification = roadClasses.Item(i)
            If classification.roadClass = roadClass Then
                classification.roadClassCount += 1

                ' The list returns a copy of the structure, so the updated count must be written
                ' back or it would be lost.
                roadClasses.Item(i) = classification
                Return
            End If
        Next

        Dim newRoadClassification As New RoadClassification
        newRoadClassification.roadClass = roadClass
        newRoadClassification.roadClassCount = 1
        roadClasses.Add(newRoadClassification)
    End Sub

    Private Function sortRoadClassifications(ByVal x As RoadClassification, ByVal y As RoadClassification) As Integer
        Return x.roadClassCount.CompareTo(y.roadClassCount)
    End Function

    Private Function sortRoadClassificationsAlphabetically(ByVal x As RoadClassification, ByVal y As RoadClassification) As Integer
        Return y.roadClass.CompareTo(x.roadClass)
    End Function
End Class
