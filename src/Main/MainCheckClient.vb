' Runs a windowless check pass: the template is initialized in Install mode, a search fills its
' collection from the template data, and CheckClientWrite writes results from the same data. The
' write result decides the exit code, 0 on success and 1 on failure. A failed template
' initialization also exits with 1. In debug mode no exit code is set and the method simply
' returns.
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL

Namespace Main
    Friend NotInheritable Class MainCheckClient
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This remote function will be started as actual module, when commandline searchclient or writeclientfile is given.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Dim search As New BlSearch
            Dim clientWrite As New InterfaceFor.CheckClientWrite

            Try
                ' The search and the writer both read MainTemplateData, so they run only when
                ' template initialization returned True.
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.Install)
                If Initialize Then
                    ' Search is used here only to fill its collection before clientWrite reads the
                    ' same template data; nothing else from the search is kept.
                    search.OnlyFillTheCollection = True
                    search.Initialize(Nothing, _mainTemplate.MainTemplateData, False, False)
                    Dim retGlobalStatistic As Boolean = clientWrite.Initialize(_mainTemplate.MainTemplateData)

                    CommonFunction.PrintLog("end of ini file returncode=" & retGlobalStatistic, True)
                    ' The pause comes after the result is logged and before the process is ended,
                    ' and it also runs in debug mode.
                    CommonFunction.Wait(15)
                    If Not CommonFunction.IsInDebugMode Then
                        If retGlobalStatistic Then
                            StaticFunctions.ExitCodeProcess(0)
                        Else
                            StaticFunctions.ExitCodeProcess(1)
                        End If

                    End If
                Else
                    If Not CommonFunction.IsInDebugMode Then
                        StaticFunctions.ExitCodeProcess(1)
                    End If
                End If
            Catch ex As Exception
                ' On an exception the error is logged and False is returned, and no exit code is
                ' set on this path.
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
