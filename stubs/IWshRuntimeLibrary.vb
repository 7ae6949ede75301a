' Stands in for the COM interop assembly IWshRuntimeLibrary (Windows Script Host): WshShell and
' IWshShortcut, used to create a shortcut file. Save writes the shortcut as a small INI text in
' UTF-16:
'   [Shortcut]
'   TargetPath=<target>
'   Description=<description>
Imports System.IO
Imports System.Text

Namespace IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property TargetPath As String
        Property Description As String
        Sub Save()
    End Interface

    Public Class WshShell

        ''' <summary>
        ''' A shortcut to be written to pathLink, which must end in ".lnk" or ".url". Nothing is
        ''' written before Save.
        ''' </summary>
        Public Function CreateShortcut(ByVal pathLink As String) As IWshShortcut
            If Not (pathLink.EndsWith(".lnk", StringComparison.OrdinalIgnoreCase) OrElse pathLink.EndsWith(".url", StringComparison.OrdinalIgnoreCase)) Then
                Throw New ArgumentException("The shortcut path must end with "".lnk"" or "".url"".", NameOf(pathLink))
            End If
            Return New WshShortcut(pathLink)
        End Function

    End Class

    Friend NotInheritable Class WshShortcut
        Implements IWshShortcut

        Private ReadOnly _fullName As String

        Friend Sub New(ByVal fullName As String)
            _fullName = fullName
        End Sub

        Public Property TargetPath As String = String.Empty Implements IWshShortcut.TargetPath

        Public Property Description As String = String.Empty Implements IWshShortcut.Description

        Public Sub Save() Implements IWshShortcut.Save
            File.WriteAllText(_fullName, "[Shortcut]" & vbCrLf &
                                         "TargetPath=" & TargetPath & vbCrLf &
                                         "Description=" & Description & vbCrLf, Encoding.Unicode)
        End Sub

    End Class

End Namespace
