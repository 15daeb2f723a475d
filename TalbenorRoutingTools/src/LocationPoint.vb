''' <summary>
''' Holds a named point with X and Y coordinates, built either from numbers or from text that
''' Double.Parse converts using the current culture, so non-numeric text throws during construction.
''' ToString returns only the name. Equality through IEquatable compares names alone, so two points
''' with the same name but different coordinates count as equal.
''' </summary>
Public Class LocationPoint
    Implements IEquatable(Of LocationPoint)

    Private _locationName As String
    Private _locationX As Double
    Private _locationY As Double

    Sub New(locationName As String, locationX As Double, locationY As Double)
        _locationName = locationName
        _locationX = locationX
        _locationY = locationY
    End Sub

    Sub New(locationName As String, locationX As String, locationY As String)
        _locationName = locationName
        _locationX = Double.Parse(locationX)
        _locationY = Double.Parse(locationY)
    End Sub

    Public Overrides Function ToString() As String
        Return _locationName
    End Function

    ReadOnly Property locationName As String
        Get
            Return _locationName
        End Get
    End Property

    ReadOnly Property locationX As Double
        Get
            Return _locationX
        End Get

    End Property

    ReadOnly Property locationY As Double
        Get
            Return _locationY
        End Get
    End Property

    Public Overloads Function Equals(other As LocationPoint) As Boolean Implements IEquatable(Of LocationPoint).Equals
        Return locationName = other.locationName
    End Function
End Class
