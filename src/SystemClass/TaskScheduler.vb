' Creates and deletes Windows scheduled tasks by running Schtasks.exe from the system directory
' through ShellAdapter. Both public methods build a command line, store the started process in
' _process and block in WaitProcess until it exits. Because they share _process, calls on one
' instance must not overlap.
Imports Siemens.Automation.Setup.RaSetup.ShellClass
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClass
Public Class TaskScheduler
    Private Const SchedulerExeName As String = "Schtasks.exe"
    Private ReadOnly _shellAdapter As New ShellAdapter
    Private _process As Process

    Public Function CreateTask(strName As String, strExeFullpath As String, strParameter As String) As Boolean
        Dim strSchedulerExeFilePath As String = String.Empty
        Dim strScherulerParameters As String = String.Empty
        Dim oFile As New FileDisk

        Try
            strSchedulerExeFilePath = oFile.SystemDirectory & SchedulerExeName
            ' Quotes are stripped from the name and the path so they cannot split the arguments.
            ' For example, the name "My Task", the path C:\a\x.exe and the parameter /s give
            ' /create /sc onlogon /tn "My Task" /f /rl highest /tr "'C:\a\x.exe' /s. That is a
            ' task that runs at each logon with the highest run level and replaces any task of the
            ' same name.
            strScherulerParameters = "/create /sc onlogon /tn " & ControlChars.Quote & Replace(strName, ControlChars.Quote, String.Empty) & ControlChars.Quote &
                                     " /f /rl highest /tr " & ControlChars.Quote & "'" & Replace(strExeFullpath, ControlChars.Quote, String.Empty) & "' " & strParameter
            PrintLog("Create Task: " & strSchedulerExeFilePath & " " & strScherulerParameters)
            _process = _shellAdapter.CallShellExe(0, strSchedulerExeFilePath, strScherulerParameters, True, False, "", False, True)
            Return WaitProcess()
        Catch ex As Exception
            PrintLogError("TaskScheduler", "CreateTask")
            Return False
        End Try
    End Function

    Public Function DeleteTask(strName As String) As Boolean
        Dim strSchedulerExeFilePath As String = String.Empty
        Dim strScherulerParameters As String = String.Empty
        Dim oFile As New FileDisk

        Try
            strSchedulerExeFilePath = oFile.SystemDirectory & SchedulerExeName
            strScherulerParameters = "/delete /f /tn " & ControlChars.Quote & Replace(strName, ControlChars.Quote, String.Empty) & ControlChars.Quote
            PrintLog("Delete Task: " & strSchedulerExeFilePath & " " & strScherulerParameters)

            _process = _shellAdapter.CallShellExe(0, strSchedulerExeFilePath, strScherulerParameters, True, False, "", False, True)
            Return WaitProcess()
        Catch ex As Exception
            PrintLogError("TaskScheduler", "DeleteTask")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Pumps the message loop until the process exits, then disposes it. It returns True whatever
    ''' exit code Schtasks reported. If _process is Nothing, this throws, and the caller logs the
    ''' error and returns False.
    ''' </summary>
    Private Function WaitProcess() As Boolean
        Do
            Application.DoEvents()
        Loop While Not _process.HasExited
        _process.Dispose()

        Return True
    End Function
End Class
End Namespace
