' Fills the information dialog's text box with the contents of an information file. Initialize
' keeps the setups ini from the main template data and binds the dialog control, then clears the
' text box and loads the file named by the ini's InformationFile through the shared FileDisk
' instance. The title and subtitle are fixed resource ids.
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogBL

    ''' <summary>
    ''' Informations benötigte Eingaben Eingaben und setzen diese wieder
    ''' </summary>
    Friend Class BlInformation

        Public Property IsTest As Boolean

        Private WithEvents _dcInformation As DcInformation

        Private _setupsIni As SetupsIni2

        ''' <summary>
        ''' Wird am Anfang einmalig aufgerufen
        ''' </summary>
        Public Sub Initialize(ByRef dcInformation As DcInformation, ByRef mainTemplateData As MainTemplateData)

            ' Any exception during setup or file loading is logged instead of thrown, so the
            ' dialog can still open with its text box empty.
            Try
                _setupsIni = mainTemplateData.Setupsini2

                _dcInformation = dcInformation
                ' Cleared before loading so the box starts empty.
                _dcInformation.TextBoxInformation.Text = String.Empty

                DisplayInfoFileContent()

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Uses both fields, so it only works after Initialize has assigned them.
        ''' </summary>
        Private Sub DisplayInfoFileContent()
            Dim fileDisk As FileDisk = PublicInstances.PFileDisk
            Dim infoFile As String = _setupsIni.InformationFile
            Dim textBoxInformation As TextBox = _dcInformation.TextBoxInformation
            fileDisk.GetTextFromFile2(infoFile, textBoxInformation)
        End Sub

        Public ReadOnly Property DialogTitle As Resources.ResourceId
            Get
                Return Resources.ResourceId.Informationinstruction
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle As Resources.ResourceId
            Get
                Return Resources.ResourceId.Informationinstruction2
            End Get
        End Property
    End Class
End Namespace
