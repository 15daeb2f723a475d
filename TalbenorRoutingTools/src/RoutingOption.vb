' Represents one routing choice by a mode key and derives two things from it: the routing
' expression the mode stands for, and the friendly label returned by ToString. Most modes take
' their expression from shared Gv globals. Modes starting with "OWN_EXPRESSION - " return the
' expression passed to the constructor. A blank mode yields an empty expression. An unrecognised
' mode throws from Expression but only shows an error message box from ToString.
Imports System.Windows.Forms

Public Class RoutingOption

    ''' <summary>
    ''' Leaves the mode unset, so Expression returns "" and ToString shows the not-recognised
    ''' message.
    ''' </summary>
    Public Sub New()
        _mode = Nothing
    End Sub
    Public Sub New(Mode As String)
        _mode = Mode
    End Sub
    ''' <summary>
    ''' The stored expression is read back only for modes prefixed "OWN_EXPRESSION - "; other modes
    ''' ignore it.
    ''' </summary>
    Public Sub New(Mode As String, Expression As String)
        _mode = Mode
        _expression = Expression
    End Sub

    Public Sub New(Mode As String, Name As String, Expression As String)
        _mode = Mode
        _name = Name
        _expression = Expression
    End Sub

    Private _expression As String = Nothing
    Public ReadOnly Property Expression As String
        Get
            ' Checked first so that a null mode never reaches the StartsWith call in Case Else.
            If String.IsNullOrWhiteSpace(_mode) Then
                Return ""
            End If

            Select Case Mode
                Case "SHORTEST_SIS"
                    Return "_length#"

                Case "SHORTEST_OSRM"
                    ' Builds a small JSON object, with doubled braces escaping String.Format.
                    ' Backslashes are doubled to be valid JSON string escapes, so a path C:\a\b
                    ' becomes {"OSRM":{"File":"C:\\a\\b"}}.
                    Return String.Format("{{""OSRM"":{{""File"":""{0}""}}}}",
                                         GvOsrmDb.Replace("\", "\\"))

                Case "SPEED_HIGHWAYS"
                    Return GvHighways.GenerateRoutingExpression()

                Case "SPEED_OPENROADS"
                    Return GvOpenRoads.GenerateRoutingExpression()

                Case "SPEED_ITN"
                    Return GvITN.GenerateRoutingExpression()

                Case "OWN_EXPRESSION"
                    Return GvOwnExpression

                Case "STRAIGHTLINE"
                    ' Straight-line mode returns an empty expression, the same as a blank mode.
                    Return ""

                Case Else
                    ' A named custom expression keeps its own stored text instead of the shared
                    ' GvOwnExpression.
                    If Mode.StartsWith("OWN_EXPRESSION - ") Then
                        Return _expression
                    End If
                    Throw New Exception(String.Format("Routing mode '{0}' not recognised", Mode))
            End Select
        End Get
    End Property

    Private _mode As String = Nothing
    Public Property Mode As String
        Get
            Return _mode
        End Get
        Set(value As String)
            _mode = value
        End Set
    End Property

    Private _text As String = Nothing

    Private _name As String = Nothing

    Public Overrides Function ToString() As String
        Return GetText(_mode)
    End Function

    ' return user friendly text for a mode
    ' -- this is used for loading/saving combo selections into the config file so unique strings which don't change if
    '    the user quibbles over a bit of text!
    Private Function GetText(ByVal Mode As String) As String
        Dim sReturn As String = ""

        If Not String.IsNullOrWhiteSpace(Mode) Then
            Select Case Mode
                Case "SHORTEST_SIS"
                    sReturn = "Shortest Distance using SIS"

                Case "SHORTEST_OSRM"
                    sReturn = "Shortest Distance using OSRM database"

                Case "SPEED_HIGHWAYS"
                    sReturn = "Highways Speeds"

                Case "SPEED_OPENROADS"
                    sReturn = "Open Roads Speeds"

                Case "SPEED_ITN"
                    sReturn = "ITN Speeds"

                Case "OWN_EXPRESSION"
                    sReturn = "Own expression"

                Case "STRAIGHTLINE"
                    sReturn = "None - draw straight lines between end-points"
                Case Else
                    If Mode.StartsWith("OWN_EXPRESSION - ") Then
                        ' Cuts off the 17-character prefix "OWN_EXPRESSION - ", so "OWN_EXPRESSION
                        ' - Buses" becomes "Own expression - Buses".
                        sReturn = "Own expression - " & Mode.Substring(17, Mode.Length - 17)
                    End If
            End Select
        End If

        ' Any mode without a label, blank ones included, shows a modal error yet still returns ""
        ' rather than throwing, so ToString never fails.
        If sReturn = "" Then
            TopMostMsgBox(String.Format("Routing mode '{0}' not recognised", Mode), MessageBoxButtons.OK, MessageBoxIcon.Error, gvMsgBoxTitle)
        End If

        Return sReturn
    End Function

End Class
