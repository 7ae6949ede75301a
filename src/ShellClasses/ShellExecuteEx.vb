' Starts processes through ProcessStartInfo with shell execution. CallShellExecuteDoc opens a
' document with its associated program. CallShellExecuteExe launches an installer with a verb,
' working directory and window style chosen from its flags and the path, logging each choice. Both
' return the started Process, or Nothing after logging a Win32Exception.
Imports System.ComponentModel
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ShellClasses
    Friend NotInheritable Class ShellExecuteEx
        ''' <summary>
        ''' These Win32 system error codes are compared with Win32Exception.NativeErrorCode to pick
        ''' a log message; any other code is still caught but logs nothing specific.
        ''' </summary>
        Private Const ErrorFileNotFound As Integer = 2
        Private Const ErrorAccessDenied As Integer = 5
        Private Const ErrorNoassoc As Integer = 31 'error code for which a file extension is not associated with an executable program

        Public Function CallShellExecuteDoc(ByRef docFullPath As String) As Process
            Dim startInfo As New ProcessStartInfo
            Try
                CommonFunction.PrintLogHeader("Call Readme", False)
                CommonFunction.PrintLog("Readme fullpath: " & docFullPath, True)
                startInfo.FileName = docFullPath
                ' Shell execution lets a document path be opened through its file association
                ' instead of requiring an executable.
                startInfo.UseShellExecute = True
                startInfo.Verb = "open"
                startInfo.WindowStyle = ProcessWindowStyle.Maximized ' for several products, this is unique solution, because the application will be closed otherwise, if user click on ok
                Dim tempProcess As Process = Process.Start(startInfo)
                Return tempProcess
            Catch exArgW32ex As Win32Exception
                If (exArgW32ex.NativeErrorCode = ErrorFileNotFound) Then
                    CommonFunction.PrintLog("ShellExecuteEx: File not found.", True)
                ElseIf (exArgW32ex.NativeErrorCode = ErrorAccessDenied) Then
                    CommonFunction.PrintLog("ShellExecuteEx: Access denied.", True)
                ElseIf (exArgW32ex.NativeErrorCode = ErrorNoassoc) Then
                    CommonFunction.PrintLog("ShellExecuteEx: Could not find associated Exe.", True)
                End If

                ' Only Win32Exception is caught here, so exceptions of any other type propagate to
                ' the caller.
                Return Nothing
            End Try
        End Function

        Public Function CallShellExecuteExe(ByRef hWnd As Integer, ByRef fileFullPath As String, ByRef parameter As String, Optional ByRef isVerbOpen As Boolean = False,
                                            Optional ByRef workDir As String = "", Optional ByRef isHide As Boolean = False, Optional ByRef isHideInvisibleMode As Boolean = True) As Process
            Dim startInfo As New ProcessStartInfo
            Try
                ' call a product installation or component
                CommonFunction.PrintLog("Call process file fullpath=" & fileFullPath, True)
                CommonFunction.PrintLog("Call process parameters=" & parameter, True)
                CommonFunction.PrintLog(Environment.NewLine, True)
                startInfo.FileName = fileFullPath
                startInfo.Arguments = parameter

                ' The Verb only takes effect with shell execution; shell execution is switched off
                ' again below for SeCon paths.
                startInfo.UseShellExecute = True
                CommonFunction.PrintLog(" Process UseShellExecute: True", True)

                startInfo.WorkingDirectory = workDir
                CommonFunction.PrintLog(" Process WorkingDirectory: " & workDir, True)
                If (isVerbOpen) Then
                    startInfo.Verb = "open"
                    CommonFunction.PrintLog(" Process Verb: open", True)
                Else
                    ' The test is a substring search anywhere in the path, so a folder name
                    ' containing ".msu" also selects "open". Every other executable gets "runas",
                    ' which asks the shell to start it elevated.
                    If fileFullPath.IndexOf(".msu", StringComparison.OrdinalIgnoreCase) = -1 Then
                        startInfo.Verb = "runas"
                        CommonFunction.PrintLog(" Process Verb: runas", True)
                    Else
                        startInfo.Verb = "open"
                        CommonFunction.PrintLog(" Process Verb: open", True)
                    End If
                End If

                ' This override runs after the verb choice and wins over isVerbOpen: a path
                ' containing "SeCon", in any case, is started directly, without shell execution
                ' and without a verb.
                If (fileFullPath.IndexOf("SeCon", StringComparison.OrdinalIgnoreCase) <> -1) Then
                    startInfo.Verb = ""
                    CommonFunction.PrintLog(" Process Verb: Empty", True)
                    startInfo.UseShellExecute = False
                    CommonFunction.PrintLog(" Process UseShellExecute: False", True)
                End If

                ' Hidden mode needs both flags; isHide alone, with isHideInvisibleMode False,
                ' still gives a normal window.
                If (isHide) AndAlso (isHideInvisibleMode) Then
                    startInfo.CreateNoWindow = True
                    startInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CommonFunction.PrintLog(" Process WindowsStyle: ProcessWindowStyle.Hidden and CreateNoWindow=True", True)
                Else
                    startInfo.WindowStyle = ProcessWindowStyle.Normal
                    CommonFunction.PrintLog(" Process WindowsStyle: ProcessWindowStyle.Normal", True)
                End If

                Dim process As Process = Process.Start(startInfo)

                ' If Process.Start returns Nothing, the general catch logs it and the caller gets
                ' Nothing, the same as a failed start. A process that has already exited is still returned.
                Try
                    CommonFunction.PrintLog(" Process started: " & process.ProcessName, True)
                    CommonFunction.PrintLog("  Process ID: " & process.Id, True)
                    CommonFunction.PrintLog("  Session ID: " & process.SessionId, True)
                Catch exInv As InvalidOperationException
                    CommonFunction.PrintLog("  Process properties could not be read: " & exInv.Message, True)
                End Try
                Return process
            Catch exArgW32ex As Win32Exception
                ' Uses the same mapping as CallShellExecuteDoc, with an ERROR prefix in the log
                ' text; an unmatched code returns Nothing without a specific message.
                If (exArgW32ex.NativeErrorCode = ErrorFileNotFound) Then
                    CommonFunction.PrintLog("ShellExecuteEx ERROR : File not found.", True)
                ElseIf (exArgW32ex.NativeErrorCode = ErrorAccessDenied) Then
                    CommonFunction.PrintLog("ShellExecuteEx ERROR : Access denied.", True)
                ElseIf (exArgW32ex.NativeErrorCode = ErrorNoassoc) Then
                    CommonFunction.PrintLog("ShellExecuteEx ERROR : Could not find associated Exe.", True)
                End If

                Return Nothing
            Catch ex As Exception
                ' Unlike CallShellExecuteDoc, every other exception is also logged and turned into
                ' Nothing, so callers only need to test the result for Nothing.
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
