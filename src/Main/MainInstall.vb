' Runs the interactive install or update. The template is initialized in Install mode and, on
' success, the main dialog is shown. The background window is shown first unless NoBackground is
' set on the command line.
Namespace Main
    Friend NotInheritable Class MainInstall
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This remote function will be started as actual module, when commandline Install ore Update is given.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.Install)
                ' If initialization fails, no window opens and False is returned.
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
