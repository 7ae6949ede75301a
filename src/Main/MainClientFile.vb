' Starts an interactive setup from a client file. CheckClientRead loads the file into the shared
' template data, and the template is then initialized in ClientFile mode. The main dialog opens
' with the user, company and computer name taken from CheckClientIni. Record mode is switched on,
' and the record path is set to the path part of the client file.
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor

Namespace Main
    Friend NotInheritable Class MainClientFile
        Implements IMainDialog

        Private ReadOnly _mainTemplate As New MainTemplate
        Private ReadOnly _checkClientRead As New CheckClientRead


        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                ' The read must come first, because SetOs and the name fields below all use the
                ' CheckClientIni it was given.
                If _checkClientRead.Initialize(_mainTemplate.MainTemplateData) Then

                    _mainTemplate.MainTemplateData.CheckClientIni.SetOs()
                    Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.ClientFile)
                    If Initialize Then
                        StaticClasses.PublicInstances.PCommandline.RecordMode = True
                        StaticClasses.PublicVariable.PRecordFilePath = StaticClasses.PublicInstances.PFileDisk.GetPathPart(StaticClasses.PublicInstances.PCommandline.ClientFile)

                        _mainTemplate.MainTemplateData.UserName = _mainTemplate.MainTemplateData.CheckClientIni.GeneralUserName
                        _mainTemplate.MainTemplateData.CompanyName = _mainTemplate.MainTemplateData.CheckClientIni.GeneralCompanyName
                        _mainTemplate.ShowMainDialog(_mainTemplate.MainTemplateData.CheckClientIni.GeneralComputerName & ": Setup", True, True)
                    End If
                Else
                    ' A failed read shows a critical message and exits with code 1 before any
                    ' template initialization.
                    MsgBox("Initialize of CheckClient is failed!", MsgBoxStyle.Critical, "Setup")
                    StaticClasses.StaticFunctions.ExitCodeProcess(1)
                    Return False
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
