Imports System.Threading
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ShellClasses
    Friend Class ProcessExtension
        Private ReadOnly _windowHandling As New WindowHandling
        Private _ssfProduct As SsfProducts2.SsfProductParams ' Pointer

        ''' <summary>
        ''' Procedure to check if process has been terminated, once exist
        ''' </summary>
        ''' <returns>true, if process is still active</returns>
        Public Function IsProcessStillActive(ByRef process As Process) As Boolean
            ' Only ArgumentException is handled here; any other exception from HasExited reaches
            ' the caller.
            Try
                ' if exited is true, then is exited
                Return Not process.HasExited
            Catch exArg As ArgumentException
                CommonFunction.PrintLogError(exArg, "")
                Return False
            End Try
        End Function

        Public Function TaskWindowsExist(ByRef mainTemplateData As MainTemplateData, ByRef ssfProduct As SsfProducts2.SsfProductParams) As Boolean
            Dim taskOpen = False
            Try
                ' Kept in the field because FindApplicationTitle reads the product from there, so
                ' it must be set before that call.
                _ssfProduct = ssfProduct

                ' Any of these fixed installer window class and title pairs counts as an open
                ' task, before the configured titles are checked.
                If (_windowHandling.CallFindWindow("InstallShieldSetup30", "InstallShieldSetup30") = True) _
                    OrElse (_windowHandling.CallFindWindow("InstallShield_Win", "Setup") = True) _
                    OrElse (_windowHandling.CallFindWindow("isdelete", "InstallSHIELD delete") = True) _
                    OrElse (_windowHandling.CallFindWindow("InstallShield", "InstallShield") = True) Then
                    Return True
                Else
                    ' in some cases, setupsini.ini has been changed and waitforappname was added to closethis window from warning-> so test it
                    If Not String.IsNullOrEmpty(mainTemplateData.Setupsini2.Params.DialogInstallation.WaitAppTitle) Then
                        ' WaitAppTitle is tried first as a window title, then as a process name.
                        taskOpen = _windowHandling.CallFindWindow(String.Empty, mainTemplateData.Setupsini2.Params.DialogInstallation.WaitAppTitle)
                    End If

                    If (taskOpen = False) Then
                        If Not String.IsNullOrEmpty(mainTemplateData.Setupsini2.Params.DialogInstallation.WaitAppTitle) Then
                            ' some application were not installed and process is still open
                            ' e.g. after 30 minutes, application setup had not be finished, an other application can not be installed for some reason
                            taskOpen = _windowHandling.CallFindProcess(mainTemplateData.Setupsini2.Params.DialogInstallation.WaitAppTitle)
                        Else
                            taskOpen = False
                        End If
                    End If

                    ' The product's own wait titles are only searched when nothing else matched
                    ' and a product was passed.
                    If (taskOpen = False) AndAlso (_ssfProduct IsNot Nothing) Then
                        taskOpen = FindApplicationTitle()
                    End If

                    Return taskOpen
                End If
            Catch ex As Exception
                ' A failure reports no open task, so the caller carries on as if nothing were
                ' running.
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        Private Function FindApplicationTitle() As Boolean
            Dim compArray As IntPtr() = Nothing
            Dim taskOpen = False

            Try
                ' Each title is tried as a window pattern, then as a process; the first hit ends
                ' the search. An empty list returns False.
                For Each waitAppTitle As String In _ssfProduct.ListWaitAppTitle
                    taskOpen = _windowHandling.FindWindowLike(compArray, IntPtr.Zero, waitAppTitle, "*", DBNull.Value)
                    If Not taskOpen Then
                        ' if process can find twice, so last try windowhandle from process, because some description are not match windows title
                        taskOpen = _windowHandling.CallFindProcess(waitAppTitle)
                    End If

                    If (taskOpen = True) Then
                        ' a tasks is open
                        Exit For
                    End If
                Next

                Return taskOpen
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
    End Class
End Namespace
