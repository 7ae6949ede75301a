' Builds the information text for the DcTermInstallation control and writes it into its
' InformationText. Initialize stores the control along with the ini, product and resource data,
' then calls SetTexts to load the opening text. It then picks exactly one text source: the bundle
' text, the text for products flagged ShowTermDialog, the precomputed PublicVariable.PTermText for
' an update installation, or the text for package products. Whichever builder runs leaves its
' result both in _text and on the control.
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace DialogBL
    Class BlTermInstallation


#Region "Properties"
        Public Property Test As Boolean

        Public ReadOnly Property DialogTitle As ParameterFiles.Resources.ResourceId
            Get
                Return ParameterFiles.Resources.ResourceId.TermInstallation
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle As ParameterFiles.Resources.ResourceId
            Get
                Return ParameterFiles.Resources.ResourceId.Informationinstruction2
            End Get
        End Property
#End Region

#Region "Fields"
        ''' <summary>
        ''' _text holds the last text built, and each builder overwrites it.
        ''' </summary>
        Private _text As String = String.Empty
        Private _isTermBundle As Boolean
        Private _ssfProducts As ParameterFiles.SsfProducts
        Private _ucTermInstallation As DialogControls.DcTermInstallation
        Private _setupsIni As ParameterFiles.SetupsIni
        Private _resources As ParameterFiles.Resources
        ''' <summary>
        ''' This opening text is loaded by SetTexts, and both per-product builders start from it.
        ''' </summary>
        Private _textTerminalInstallBegin As String = String.Empty

#End Region

#Region "Public Functions"
        ''' <summary>
        ''' The branch order sets precedence: isTermBundle wins over PIsShowTermInstallationProduct,
        ''' which wins over the update case. The update case is only used when
        ''' PIsShowTermInstallation is False; otherwise control falls through to CreateText.
        ''' </summary>
        Public Sub Initialize(ByRef termInstallation As DialogControls.DcTermInstallation, ByRef mainTemplateData As Main.MainTemplateData, Optional isTermBundle As Boolean = False)
            Try
                _isTermBundle = isTermBundle
                _ucTermInstallation = termInstallation
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts
                _setupsIni = mainTemplateData.Setupsini
                _resources = mainTemplateData.Resources
                SetTexts()
                If _isTermBundle Then
                    CreateBundleText()
                ElseIf PublicVariable.PIsShowTermInstallationProduct Then
                    CreateTextShowTermDialog()
                ElseIf PublicVariable.PInstallType = RsEnums.InstallType.UpdateInstallation AndAlso Not PublicVariable.PIsShowTermInstallation Then
                    _text = PublicVariable.PTermText
                    _ucTermInstallation.InformationText.Text = _text
                Else
                    CreateText()
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlTermInstallation", "Initialize", "", ex)
            End Try

        End Sub

#End Region

#Region "Private Functions"
        Private Sub CreateBundleText()
            Try
                ' The bundle text uses its own opening resource instead of
                ' _textTerminalInstallBegin, followed by three line breaks. A non-empty
                ' command-line ClientFile selects TermMessages2; otherwise TermMessages is
                ' appended.
                _text = _resources.GetResource(ParameterFiles.Resources.ResourceId.Termbundlebegin) & Environment.NewLine & Environment.NewLine & Environment.NewLine
                If Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                    _text = _text & _setupsIni.TermMessages2
                Else
                    _text = _text & _setupsIni.TermMessages
                End If
                _ucTermInstallation.InformationText.Text = _text
            Catch ex As Exception
                CommonFunction.PrintLogError("BlTermInstallation", "CreateBundleText", "", ex)
            End Try
        End Sub

        Private Sub CreateText()
            Try
                _text = _textTerminalInstallBegin
                ' Each product that is a package item, is not IsCheckTerm and has a non-empty
                ' TermMessage adds a block of three line breaks, its description, two line breaks
                ' and its message. For example, opening B and one product D with message M give B,
                ' three breaks, D, two breaks, M. With no matching product, only the opening text
                ' remains.
                For Each ssfProduct As ParameterFiles.SsfProduct In _ssfProducts.ListProducts.Values
                    If ssfProduct.IsPackageItem AndAlso Not ssfProduct.IsCheckTerm AndAlso Not String.IsNullOrEmpty(ssfProduct.TermMessage) Then
                        _text &= Environment.NewLine & Environment.NewLine & Environment.NewLine & ssfProduct.Description & Environment.NewLine & Environment.NewLine
                        _text &= ssfProduct.TermMessage
                    End If
                Next
                _ucTermInstallation.InformationText.Text = _text
            Catch ex As Exception
                CommonFunction.PrintLogError("BlTermInstallation", "CreateText", "", ex)
            End Try
        End Sub

        Private Sub CreateTextShowTermDialog()
            Try
                _text = _textTerminalInstallBegin
                ' Uses the same block layout as CreateText, but products are chosen only by
                ' ShowTermDialog and a non-empty TermMessage, regardless of IsPackageItem or
                ' IsCheckTerm.
                For Each ssfProduct As ParameterFiles.SsfProduct In _ssfProducts.ListProducts.Values
                    If ssfProduct.ShowTermDialog AndAlso Not String.IsNullOrEmpty(ssfProduct.TermMessage) Then
                        _text &= Environment.NewLine & Environment.NewLine & Environment.NewLine & ssfProduct.Description & Environment.NewLine & Environment.NewLine
                        _text &= ssfProduct.TermMessage
                    End If
                Next
                _ucTermInstallation.InformationText.Text = _text

            Catch ex As Exception
                CommonFunction.PrintLogError("BlTermInstallation", "CreateText", "", ex)
            End Try
        End Sub

        Private Sub SetTexts()
            Try
                ' Must run before either per-product builder. If the resource read fails, the
                ' opening text stays empty and the builders start from an empty string.
                _textTerminalInstallBegin = _resources.GetResource(ParameterFiles.Resources.ResourceId.TermInstallBegin)
                _text = _textTerminalInstallBegin
            Catch ex As Exception
                CommonFunction.PrintLogError("BlTermInstallation", "SetTexts", "", ex)
            End Try
        End Sub

#End Region
    End Class
End Namespace
