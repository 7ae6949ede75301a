Imports System.IO
Imports Microsoft.VisualBasic.Logging

Namespace Tools
    ''' <summary>
    ''' Writes the table of installed product versions to a log file of its own, next to the setup
    ''' log in the shared application-data folder. The file is named after the bundle title, so each
    ''' bundle adds its rows to its own file.
    ''' </summary>
    Friend NotInheritable Class InstalledVersionLog

#Region "        Class Fields"
        Private Const LogFilename As String = "_InstalledVersions"
        Private ReadOnly _logWriter As New FileLogTraceListener
#End Region

#Region "        Constructors"
        ''' <summary>
        ''' Characters a file name cannot hold are replaced by "_" in the bundle title.
        ''' </summary>
        Public Sub New(ByVal bundleTitle As String)
            Dim path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                                                 "Siemens\Automation\Logfiles\Setup\RS")
            For Each invalidChar As Char In IO.Path.GetInvalidFileNameChars()
                bundleTitle = bundleTitle.Replace(invalidChar, "_"c)
            Next
            Directory.CreateDirectory(path)
            ' As for the setup log, the writer adds ".log" to the base name and flushes each line.
            _logWriter.BaseFileName = IO.Path.Combine(path, bundleTitle & LogFilename)
            _logWriter.AutoFlush = True
        End Sub
#End Region

#Region "        Public Methods and Functions"
        Public Sub PrintLog(ByVal logFileLine As String)
            _logWriter.WriteLine(logFileLine)
        End Sub
#End Region

    End Class
End Namespace
