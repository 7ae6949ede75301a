' Runs the silent setup. The RaAuto ini path is passed to SilentModeUnicode, the template is
' initialized in Silent mode, and the setup language is set. After a successful initialization, a
' failed OS version check ends the application. Setup then goes through SystemAccount when running
' in session 0 on Windows NT, and through the background and main dialog otherwise.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace Main
    Friend NotInheritable Class MainSilent
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This the only remote function will be started with silentmode setup.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                SilentModeUnicode.FullPathRaAutoIni = StaticClasses.PublicInstances.PCommandline.RaAutoFullPath
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.Silent)
                ' A bundle marked OnlyUpdate while UnderSmcControl is set switches the command
                ' line to OnlyUpdate and forces English. Otherwise the language is chosen from the
                ' silent-mode data.
                If _mainTemplate.MainTemplateData.Setupsini2.Params.Bundle.OnlyUpdate AndAlso StaticClasses.PublicInstances.PCommandline.UnderSmcControl Then
                    StaticClasses.PublicInstances.PCommandline.OnlyUpdate = True
                    SilentModeUnicode.SetSetupLanguage(Tools.RsEnums.LanguageAvailableId.English, _mainTemplate.MainTemplateData)
                Else
                    SilentModeUnicode.SetSetupLanguage(_mainTemplate.MainTemplateData)
                End If
                If Initialize Then
                    Dim osCheck = StaticClasses.PublicInstances.POsExtensions.CheckOsVersionEx(_mainTemplate.MainTemplateData)
                    ' A failed OS check calls KillApplication with 0 before anything is installed
                    ' or shown.
                    If osCheck = False Then StaticClasses.CommonFunction.KillApplication(0)

                    ' Session 0 is where services and the system account run without an
                    ' interactive desktop. No windows are shown there, and SystemAccount runs the
                    ' installation instead.
                    If Process.GetCurrentProcess.SessionId = 0 AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                        StaticClasses.CommonFunction.PrintLog("System Account installation start.", True)
                        Dim account As New SystemAccount
                        account.StartInstallation(_mainTemplate.MainTemplateData)
                    Else
                        If Not StaticClasses.PublicInstances.PCommandline.NoBackground Then
                            _mainTemplate.ShowBackground()
                            _mainTemplate.ShowMainDialog("", True, True)
                        Else
                            _mainTemplate.ShowMainDialog("", True, True)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception in the steps above is logged and False is returned.
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
    End Class
End Namespace
