' Shows the setup information text in the information dialog. Initialize takes the setup settings
' and the text box from the shared template data, clears the box, then fills it from the
' information file named in the settings. The title and subtitle properties only return fixed
' resource identifiers.
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace DialogBL
    Friend Class BlInformation
        Public Property IsTest As Boolean

        Private WithEvents _dcInformation As DcInformation
        Private _setupsIni As SetupsIni

        Public ReadOnly Property DialogTitle() As ResourceId
            Get
                Return ResourceId.Informationinstruction
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle() As ResourceId
            Get
                Return ResourceId.Informationinstruction2
            End Get
        End Property

        Public Sub Initialize(ByRef dcInformation As DcInformation, ByRef mainTemplateData As MainTemplateData)
            Try
                _setupsIni = mainTemplateData.Setupsini
                _dcInformation = dcInformation
                _dcInformation.TextBoxInformation.Text = String.Empty
                DisplayInfoFileContent()

            Catch ex As Exception
                ' Errors, including those raised while reading the file in DisplayInfoFileContent,
                ' which has no handler of its own, are logged here under the name FormLoad and not
                ' rethrown.
                CommonFunction.PrintLogError("BlInformation", "FormLoad", "", ex)
            End Try


        End Sub

        Private Sub DisplayInfoFileContent()
            PFileDisk.GetTextFromFile2(_setupsIni.GetInformationFile(), _dcInformation.TextBoxInformation)
        End Sub

    End Class
End Namespace
