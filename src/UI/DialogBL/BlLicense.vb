' Drives the license page of the setup wizard. Initialize stores the dialog control and the shared
' setup data, writes the accept checkbox text, loads the license text into the rich text box and
' starts with acceptance unchecked. The showProductLicense value chosen at Initialize picks the
' license: -1 for the setup's own license, other values for an entry of the product license list.
' OptionYesClick and OptionNoClick record the user's choice, which the page reads back through
' EnableButtonContinue. ButtonOpenSourceClick opens the open source license file in a modal
' viewer.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.UI.forms

Namespace UI.DialogBL
Friend NotInheritable Class BlLicense
    Public Property IsTest As Boolean
    ''' <summary>
    ''' -1 selects the setup's own license file; 0 selects the first entry of the product license
    ''' list and any other value the second.
    ''' </summary>
    Private _showProductLicense As Int16 = -1
    Private _setupsIni As ParameterFiles.IniFiles.SetupsIni2
    Private WithEvents _dcLicense As DcLicense
    Private _resources As ParameterFiles.IniFiles.Resources
    ''' <summary>
    ''' Backs EnableButtonContinue; only ResetOption and the two option click methods set it, so it
    ''' is false right after Initialize.
    ''' </summary>
    Private _isEnableButtonContinue As Boolean
    Private _mainTemplateData As Main.MainTemplateData

#Region "Properties Dialogtitel"
    Public ReadOnly Property DialogTitle As ResourceId
        Get
            Return ResourceId.Licenseinsruction
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle As ResourceId
        Get
            Return ResourceId.Licenseinsruction2
        End Get
    End Property

#End Region

#Region "Properties"
    Public ReadOnly Property EnableButtonContinue As Boolean
        Get
            Return _isEnableButtonContinue
        End Get
    End Property
#End Region

#Region "Methods"

#Region "public methods"
    ''' <summary>
    ''' Must run before any other method, since every other method uses the fields it stores.
    ''' SetTexts runs before the open source branch below, which may overwrite the checkbox text
    ''' SetTexts wrote.
    ''' </summary>
    Public Sub Initialize(ByRef dcLicense As DcLicense, ByRef mainTemplateData As Main.MainTemplateData, Optional ByRef showProductLicense As Int16 = -1)
        Try
            Me._dcLicense = dcLicense
            Me._setupsIni = mainTemplateData.Setupsini2
            Me._resources = mainTemplateData.Resources
            Me._mainTemplateData = mainTemplateData
            Me._showProductLicense = showProductLicense


            SetTexts()
            DisplayLicenseFileContent()
            ' Select the NO-Option
            ResetOption()

          ' The open source button and the extended accept text appear only for the setup's own
          ' license (-1), and only when an open source license file is configured.
          If (Not String.IsNullOrEmpty(Me._setupsIni.OpenSourceLicenseFile)) AndAlso (showProductLicense = -1) Then
                _dcLicense.ButtonOpenSource.Visible = True

                'No proper translation
                _dcLicense.ButtonOpenSource.Text = _resources.GetResource(ResourceId.OpenSourceButton) 'Open source essentials (release info)
                _dcLicense.CheckBoxYes.Text = CommonFunction.MakeMultipleLine(_resources.GetResource(ResourceId.OptYesExt)) 'I accept loss of warranty and the terms of the open source license additions
            Else
                _dcLicense.ButtonOpenSource.Visible = False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub ButtonOpenSourceClick()
        Dim opensourceFilename As String = String.Empty
        Try
            opensourceFilename = Me._setupsIni.OpenSourceLicenseFile
            ' Only the bare file name goes into the shared variable, e.g. a configured path ending
            ' in OSS.rtf stores OSS.rtf, while the viewer gets the full path.
            PublicVariable.PWordpadFile = IO.Path.GetFileName(opensourceFilename)
            Using dialogWordpadWait As New DialogWordpadWait
                dialogWordpadWait.Resources = Me._resources
                dialogWordpadWait.DocumentFullpath = opensourceFilename
                dialogWordpadWait.ShowDialog()
            End Using

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub OptionYesClick()
        Me._isEnableButtonContinue = True
    End Sub

    Public Sub OptionNoClick()
        Me._isEnableButtonContinue = False
    End Sub
#End Region

#Region "Privat methods"
    Private Sub ResetOption()
        Try
            ' Select the NO-Option
            Me._dcLicense.CheckBoxYes.Focus()
            ' Unchecking the box and clearing the flag together make the page start with the
            ' refusal selected, so continuing needs an explicit accept.
            Me._dcLicense.CheckBoxYes.CheckState = CheckState.Unchecked
            Me._isEnableButtonContinue = False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub DisplayLicenseFileContent()
        Dim licenceFile As String = String.Empty

        Try
            If Me._showProductLicense = -1 Then
                licenceFile = Me._setupsIni.LicenseFile
            Else
                ' With an empty product license list the path stays empty, so nothing is loaded
                ' and the box keeps its previous content.
                If PublicInstances.PLicenseProductList.LicenseList.Count > 0 Then
                    If _showProductLicense = 0 Then
                        licenceFile = PublicInstances.PLicenseProductList.LicenseList(0)
                    Else
                        licenceFile = PublicInstances.PLicenseProductList.LicenseList(1)
                    End If
                End If
            End If

            ' Load the license file
            If (Not String.IsNullOrEmpty(licenceFile)) Then
                ' A file with the .rtf extension loads as rich text; any other extension is read
                ' as plain text, so its characters show unformatted.
                Me._dcLicense.RichTextBox1.Clear()
                If IO.Path.GetExtension(licenceFile) = ".rtf" Then
                    Me._dcLicense.RichTextBox1.LoadFile(licenceFile)
                Else
                    Me._dcLicense.RichTextBox1.LoadFile(licenceFile, RichTextBoxStreamType.PlainText)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub SetTexts()
        Try
            ' Product licenses get a different accept text and switch the main template subtitle
            ' to Licenseinsruction3 instead of the one given by DialogSubTitle.
            If Me._showProductLicense = -1 Then
                Me._dcLicense.CheckBoxYes.Text = CommonFunction.MakeMultipleLine(Me._resources.GetResource(ResourceId.Optyes))
            Else
                Me._dcLicense.CheckBoxYes.Text = CommonFunction.MakeMultipleLine(Me._resources.GetResource(ResourceId.Optyes2))
                Me._mainTemplateData.MainTemplate.SetSubTitle(ResourceId.Licenseinsruction3)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#End Region

End Class
End Namespace
