' Stores named expressions, each with a scheme and a list of flag and speed pairs, and converts
' the whole set to and from JSON with JavaScriptSerializer. Serialising writes the public
' Expressions property. Deserialising builds a temporary SavedExpressions through the
' parameterless constructors and public setters, then takes over its list. Option Strict Off lets
' FlagAndSpeed expose Flag as Object over a String field.
Option Strict Off

Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.Web.Script.Serialization

Public Class SavedExpressions
    Private _expressions As List(Of Expression) = New List(Of Expression)()

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Null, empty or whitespace-only input skips parsing and keeps the empty list from the field
    ''' initialiser.
    ''' </summary>
    Public Sub New(json As String)
        If (Not String.IsNullOrWhiteSpace(json)) Then
            Deserialise(json)
        End If
    End Sub

    Public Property Expressions As List(Of Expression)
        Get
            Return _expressions
        End Get
        Set(ByVal value As List(Of Expression))
            _expressions = value
        End Set
    End Property

    Public Function Serialise() As String
        Dim oSerializer As JavaScriptSerializer = New JavaScriptSerializer()
        Try
            Return oSerializer.Serialize(Me)
        Catch ex As Exception

            ' On failure the exception's message is returned in place of JSON, so the caller gets
            ' a string either way.
            Return ex.Message
        End Try
    End Function

    Public Sub Deserialise(json As String)
        Dim oSerializer As JavaScriptSerializer = New JavaScriptSerializer()
        Dim oExpressions As SavedExpressions = oSerializer.Deserialize(Of SavedExpressions)(json)
        ' The temporary instance's list reference replaces the current list, without copying.
        _expressions = oExpressions.Expressions
    End Sub
End Class

Public Class Expression
    Private _name As String = Nothing, _scheme As String = Nothing
    Private _flags As List(Of FlagAndSpeed) = Nothing

    Public Sub New()
        ' An expression read from JSON that has no Flags entry still has an empty, non-null list.
        _flags = New List(Of FlagAndSpeed)()
    End Sub

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Scheme As String
        Get
            Return _scheme
        End Get
        Set(ByVal value As String)
            _scheme = value
        End Set
    End Property

    Public Property Flags As List(Of FlagAndSpeed)
        Get
            Return _flags
        End Get
        Set(ByVal value As List(Of FlagAndSpeed))
            _flags = value
        End Set
    End Property
End Class

Public Class FlagAndSpeed
    Private _flag As String = Nothing, _speed As String = Nothing

    Public Sub New()
    End Sub

    Public Sub New(Flag As String, Speed As String)
        _flag = Flag
        _speed = Speed
    End Sub

    Public Property Speed As String
        Get
            Return _speed
        End Get
        Set(ByVal value As String)
            _speed = value
        End Set
    End Property

    ''' <summary>
    ''' Values set here are implicitly converted to String for the backing field.
    ''' </summary>
    Public Property Flag As Object
        Get
            Return _flag
        End Get
        Set(ByVal value As Object)
            _flag = value
        End Set
    End Property
End Class
