Imports Talbenor.SIS.GisLink.Library

''' <summary>
''' Thin wrappers over Desktop, called by the tools both qualified and unqualified.
''' </summary>
Public Module sisLib
    Public Const SIS_OT_ITEM As Integer = 0
    ''' <summary>
    ''' The map window: it holds the overlays and the default overlay.
    ''' </summary>
    Public Const SIS_OT_WINDOW As Integer = 4

    Public Enum sis_combine_type
        sis_combine_intersect = 1
        sis_combine_add = 2
        sis_combine_diff = 3
    End Enum

    ''' <summary>
    ''' Splits "x,y,z" into its parts. Returns False, leaving them as they were, when pos is not a
    ''' position.
    ''' </summary>
    Public Function sisSplitPos(ByVal sis As Desktop, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByVal pos As String) As Boolean
        Try
            sis.SplitPos(x, y, z, pos)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub sisSplitExtent(ByVal sis As Desktop, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByVal extent As String)
        sis.SplitExtent(x1, y1, z1, x2, y2, z2, extent)
    End Sub

    Public Function sisGetInt(ByVal sis As Desktop, ByVal objectType As Integer, ByVal index As Integer, ByVal name As String) As Integer
        Return sis.GetInt(objectType, index, name)
    End Function

    Public Function sisGetFlt(ByVal sis As Desktop, ByVal objectType As Integer, ByVal index As Integer, ByVal name As String) As Double
        Return sis.GetFlt(objectType, index, name)
    End Function

    Public Sub sisSetInt(ByVal sis As Desktop, ByVal objectType As Integer, ByVal index As Integer, ByVal name As String, ByVal value As Integer)
        sis.SetInt(objectType, index, name, value)
    End Sub

    Public Sub sisSetFlt(ByVal sis As Desktop, ByVal objectType As Integer, ByVal index As Integer, ByVal name As String, ByVal value As Double)
        sis.SetFlt(objectType, index, name, value)
    End Sub

    Public Function sisEvaluate(ByVal sis As Desktop, ByVal objectType As Integer, ByVal index As Integer, ByVal expression As String) As Object
        Return sis.Evaluate(objectType, index, expression)
    End Function

    Public Sub sisRemoveProperty(ByVal sis As Desktop, ByVal objectType As Integer, ByVal index As Integer, ByVal name As String)
        sis.RemoveProperty(objectType, index, name)
    End Sub

    ''' <summary>
    ''' A list that does not exist counts as empty.
    ''' </summary>
    Public Sub sisEmptyList(ByVal sis As Desktop, ByVal listName As String)
        EmptyList(sis, listName)
    End Sub

    Public Function sisGetListSize(ByVal sis As Desktop, ByVal listName As String) As Integer
        Try
            Return sis.GetListSize(listName)
        Catch e As GisLinkException
            Return 0
        End Try
    End Function

    Public Sub sisOpenList(ByVal sis As Desktop, ByVal listName As String, ByVal index As Integer)
        sis.OpenList(listName, index)
    End Sub

    Public Sub sisAddToList(ByVal sis As Desktop, ByVal listName As String)
        sis.AddToList(listName)
    End Sub

    Public Function sisGetListItemFlt(ByVal sis As Desktop, ByVal listName As String, ByVal index As Integer, ByVal name As String) As Double
        Return sis.GetListItemFlt(listName, index, name)
    End Function

    Public Sub sisSetListStr(ByVal sis As Desktop, ByVal listName As String, ByVal name As String, ByVal value As String)
        sis.SetListStr(listName, name, value)
    End Sub

    ''' <summary>
    ''' Sets name on every item of the list to the value of formula on that item.
    ''' </summary>
    Public Sub sisSetListFormula(ByVal sis As Desktop, ByVal listName As String, ByVal name As String, ByVal formula As String)
        For i As Integer = 0 To sisGetListSize(sis, listName) - 1
            sis.OpenList(listName, i)
            sis.SetProperty(SIS_OT_ITEM, 0, name, sis.Evaluate(SIS_OT_ITEM, 0, formula))
            sis.UpdateItem()
        Next
    End Sub

    Public Sub sisRemoveListAtt(ByVal sis As Desktop, ByVal listName As String, ByVal name As String)
        sis.RemoveListAtt(listName, name)
    End Sub

    ''' <summary>
    ''' result becomes list1 combined with list2 by a sis_combine_type.
    ''' </summary>
    Public Sub SisCombineLists(ByVal sis As Desktop, ByVal result As String, ByVal list1 As String, ByVal list2 As String, ByVal combineType As Integer)
        sis.CombineLists(result, list1, list2, combineType)
    End Sub

    ''' <summary>
    ''' The position in the list of the item with this id in this dataset, or -1.
    ''' </summary>
    Public Function getListIndex(ByVal sis As Desktop, ByVal listName As String, ByVal itemId As Integer, ByVal dataset As Integer) As Integer
        For i As Integer = 0 To sisGetListSize(sis, listName) - 1
            sis.OpenList(listName, i)
            If sis.GetInt(SIS_OT_ITEM, 0, "_id&") = itemId AndAlso sis.GetDataset() = dataset Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function sisScanOverlay(ByVal sis As Desktop, ByVal listName As String, ByVal overlay As Integer, ByVal filter As String, ByVal locus As String) As Integer
        Return sis.ScanOverlay(listName, overlay, filter, locus)
    End Function

    Public Function sisGetDataset(ByVal sis As Desktop) As Integer
        Return sis.GetDataset()
    End Function

    Public Sub sisDeleteItem(ByVal sis As Desktop)
        sis.DeleteItem()
    End Sub

    Public Sub sisUpdateItem(ByVal sis As Desktop)
        sis.UpdateItem()
    End Sub

    Public Sub sisRemoveOverlay(ByVal sis As Desktop, ByVal overlay As Integer)
        sis.RemoveOverlay(overlay)
    End Sub

    Public Sub sisCreateBoolean(ByVal sis As Desktop, ByVal listName As String, ByVal operation As Integer)
        sis.CreateBoolean(listName, operation)
    End Sub

    ''' <summary>
    ''' The number of the first overlay with this name, or -1.
    ''' </summary>
    Public Function GetOverlayNoFromName(ByVal sis As Desktop, ByVal overlayName As String, ByVal ignoreCase As Boolean) As Integer
        For i As Integer = 0 To sis.GetInt(SIS_OT_WINDOW, 0, "_nOverlay&") - 1
            If String.Compare(sis.GetStr(5, i, "_name$"), overlayName, ignoreCase) = 0 Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The route's cost, or 0 when there is no route.
    ''' </summary>
    Public Function sisMeasureRoute(ByVal sis As Desktop, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, ByVal expression As String, ByVal filter As String, ByVal noGoLocus As String, ByVal createLine As Boolean) As Double
        Try
            Return sis.MeasureRoute(x1, y1, z1, x2, y2, z2, expression, filter, noGoLocus, If(createLine, -1, 0))
        Catch e As GisLinkException
            Return 0
        End Try
    End Function

    Public Function sisMultiRoute(ByVal sis As Desktop, ByVal listName As String, ByVal source As Integer, ByVal count As Integer, ByVal limit As Double, ByVal snapRadius As Double, ByVal expression As String, ByVal filter As String, ByVal noGoLocus As String) As String
        Return sis.MultiRoute(listName, source, count, limit, snapRadius, expression, filter, noGoLocus)
    End Function

    ''' <summary>
    ''' Redraw is held off while many items are made, and shown once when it is turned on again.
    ''' </summary>
    Public Sub sisRedrawOff(ByVal sis As Desktop)
        sis.SetInt(2, 0, "_bRedraw&", 0)
    End Sub

    Public Sub sisRedrawOn(ByVal sis As Desktop)
        sis.SetInt(2, 0, "_bRedraw&", -1)
        sis.Redraw(1)
    End Sub
End Module
