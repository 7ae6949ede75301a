' Drives the license step of the setup dialog. Initialize stores the DcLicense control and the
' shared template data, fills the texts, loads the license document into either the rich text box
' or the plain text box, and then unchecks the yes option. The optional showProductLicense value
' chooses the source: -1 takes the license file named in SetupsIni, 0 takes the first entry of the
' shared product license list, and any other value takes the second. OptionYesClick and
' OptionNoClick set the flag exposed by EnableButtonContinue. The open-source button is offered
' only in the -1 case and opens that license in a modal wait dialog.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Namespace DialogBL
Friend NotInheritable Class BlLicense
    '********************************************************************************
    '*********  VARIABLES ***********************************************************
    '********************************************************************************
#Region " Variables "
    Public Property IsTest() As Boolean
    Private _setupsIni As SetupsIni
    Private WithEvents _dcLicense As DcLicense
    Private _resources As Resources
    ''' <summary>
    ''' Starts False and is set False again by ResetOption, so after each Initialize the continue
    ''' flag becomes True only through OptionYesClick.
    ''' </summary>
    Private _isEnableButtonContinue As Boolean
    Private _mainTemplateData As MainTemplateData
    'All products has the same license
    Private _showProductLicense As Int16 = -1
#End Region

    '********************************************************************************
    '*********  EXTERN PROPERTIES ***************************************************
    '********************************************************************************
#Region " Extern Properties "
    Public ReadOnly Property EnableButtonContinue() As Boolean
        Get
            Return _isEnableButtonContinue
        End Get
    End Property
    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Licenseinsruction
        End Get
    End Property
    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Licenseinsruction2
        End Get
    End Property
#End Region

    '********************************************************************************
    '*********  INIT ****************************************************************
    '********************************************************************************
#Region " Init "
    Public Sub Initialize(ByRef dcLicense As DcLicense, ByRef mainTemplateData As MainTemplateData, _
                          Optional ByRef showProductLicense As Int16 = -1)
        Try
            _dcLicense = dcLicense
            _setupsIni = mainTemplateData.Setupsini
            _resources = mainTemplateData.Resources
            _mainTemplateData = mainTemplateData
            _showProductLicense = showProductLicense
            ' SetTexts runs before the open-source branch below, which in the -1 case overwrites
            ' the yes option text with the extended OptYesExt wording; reversing the order would
            ' lose that text.
            SetTexts()
            DisplayLicenseFileContent()
            ' ResetOption runs after the document is loaded, so the yes box ends focused and
            ' unchecked and the continue flag is False, whatever an earlier visit left.
            ResetOption()
            'exist open source, so it doesnt show for whole product licenses
            If (Not String.IsNullOrEmpty(_setupsIni.GetOpenSourceLicenseFile())) AndAlso (showProductLicense = -1) Then
                ' The button appears only when SetupsIni names an open-source license file and the
                ' general license is shown; per-product license pages never offer it.
                _dcLicense.ButtonOpenSource.Visible = True
                _dcLicense.ButtonOpenSource.Text = _resources.GetResource(Resources.ResourceId.OpenSourceButton)
                _dcLicense.CheckBoxYes.Text = CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.OptYesExt))
            Else
                _dcLicense.ButtonOpenSource.Visible = False
            End If
        Catch ex As Exception
            ' An exception skips the remaining steps and is only logged, so the page can still be
            ' shown partly initialized.
            CommonFunction.PrintLogError("BlLicense", "Initialize", "", ex)
        End Try
    End Sub
#End Region

    '********************************************************************************
    '*********  INTERN METHODS ******************************************************
    '********************************************************************************
