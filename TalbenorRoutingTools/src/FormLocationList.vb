' Lets the user pick locations from a map overlay and hands the checked ones back to the caller.
' The load handler builds a named list from the overlay and reads each item's property value and
' coordinates through a cursor. It fills the checked list box with a LocationPoint for each item
' whose property is not "NULL". The OK handler writes the checked points into the list object the
' caller passed in, which the form holds in _selectedLocations.
Imports Talbenor.SIS.GisLink.Library

Public Class FormLocationList
    Private _sis As Desktop
    Private _overlayNo As Integer
    Private _propertyName As String
    Private _locations As List(Of LocationPoint)
    Private _selectedLocations As List(Of LocationPoint)

    ''' <summary>
    ''' selectedLocations is kept as the same list object, so the caller sees whatever
    ''' ButtonOk_Click puts into it.
    ''' </summary>
    Sub New(ByVal sis As Desktop, ByVal overlayNo As Integer, ByVal propertyName As String, ByRef selectedLocations As List(Of LocationPoint))
        InitializeComponent()
        _sis = sis
        _overlayNo = overlayNo
        _propertyName = propertyName
        _locations = New List(Of LocationPoint)
        _selectedLocations = selectedLocations
    End Sub

    Private Sub FormLocationList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.LabelTitle.Text = _sis.GetStr(5, _overlayNo, "_name$")
        Dim cursorOpen As Boolean = False

        Try
            _sis.CreateListFromOverlay(_overlayNo, "itineraryLocations")
            Dim totalLocations As Integer = sisLib.sisGetListSize(_sis, "itineraryLocations")

            If totalLocations > 0 Then
                ' The field order here sets the indexes read below: property value at 0, x at 1
                ' and y at 2.
                Dim selection As String = _propertyName & vbTab & "_ox#" & vbTab & "_oy#"
                _sis.OpenListCursor("itineraryLocations", "itineraryLocations", selection)
                ' Tracks whether the catch block must close the cursor and empty the list.
                cursorOpen = True

                Dim skippedLocations As Integer = 0
                ' Reads one row per list item, moving the cursor one step after each read.
                For i As Integer = 0 To totalLocations - 1
                    'Create temporary List of Locations
                    Dim vals As String() = _sis.GetCursorFieldValues("itineraryLocations", vbTab, "NULL").Split(ControlChars.Tab)
                    ' "NULL" is the placeholder GetCursorFieldValues returns for empty fields, so
                    ' items with no property value are left out.
                    If vals(0) <> "NULL" Then
                        Dim locationPoint As New LocationPoint(vals(0), vals(1), vals(2))
                        CheckedListBoxLocations.Items.Add(locationPoint)
                    Else
                        skippedLocations += 1
                    End If
                    _sis.MoveCursor("itineraryLocations", 1)
                Next
                ' The cursor is closed before the list it reads from is emptied.
                _sis.CloseCursor("itineraryLocations")
                cursorOpen = False
                EmptyList(_sis, "itineraryLocations")
                ' Covers the case where every item was skipped, e.g. 3 items that all have a NULL
                ' property.
                If CheckedListBoxLocations.Items.Count = 0 Then
                    'No Valid Locations found!
                    CheckedListBoxLocations.Items.Add("No locations found!")
                    CheckedListBoxLocations.Enabled = False
                End If
            Else
                'No Locations found!
                CheckedListBoxLocations.Items.Add("No locations found!")
                CheckedListBoxLocations.Enabled = False
            End If
        Catch ex As Exception
            TopMostMsgBox("Failed to get list of locations: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, gvMsgBoxTitle)
            ButtonOk.Enabled = False
            If cursorOpen Then
                _sis.CloseCursor("itineraryLocations")
                EmptyList(_sis, "itineraryLocations")
            End If
        End Try


    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        'retrieve selcted value
        If CheckedListBoxLocations.CheckedItems.Count = 0 Then
            TopMostMsgBox("No locations have been selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            Return
        Else
            ' Replaces any earlier selection in the caller's list instead of appending to it.
            _selectedLocations.Clear()
            For Each lp As LocationPoint In CheckedListBoxLocations.CheckedItems
                _selectedLocations.Add(lp)
            Next
        End If
        ' Setting DialogResult to OK tells the caller that _selectedLocations now holds the user's
        ' choice.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
