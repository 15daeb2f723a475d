Imports System.Globalization

''' <summary>
''' Builds small map files: GeoJSON features whose properties keep their type suffix.
''' </summary>
Public Module MapData
    ''' <summary>
    ''' The "R" format keeps every digit, and the invariant culture keeps a point as the decimal
    ''' mark on any machine, so 2000 gives "2000" and 0.5 gives "0.5".
    ''' </summary>
    Private Function Num(v As Double) As String
        Return v.ToString("R", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The class goes first under "_class$". The pairs then alternate name and value, so their
    ''' count must be even. Strings are quoted as they stand and anything else goes through CDbl, so
    ''' ("Point", {"Name$", "A"}) gives {"_class$":"Point","Name$":"A"}.
    ''' </summary>
    Private Function Props(cls As String, pairs() As Object) As String
        Dim parts As New List(Of String) From {"""_class$"":""" & cls & """"}
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Dim v = pairs(i + 1)
            Dim text = If(TypeOf v Is String, """" & CStr(v) & """", Num(CDbl(v)))
            parts.Add("""" & CStr(pairs(i)) & """:" & text)
        Next
        Return "{" & String.Join(",", parts) & "}"
    End Function

    ''' <summary>A Link along the points given as x, y pairs, then name/value pairs.</summary>
    Public Function Link(coords() As Double, ParamArray pairs() As Object) As String
        Dim pts As New List(Of String)
        ' The flat coordinates are read two at a time, so {0, 0, 2000, 0} gives [[0,0],[2000,0]].
        For i As Integer = 0 To coords.Length - 1 Step 2
            pts.Add("[" & Num(coords(i)) & "," & Num(coords(i + 1)) & "]")
        Next
        Return "{""type"":""Feature"",""geometry"":{""type"":""LineString"",""coordinates"":[" & String.Join(",", pts) & "]},""properties"":" & Props("Link", pairs) & "}"
    End Function

    Public Function Point(x As Double, y As Double, ParamArray pairs() As Object) As String
        Return "{""type"":""Feature"",""geometry"":{""type"":""Point"",""coordinates"":[" & Num(x) & "," & Num(y) & "]},""properties"":" & Props("Point", pairs) & "}"
    End Function

    Public Function Collection(ParamArray features() As String) As String
        Return "{""type"":""FeatureCollection"",""features"":[" & String.Join(",", features) & "]}"
    End Function
End Module
