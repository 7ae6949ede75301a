' Resumes setup when started with the reboot command line after a restart. After a wait, the
' template is initialized in Reboot mode. The background is shown unless NoBackground is set,
' followed by the main dialog.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Main
    Friend NotInheritable Class MainReboot
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This remote function will be started as actual module, when commandline "reboot" is given and after the setup was restarted.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                ' The wait comes before any initialization, so nothing is read or shown until it
                ' ends.
                StaticClasses.CommonFunction.Wait(12)
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.Reboot)
                ' On a failed initialization nothing is shown and False is returned.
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
