' Runs an update-only setup. The RaAuto ini path from the command line is given to
' SilentModeUnicode, the template is initialized in OnlyUpdate mode, and the setup language is
' set. The background and main dialog are then shown as in a normal install. The language comes
' from the command line when one is given, and otherwise from the default language.
Namespace Main
    Public Class MainOnlyUpdate
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This remote function will be started as actual module, when commandline "onlyupdate" is given.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                ' The ini path is stored first, ahead of template initialization and the language
                ' calls.
                InterfaceFor.SilentModeUnicode.FullPathRaAutoIni = StaticClasses.PublicInstances.PCommandline.RaAutoFullPath
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.OnlyUpdate)
                ' A value of -1 means no language was given; any other value is cast directly to
                ' LanguageAvailableId.
                If StaticClasses.PublicInstances.PCommandline.SetupLanguageInt <> -1 Then
                    StaticClasses.CommonFunction.PrintLog("OnlyUpdate->DefaultLanguage=" & StaticClasses.PublicInstances.PCommandline.SetupLanguageInt, True)
                    InterfaceFor.SilentModeUnicode.SetSetupLanguage(CType(StaticClasses.PublicInstances.PCommandline.SetupLanguageInt, Tools.RsEnums.LanguageAvailableId), _mainTemplate.MainTemplateData)
                Else
                    ' The default language is logged as its integer value, so both branches log in
                    ' the same form.
                    StaticClasses.CommonFunction.PrintLog("OnlyUpdate->DefaultLanguage=" & CInt(StaticClasses.PublicVariable.PDefaultLanguage), True)
                    InterfaceFor.SilentModeUnicode.SetSetupLanguage(StaticClasses.PublicVariable.PDefaultLanguage, _mainTemplate.MainTemplateData)
                End If
                ' The language is set even when initialization failed, and only the dialogs depend
                ' on that result.
                If Initialize Then
                    If Not StaticClasses.PublicInstances.PCommandline.NoBackground Then
                        _mainTemplate.ShowBackground()
                        _mainTemplate.ShowMainDialog("", True, True)
                    Else
                        _mainTemplate.ShowMainDialog("", True, True)
                    End If
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
    End Class
End Namespace
