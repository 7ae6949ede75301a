Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Main
    Friend NotInheritable Class MainInvisible
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This remote function will be started as actual module, when commandline "invisible" is given.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.Invisible)
                If Initialize Then
                    ' Both flags are False, unlike the other modes, which pass True, True. No
                    ' background is shown in this mode.
                    _mainTemplate.ShowMainDialog("", False, False)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
