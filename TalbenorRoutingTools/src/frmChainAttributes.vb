' Lets the user pick an overlay, choose attribute columns from its schema, and copy those
' attribute values from source items onto the links that lie along them. Loading the form fills
' the overlay combo with qualifying overlays. Selecting an overlay loads its schema and lists its
' plain typed columns. OK collects the checked column names and passes them to CopyAttributes,
' which scans the source items, builds a locus from each one, finds the links inside it and writes
' each value according to its type suffix. The two helper functions at the end test the attribute
' list of whichever item is currently open.
Imports System.Text.RegularExpressions
Imports Talbenor.SIS.GisLink.Library

Public Class frmChainAttributes

    ''' <summary>
    ''' Desktop handle passed in by the caller; every read, scan and write on this form goes through
    ''' it.
    ''' </summary>
    Private sis As Desktop

    Public Sub New(ByVal Desktop As Desktop)
        InitializeComponent()
        sis = Desktop
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmChainAttributes_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Only overlays whose status is 3 and whose dataset class is one of the two named classes
        ' are offered.
        For i = 0 To sis.GetInt(4, 0, "_nOverlay&") - 1
            Dim nDataset = sis.GetInt(5, i, "_nDataset&")
            Dim strClass = sis.GetStr(6, nDataset, "_class$")
            If sis.GetInt(5, i, "_status&") = 3 And (strClass = "ABdsDts" Or strClass = "AInternalDts") Then
                cbOverlayNames.Items.Add(sis.GetStr(5, i, "_name$"))
            End If
        Next
        If cbOverlayNames.Items.Count = 0 Then
            MsgBox("No suitable overlays", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Me.Close()
        End If
        ' With exactly one candidate it is preselected, which raises SelectedIndexChanged and so
        ' fills the schema list straight away.
        If cbOverlayNames.Items.Count = 1 Then
            cbOverlayNames.SelectedIndex = 0
            cbOverlayNames.Text = cbOverlayNames.SelectedItem.ToString
        End If

    End Sub

    ''' <summary>
    ''' Called on every combo selection change, and assumes an item is selected because SelectedItem
    ''' is dereferenced.
    ''' </summary>
    Public Sub populateSchemaList()
        Dim OverlayName As String = cbOverlayNames.SelectedItem.ToString
        Dim OverlayNumber As Integer = sisLib.GetOverlayNoFromName(sis, OverlayName, False)
        sis.GetOverlaySchema(CShort(OverlayNumber), "RoutingOverlaySchema")
        sis.LoadSchema("RoutingOverlaySchema")
        Dim numCols As Integer = sis.GetInt(11, 0, "_nColumns&")
        lstSchema.Items.Clear()
        For index As Integer = 0 To numCols - 1
            Dim colFormula As String = sis.GetStr(12, index, "_formula$")
            ' Keeps only formulas that are a bare name ending in a type suffix. For example,
            ' "Speed#" is kept, while "Length#*2" or "a b$" are not, so each entry maps directly
            ' to one of the three typed setters used in CopyAttributes.
            Dim pattern As String = "^\w+[\&\#\$]$"
            Dim rgx As New Regex(pattern)
            Dim test As Boolean = rgx.IsMatch(colFormula)
            If test = True Then
                lstSchema.Items.Add(colFormula)
            End If
        Next

    End Sub

    Private Sub cbOverlayNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbOverlayNames.SelectedIndexChanged
        populateSchemaList()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        If lstSchema.CheckedItems.Count = 0 Then
            MsgBox("No attributes selected", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        Else
            Dim OverlayNumber As Integer = sisLib.GetOverlayNoFromName(sis, cbOverlayNames.SelectedItem.ToString, False)
            Dim AttList As ArrayList = New ArrayList
            For Each SelectedAttribute As ListViewItem In lstSchema.CheckedItems
                AttList.Add(SelectedAttribute.Text)
            Next

            CopyAttributes(OverlayNumber, AttList, rbChains.Checked)
            AttList.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Items are scanned into the "Chains" list with the SourceItems filter, which selects seed
    ''' chains or groups/lines/multilines. For each item that owns at least one requested attribute,
    ''' the links inside its locus are scanned into "Links" and the item's values are copied onto
    ''' them. LinksWithAttributes counts source items that found links, not individual links.
    ''' </summary>
    Sub CopyAttributes(ByVal OverlayNo As Integer, ByVal Attributes As ArrayList, ByVal FromChains As Boolean)

        Dim LinksWithAttributes As Integer = 0

        sis.CreateClassTreeFilter("LinksOnly", "-Item +Link")
        If FromChains = True Then
            sis.CreateClassTreeFilter("SourceItems", "-Item +SeedChain")
        Else
            sis.CreateClassTreeFilter("SourceItems", "-Item +Group +Line +MultiLine")
        End If
        sis.ScanOverlay("Chains", CShort(OverlayNo), "SourceItems", "")
        Dim ListSize As Integer = sisLib.sisGetListSize(sis, "Chains")
        If ListSize = 0 Then
            MsgBox("No chains found on overlay", MsgBoxStyle.Information, gvMsgBoxTitle)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim ProgressStepPercent As Integer = 5
        Dim ProgressStep As Integer = 100 / ProgressStepPercent
        ' Example: with 200 items, ProgressLast is 10 and the bar has 20 steps, so it advances
        ' once per 10 items.
        Dim ProgressLast As Integer = ListSize * ProgressStepPercent / 100
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = ProgressStep
        ProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()
        Dim ProgressCtr As Integer = 0

        For i = 0 To ListSize - 1
            ProgressCtr += 1
            ' Makes item i the current item so that the _attributes$ read inside ItemHasAttributes
            ' refers to it.
            sis.OpenList("Chains", (i))
            If ItemHasAttributes(Attributes) = True Then
                ' The locus built from the current item is the spatial filter that the Links scan
                ' on the next line uses together with the LinksOnly class filter.
                sis.CreateLocusFromItem("ChainLine", 7, 2)
                If sis.ScanOverlay("Links", CShort(OverlayNo), "LinksOnly", "ChainLine") > 0 Then
                    LinksWithAttributes += 1
                    For Each strName As String In Attributes
                        ' Item i is opened again before each attribute so that the value reads
                        ' below act on the source item.
                        sis.OpenList("Chains", i)
                        If ItemHasThisAttribute(strName) Then
                            ' The last character selects the typed getter and setter. Regex
                            ' filtering normally guarantees $, # or &.
                            Dim AttributeType As String = Strings.Right(strName, 1)
                            Select Case AttributeType
                                Case "$"
                                    Dim strValue As String = sis.GetStr(0, 0, strName)
                                    sis.SetListStr("Links", strName, strValue)
                                Case "#"
                                    Dim floValue As Double = sis.GetFlt(0, 0, strName)
                                    sis.SetListFlt("Links", strName, floValue)
                                Case "&"
                                    Dim intValue As Integer = sis.GetInt(0, 0, strName)
                                    sis.SetListInt("Links", strName, intValue)
                                Case Else
                                    MsgBox("Invalid property - " & strName, MsgBoxStyle.Critical, gvMsgBoxTitle)
                            End Select
                        End If
                    Next
                End If
                ' Clears the link list each pass so the next item's writes touch only its own
                ' links.
                sis.EmptyList("Links")
            End If
            ' Throttles progress updates and DoEvents to once per ProgressLast items. The Maximum
            ' check keeps Value within range.
            If ProgressCtr >= ProgressLast Then
                If ProgressBar1.Value < ProgressBar1.Maximum Then
                    ProgressBar1.Value += 1
                End If
                System.Windows.Forms.Application.DoEvents()
                ProgressCtr = 0
            End If
        Next

        ProgressBar1.Value = ProgressBar1.Maximum
        System.Windows.Forms.Application.DoEvents()

        sis.EmptyList("Chains")

        Me.Cursor = Cursors.Default

        Dim strT = " chains"
        If Not FromChains Then
            strT = " groups/lines"
        End If

        MsgBox("Attributes coped from " & LinksWithAttributes & strT, MsgBoxStyle.Information, gvMsgBoxTitle)

    End Sub

    ''' <summary>
    ''' Returns True as soon as any one name in the list is present on the current item. An empty
    ''' list gives False.
    ''' </summary>
    Private Function ItemHasAttributes(ByVal al As ArrayList) As Boolean

        Dim HasAttributes As Boolean = False

        ' Padding with spaces on both sides makes the search match whole names only. For example,
        ' "Name$" is not found inside " RoadName$ ".
        Dim ItemAttributeList As String = " " & sis.GetStr(0, 0, "_attributes$") & " "

        For Each strField As String In al
            Dim LookFor As String = " " & strField & " "
            If InStr(ItemAttributeList, LookFor) > 0 Then
                HasAttributes = True
                Exit For
            End If
        Next

        Return HasAttributes

    End Function

    ''' <summary>
    ''' Performs the same whole-name test as ItemHasAttributes, but for a single attribute on the
    ''' currently open item.
    ''' </summary>
    Private Function ItemHasThisAttribute(ByVal AttName As String) As Boolean

        Dim HasThisAttribute As Boolean = False

        Dim ItemAttributeList As String = " " & sis.GetStr(0, 0, "_attributes$") & " "

        Dim LookFor As String = " " & AttName & " "
        If InStr(ItemAttributeList, LookFor) > 0 Then
            HasThisAttribute = True
        End If

        Return HasThisAttribute

    End Function

End Class
