' Runs an installation with no dialogs as a fixed chain: bundle terms, SSF file search, product
' terms, product install and the finishing step. The chain stops at the first step that returns
' False. Each step works on the MainTemplateData passed to StartInstallation and kept in
' _mainTemplateData. The install step waits until the BlInstall object raises InstallFinished,
' which sets _isFinished. In silent mode a term failure hands the message to
' WriteSilentModeExitCode.
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ShellClass
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.StaticFunctions

Namespace SystemClass
Friend Class SystemAccount
    Private _mainTemplateData As MainTemplateData
    ''' <summary>
    ''' Declared WithEvents so that the InstallFinished handler at the end of the class is wired to
    ''' this instance.
    ''' </summary>
    Private WithEvents _blInstall As New BlInstall

    Public Function StartInstallation(ByRef mt As MainTemplateData) As Boolean
        Try
            _mainTemplateData = mt

            If Not CheckBundleTerm() Then
                Return False
            End If

            If Not SearchSSFFiles() Then
                Return False
            End If

            If Not CheckProductTerm() Then
                Return False
            End If
            If Not InstallProducts() Then
                Return False
            End If

            Return Done()
        Catch ex As Exception
            PrintLogError("SystemAccount", "StartInstallation")
            Return False
        End Try
    End Function

    Private Function CheckBundleTerm() As Boolean
        Try
            Dim success As Boolean

            PrintLog("Check Bundleterm")

            success = _mainTemplateData.Setupsini.CallCheckTerms()

            If Not success Then
                PrintLog("Bundle message: " & _mainTemplateData.Setupsini.TermMessages2)
                ' Only silent runs with UnderSmcControl set write the silent-mode result. Other
                ' runs just return False.
                If StaticClasses.PublicInstances.PCommandline.SilentMode AndAlso StaticClasses.PublicInstances.PCommandline.UnderSmcControl Then
                    Me.WriteSilentModeExitCode(_mainTemplateData.Setupsini.TermMessages2)
                End If
            End If

            Return success

        Catch ex As Exception
            PrintLogError("SystemAccount", "CheckBundleTerm")
            Return False
        End Try
    End Function

    Private Function SearchSSFFiles() As Boolean
        Dim searchBl As New BlSearch()

        Try
            PrintLog("Search and read SSF-Files")
            searchBl.Initialize(Nothing, _mainTemplateData, True)

            Return True
        Catch
            PrintLogError("SystemAccount", "SearchSSFFiles")
            Return False
        End Try
    End Function

    Private Function CheckProductTerm() As Boolean
        Try
            PrintLog("Check product terms")
            ' In silent mode with PIsShowTermInstallation set, the term error packages are passed
            ' to WriteSilentModeExitCode. Every path that does not throw returns True.
            If StaticClasses.PublicInstances.PCommandline.SilentMode AndAlso StaticClasses.PublicVariable.PIsShowTermInstallation Then
                Me.WriteSilentModeExitCode(_mainTemplateData.SsfMain.SsfProducts.CheckAppTermErrPackages)
                Return True
            End If
            Return True
        Catch
            PrintLogError("SystemAccount", "CheckProductTerm")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the message with line breaks replaced by spaces, then error code 1004 and a failed
    ''' result. It then calls KillApplication(0) in debug mode and ExitCodeProcess(1004) otherwise.
    ''' </summary>
    Private Sub WriteSilentModeExitCode(ByVal msg As String)
        Try
            StaticClasses.PublicInstances.PSilentMode.WriteErrorGeneral(Replace(msg, System.Environment.NewLine, " "))
            StaticClasses.PublicInstances.PSilentMode.WriteErrorCode("1004")
            StaticClasses.PublicInstances.PSilentMode.WriteSuccess(False)

            If StaticClasses.CommonFunction.IsInDebugMode Then
                KillApplication(0)
            Else
                ExitCodeProcess(1004)
            End If
        Catch
            PrintLogError("SystemAccount", "WriteSilentModeExitCode")
        End Try
    End Sub

    Private Function InstallProducts() As Boolean
        Try
            PrintLog("Start to install products")
            _blInstall.Initialize(Nothing, _mainTemplateData, 0)

            ' Spins without pausing and exits only after _blInstall_InstallFinished sets
            ' _isFinished.
            While Not _isFinished

            End While
            Return True
        Catch
            PrintLogError("SystemAccount", "InstallProducts")
            Return False
        End Try

    End Function

    Private Function Done() As Boolean
        Dim blDone As New BlDone()

        Try
            PrintLog("End of SystemAccount installation.")
            blDone.Initialize(Nothing, _mainTemplateData, True)
            ' When RebootOnEnd is set, the no-reboot flag is cleared and the finish button is
            ' clicked with True before KillApplication runs.
            If StaticClasses.PublicInstances.PSilentMode.RebootOnEnd Then
                PublicVariable.PIsNoRebootEnd = False
                _mainTemplateData.MainTemplate.ButtonFinishClick(True)
            End If

            KillApplication(0)
        Catch
            PrintLogError("SystemAccount", "Done")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Set only by the InstallFinished handler. It starts False and is never reset, so a second
    ''' InstallProducts call on the same instance would not wait.
    ''' </summary>
    Private _isFinished As Boolean
    Private Sub _blInstall_InstallFinished() Handles _blInstall.InstallFinished
        _isFinished = True
    End Sub
End Class
End Namespace
