' Stand-in for one member of the Visual Basic runtime, Microsoft.VisualBasic.FileSystem.ChDrive, which throws under Mono
' for a path without a drive letter ("/..."). Declared in the program's root namespace, so the program's unqualified
' ChDrive calls bind here first; where drive letters exist (Windows), it hands on to the runtime's ChDrive.
Namespace Siemens.Automation.Setup.RaSetup

    Public Module VisualBasicFileSystem

        Public Sub ChDrive(ByVal drive As String)
            If IO.Path.VolumeSeparatorChar = ":"c Then
                FileSystem.ChDrive(drive)
            End If
        End Sub

    End Module

End Namespace
