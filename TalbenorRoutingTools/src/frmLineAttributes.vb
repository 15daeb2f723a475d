' Shows the simple properties of two overlays in two checked lists and returns the user's picks
' through ArrayLists owned by the caller. The constructor stores the map object, both overlay
' positions and both lists; Load then fills each checked list from its overlay's schema. OK
' rewrites both lists with the checked names, while Cancel closes and leaves them as they were.
Imports Talbenor.SIS.GisLink.Library

Public Class frmLineAttributes

    ''' <summary>
    ''' A negative position means there is no overlay, so that checked list stays empty and
    ''' disabled.
    ''' </summary>
    Private FromOverlay As Integer = -1
    Private ToOverlay As Integer = -1
    Private AdditFromProps As ArrayList
    Private AdditToProps As ArrayList
    Private sis As Desktop

    Public Sub New(ByVal MapEdit As Desktop, ByVal FromOverlayPos As Integer, ByVal ToOverlayPos As Integer, ByVal AdditFromPropsAl As ArrayList, ByVal AdditToPropsAl As ArrayList)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        sis = MapEdit
        Me.FromOverlay = FromOverlayPos
        Me.ToOverlay = ToOverlayPos
        ' Only references are stored, so cmdOK_Click fills the caller's own list objects.
        Me.AdditFromProps = AdditFromPropsAl
        Me.AdditToProps = AdditToPropsAl

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmLineAttributes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call PopulateSchemaCheckedBoxList(Me.cblFrom, FromOverlay)
        Call PopulateSchemaCheckedBoxList(Me.cblTo, Me.ToOverlay)
    End Sub

    Private Sub PopulateSchemaCheckedBoxList(ByVal cb As CheckedListBox, ByVal OverlayNo As Integer)
        'Load the simple properties of the 'add-from' or 'add-to' overlay from its schema.
        cb.Items.Clear()
        If OverlayNo < 0 Then
            cb.Enabled = False
            Exit Sub
        End If
        ' The schema is loaded under the name TempSchema, so the column count and column reads
        ' below come from it.
        sis.GetOverlaySchema(CShort(OverlayNo), "TempSchema")
        sis.LoadSchema("TempSchema")
        For i As Integer = 0 To sis.GetInt(11, 0, "_nColumns&") - 1
            If IsSimpleProperty(sis.GetStr(12, i, "_formula$")) Then
                Dim name As String = sis.GetStr(12, i, "_description$")
                cb.Items.Add(name)
            End If
        Next
        cb.Enabled = True
        ' With sorting on, the names are shown alphabetically, not in column order.
        cb.Sorted = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Clearing first means OK replaces any earlier picks rather than adding to them.
        AdditFromProps.Clear()
        AdditToProps.Clear()
        For Each s As String In cblFrom.CheckedItems
            AdditFromProps.Add(s)
        Next
        For Each s As String In cblTo.CheckedItems
            AdditToProps.Add(s)
        Next
        Me.Close()
    End Sub

End Class
