' Sets up the readme step of the setup dialog and opens the readme on request. Initialize stores
' the DcReadMe control and the shared SetupsIni and Resources, and then SetTexts fills the labels
' and button text from resources and settings. The control's YesReadClick event is received
' through the WithEvents field and opens the readme file named by SetupsIni in a modal
' DialogWordpadWait.
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Namespace DialogBL
Friend NotInheritable Class BlReadMe
    '********************************************************************************
    '*********  VARIABLES ***********************************************************
    '********************************************************************************
#Region " Variables "
    Public Property IsTest() As Boolean
    Private _setupsIni As SetupsIni
    ''' <summary>
    ''' WithEvents lets dcReadMe_YesReadClick handle the control's event, which is attached only
    ''' once Initialize assigns this field.
    ''' </summary>
    Private WithEvents _dcReadMe As DcReadMe
    Private _resources As Resources
#End Region

    '********************************************************************************
    '*********  EXTERN PROPERTIES ***************************************************
    '********************************************************************************
#Region " Extern Properties "
    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Readmeinstruction
        End Get
    End Property
    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Readmeinstruction2
        End Get
    End Property
#End Region

    '********************************************************************************
    '*********  INIT ****************************************************************
    '********************************************************************************
#Region " Init "
    Public Sub Initialize(ByRef dcReadMe As DcReadMe, ByRef mainTemplateData As MainTemplateData)
        Try
            _dcReadMe = dcReadMe
            _setupsIni = mainTemplateData.Setupsini
            _resources = mainTemplateData.Resources
            SetTexts()
        Catch ex As Exception
            CommonFunction.PrintLogError("BlReadMe", "Initialize", "", ex)
        End Try
    End Sub
#End Region

    '********************************************************************************
    '*********  EXTERN METHODS ******************************************************
    '********************************************************************************
#Region " Extern Methods "

#End Region

    '********************************************************************************
    '*********  PRIVATE METHODS *****************************************************
    '********************************************************************************
#Region " Private Methods "
    Private Sub SetTexts()
        Try
            _dcReadMe.LabelReadMeContain.Text = _resources.GetResource(Resources.ResourceId.ReadmeContain)
            _dcReadMe.LabelWantYou.Text = _resources.GetResource(Resources.ResourceId.ReadmeWantyou)
            ' The file path and its label are made visible only when this setting is True;
            ' otherwise they keep whatever visibility and text the control already has.
            If (_setupsIni.ShowReadMePathInReadMeDialog = True) Then
                _dcReadMe.LabelYouFind.Visible = True
                _dcReadMe.LabelReadmeFilePath.Visible = True
                _dcReadMe.LabelReadmeFilePath.Text = _setupsIni.GetReadmeFile()
                _dcReadMe.LabelYouFind.Text = _resources.GetResource(Resources.ResourceId.ReadmeYoufind)
            End If
            'text for read me button
            If (_setupsIni.ReadMeButtonTextInReadMeDialog = 2) Then
                ' A setting of 2 selects the alternate button text; any other value uses the
                ' Readmebtn text.
                _dcReadMe.ButtonYesRead.Text = _resources.GetResource(Resources.ResourceId.ReadmeReadmebtn2)
            Else
                _dcReadMe.ButtonYesRead.Text = _resources.GetResource(Resources.ResourceId.Readmebtn)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlReadMe", "SetTexts", "", ex)
        End Try
    End Sub
    ''' <summary>
    ''' show the readme file in a wordpad window
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dcReadMe_YesReadClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _dcReadMe.YesReadClick
        Dim readMeFile As String = String.Empty
        Try
            readMeFile = _setupsIni.GetReadmeFile()

            ' When IsTest is set, a fixed log file path is opened instead of the configured
            ' readme.
            If (IsTest) Then
                readMeFile = "C:\RASETUP.log"
            End If
            ' PWordpadFile is set before the dialog is created, and the dialog is shown modally
            ' and disposed as soon as it closes.
            PublicVariable.PWordpadFile = CommonFunction.GetReadMeFileName(readMeFile)
            Dim dialogWordpadWait As New DialogWordpadWait
            dialogWordpadWait.Resources = _resources
            dialogWordpadWait.DocumentFullpath = readMeFile
            dialogWordpadWait.ShowDialog()
            dialogWordpadWait.Dispose()
        Catch ex As Exception
            ' Errors are logged under the label ReadmeFormBtnClick, not under the method's own
            ' name.
            CommonFunction.PrintLogError("BlReadMe", "ReadmeFormBtnClick", "", ex)
        End Try
    End Sub
#End Region

End Class
End Namespace
