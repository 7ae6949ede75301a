Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Setup.Core
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace DialogBL
    ''' <summary>
    ''' Logic of the page that collects name, company and serial number. EnableButtonContinue
    ''' reflects only the last change handler that ran.
    ''' </summary>
    Class BlIdentification

        Private _setupsIni As SetupsIni
        Private WithEvents _dcIdentification As DcIdentification
        Private _resources As Resources
        ''' <summary>
        ''' Starts False, and Initialize does not compute it; only the change handlers set it.
        ''' </summary>
        Private _isEnableButtonContinue As Boolean
        Private _mainTemplateData As MainTemplateData
        Public Property IsTest As Boolean

        Public ReadOnly Property DialogSubTitle() As ResourceId
            Get
                Return ResourceId.Identificationsinstruction2
            End Get
        End Property

        Public ReadOnly Property DialogTitle() As ResourceId
            Get
                Return ResourceId.Identificationsinstruction
            End Get
        End Property

        Public ReadOnly Property EnableButtonContinue() As Boolean
            Get
                Return _isEnableButtonContinue
            End Get
        End Property

        ''' <summary>
        ''' Copies all three boxes, including a hidden serial box, into MainTemplateData. Always
        ''' returns False, also on failure.
        ''' </summary>
        Public Function NextDialogAction() As Boolean
            Try
                _mainTemplateData.UserName = _dcIdentification.TextBoxName.Text
                _mainTemplateData.CompanyName = _dcIdentification.TextBoxCompany.Text
                _mainTemplateData.SerialNumber = _dcIdentification.TextBoxSerialNumber.Text
                Return False
            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "NextDialogAction", "", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Initializes the dialog.
        ''' </summary>
        Public Sub Initialize(ByRef identification As DcIdentification, ByRef mainTemplateData As MainTemplateData)
            Try

                _mainTemplateData = mainTemplateData

                _dcIdentification = identification
                _setupsIni = mainTemplateData.Setupsini
                _resources = mainTemplateData.Resources

                SetTexts()

                ' The serial label and box are shown only when AskForSerialNumber is set.
                _dcIdentification.LabelSerialNumber.Visible = _setupsIni.AskForSerialNumber
                _dcIdentification.TextBoxSerialNumber.Visible = _setupsIni.AskForSerialNumber

                ' Prefills only when the name box is empty, so entries made on an earlier visit
                ' are kept. The serial is prefilled only when its box is visible.
                If String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) Then
                    _dcIdentification.TextBoxName.Text = CommonFunction.GetRegisteredOwner
                    _dcIdentification.TextBoxCompany.Text = CommonFunction.GetRegisteredOrganization
                    If _dcIdentification.TextBoxSerialNumber.Visible Then
                        _dcIdentification.TextBoxSerialNumber.Text = _mainTemplateData.SerialNumber
                    End If

                Else
                    If String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) Then
                        _dcIdentification.TextBoxName.Text = CommonFunction.GetRegisteredOwner
                        _dcIdentification.TextBoxCompany.Text = CommonFunction.GetRegisteredOrganization
                    End If

                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "Initialize", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Changes the state of the button continue in the textbox company change event.
        ''' </summary>
        Public Sub TextBoxCompanyChange()
            Try
                ' Reset first, so Continue stays disabled unless name and company are non-empty
                ' and, when asked for, the serial is non-empty. The serial format is not checked
                ' here.
                _isEnableButtonContinue = False

                If Not String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) AndAlso Not String.IsNullOrEmpty(_dcIdentification.TextBoxCompany.Text) Then

                    If _setupsIni.AskForSerialNumber Then
                        If Not String.IsNullOrEmpty(_dcIdentification.TextBoxSerialNumber.Text) Then
                            _isEnableButtonContinue = True
                        End If
                    Else
                        _isEnableButtonContinue = True
                    End If

                End If
            Catch ex As Exception

                CommonFunction.PrintLogError("BlIdentification", "TextBoxCompanyChange", "", ex)

            End Try
        End Sub

        ''' <summary>
        ''' Checks the length of the input in the company textbox.
        ''' </summary>
        Public Function TextBoxCompanyKeyPress(ByRef keyAscii As Short) As Short
            Try
                ' The limit counts the trimmed text: at 100 or more characters, only Backspace
                ' (Keys.Back) passes. Any other key gets 0, which is Nothing for Short.
                If _dcIdentification.TextBoxCompany.Text.Trim.Length >= 100 Then
                    If keyAscii = Keys.Back Then
                        Return keyAscii
                    End If
                    'The word entered should only be a maximum of 100 characters.
                    Return Nothing
                End If
                Return keyAscii
            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "TextBoxCompanyKeyPress", "", ex)
                Return Nothing
                'return null in case we should disable the key press event if a message box is showed
            End Try

        End Function

        ''' <summary>
        ''' Changes the state of the button continue in the textbox name change event.
        ''' </summary>
        Public Sub TextBoxNameChange()
            Try
                ' Same rule as TextBoxCompanyChange: only a non-empty serial is required, not its
                ' format.
                If Not String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) AndAlso Not String.IsNullOrEmpty(_dcIdentification.TextBoxCompany.Text) Then
                    If _setupsIni.AskForSerialNumber Then

                        If Not String.IsNullOrEmpty(_dcIdentification.TextBoxSerialNumber.Text) Then
                            _isEnableButtonContinue = True
                        End If
                    Else
                        _isEnableButtonContinue = True
                    End If

                Else
                    _isEnableButtonContinue = False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "TextBoxNameChange", "", ex)
            End Try

        End Sub

        ''' <summary>
        ''' Checks the length of the input in the name textbox.
        ''' </summary>
        Public Function TextBoxNameKeyPress(ByRef keyAscii As Short) As Short
            Try
                If _dcIdentification.TextBoxName.Text.Trim.Length >= 100 Then
                    If keyAscii = Keys.Back Then
                        Return keyAscii
                    End If
                    'The word entered should only be a maximum of 100 characters.
                    Return Nothing
                End If
                Return keyAscii
            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "TextBoxNameKeyPress", "", ex)
                Return Nothing 'return null in case we should disable the key press event if a message box is showed
            End Try


        End Function

        ''' <summary>
        ''' Changes the state of the button continue in the textbox serial number change event.
        ''' </summary>
        Public Sub TextBoxSerialNumberChange()
            Try
                _isEnableButtonContinue = False


                If Not String.IsNullOrEmpty(_dcIdentification.TextBoxName.Text) AndAlso Not String.IsNullOrEmpty(_dcIdentification.TextBoxCompany.Text) Then
                    If _setupsIni.AskForSerialNumber Then
                        If Not String.IsNullOrEmpty(_dcIdentification.TextBoxSerialNumber.Text) Then
                            ' Substring(0, 1) cannot fail, because the text was checked as
                            ' non-empty. The serial must start with "0" and have at least 10
                            ' trimmed characters, e.g. "0123456789" enables Continue and
                            ' "1234567890" does not.
                            If _dcIdentification.TextBoxSerialNumber.Text.Substring(0, 1) = "0" Then
                                If _dcIdentification.TextBoxSerialNumber.Text.Trim.Length >= 10 Then
                                    _isEnableButtonContinue = True
                                End If
                            End If
                        End If
                    Else
                        _isEnableButtonContinue = True
                    End If

                End If



            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "TextBoxSerialNumberChange", "", ex)
            End Try

        End Sub

        ''' <summary>
        ''' Checks the length of the input in the serial number textbox.
        ''' </summary>
        Public Function TextBoxSerialNumberKeyPress(ByRef keyAscii As Short) As Short
            Try
                ' When AskForSerialNumber is False, the function falls through and returns this 0
                ' for every key.
                TextBoxSerialNumberKeyPress = Nothing 'necessary to use!!!
                If _setupsIni.AskForSerialNumber Then
                    ' Together with the check in TextBoxSerialNumberChange, a typed serial ends up
                    ' with exactly 10 trimmed characters.
                    If _dcIdentification.TextBoxSerialNumber.Text.Trim.Length >= 10 Then
                        If keyAscii = Keys.Back Then
                            Return keyAscii
                        End If
                        'The word entered should only be a maximum of 10 characters.
                        Return Nothing
                    End If
                    Return keyAscii 'necessary to use!!!
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "TextBoxSerialNumberKeyPress", "", ex)
                Return Nothing 'return null in case we should disable the key press event if a message box is showed
            End Try

        End Function

        ''' <summary>
        ''' Sets the texts of the dialog controls.
        ''' </summary>
        Private Sub SetTexts()
            Try


                _dcIdentification.LabelName.Text = _resources.GetResource(ResourceId.Namelabel)
                _dcIdentification.LabelCompany.Text = _resources.GetResource(ResourceId.Companylabel)
                _dcIdentification.LabelSerialNumber.Text = _resources.GetResource(ResourceId.Serialnumberlabel)

            Catch ex As Exception
                CommonFunction.PrintLogError("BlIdentification", "SetTexts", "", ex)
            End Try
        End Sub

    End Class

End Namespace
