' Declares a COM shell-shortcut interface whose full name is read-only and whose target path can
' be read and written.
Imports Talbenor.Routing.Tools
Imports Microsoft.VisualBasic
Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices


Namespace Global.IWshRuntimeLibrary

    ''' <summary>
    ''' The Guid ties this interface to the COM type, and DefaultMember makes FullName the default
    ''' property.
    ''' </summary>
    <ComImport()> <DefaultMember("FullName")> <Guid("F935DC23-1CF0-11D0-ADB9-00C04FD58A0B")> Public Interface IWshShortcut
        <DispId(0)> ReadOnly Property FullName() As String
        ''' <summary>
        ''' DispId 1005 is the dispatch ID through which COM calls get or set the target.
        ''' </summary>
        <DispId(1005)> Property TargetPath() As String

    End Interface
End Namespace
