' Builds the information text for the DcTermInstallation dialog and writes it into the dialog's
' InformationText control. Initialize stores the dialog, product list, setup settings and
' resources, and loads the opening text through SetTexts. It then picks one source: a bundle text,
' a list of products flagged to show the dialog, a prepared text for update-only installs, or a
' list of packaged products. The product-based texts start from the opening resource text and
' append one section per qualifying product, and exceptions are logged rather than thrown.
Option Explicit On
Option Infer Off
Option Strict On

Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogBL

    Friend Class BlTermInstallation

#Region "Class definitions"

#Region "Class variables"
        ''' <summary>
        ''' Holds the text last written to the dialog; each builder overwrites it before appending.
        ''' </summary>
        Private _text As String = String.Empty

        Private _Test As Boolean

        Private _isTermBundle As Boolean
        Private _ssfProducts As SSFFiles.SsfProducts2
        Private _ucTermInstallation As DcTermInstallation
        Private _setupsIni As SetupsIni2
        Private _resources As Resources
        Private _textTerminalInstallBegin As String = String.Empty
#End Region

#Region "Properties"

        Public Property Test() As Boolean
            Get
                Return _Test
            End Get
            Set(ByVal Value As Boolean)
                _Test = Value
            End Set
        End Property

        Public ReadOnly Property DialogTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.TermInstallation
            End Get
        End Property


        Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Informationinstruction2
            End Get
        End Property


#End Region

#End Region

#Region "Initialize"
        ''' <summary>
        ''' Initialize the component icons
        ''' </summary>
        ''' <param name="termInstallation">The application dialog</param>
        ''' <history>    dd.mm.yy       Create
        ''' </history>
        Public Sub Initialize(ByRef termInstallation As DcTermInstallation, _
                              ByRef mainTemplateData As MainTemplateData, _
                              Optional ByVal isTermBundle As Boolean = False)

            Try

                ' Stored before any builder runs, since CreateBundleText, CreateText and
                ' CreateTextShowTermDialog read these fields.
                _isTermBundle = isTermBundle
                _ucTermInstallation = termInstallation
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
                _setupsIni = mainTemplateData.Setupsini2
                _resources = mainTemplateData.Resources
                ' SetTexts must run before the builders, which start from
                ' _textTerminalInstallBegin.
                SetTexts()

                ' Order of precedence: bundle mode first, then the product-display flag, then the
                ' update-only case, with CreateText as the remaining default.
                If _isTermBundle Then
                    CreateBundleText()
                Else
                    If PublicVariable.PIsShowTermInstallationProduct Then
                        CreateTextShowTermDialog()
                    Else
                        ' For an update-only install with PIsShowTermInstallation False, the
                        ' ready-made PTermText is shown unchanged instead of building a new text.
                        If PublicVariable.PInstallType = Tools.RsEnums.InstallType.OnlyUpdate AndAlso _
                            Not PublicVariable.PIsShowTermInstallation Then

                            _text = PublicVariable.PTermText
                            _ucTermInstallation.InformationText.Text = _text

                        Else
                            CreateText()
                        End If
                    End If
                End If
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub
#End Region

#Region "CreateBundleText"
        ''' <summary>
        ''' Create the information text for a bundle
        ''' </summary>
        ''' <history>    dd.mm.yy       Create
        ''' </history>
        Private Sub CreateBundleText()
            Try
                ' The bundle heading is followed by three line breaks, then one of two message
                ' blocks from the setup settings.
                _text = _resources.GetResource(Resources.ResourceId.Termbundlebegin) & Environment.NewLine & _
                        Environment.NewLine & Environment.NewLine

                ' A non-empty client file on the command line selects TermMessages2; otherwise
                ' TermMessages is used.
                If Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile) Then
                    _text += _setupsIni.TermMessages2
                Else
                    _text += _setupsIni.TermMessages
                End If

                _ucTermInstallation.InformationText.Text = _text
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub
#End Region


#Region "CreateText"
        ''' <summary>
        ''' Create the information text
        ''' </summary>
        ''' <history>    dd.mm.yy       Create
        ''' </history>
        Private Sub CreateText()
            Try
                _text = _textTerminalInstallBegin

                ' Sections follow the enumeration order of ListSsfParams.Values.
                For Each item As SSFFiles.SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values
                    'this block select the products
                    'that has a package item and messages. and add to the text View.
                    If item.IsPackageItem AndAlso Not item.IsCheckTerm AndAlso Not String.IsNullOrEmpty(item.TermMessage) Then
                        ' Each section is three line breaks, the product's localized title, two
                        ' line breaks, then its message; products failing the filter add nothing,
                        ' so with none the text is just the opening text.
                        _text = _text & Environment.NewLine & Environment.NewLine & _
                                Environment.NewLine & item.ActualLanguageDepent.Title & Environment.NewLine & Environment.NewLine

                        _text += item.TermMessage
                    End If
                Next

                _ucTermInstallation.InformationText.Text = _text

            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try

        End Sub

        Private Sub CreateTextShowTermDialog()
            Try
                _text = _textTerminalInstallBegin

                ' Same layout as CreateText, but the filter is the product's ShowTermDialog
                ' setting, and IsPackageItem and IsCheckTerm are ignored.
                For Each item As SSFFiles.SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values


                    'this block select the products
                    'that show the term dialog and have messages. and add to the text View.
                    If item.TermSettings.ShowTermDialog AndAlso Not String.IsNullOrEmpty(item.TermMessage) Then
                        _text = _text & Environment.NewLine & Environment.NewLine & _
                                Environment.NewLine & item.ActualLanguageDepent.Title & Environment.NewLine & Environment.NewLine

                        _text += item.TermMessage
                    End If
                Next

                _ucTermInstallation.InformationText.Text = _text

            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try

        End Sub
#End Region

#Region "Set texts"

        Private Sub SetTexts()
            Try
                _textTerminalInstallBegin = _resources.GetResource(Resources.ResourceId.TermInstallBegin)
                ' _text is primed here as well, so it holds the opening text even if no builder
                ' replaces it.
                _text = _textTerminalInstallBegin
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
