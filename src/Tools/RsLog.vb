' Sets up the setup log file once, at construction, and then appends lines to it through the
' application's default file log writer. The constructor takes the folder from the command line
' when both the SMC-control and record-mode switches are present. Otherwise it uses a fixed folder
' under the common application data folder with a timestamped file name. It then creates the
' folder, points the writer at the file and writes a header. PrintLog depends on that
' application-wide writer setup rather than on instance state. Any exception during construction
' is caught, so creating the object never throws.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.io
Imports System.IO.Path
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Microsoft.VisualBasic

Namespace Tools
    Friend NotInheritable Class RsLog

#Region "        Class Fields"
        Private Const LogFilename As String = "RASETUP"
        ''' <summary>
        ''' Both paths are set only in the constructor, and an empty _path is what selects the
        ''' fallback location.
        ''' </summary>
        Private ReadOnly _fullPath As String = String.Empty
        Private ReadOnly _path As String = String.Empty

#End Region

#Region "        Public Properties"
        ''' <summary>
        ''' Return the TIC log file full path.
        ''' </summary>
        Public ReadOnly Property LogFileFullPath() As String
            Get
                Return _fullPath
            End Get
        End Property

        ''' <summary>
        ''' Return the TIC log file path.
        ''' </summary>
        Public ReadOnly Property LogfilePath() As String
            Get
                Return _path
            End Get
        End Property
#End Region

#Region "        Constructors"
        ''' <summary>
        ''' Default constructor.
        ''' If the reason of creation is SMC, the /recordmode=path" command line should be provided.
        ''' If there is no command line, or the /recordmode is wrong, the common application data folder will be used.
        ''' </summary>
        Public Sub New()
            Try
                If (Microsoft.VisualBasic.Command.IndexOf("/undersmccontrol", StringComparison.OrdinalIgnoreCase) <>
                    -1) AndAlso (Microsoft.VisualBasic.Command.IndexOf("/recordmode=", StringComparison.OrdinalIgnoreCase) <> -1) Then
                    '// -- TIC Installation triggered by SMC
                    '// the path comes from the command line
                    Dim argumentList As String() = Command.Split("/"c)
                    Dim argumentIndex As Integer
                    Dim eleIndex As Integer
                    ' Starts at 1 because element 0 holds the text before the first slash. Each
                    ' matching argument overwrites the paths, so the last record-mode argument
                    ' wins. For example, "/undersmccontrol /recordmode="C:\Logs"" yields the
                    ' element recordmode="C:\Logs", whose text after "=" is unquoted and
                    ' normalized.
                    For argumentIndex = 1 To argumentList.Length - 1
                        If Not argumentList(argumentIndex).IndexOf("recordmode", StringComparison.OrdinalIgnoreCase) =
                            -1 Then
                            eleIndex = argumentList(argumentIndex).IndexOf("=", StringComparison.OrdinalIgnoreCase)
                            If Not eleIndex = -1 Then
                                _path = FileDisk.NormalizePath(CutQuotes(argumentList(argumentIndex).Substring(eleIndex + 1)))
                                ' The file name is appended straight onto the normalized folder,
                                ' with no separator added here.
                                _fullPath = _path & LogFilename
                            End If
                        End If
                    Next

                End If

                ' Also reached when the record-mode value after "=" is empty, giving a name such
                ' as RASETUP_yyyy-MM-dd_HH-mm-ss in the fallback folder.
                If String.IsNullOrEmpty(_path) Then
                    _path = Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                                    "Siemens\Automation\Logfiles\Setup\RS")
                    _fullPath = Combine(_path,
                                        LogFilename & "_" & Now.ToString("yyyy-MM-dd") & "_" & Now.ToString("HH-mm-ss"))

                    ' The reboot suffix only applies to the fallback name.
                    If Not Command.IndexOf("/RebootMode", StringComparison.OrdinalIgnoreCase) = -1 Then
                        _fullPath &= "_Reboot"
                    End If
                End If

                CreateLogFile()
            Catch ex As Exception
            End Try
        End Sub
#End Region

#Region "        Private Methods and Functions"
        Private Sub CreateLogFile()
            OpenLogFile()
            PrintLog(PublicConst.ListRsNeededConstNames.Item(PublicConst.RsNeededConstNames.LogFileLine))
            PrintLog(Now.ToString("HH:mm:ss") & ": Logfile Header:")
            PrintLog(Now.ToString("HH:mm:ss") & ": Version      : " & Application.ProductVersion)
            PrintLog(Now.ToString("HH:mm:ss") & ": Date created : " & Now.ToString("dd.MM.yyyy"))
        End Sub

        Private Sub OpenLogFile()
            ' The folder must exist before the writer opens the file, and CreateDirectory does
            ' nothing if it already exists.
            IO.Directory.CreateDirectory(_path)
            With My.Application.Log.DefaultFileLogWriter
                .BaseFileName = _fullPath
                ' Flushing each line means the log is complete up to the last written line, even
                ' if setup ends abruptly.
                .AutoFlush = True
            End With
        End Sub
        
        Private Function CutQuotes(ByVal value As String) As String
            value = value.Trim
            ' Removes a single pair of surrounding quotes only when both ends have one, so values
            ' with a single quote stay unchanged.
            If value.StartsWith("""") AndAlso
               (value.EndsWith("""")) Then
                value = value.Substring(1)
                value = value.Substring(0, value.Length - 1)
            End If
            Return value
        End Function
#End Region

#Region "        Public Methods and Functions"
        Public Sub PrintLog(ByVal logFileLine As String)
            My.Application.Log.DefaultFileLogWriter.WriteLine(logFileLine)
        End Sub
#End Region

    End Class
End Namespace
