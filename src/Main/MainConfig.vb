' Opens configuration editing. The template is initialized in Config mode and given to the toolbar
' dialog. Then either a bundle XML editor or that toolbar dialog is shown modally, depending on
' the command line.
Namespace Main
    Friend NotInheritable Class MainConfig
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate

        ''' <summary>
        ''' This module will be started with commandline config or no commandline. It needs the inifile setups.ini
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                Initialize = _mainTemplate.Initialize(UI.DialogOrderEnums.DialogModus.Config)
                '1.load configuration
                My.Forms.DialogConfigToolbar.MainTemplate = _mainTemplate

                ' ConfigModeEditor selects the XML editor; otherwise the toolbar dialog opens with
                ' the template assigned above.
                If StaticClasses.PublicInstances.PCommandline.ConfigModeEditor Then
                    Dim xmlEditor As New Data.Editor.BundleXmlEditor
                    xmlEditor.ShowDialog()
                Else
                    My.Forms.DialogConfigToolbar.ShowDialog()
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
    End Class
End Namespace
