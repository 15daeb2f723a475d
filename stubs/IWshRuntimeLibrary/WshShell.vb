' Stand-in for the Windows Script Host shell object, which has no COM here. CreateShortcut reads
' a shell link (.lnk) file and gives its target path through the plug-in's IWshShortcut.
Namespace Global.IWshRuntimeLibrary
    Public Class WshShell
        Public Function CreateShortcut(ByVal pathLink As String) As Object
            Return New Shortcut(pathLink)
        End Function

        Private Class Shortcut
            Implements IWshShortcut

            Private ReadOnly _fullName As String
            Private _targetPath As String = ""

            Public Sub New(ByVal pathLink As String)
                _fullName = pathLink
                If System.IO.File.Exists(pathLink) Then
                    _targetPath = ReadTarget(System.IO.File.ReadAllBytes(pathLink))
                End If
            End Sub

            Public ReadOnly Property FullName As String Implements IWshShortcut.FullName
                Get
                    Return _fullName
                End Get
            End Property

            Public Property TargetPath As String Implements IWshShortcut.TargetPath
                Get
                    Return _targetPath
                End Get
                Set(value As String)
                    _targetPath = value
                End Set
            End Property

            ''' <summary>
            ''' The local base path of the link's LinkInfo block: after the 76-byte header and the
            ''' ID list when the flags say there is one.
            ''' </summary>
            Private Shared Function ReadTarget(ByVal b As Byte()) As String
                If b.Length < 76 OrElse BitConverter.ToInt32(b, 0) <> &H4C Then Return ""
                Dim flags As Integer = BitConverter.ToInt32(b, 20)
                Dim pos As Integer = 76
                If (flags And 1) <> 0 Then pos += 2 + BitConverter.ToUInt16(b, pos)
                If (flags And 2) = 0 OrElse pos + 20 > b.Length Then Return ""
                Dim basePath As Integer = pos + BitConverter.ToInt32(b, pos + 16)
                Dim ending As Integer = Array.IndexOf(b, CByte(0), basePath)
                If ending < 0 Then Return ""
                Return System.Text.Encoding.Default.GetString(b, basePath, ending - basePath)
            End Function
        End Class
    End Class
End Namespace
