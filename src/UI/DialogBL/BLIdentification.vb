' Runs the identification page of setup. It collects user name, company and an optional serial
' number, and controls whether Continue may be enabled. Initialize must run first, because every
' other member reads the control, the settings and the template data it stores. The change
' handlers recompute the flag exposed by EnableButtonContinue. The key-press handlers accept or
' reject single keystrokes to cap field lengths. NextDialogAction copies the entered values back
' into the shared MainTemplateData. The ShowSerialNumber setting decides whether the serial field
' is shown, required and accepts input.
Imports Microsoft.VisualBasic.Compatibility
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Update
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Sia.Engine.Variables
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles

Namespace UI.DialogBL
Friend Class BlIdentification

    Public Property IsTest As Boolean
    Private _setupsIni As SetupsIni2
    Private WithEvents _dcIdentification As DcIdentification
    Private _resources As Resources
    ''' <summary>
    ''' Recomputed by the change handlers and starts False, so Continue stays disabled until one of
    ''' them has run with valid input.
    ''' </summary>
    Private _isEnableButtonContinue As Boolean
    Private _mainTemplateData As MainTemplateData
#Region " Public Methods "

    ''' <summary>
    ''' Fixed resource ids; the caller resolves the actual text.
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Identificationsinstruction2
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Identificationsinstruction
        End Get
    End Property

    Public ReadOnly Property EnableButtonContinue() As Boolean
        Get
            Return _isEnableButtonContinue
        End Get
    End Property

    ''' <summary>
    ''' Always returns False, both after storing the values and after logging an exception. The
    ''' serial number is copied even when its field is hidden.
    ''' </summary>
    Public Function NextDialogAction() As Boolean

        Try
            _mainTemplateData.UserName = _dcIdentification.TextBoxName.Text
            _mainTemplateData.CompanyName = _dcIdentification.TextBoxCompany.Text
            _mainTemplateData.SerialNumber = _dcIdentification.TextBoxSerialNumber.Text

            Return False
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prefills from the Windows registered owner and organization only when the name box is empty,
    ''' so text already in the box is kept.
    ''' </summary>
    Public Sub Initialize(ByRef identification As DcIdentification, ByRef mainTemplateData As MainTemplateData)

        Try
            _mainTemplateData = mainTemplateData
            _dcIdentification = identification
            _setupsIni = mainTemplateData.Setupsini2
            _resources = mainTemplateData.Resources

            ' Labels get their texts before visibility is set, so the hidden serial label still
            ' holds its text if shown later.
            SetTexts()

            _dcIdentification.LabelSerialNumber.Visible = _setupsIni.Params.DialogIdentification.ShowSerialNumber
            _dcIdentification.TextBoxSerialNumber.Visible = _setupsIni.Params.DialogIdentification.ShowSerialNumber

            If String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) Then

                _dcIdentification.TextBoxName.Text = StaticClasses.CommonFunction.GetRegisteredOwner
                _dcIdentification.TextBoxCompany.Text = StaticClasses.CommonFunction.GetRegisteredOrganization

                ' The serial number is taken from template data only when the field is shown,
                ' since a hidden field cannot be checked by the change handlers.
                If _dcIdentification.TextBoxSerialNumber.Visible Then _dcIdentification.TextBoxSerialNumber.Text = _mainTemplateData.SerialNumber
            Else
                If String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) Then
                    _dcIdentification.TextBoxName.Text = StaticClasses.CommonFunction.GetRegisteredOwner
                    _dcIdentification.TextBoxCompany.Text = StaticClasses.CommonFunction.GetRegisteredOrganization
                End If
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Name and company must both be non-empty; when the serial is required, it must also be
    ''' non-empty here, without the format check TextBoxSerialNumberChange applies.
    ''' </summary>
    Public Sub TextBoxCompanyChange()

        Try
            _isEnableButtonContinue = False

            If Not String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) AndAlso Not String.IsNullOrEmpty(_dcIdentification.TextBoxCompany.Text) Then
                If _setupsIni.Params.DialogIdentification.ShowSerialNumber Then
                    If Not String.IsNullOrEmpty(_dcIdentification.TextBoxSerialNumber.Text) Then _isEnableButtonContinue = True
                Else
                    _isEnableButtonContinue = True
                End If
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the key code to accept it and 0 to reject it. Once the trimmed company text reaches
    ''' 100 characters, only backspace (8) still passes, so text can shrink but not grow.
    ''' </summary>
    Public Function TextBoxCompanyKeyPress(ByRef keyAscii As Short) As Short

        Try
            If _dcIdentification.TextBoxCompany.Text.Trim.Length >= 100 Then
                If keyAscii = 8 Then
                    Return keyAscii
                Else
                    Return 0
                End If
            Else
                Return keyAscii
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Same rule as TextBoxCompanyChange, but the flag is reset only when name or company is empty.
    ''' </summary>
    Public Sub TextBoxNameChange()

        Try
            If Not String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) AndAlso Not String.IsNullOrEmpty(_dcIdentification.TextBoxCompany.Text) Then
                If _setupsIni.Params.DialogIdentification.ShowSerialNumber Then
                    If Not String.IsNullOrEmpty(_dcIdentification.TextBoxSerialNumber.Text) Then _isEnableButtonContinue = True
                Else
                    _isEnableButtonContinue = True
                End If
            Else
                _isEnableButtonContinue = False
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same 100-character cap as the company field, measured on the trimmed name.
    ''' </summary>
    Public Function TextBoxNameKeyPress(ByRef keyAscii As Short) As Short

        Try
            If _dcIdentification.TextBoxName.Text.Trim.Length >= 100 Then
                If keyAscii = 8 Then
                    Return keyAscii
                Else
                    Return 0
                End If
            Else
                Return keyAscii
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A required serial must start with "0" and have at least 10 trimmed characters. The empty
    ''' check comes first and short-circuits, so Substring never runs on an empty string.
    ''' </summary>
    Public Sub TextBoxSerialNumberChange()

        Try
            _isEnableButtonContinue = False
            If Not String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) AndAlso Not String.IsNullOrEmpty(_dcIdentification.TextBoxCompany.Text) Then
                If _setupsIni.Params.DialogIdentification.ShowSerialNumber Then
                    ' Example: "0123456789" enables Continue, while "1234567890" (wrong first
                    ' digit) and "012345678" (9 characters) do not.
                    If Not String.IsNullOrEmpty(_dcIdentification.TextBoxSerialNumber.Text) AndAlso _dcIdentification.TextBoxSerialNumber.Text.Substring(
                        0, 1) = "0" AndAlso Not _dcIdentification.TextBoxSerialNumber.Text.Trim.Length < 10 Then _isEnableButtonContinue = True
                Else
                    _isEnableButtonContinue = True
                End If
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Caps the serial at 10 trimmed characters, which together with the minimum of 10 in
    ''' TextBoxSerialNumberChange means a typed serial ends up exactly 10 long.
    ''' </summary>
    Public Function TextBoxSerialNumberKeyPress(ByRef keyAscii As Short) As Short

        Try
            If _setupsIni.Params.DialogIdentification.ShowSerialNumber Then
                If _dcIdentification.TextBoxSerialNumber.Text.Trim.Length >= 10 Then
                    If keyAscii = 8 Then
                        Return keyAscii
                    Else
                        Return 0
                    End If
                Else
                    Return keyAscii
                End If
            End If

            ' Reached only when the serial is not shown, so every keystroke into the hidden field
            ' is rejected.
            Return 0
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return 0
        End Try
    End Function

#End Region

#Region " Private Methods "

#Region "Set Texts"

    Private Sub SetTexts()

        Try

            _dcIdentification.LabelName.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Namelabel)
            _dcIdentification.LabelCompany.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Companylabel)
            _dcIdentification.LabelSerialNumber.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Serialnumberlabel)
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


#End Region

#End Region

End Class
End Namespace
