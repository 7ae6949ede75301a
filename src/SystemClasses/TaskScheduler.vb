' Creates and deletes scheduled tasks by running Schtasks.exe from the system directory through
' ShellAdapter. Each public method builds a command line, starts the process, keeps it in
' _process, and then calls WaitProcess. WaitProcess pumps UI messages until the process exits and
' then disposes it. Success means only that the process started and exited.
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClasses
Public Class TaskScheduler
    Private Const SchedulerExeName As String = "Schtasks.exe"

    Private ReadOnly _shellAdapter As New ShellAdapter
    Private _process As Process

    Public Function CreateTask(ByVal strName As String, ByVal strExeFullpath As String, ByVal strParameter As String) As Boolean
        Dim exeFullName As String = String.Empty
        Dim exeParam As String = String.Empty


        Dim fd As New FileDisk

        Try
            exeFullName = fd.SystemDirectory & SchedulerExeName
            ' Double quotes are stripped from the name and path so they cannot break the quoting;
            ' for example, My "Task" becomes /tn "My Task". The task runs at logon with highest
            ' privileges, and /f overwrites an existing task. The path is wrapped in single
            ' quotes, followed by strParameter unchanged.
            exeParam = "/create /sc onlogon /tn """ & Replace(strName, """", "") & """ /f /rl highest /tr ""'" & Replace(strExeFullpath, """", "") & "' " & strParameter
            PrintLog("Create Task: " & exeFullName & " " & exeParam)

            _process = _shellAdapter.CallShellExe(0, exeFullName, exeParam, True, False, "", False, True)
            ' A Nothing result means no process was started, which is reported as failure.
            If _process Is Nothing Then
                PrintLog("No scheduler process created ")
                Return False
            End If

            Return WaitProcess()

        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Public Function DeleteTask(ByVal strName As String) As Boolean
        Dim exeFullName As String = String.Empty
        Dim exeParam As String = String.Empty


        Dim fd As New FileDisk

        Try
            exeFullName = fd.SystemDirectory & SchedulerExeName
            exeParam = "/delete /f /tn """ & Replace(strName, """", "") & """"
            PrintLog("Delete Task: " & exeFullName & " " & exeParam)

            _process = _shellAdapter.CallShellExe(0, exeFullName, exeParam, True, False, "", False, True)
            If _process Is Nothing Then
                PrintLog("No scheduler process created ")
                Return False
            End If
            Return WaitProcess()

        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function WaitProcess() As Boolean
        Try
            Do
                ' DoEvents keeps the UI responsive while the scheduler runs.
                Application.DoEvents()
            Loop While Not _process.HasExited
        Finally
            ' Disposing in Finally releases the process even if waiting throws.
            _process.Dispose()
        End Try
        Return True
    End Function
End Class
End Namespace
