Imports System.Text

''' <summary>
''' A folder that holds Setup.exe (copied from the test output) and a bundle the test writes, as on a
''' medium: starts the program there under Mono, with its own registry and home folder.
''' </summary>
Friend NotInheritable Class SetupRun

    Public ReadOnly Folder As String

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "setuprun-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        For Each file As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If Not Path.GetFileName(file).StartsWith("Setup.Tests", StringComparison.OrdinalIgnoreCase) Then
                IO.File.Copy(file, Path.Combine(Folder, Path.GetFileName(file)))
            End If
        Next
    End Sub

    ''' <summary>Path in the folder; "\" and "/" both separate.</summary>
    Public Function PathOf(ByVal relativePath As String) As String
        Return Path.Combine(Folder, relativePath.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    ''' <summary>The same path written with backslashes, as switch values must be.</summary>
    Public Function SwitchPathOf(ByVal relativePath As String) As String
        Return PathOf(relativePath).Replace("/"c, "\"c)
    End Function

    ''' <summary>Writes a file of the bundle (UTF-16 with byte-order mark when unicode).</summary>
    Public Sub Write(ByVal relativePath As String, ByVal text As String, Optional ByVal unicode As Boolean = False)
        Dim fullPath As String = PathOf(relativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(fullPath))
        IO.File.WriteAllText(fullPath, text, If(unicode, Encoding.Unicode, New UTF8Encoding(False)))
    End Sub

    ''' <summary>Starts "mono Setup.exe switches" in the folder and returns its exit code (the low byte, as Linux keeps it).</summary>
    Public Function Start(ByVal switches As String, Optional ByVal timeoutSeconds As Integer = 120) As Integer
        Using process As Process = Launch(switches)
            If Not process.WaitForExit(timeoutSeconds * 1000) Then
                process.Kill()
                Throw New TimeoutException("Setup.exe " & switches & " did not end")
            End If
            Return process.ExitCode
        End Using
    End Function

    ''' <summary>Starts "mono Setup.exe switches" in the folder as Start does, without waiting for its end.</summary>
    Public Function Launch(ByVal switches As String) As Process
        ' Mono splits the arguments the way a Unix shell does, where a backslash escapes the next
        ' character: each backslash of a switch value is doubled to arrive as one.
        Dim info As New ProcessStartInfo("mono", "Setup.exe " & switches.Replace("\", "\\"))
        info.WorkingDirectory = Folder
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("windir") = "C:\Windows"
        info.EnvironmentVariables("HOME") = PathOf("home")
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = PathOf("registry")
        Return Process.Start(info)
    End Function

End Class
