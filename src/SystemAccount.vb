' Runs an unattended installation as a fixed chain of steps: bundle term check, reading SSF files,
' product term check, product installation and finishing. StartInstallation stores the template
' data in a field that every step reads, then calls the steps in order and stops at the first one
' that returns False. In silent mode, a failing term check writes an error to the silent-mode
' interface and ends the process. Installation is started through BlInstall, and the chain waits
' until BlInstall's InstallFinished event sets a flag.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls

Class SystemAccount
    ''' <summary>
    ''' Declared WithEvents so that _blInstall_InstallFinished can handle InstallFinished and
    ''' release the wait in InstallProducts.
    ''' </summary>
    Private WithEvents _blInstall As New BlInstall
    Private _mainTemplateData As Main.MainTemplateData

    ''' <summary>
    ''' Set only by the InstallFinished handler; InstallProducts keeps looping until it becomes
    ''' True.
    ''' </summary>
    Private _isFinished As Boolean

    Public Function StartInstallation(ByVal mainTemplate As Main.MainTemplateData) As Boolean
        Try
            ' Must be assigned first, because every step below reads _mainTemplateData.
            _mainTemplateData = mainTemplate
            If CheckBundleTerm() = False Then Return False
            If SearchSSFFiles() = False Then Return False
            If CheckProductTerm() = False Then Return False
            If InstallProducts() = False Then Return False
            If Done() = False Then Return False
            Return True

        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function


    Private Function CheckBundleTerm() As Boolean
        Try
            PrintLog("Check Bundleterm")

            Dim retVal As Boolean
            ' The result decides whether StartInstallation goes on to the later steps.
            retVal = _mainTemplateData.Setupsini2.CallCheckTerms 'egal hier noch prüfen
            If retVal = False Then
                PrintLog("Bundle message: " & _mainTemplateData.Setupsini2.TermMessages2)

                ' The exit-code path runs only when silent mode and UnderSmcControl are both set;
                ' otherwise the failure is only logged and False is returned.
                If PCommandline.SilentMode AndAlso PCommandline.UnderSmcControl = True Then
                    WriteSilentModeExitCode(_mainTemplateData.Setupsini2.TermMessages2)
                End If
            End If
            Return retVal
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function SearchSSFFiles() As Boolean
        Dim blSearch As New BlSearch()
        Try
            PrintLog("Search and read SSF-Files")
            blSearch.Initialize(Nothing, _mainTemplateData, False, True)
            ' This step fails only when an exception is thrown.
            Return True
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function CheckProductTerm() As Boolean
        Try
            PrintLog("Check product terms")

            ' The step always returns True. In silent mode with PIsShowTermInstallation set, the
            ' CheckAppTermErrPackages message goes to WriteSilentModeExitCode, which ends the
            ' process.
            If PCommandline.SilentMode AndAlso PIsShowTermInstallation Then
                WriteSilentModeExitCode(_mainTemplateData.SsfMain.SsfProducts2.CheckAppTermErrPackages)
            End If

            Return True
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function


    Private Sub WriteSilentModeExitCode(ByVal msg As String)
        Try
            ' Line breaks are replaced with spaces so that the message is written as a single
            ' line.
            Dim formattedMsg As String = Replace(msg, Environment.NewLine, " ")
            InterfaceFor.SilentModeUnicode.WriteErrorGeneral(formattedMsg)
            ' The same value 1004 is written here as the error code and used below as the process
            ' exit code.
            formattedMsg = "1004"
            InterfaceFor.SilentModeUnicode.WriteErrorCode(formattedMsg)
            InterfaceFor.SilentModeUnicode.WriteSuccess(False)
            ' The silent-mode file is saved before the process is ended, so the written results
            ' persist.
            InterfaceFor.SilentModeUnicode.SaveIniFile()
            ' In debug mode the application is killed with 0 instead of exiting with 1004.
            If IsInDebugMode Then
                KillApplication(0)
            Else
                Const retcode As Integer = 1004
                ExitCodeProcess(retcode)
            End If
        Catch ex As Exception
            PrintLogError(ex)
        End Try
    End Sub

    Private Function InstallProducts() As Boolean
        Try
            PrintLog("Start to install products")
            _blInstall.Initialize(Nothing, _mainTemplateData, 0)
            ' This empty loop holds the calling thread until the InstallFinished handler sets
            ' _isFinished.
            While _isFinished = False
            End While

            Return True
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Function Done() As Boolean
        Dim blNext As New BlDone
        Try
            PrintLog("End of SystemAccount installation.")
            blNext.Initialize(Nothing, _mainTemplateData, True)

            If InterfaceFor.SilentModeUnicode.RebootOnEnd Then
                ' When a reboot at the end is requested, PIsNoRebootEnd is cleared before the
                ' finish button handler is invoked with True.
                PIsNoRebootEnd = False
                _mainTemplateData.MainTemplate.ButtonFinishClick(True)
            End If

            KillApplication(0)
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Private Sub _blInstall_InstallFinished() Handles _blInstall.InstallFinished
        _isFinished = True
    End Sub
End Class