#Region " Intern Methods "
    Public Sub ButtonOpenSourceClick()
        'use wordpad
        Dim licenseFile As String = String.Empty
        Try
            licenseFile = _setupsIni.GetOpenSourceLicenseFile()
            ' PWordpadFile is set from GetReadMeFileName before the wait dialog is created, and
            ' the dialog is disposed as soon as ShowDialog returns.
            PublicVariable.PWordpadFile = CommonFunction.GetReadMeFileName(licenseFile)
            Dim dialogWordpadWait As New DialogWordpadWait
            dialogWordpadWait.Resources = _resources
            dialogWordpadWait.DocumentFullpath = licenseFile
            dialogWordpadWait.ShowDialog()
            dialogWordpadWait.Dispose()
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLicense", "ButtonOpenSourceClick", "", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only these two methods and ResetOption change the flag returned by EnableButtonContinue.
    ''' </summary>
    Public Sub OptionYesClick()
        _isEnableButtonContinue = True
    End Sub
    Public Sub OptionNoClick()
        _isEnableButtonContinue = False
    End Sub
#End Region

    '********************************************************************************
    '*********  PRIVATE METHODS *****************************************************
    '********************************************************************************
#Region " Private methods "
    Private Sub ResetOption()
        Try
            _dcLicense.CheckBoxYes.Focus()
            _dcLicense.CheckBoxYes.CheckState = CheckState.Unchecked
            _isEnableButtonContinue = False
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLicense", "ResetOption", "", ex)
        End Try
    End Sub
    Private Sub DisplayLicenseFileContent()
        Dim licenseFile As String = String.Empty
        Try
            ' Both boxes start in plain-text mode, so when no license file is found the plain text
            ' box stays visible with whatever text it already holds.
            _dcLicense.TextBoxLicense.Visible = True
            _dcLicense.RichTextBox1.Visible = False
            'check for product licenses
            If _showProductLicense <> -1 Then
                ' An empty product list leaves licenseFile empty and nothing is loaded; 0 reads
                ' index 0 and any other value reads index 1, so that case needs at least two
                ' entries.
                If (PublicInstances.PLicenseProductList.LicenseList.Count > 0) Then
                    If _showProductLicense = 0 Then
                        'first program license
                        licenseFile = PublicInstances.PLicenseProductList.LicenseList(0)
                    Else
                        'second program license
                        licenseFile = PublicInstances.PLicenseProductList.LicenseList(1)
                    End If
                End If
            Else
                licenseFile = _setupsIni.GetLicenseFile()
            End If

            If (Not String.IsNullOrEmpty(licenseFile)) Then
                'check if it is a rtf file
                If Path.GetExtension(licenseFile) = ".rtf" Then
                    ' Only an .rtf extension is loaded as rich text through RichTextBox.LoadFile;
                    ' every other extension is read as plain text into TextBoxLicense, and the
                    ' unused box is hidden in each case.
                    _dcLicense.RichTextBox1.Visible = True
                    _dcLicense.TextBoxLicense.Visible = False
                    _dcLicense.RichTextBox1.Clear()
                    _dcLicense.RichTextBox1.LoadFile(licenseFile)
                Else
                    _dcLicense.TextBoxLicense.Visible = True
                    _dcLicense.RichTextBox1.Visible = False
                    ' The text box is emptied first so that no earlier license text remains before
                    ' GetTextFromFile2 fills it.
                    _dcLicense.TextBoxLicense.Text = String.Empty
                    PublicInstances.PFileDisk.GetTextFromFile2(licenseFile, _dcLicense.TextBoxLicense)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLicense", "DisplayLicenseFileContent", "", ex)
        End Try
    End Sub
    'set the texts
    Private Sub SetTexts()
        Try
            'yes option
            If _showProductLicense = -1 Then
                ' The general license uses the Optyes wording; product licenses use Optyes2 and
                ' also set the main template subtitle to Licenseinsruction3 directly, rather than
                ' relying on DialogSubTitle.
                _dcLicense.CheckBoxYes.Text = CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.Optyes))
            Else
                _dcLicense.CheckBoxYes.Text = CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.Optyes2))
                _mainTemplateData.MainTemplate.SetSubTitle(Resources.ResourceId.Licenseinsruction3)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLicense", "SetTexts", "", ex)
        End Try
    End Sub
#End Region

End Class
End Namespace
