' Starts setup programs and documents through the Windows shell, and checks whether an installer
' window or process is still present. ShellAdapter.CallShellExe first records an environment
' status value and expands a bare msiexec name. When a virtual installation is active, it swaps
' the target for a dummy setup with a four-value quoted command line, then hands off to
' ShellExecuteEx.CallShellExecuteExe, which picks the verb and window style and calls
' Process.Start. CallShellExeAndWait builds on that by polling the process until it exits,
' optionally logging the exit code, and disposing the process. ProductExist tries fixed
' InstallShield windows first, then the configured wait-for title, then each title in the
' product's list. Most failures are caught, logged and surfaced as False or Nothing.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.VirtualInstallation
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports System.Threading
Imports Microsoft.VisualBasic.Compatibility.VB6

Namespace ShellClass
    ''' <summary>
    ''' Answers whether an installer is still visible or running; TaskWindowsExist is the entry
    ''' point and caches the product for FindApplicationTitle.
    ''' </summary>
    Friend Class ProductExist
        Private ReadOnly _windowHandling As New WindowHandling
        ''' <summary>
        ''' Set by TaskWindowsExist on every call and read only by FindApplicationTitle, so that
        ''' method relies on TaskWindowsExist having run first.
        ''' </summary>
        Private _ssfProduct As SsfProduct

        ''' <summary>
        ''' Only ArgumentException is caught and turned into False with a log entry; any other
        ''' exception raised by HasExited reaches the caller.
        ''' </summary>
        Public Function IsProcessStillActive(ByRef process As Process) As Boolean
            Try
                Return Not process.HasExited
            Catch ex As ArgumentException
                PrintLogError("ProductExist", "IsProductStillActive", "", Nothing)
                Return False
            End Try
        End Function

        Public Function TaskWindowsExist(ByRef mainTemplateData As MainTemplateData, ByRef ssfProduct As SsfProduct) As Boolean
            Dim result As Boolean = False

            Try
                _ssfProduct = ssfProduct
                ' The four fixed class/title pairs are tried first and short-circuit on the first
                ' hit, so a match here skips every configured or product-specific check.
                If (_windowHandling.CallFindWindow("InstallShieldSetup30", "InstallShieldSetup30")) OrElse (_windowHandling.CallFindWindow("InstallShield_Win", "Setup")) OrElse (_windowHandling.CallFindWindow("isdelete", "InstallSHIELD delete")) OrElse (_windowHandling.CallFindWindow("InstallShield", "InstallShield")) Then
                    Return True
                Else
                    ' An empty or Nothing WaitForApplicationTitle skips both this window lookup
                    ' and the process lookup below, leaving result False.
                    If Not String.IsNullOrEmpty(mainTemplateData.Setupsini.WaitForApplicationTitle) Then
                        result = _windowHandling.CallFindWindow(String.Empty, mainTemplateData.Setupsini.WaitForApplicationTitle)
                    End If
                    If result = False Then
                        If Not String.IsNullOrEmpty(mainTemplateData.Setupsini.WaitForApplicationTitle) Then
                            result = _windowHandling.CallFindProcess(mainTemplateData.Setupsini.WaitForApplicationTitle)
                        Else
                            result = False
                        End If
                    End If
                    ' The product's title list is consulted last and only when a product was
                    ' passed; with Nothing, the result is whatever the configured title checks
                    ' produced.
                    If (result = False) AndAlso (Not _ssfProduct Is Nothing) Then
                        result = FindApplicationTitle()
                    End If
                    Return result
                End If
            Catch ex As Exception
                PrintLogError("ProductExist", "TaskWindowsExist", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Walks the product's titles in order, trying each first with FindWindowLike and then with
        ''' CallFindProcess, and stops at the first hit. An empty list leaves windowExist False.
        ''' </summary>
        Private Function FindApplicationTitle() As Boolean
            Dim strApplicationTitle As String = String.Empty

            Dim errlist As IntPtr() = Nothing
            Dim i As Integer = 0
            Dim windowExist As Boolean = False

            Try
                For i = 0 To (_ssfProduct.ListWaitForApplicationTitle.Count - 1)
                    strApplicationTitle = _ssfProduct.ListWaitForApplicationTitle.Item(i)
                    ' errlist starts as Nothing and is never read afterwards; only the Boolean
                    ' result is used.
                    windowExist = _windowHandling.FindWindowLike(errlist, IntPtr.Zero, strApplicationTitle, "*", DBNull.Value)
                    If (windowExist = False) Then
                        windowExist = _windowHandling.CallFindProcess(strApplicationTitle)
                    End If
                    If (windowExist = True) Then
                        Exit For
                    End If
                Next

                Return windowExist
            Catch ex As Exception
                PrintLogError("ProductExist", "FindApplicationTitle", "", Nothing)
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Prepares and starts setup executables, substituting a dummy setup when a virtual
    ''' installation is active, and can wait for them to finish.
    ''' </summary>
    Friend NotInheritable Class ShellAdapter
        ''' <summary>
        ''' Holds the value returned by CommonFunction.SetNewEnviromentVariable at the start of the
        ''' most recent CallShellExe call.
        ''' </summary>
        Private _beforStatusEnviromentVariable As String
        ''' <summary>
        ''' Starts False and becomes True after any exception-list product or component is launched
        ''' in virtual mode. From then on, in reboot mode, exception-list entries get the default
        ''' values instead of their own item.
        ''' </summary>
        Private _testNotFirstSetupAfterReboot As Boolean = False

        Public ReadOnly Property BeforStatusEnviromentVariable() As String
            Get
                Return _beforStatusEnviromentVariable
            End Get
        End Property

        ''' <summary>
        ''' fileFullPath and parameter are ByRef and may be rewritten here, so a caller passing
        ''' variables sees the changed path and arguments afterwards. Any exception, including one
        ''' from CallShellExecuteExe, is logged and yields Nothing.
        ''' </summary>
        Public Function CallShellExe(ByVal mainHWnd As Integer, _
                                     ByRef fileFullPath As String, _
                                     ByRef parameter As String, _
                                     Optional ByRef isHide As Boolean = False _
                                     , Optional ByRef isShowWait As Boolean = False _
                                     , Optional ByRef workDir As String = "" _
                                     , Optional ByVal isComponentSetup As Boolean = False _
                                     , Optional ByRef isHideInvisibleMode As Boolean = True _
                                     ) As Process
            Try
                _beforStatusEnviromentVariable = CommonFunction.SetNewEnviromentVariable()

                ' Only an exact, case-insensitive match of the bare name is expanded, so
                ' "MSIEXEC.EXE" becomes PSystemDir followed directly by msiexec.exe, while
                ' "msiexec" or a full path is left as given.
                If String.Equals(fileFullPath, "msiexec.exe", StringComparison.OrdinalIgnoreCase) Then
                    fileFullPath = PublicVariable.PSystemDir & "msiexec.exe"
                End If

                Dim functionReturnValue As Process
                Dim shellExecuteData As ShellExecuteEx
                'Wenn die Virtuelle Installation aktive ist dann dummy resp. default Setup aufrufen.
                If PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized AndAlso PublicInstances.PMainTemplateData.ActualInstallSsfProduct IsNot Nothing Then
                    ' Whenever the virtual installation is initialized and a product is being
                    ' installed, the requested file is replaced by DummySetup, and the caller's
                    ' parameter is overwritten below with four quoted values.
                    fileFullPath = PublicInstances.PMainTemplateData.VirtualInstIni.DummySetup
                    If isComponentSetup = True Then
                        If PublicInstances.PMainTemplateData.VirtualInstIni.ExistComponentInExceptionList(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.ProductCode) Then
                            'Pattrn wenn ein reboot nach einem Component Setup stattfindet erfolgt
                            If _testNotFirstSetupAfterReboot = True AndAlso PublicInstances.PCommandline.RebootMode Then
                                ' Reached only on a repeat launch in reboot mode: the component's
                                ' own item is ignored and the component defaults are used, with an
                                ' empty third value.
                                parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDurationComponent, _
                                                                PublicInstances.PMainTemplateData.VirtualInstIni.DefaultRegFileReturn, _
                                                                String.Empty, _
                                                                PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCodeComponent)
                                _testNotFirstSetupAfterReboot = True
                            Else
                                ' A first launch, or any launch outside reboot mode, uses this
                                ' component's own item: duration, registry-file return, an empty
                                ' third value and the exit code.
                                Dim virtualInstIniCodeItem As VirtualInstIniComponentItem = PublicInstances.PMainTemplateData.VirtualInstIni.GetComponent(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.ProductCode)
                                parameter = GetVirtualParameter(virtualInstIniCodeItem.Duration, _
                                                                virtualInstIniCodeItem.RegFileReturn, _
                                                                String.Empty, _
                                                                virtualInstIniCodeItem.ExitCode)
                                _testNotFirstSetupAfterReboot = True
                            End If
                        Else
                            ' Components outside the exception list always get the component
                            ' defaults, whatever the reboot state.
                            parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDurationComponent, _
                                                            PublicInstances.PMainTemplateData.VirtualInstIni.DefaultRegFileReturn, _
                                                            String.Empty, _
                                                            PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCodeComponent)
                        End If
                    Else
                        If PublicInstances.PMainTemplateData.VirtualInstIni.ExistProductInExceptionList(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.ProductCode) Then
                            'Pattrn wenn ein reboot nach einem Setup stattfindet erfolgt
                            If _testNotFirstSetupAfterReboot = True AndAlso PublicInstances.PCommandline.RebootMode Then
                                ' Product counterpart of the reboot case above, using the default
                                ' duration, op-file return and exit code, with the product's
                                ' op-file path as the second value.
                                parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDuration, _
                                                               PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OpFile.OpFileFullPath, _
                                                               PublicInstances.PMainTemplateData.VirtualInstIni.DefaultOpFileReturn, _
                                                               PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCode)
                                _testNotFirstSetupAfterReboot = True
                            Else
                                ' Per-product values from the exception list, again with the
                                ' op-file path as the second value.
                                Dim virtualInstIniCodeItem As VirtualInstIniProductCodeItem = PublicInstances.PMainTemplateData.VirtualInstIni.GetProdCode(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.ProductCode)
                                parameter = GetVirtualParameter(virtualInstIniCodeItem.Duration, _
                                                                             PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OpFile.OpFileFullPath, _
                                                                             virtualInstIniCodeItem.OpFileReturn, _
                                                                             virtualInstIniCodeItem.ExitCode)
                                _testNotFirstSetupAfterReboot = True
                            End If
                        Else
                            ' Outside the exception list the op-file is optional; without one, the
                            ' second quoted value is empty.
                            If Not PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OpFile Is Nothing Then
                                parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDuration, _
                                                                            PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OpFile.OpFileFullPath, _
                                                                            PublicInstances.PMainTemplateData.VirtualInstIni.DefaultOpFileReturn, _
                                                                            PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCode)
                            Else
                                parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDuration, _
                                                                "", _
                                                                PublicInstances.PMainTemplateData.VirtualInstIni.DefaultOpFileReturn, _
                                                                PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCode)
                            End If
                        End If
                    End If
                End If

                ' The open flag is left at its default False here, so CallShellExecuteExe chooses
                ' between runas and open by the .msu test.
                shellExecuteData = New ShellExecuteEx()
                functionReturnValue = shellExecuteData.CallShellExecuteExe(mainHWnd, fileFullPath, parameter, , workDir, isHide, isHideInvisibleMode)

                ' The wait dialog appears only when a process object came back.
                If isShowWait = True AndAlso Not functionReturnValue Is Nothing Then
                    ShowDialogWait(functionReturnValue)
                End If
                Return functionReturnValue
            Catch ex As Exception
                PrintLogError("ShellAdapter", "CallShellExe", "", Nothing)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Starts through CallShellExe and blocks until the process exits, returning True whatever
        ''' the exit code. Its ByVal arguments mean that path or parameter rewrites made by
        ''' CallShellExe do not reach this method's caller.
        ''' </summary>
        Public Function CallShellExeAndWait(ByVal mainHWnd As Integer, _
                                            ByVal fileFullPath As String, _
                                            ByVal parameter As String, _
                                            Optional ByVal isHide As Boolean = False _
                                            , Optional ByVal isShowWait As Boolean = False _
                                            , Optional ByVal workDir As String = "" _
                                            , Optional ByVal isLogExitCode As Boolean = False _
                                            , Optional ByVal isComponentSetup As Boolean = False _
                                            , Optional ByRef isHideInvisibleMode As Boolean = True _
                                            ) As Boolean
            Dim exitCode As Integer = 0
            Dim shellExecute As Process = Nothing
            Try
                ' isShowWait is not forwarded, so CallShellExe shows no dialog and the wait dialog
                ' appears at most once, here.
                shellExecute = CallShellExe(mainHWnd, fileFullPath, parameter, isHide, , workDir, isComponentSetup, isHideInvisibleMode)

                If isShowWait = True AndAlso Not shellExecute Is Nothing Then
                    ShowDialogWait(shellExecute)
                End If

                ' Polls every two seconds, so the method can return up to about two seconds after
                ' the process ends. If CallShellExe returned Nothing, reading HasExited throws and
                ' the catch returns False.
                Do
                    Thread.Sleep(2000)
                Loop Until shellExecute.HasExited = True

                ' An empty message is logged before the exit-code line, which reads like
                ' "Exitcode=0 for the exe=setup.exe".
                If isLogExitCode = True Then
                    exitCode = shellExecute.ExitCode
                    Dim msg As String = ""
                    CommonFunction.PrintLog(msg)
                    msg = "Exitcode=" & exitCode & " for the exe=" & fileFullPath
                    CommonFunction.PrintLog(msg)
                End If

                Return True
            Catch ex As Exception
                PrintLogError("ShellAdapter", "CallShellExeAndWait", "", Nothing)
                Return False
            Finally
                ' Once a process was obtained, it is disposed on every path, success or failure.
                If shellExecute IsNot Nothing Then
                    shellExecute.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Wraps each of the four values in double quotes and joins them with single spaces; for
        ''' ("5", "a.op", "", "1") the result is "5" "a.op" "" "1".
        ''' </summary>
        Private Function GetVirtualParameter(ByVal firstParam As String, ByVal secondParam As String, ByVal thirdParam As String, ByVal fourthParam As String) As String
            Return Chr(34) & firstParam & Chr(34) & " " & Chr(34) & secondParam & Chr(34) & " " & Chr(34) & thirdParam & Chr(34) & " " & Chr(34) & fourthParam & Chr(34)
        End Function

        ''' <summary>
        ''' Creates a fresh DialogWait on each call, hands it the process and shows it through
        ''' ShowForm over DialogBackground; failures are only logged.
        ''' </summary>
        Private Sub ShowDialogWait(ByRef process As Process)
            Try
                My.Forms.DialogWait = New DialogWait()
                My.Forms.DialogWait.Process = process
                ShowForm(My.Forms.DialogWait, 1, My.Forms.DialogBackground)
            Catch ex As Exception
                PrintLogError("ShellAdapter", "ShowDialogWait", "", Nothing)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Wraps Process.Start with shell execution, logs each call, and turns the three recognised
    ''' Win32 error codes into log lines and a Nothing result.
    ''' </summary>
    Friend NotInheritable Class ShellExecuteEx
        ''' <summary>
        ''' Compared against Win32Exception.NativeErrorCode; any other code returns Nothing with no
        ''' message logged.
        ''' </summary>
        Private Const ErrorFileNotFound As Integer = 2
        Private Const ErrorAccessDenied As Integer = 5
        Private Const ErrorNoassoc As Integer = 31

        ''' <summary>
        ''' Opens a document with its associated application, maximized. Only Win32Exception is
        ''' caught; other exceptions reach the caller.
        ''' </summary>
        Public Function CallShellExecuteDoc(ByRef docFullPath As String) As Process
            Dim shellStartInfo As New ProcessStartInfo()
            Dim proc As Process
            Try
                CommonFunction.PrintLogHeader("Call Readme")
                CommonFunction.PrintLog("Call: " & docFullPath)
                shellStartInfo.FileName = docFullPath
                shellStartInfo.UseShellExecute = True
                shellStartInfo.Verb = "open"
                shellStartInfo.WindowStyle = ProcessWindowStyle.Maximized

                proc = Process.Start(shellStartInfo)

                Return proc
            Catch che As System.ComponentModel.Win32Exception
                If che.NativeErrorCode = ErrorFileNotFound Then
                    CommonFunction.PrintLog("ShellExecuteEx: File not found.")
                ElseIf che.NativeErrorCode = ErrorAccessDenied Then
                    CommonFunction.PrintLog("ShellExecuteEx: Access denied.")
                ElseIf che.NativeErrorCode = ErrorNoassoc Then
                    CommonFunction.PrintLog("ShellExecuteEx: Could not find associated Exe.")
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Every parameter is ByRef but none is reassigned here, so the caller's values stay
        ''' unchanged.
        ''' </summary>
        Public Function CallShellExecuteExe(ByRef hWnd As Integer, _
                                            ByRef fileFullPath As String, _
                                            ByRef parameter As String, _
                                            Optional ByRef isVerbOpen As Boolean = False _
                                            , Optional ByRef workDir As String = "" _
                                            , Optional ByRef isHide As Boolean = False _
                                            , Optional ByRef isHideInvisibleMode As Boolean = True _
                                            ) As Process
            Dim shellStartInfo As New ProcessStartInfo()
            Dim proc As Process
            Try
                CommonFunction.PrintLog("Call File=" & fileFullPath)
                CommonFunction.PrintLog("Call Parameters=" & parameter)

                shellStartInfo.FileName = fileFullPath
                shellStartInfo.Arguments = parameter
                shellStartInfo.UseShellExecute = True
                CommonFunction.PrintLog(" Process UseShellExecute: True")
                shellStartInfo.WorkingDirectory = workDir
                CommonFunction.PrintLog(" Process WorkingDirectory: " & workDir)
                ' Without the open flag the verb is runas unless ".msu" occurs anywhere in the
                ' path, case-insensitively; for example, "KB1.MSU" gets open and "setup.exe" gets
                ' runas.
                If isVerbOpen = True Then
                    shellStartInfo.Verb = "open"
                    CommonFunction.PrintLog(" Process Verb: open")
                Else
                    If fileFullPath.IndexOf(".msu", System.StringComparison.OrdinalIgnoreCase) = -1 Then
                        shellStartInfo.Verb = "runas"
                        CommonFunction.PrintLog(" Process Verb: runas")
                    Else
                        shellStartInfo.Verb = "open"
                        CommonFunction.PrintLog(" Process Verb: open")
                    End If
                End If

                ' Hiding needs both flags. Because isHideInvisibleMode defaults to True, isHide
                ' alone hides the window unless a caller passes False for the second flag.
                If isHide = True AndAlso isHideInvisibleMode = True Then
                    shellStartInfo.CreateNoWindow = True
                    shellStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CommonFunction.PrintLog(" Process WindowsStyle: ProcessWindowStyle.Hidden and CreateNoWindow=True")
                Else
                    shellStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    CommonFunction.PrintLog(" Process WindowsStyle: ProcessWindowStyle.Normal")
                End If

                ' Only Win32Exception is handled in this method. Any other exception from the
                ' start goes to the caller; a process that already exited is still returned.
                proc = Process.Start(shellStartInfo)
                CommonFunction.PrintLog(Environment.NewLine)
                ' With UseShellExecute, Process.Start can return Nothing when no new process is
                ' started, and that Nothing is returned as is.
                If proc IsNot Nothing Then
                    ' The details sit in their own Try because reading them throws
                    ' InvalidOperationException once the process is gone; in that case the
                    ' remaining log lines are skipped.
                    Try
                        CommonFunction.PrintLog(" Process started: " & proc.ProcessName)
                        CommonFunction.PrintLog("  Process ID: " & proc.Id)
                        CommonFunction.PrintLog("  Session ID: " & proc.SessionId)
                    Catch ex As InvalidOperationException
                    End Try
                End If
                Return proc
            Catch che As System.ComponentModel.Win32Exception
                If che.NativeErrorCode = ErrorFileNotFound Then
                    CommonFunction.PrintLog("ShellExecuteEx: File not found.")
                ElseIf che.NativeErrorCode = ErrorAccessDenied Then
                    CommonFunction.PrintLog("ShellExecuteEx: Access denied.")
                ElseIf che.NativeErrorCode = ErrorNoassoc Then
                    CommonFunction.PrintLog("ShellExecuteEx: Could not find associated Exe.")
                End If
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
