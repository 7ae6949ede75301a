' Launches setup executables through ShellExecuteEx, optionally shows a wait dialog, and
' optionally blocks until the process ends. When a virtual installation is configured, the
' requested executable is swapped for a dummy setup and its arguments for four quoted fields from
' the virtual-install settings. CallShellExeAndWait builds on CallShellExe, and through ByRef both
' rewrite the path and parameter variables passed in.
Imports System.Threading
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Siemens.Automation.Setup.Core.Msi
Imports Siemens.Automation.Setup.Core.Msi.Interop
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.Forms
Imports Siemens.Automation.Setup.RaSetup.VirtualInstallation

Namespace ShellClasses
    Friend NotInheritable Class ShellAdapter
        Private _beforStatusEnviromentVariable As String
        ''' <summary>
        ''' Per-instance flag that becomes True once a listed exception product or component has
        ''' been handled. After that, later listed setups from this same instance in reboot mode
        ''' fall back to the default virtual values.
        ''' </summary>
        Private _testNotFirstSetupAfterReboot As Boolean = False
        Public ReadOnly Property BeforStatusEnviromentVariable() As String
            Get
                Return _beforStatusEnviromentVariable
            End Get
        End Property

        Public Function CallShellExe(ByVal mainHWnd As Integer, ByRef fileFullPath As String, ByRef parameter As String, Optional ByRef isHide As Boolean = False, Optional ByRef isShowWait As Boolean = False, Optional ByRef workDir As String = "",
                                     Optional isComponentSetup As Boolean = False, Optional ByRef isHideInvisibleMode As Boolean = True) As Process
            Try
                ' Keeps the value returned by SetNewEnviromentVariable so that callers can read it
                ' back through BeforStatusEnviromentVariable after the launch.
                _beforStatusEnviromentVariable = CommonFunction.SetNewEnviromentVariable()

                ' internal aktions assume they have records
                If String.Equals(fileFullPath, "msiexec.exe", StringComparison.OrdinalIgnoreCase) Then
                    ' Only the bare name matches, case-insensitively, so "MSIEXEC.EXE" becomes the
                    ' system-directory path, while an already qualified path to msiexec.exe is
                    ' left as given.
                    fileFullPath = PublicVariable.PSystemDir & "msiexec.exe"
                End If

                ' install Virtu 
                Dim process As Process
                ' Virtual mode needs both an initialized virtual-install configuration and a
                ' current product; otherwise the real executable and parameter are launched
                ' unchanged.
                If (PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized AndAlso PublicInstances.PMainTemplateData.ActualInstallSsfProduct IsNot Nothing) Then
                    fileFullPath = PublicInstances.PMainTemplateData.VirtualInstIni.DummySetup

                    If (isComponentSetup) Then
                        If (PublicInstances.PMainTemplateData.VirtualInstIni.ExistComponentInExceptionList(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.Unit.SsfCode)) Then
                            ' Outside reboot mode, every listed component uses its own entry. In
                            ' reboot mode, only the first listed one handled by this instance
                            ' does, and later ones get the defaults.
                            If _testNotFirstSetupAfterReboot AndAlso PublicInstances.PCommandline.RebootMode Then ' only first setup should apply the exception
                                parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDurationComponent, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultRegFileReturn, String.Empty, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCodeComponent)
                                _testNotFirstSetupAfterReboot = True
                            Else
                                Dim virtualInstIniComponentItem As VirtualInstIniComponentItem
                                virtualInstIniComponentItem = PublicInstances.PMainTemplateData.VirtualInstIni.GetComponent(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.Unit.SsfCode)
                                parameter = GetVirtualParameter(virtualInstIniComponentItem.Duration, virtualInstIniComponentItem.RegFileReturn, String.Empty, virtualInstIniComponentItem.ExitCode)
                                _testNotFirstSetupAfterReboot = True
                            End If
                        Else ' use default param
                            ' Component fields are the duration, the registry-file return, an
                            ' empty third field and the exit code.
                            parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDurationComponent, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultRegFileReturn, String.Empty, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCodeComponent)
                        End If

                    Else ' No component setups
                        ' because some product have an exception and can not be installed first if .net exist
                        If (PublicInstances.PMainTemplateData.VirtualInstIni.ExistProductInExceptionList(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.Unit.SsfCode)) Then
                            ' Products follow the same first-wins rule as components, keyed on the
                            ' product's SsfCode.
                            If _testNotFirstSetupAfterReboot AndAlso PublicInstances.PCommandline.RebootMode Then ' only first setup should apply the exception
                                parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDuration, PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OPFile.OPFileFullPath, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultOpFileReturn, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCode)
                                _testNotFirstSetupAfterReboot = True
                            Else
                                Dim productCodeObj As VirtualInstIniProductCodeItem
                                productCodeObj = PublicInstances.PMainTemplateData.VirtualInstIni.GetProdCode(PublicInstances.PMainTemplateData.ActualInstallSsfProduct.Unit.SsfCode)
                                parameter = GetVirtualParameter(productCodeObj.Duration, PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OPFile.OPFileFullPath, productCodeObj.OpFileReturn, productCodeObj.ExitCode)
                                _testNotFirstSetupAfterReboot = True
                            End If
                        Else ' use default param
                            ' Product fields differ from component fields: the second is the
                            ' product's OP file path and the third its expected OP file return,
                            ' followed by the exit code.
                            parameter = GetVirtualParameter(PublicInstances.PMainTemplateData.VirtualInstIni.DefaultDuration, PublicInstances.PMainTemplateData.ActualInstallSsfProduct.OPFile.OPFileFullPath, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultOpFileReturn, PublicInstances.PMainTemplateData.VirtualInstIni.DefaultExitCode)
                        End If
                    End If
                End If

                Dim shellExecuteEx As New ShellExecuteEx
                ' isVerbOpen is passed as False, so CallShellExecuteExe uses the runas verb unless
                ' the path contains .msu or SeCon.
                process = shellExecuteEx.CallShellExecuteExe(mainHWnd, fileFullPath, parameter, False, workDir, isHide, isHideInvisibleMode)

                ' Show wait dialog, if is called by low setup and it is not H and L Setup
                If (isShowWait) AndAlso (process IsNot Nothing) Then
                    ShowDialogWait(process)
                End If
                Return process
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Any failure, including one inside the virtual-install lookups, is logged and
                ' reported as Nothing, the same result as a process that could not be started.
                Return Nothing
            End Try
        End Function

        Public Function CallShellExeAndWait(mainHWnd As Integer, fileFullPath As String, parameter As String, Optional isHide As Boolean = False, Optional isShowWait As Boolean = False, Optional workDir As String = "", Optional isLogExitCode As Boolean = False,
                                            Optional isComponentSetup As Boolean = False, Optional ByRef isHideInvisibleMode As Boolean = True) As Boolean
            Dim i As Integer = 0
            Dim process As Process = Nothing
            Try
                ' isShowWait is passed as False here so that the dialog is not shown twice; this
                ' method shows it itself below.
                process = CallShellExe(mainHWnd, fileFullPath, parameter, isHide, False, workDir, isComponentSetup, isHideInvisibleMode)
                If (process Is Nothing) Then
                    Return False
                End If

                ' Show wait dialog, if is called by low setup and it is not H and L Setup
                ' At H/L Setup the wait dialog display a little earlier than expected 
                ' problem is, that the passport setup wait for Scriipts.exe is not the same file what is started with fileFullpath
                If (isShowWait) AndAlso (process IsNot Nothing) Then
                    ShowDialogWait(process)
                End If

                ' HasExited is tested only after sleeping, so every call blocks for at least two
                ' seconds and then polls in two-second steps. For example, a process ending after
                ' 5 s is noticed at 6 s.
                Do
                    Thread.Sleep(2000)
                Loop While Not (process.HasExited)

                If (isLogExitCode) Then
                    i = process.ExitCode
                    CommonFunction.PrintLog("", True)
                    ' fileFullPath was passed ByRef into CallShellExe, so this logs the rewritten
                    ' path, such as the dummy setup in virtual mode.
                    CommonFunction.PrintLog("Exitcode=" & i & " for the exe=" & fileFullPath, True)
                End If
                ' True only means that the process was started and has exited; its exit code does
                ' not change the result.
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            Finally
                If process IsNot Nothing Then
                    ' Disposes the Process on the normal path and on exceptions alike, releasing
                    ' its handle once the wait is over.
                    process.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Wraps each argument in double quotes and joins them with single spaces. Empty values
        ''' still give an empty quoted pair, which keeps the positions fixed; for example,
        ''' ("5","a","","0") gives "5" "a" "" "0".
        ''' </summary>
        Private Function GetVirtualParameter(ByVal firstParam As String, ByVal secondParam As String, ByVal thirdParam As String, ByVal fourthParam As String) As String
            ' !!!! NEVER CHANGE THIS PARAMETER 
            Return """" & firstParam & """ """ & secondParam & """ """ & thirdParam & """ """ & fourthParam & """"
        End Function

        ''' <summary>
        ''' Show Backgroundform and DialogWait, if setups started with shell function and was called from lower setup
        ''' </summary>
        ''' <param name="process"></param>
        Private Sub ShowDialogWait(ByRef process As Process)
            Try
                ' A fresh DialogWait replaces the default form instance on every launch, so no
                ' state from an earlier launch remains before the process is attached.
                My.Forms.DialogWait = New DialogWait
                My.Forms.DialogWait.Process = process
                ShowForm(My.Forms.DialogWait, 1, My.Forms.DialogBackground)
            Catch ex As Exception
                ' Errors while showing the dialog are logged and swallowed, so the launch and the
                ' caller's wait still go ahead.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
    End Class
End Namespace
