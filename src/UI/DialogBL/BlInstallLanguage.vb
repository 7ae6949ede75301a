' Drives a setup wizard's install-language page. It fills a set of language checkboxes from setup
' parameters, a persisted registry value and the current setup language, keeps the Continue state
' in step with the selection, and on leaving turns the checked boxes into language strings for the
' shared template data and for every product. Initialize must run first, because it stores the
' template data, parameter files and resources that the later methods read. InitializeDialog then
' binds the checkbox control and runs the setup sequence once, CheckBoxLanguageClick reacts to
' clicks, and NextDialogAction collects the result. Most methods catch and log exceptions rather
' than rethrow them, so a failed step leaves the page in whatever state it had reached.
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.UI.Forms
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common

Namespace UI.DialogBL
    Friend NotInheritable Class BlInstallLanguage
        Public Property IsTest As Boolean
        ''' <summary>
        ''' Set to True by IniStartLanguageControls only when the info text is shown and a read-me
        ''' file name is configured. Nothing in this class resets it to False.
        ''' </summary>
        Public Property ShowReadMeButton As Boolean

        ''' <summary>
        ''' Guards the one-time setup in InitializeDialog. When the page is shown again, the boxes
        ''' keep whatever the user last set instead of being rebuilt from defaults.
        ''' </summary>
        Public Property IsInitialized As Boolean

        Private _commonParamFunction As New CommonParamFunction

        Private WithEvents _dcLanguage As DialogControls.DcInstallLanguage
        Private _dialogWordpadWait As DialogWordpadWait

        ''' <summary>
        ''' Cached result of SetContinueButton, exposed through EnableButtonContinue. It is True
        ''' when at least one language box reads as checked or indeterminate.
        ''' </summary>
        Private _isButtonContinueEnabled As Boolean
        Private _mainTemplateData As Main.MainTemplateData

        Private _resources As Resources

        ''' <summary>
        ''' Semicolon-separated list built from the 639-style constant names. SetCheckedLanguage
        ''' trims its trailing separator, and PersistRegKey writes this form to the registry.
        ''' </summary>
        Private _selectedInstallLanguage As String = String.Empty
        ''' <summary>
        ''' Concatenation of the Chr-style constant names with no separator, in enum order. It is
        ''' handed to the products and to PInstallLanguage.
        ''' </summary>
        Private _selectedInstallLanguageClassic As String = String.Empty

        Private _setupsIni As SetupsIni2
        Private _ssfMain As SsfMain
        Private _ssfProducts As SsfProducts2

        ''' <summary>
        ''' Reflects the last SetContinueButton run, which happens on the first page setup and on checkbox clicks.
        ''' </summary>
        Public ReadOnly Property EnableButtonContinue() As Boolean
            Get
                Return _isButtonContinueEnabled
            End Get
        End Property

        Public ReadOnly Property DialogTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Languageinstruction
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Languageinstruction2
            End Get
        End Property

        ''' <summary>
        ''' Runs on every checkbox click. It first forces a must-language box back to checked, then
        ''' recomputes Continue, then applies the optional rule that Chinese and Taiwanese exclude
        ''' each other.
        ''' </summary>
        Public Sub CheckBoxLanguageClick(ByRef languageId As LanguageAvailableId)
            Try
                ' Only SetCheckBoxLanguageDisableTrue stores the "Disabled" tag. A box marked that
                ' way cannot stay unchecked, even if a click reaches it.
                If Not (_dcLanguage.Item(languageId).Tag Is Nothing) Then
                    If _dcLanguage.Item(languageId).Tag.ToString = "Disabled" Then
                        _dcLanguage.Item(languageId).Checked = True
                    End If
                End If
                ' Continue is computed before the partner box is cleared. This is sound because
                ' the partner is only cleared when the clicked box is checked, so at least one
                ' selection remains.
                SetContinueButton()
                If _setupsIni.Params.DialogInstallLanguage.ToggleChsTwLanguage Then
                    Select Case languageId
                        Case LanguageAvailableId.Chinese
                            If IsCheckBoxValueTrue(LanguageAvailableId.Chinese) Then _
                                _dcLanguage.Item(LanguageAvailableId.Taiwanese).Checked = False
                        Case LanguageAvailableId.Taiwanese
                            If IsCheckBoxValueTrue(LanguageAvailableId.Taiwanese) Then _
                                _dcLanguage.Item(LanguageAvailableId.Chinese).Checked = False
                    End Select
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Must be called before InitializeDialog and NextDialogAction. Those methods dereference
        ''' the parameter files, resources and template data stored here, and would otherwise fail
        ''' and only log the error.
        ''' </summary>
        Public Sub Initialize(ByRef mainTemplateData As Main.MainTemplateData)
            Try
                _mainTemplateData = mainTemplateData
                _setupsIni = mainTemplateData.Setupsini2
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
                _ssfMain = mainTemplateData.SsfMain
                _resources = mainTemplateData.Resources
                Call PrintLogHeader("Language Dialog", False)
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Stores the checkbox control on every call, but builds its state only the first time. The
        ''' order matters: texts, then a reset of all boxes, then visibility and position, then the
        ''' registry and setup-language checks, then defaults, and last the must-languages.
        ''' Must-languages therefore end up checked and locked whatever came before. Continue is
        ''' evaluated only after all boxes are settled.
        ''' </summary>
        Public Sub InitializeDialog(ByRef dcLanguage As DialogControls.DcInstallLanguage)
            Try
                _dcLanguage = dcLanguage
                If IsInitialized = False Then
                    Call SetTexts()
                    Call IniStartLanguageControls()
                    ' In the supported-only layout, boxes follow the setup-language flags.
                    ' Otherwise visibility comes from the configured order set.
                    If _setupsIni.Params.DialogInstallLanguage.ShowOnlySupportedLanguages Then
                        Call IniShowLanguagesOnlySupported()
                    Else
                        Call IniShowLanguages()
                    End If
                    Call IniCheckStatus()
                    Call IniDefaultLanguage()
                    Call IniMustLanguage()
                    Call SetContinueButton()

                    Call PrintLog("  DialogInstallLanguage.ToggleChsTwLanguage=" & _setupsIni.Params.DialogInstallLanguage.ToggleChsTwLanguage, True)
                    IsInitialized = True
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Runs when the user leaves the page. SetCheckedLanguage must run first, because
        ''' SetProductsLanguage reads the classic string that it builds.
        ''' </summary>
        Public Sub NextDialogAction()
            Try
                ' Lets pending UI messages, such as a last checkbox click, be handled before the
                ' box states are read.
                Application.DoEvents()
                Call SetCheckedLanguage()
                Call SetProductsLanguage() 'Load classic language ID in products in SSF tree
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Publishes the read-me name globally through PWordpadFile, then shows a modal wait dialog
        ''' for the full path and disposes it once ShowDialog returns.
        ''' </summary>
        Public Sub ReadmeBtnClick()
            Dim documentFullpath As String = String.Empty
            Try
                documentFullpath = _setupsIni.ReadMeFile
                PWordpadFile = GetReadMeFileName(documentFullpath)

                _dialogWordpadWait = New DialogWordpadWait
                _dialogWordpadWait.Resources = _resources
                _dialogWordpadWait.DocumentFullpath = documentFullpath
                _dialogWordpadWait.ShowDialog()
                _dialogWordpadWait.Dispose()
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Re-checks boxes for languages recorded by an earlier run. The value is read from the
        ''' known registry path extended by the configured PersistRegKey subkey, which is the same
        ''' location PersistRegKey writes. A missing or empty value leaves the boxes untouched. This
        ''' step only ever adds checks and never clears them.
        ''' </summary>
        Private Sub CheckAlreadyInstalledLanguages()
            Dim reg As New SystemClasses.Registry(SystemClasses.Registry.RegView.ModeSameAsApplication)
            Dim languages As String = String.Empty
            Try
                reg.SetRegPath(SystemClasses.Registry.KnownRegPath.Siemens, New String() {_setupsIni.Params.DialogInstallLanguage.PersistRegKey})
                languages = reg.GetValue(SystemClasses.Registry.KnownRegStringValue.Language, Nothing)

                If Not String.IsNullOrEmpty(languages) Then
                    ' The stored string is read with the 639-style names if any of them appears in
                    ' it. Otherwise it is read with the Chr-style names.
                    If IsNewLanguageSetting(languages) Then
                        CheckLanguagesNew(languages)
                    Else
                        CheckLanguagesOld(languages)
                    End If
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Tests each of the nine languages on its own with a case-insensitive substring search, so
        ''' the order or separators in the stored string do not matter. For example, a value holding
        ''' the German and Korean 639 names checks exactly those two boxes.
        ''' </summary>
        Private Sub CheckLanguagesNew(ByRef languages As String)
            Try
                Call PrintLog("  Registry entry=" & languages, True)
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.German639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->German=True", True)
                    _dcLanguage.Item(LanguageAvailableId.German).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.English639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->English=True", True)
                    _dcLanguage.Item(LanguageAvailableId.English).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.French639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->French=True", True)
                    _dcLanguage.Item(LanguageAvailableId.French).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Spanish639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Spanish=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Spanish).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Italian639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Italian=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Italian).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Japanese=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Japanese).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Chinese=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Chinese).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Taiwanese=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Taiwanese).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean639), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Korean=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Korean).Checked = True
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Same per-language substring test as CheckLanguagesNew, but against the Chr-style names.
        ''' These are the form that SetSelectedInstallLanguage concatenates without separators.
        ''' </summary>
        Private Sub CheckLanguagesOld(ByRef languages As String)
            Try
                Call PrintLog("  Registry entry=" & languages, True)
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->German=True", True)
                    _dcLanguage.Item(LanguageAvailableId.German).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->English=True", True)
                    _dcLanguage.Item(LanguageAvailableId.English).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->French=True", True)
                    _dcLanguage.Item(LanguageAvailableId.French).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Spanish=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Spanish).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Italian=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Italian).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Japanese=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Japanese).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Chinese=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Chinese).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Taiwanese=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Taiwanese).Checked = True
                End If
                If Not (languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), System.StringComparison.OrdinalIgnoreCase) = -1) Then
                    Call PrintLog("  Registry->Korean=True", True)
                    _dcLanguage.Item(LanguageAvailableId.Korean).Checked = True
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Runs the registry step only when a PersistRegKey is configured. It then makes sure the
        ''' language the setup runs in is always among the install languages.
        ''' </summary>
        Private Sub IniCheckStatus()
            Try
                If Not String.IsNullOrEmpty(_setupsIni.Params.DialogInstallLanguage.PersistRegKey) Then
                    Call CheckAlreadyInstalledLanguages()
                End If

                If _dcLanguage.Item(_mainTemplateData.SetupLanguage).Checked = False Then
                    Call PrintLog("  Setuplanguage=Installlanguage " & _mainTemplateData.SetupLanguage.ToString & " is checked", True)
                    _dcLanguage.Item(_mainTemplateData.SetupLanguage).Checked = True
                End If
                ' Locking disables the setup-language box but does not set the "Disabled" tag. The
                ' click handler's re-check therefore does not cover it, and only the disabled
                ' state keeps it checked.
                If _setupsIni.Params.DialogSetupLanguage.LockInstallLanguage = True Then
                    Call PrintLog("  DialogSetupLanguage.LockInstallLanguage=" & _setupsIni.Params.DialogSetupLanguage.LockInstallLanguage, True)
                    Call PrintLog("  Setuplanguage=Installlanguage " & _mainTemplateData.SetupLanguage.ToString & " is checked and disabled", True)
                    _dcLanguage.Item(_mainTemplateData.SetupLanguage).Checked = True
                    _dcLanguage.Item(_mainTemplateData.SetupLanguage).Enabled = False
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Adds checks for each language flagged in the parsed DefaultLanguageSet, but only when
        ''' the raw DefaultLanguage text is non-empty. It never clears boxes already checked by the
        ''' registry or setup-language steps.
        ''' </summary>
        Private Sub IniDefaultLanguage()
            Dim languages As CommonParamFunction.LanguagesBoolean
            Try
                If Not String.IsNullOrEmpty(_setupsIni.Params.DialogInstallLanguage.DefaultLanguage) Then
                    languages = _setupsIni.Params.DialogInstallLanguage.DefaultLanguageSet
                    For Each itmLanguage As LanguageAvailableId In [Enum].GetValues(GetType(LanguageAvailableId))
                        If Not itmLanguage = LanguageAvailableId.None Then
                            If languages.LanguageStatus(itmLanguage) = True Then
                                Call PrintLog("  Default->" & itmLanguage.ToString & " is checked.", True)
                                _dcLanguage.Item(itmLanguage).Checked = True
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Runs last in the setup sequence, so every language flagged in MustLanguageSet ends
        ''' checked, disabled and tagged. CheckBoxLanguageClick uses that tag to keep the box
        ''' checked.
        ''' </summary>
        Private Sub IniMustLanguage()
            Dim languages As CommonParamFunction.LanguagesBoolean
            Try
                If Not String.IsNullOrEmpty(_setupsIni.Params.DialogInstallLanguage.MustLanguage) Then
                    languages = _setupsIni.Params.DialogInstallLanguage.MustLanguageSet
                    For Each itmLanguage As LanguageAvailableId In [Enum].GetValues(GetType(LanguageAvailableId))
                        If Not itmLanguage = LanguageAvailableId.None Then
                            If languages.LanguageStatus(itmLanguage) = True Then
                                Call PrintLog("  Must->" & itmLanguage.ToString & " is checked and gray.", True)
                                Call SetCheckBoxLanguageDisableTrue(itmLanguage)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Stacks the boxes whose setup-language flag is set, starting at German's original Top.
        ''' The step between rows is the designer gap between German and English. For example, with
        ''' German at 40 and English at 64 (offset 24), flagging only German and French puts German
        ''' at 40 and French at 64. Korean is placed before Taiwanese here.
        ''' </summary>
        Private Sub IniShowLanguagesOnlySupported()
            Dim top As Integer
            Dim offset As Integer
            Try
                top = _dcLanguage.Item(LanguageAvailableId.German).Top
                offset = _dcLanguage.Item(LanguageAvailableId.English).Top - _dcLanguage.Item(LanguageAvailableId.German).Top
                If _setupsIni.Params.DialogSetupLanguage.German Then
                    _dcLanguage.Item(LanguageAvailableId.German).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.German).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.English Then
                    _dcLanguage.Item(LanguageAvailableId.English).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.English).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.French Then
                    _dcLanguage.Item(LanguageAvailableId.French).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.French).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.Spanish Then
                    _dcLanguage.Item(LanguageAvailableId.Spanish).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.Spanish).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.Italian Then
                    _dcLanguage.Item(LanguageAvailableId.Italian).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.Italian).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.Japanese Then
                    _dcLanguage.Item(LanguageAvailableId.Japanese).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.Japanese).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.Chinese Then
                    _dcLanguage.Item(LanguageAvailableId.Chinese).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.Chinese).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.Korean Then
                    _dcLanguage.Item(LanguageAvailableId.Korean).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.Korean).Top = top
                    top = top + offset
                End If
                If _setupsIni.Params.DialogSetupLanguage.Taiwanese Then
                    _dcLanguage.Item(LanguageAvailableId.Taiwanese).Visible = True
                    _dcLanguage.Item(LanguageAvailableId.Taiwanese).Top = top
                    top = top + offset
                End If
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Shows the languages flagged in OrderLanguageSet and hides the rest, stacking visible
        ''' boxes 24 pixels apart from German's original Top. Rows follow the enum order from
        ''' Enum.GetValues, not the order of entries in the configuration.
        ''' </summary>
        Private Sub IniShowLanguages()
            Dim top As Integer
            Dim Languages As CommonParamFunction.LanguagesBoolean
            Try
                Languages = _setupsIni.Params.DialogInstallLanguage.OrderLanguageSet
                top = _dcLanguage.Item(LanguageAvailableId.German).Top
                For Each itmLanguage As LanguageAvailableId In [Enum].GetValues(GetType(LanguageAvailableId))
                    If Not itmLanguage = LanguageAvailableId.None Then
                        If Languages.LanguageStatus(itmLanguage) = True Then
                            Call PrintLog("  " & itmLanguage.ToString & " Visible=True", True)
                            _dcLanguage.Item(itmLanguage).Visible = True
                            _dcLanguage.Item(itmLanguage).Top = top
                            top = top + 24
                        Else
                            Call PrintLog("  " & itmLanguage.ToString & " Visible=False", True)
                            _dcLanguage.Item(itmLanguage).Visible = False
                        End If
                    End If
                Next
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Clears and enables every box except None before any rule applies, so each later step
        ''' starts from a known state. This also removes any lock left on the control from an
        ''' earlier use.
        ''' </summary>
        Private Sub IniStartLanguageControls()
            Try
                Call PrintLog("  DialogInstallLanguage.ShowInfoText=" & _setupsIni.Params.DialogInstallLanguage.ShowInfoText, True)
                If _setupsIni.Params.DialogInstallLanguage.ShowInfoText = True Then
                    _dcLanguage.LabelWarning.Visible = True
                    Call PrintLog("  ReadMeFile=" & _setupsIni.ReadMeFile, True)
                    If Not String.IsNullOrEmpty(_setupsIni.ReadMeFile) Then
                        ShowReadMeButton = True
                    End If
                End If
                For Each itmLanguage As LanguageAvailableId In [Enum].GetValues(GetType(LanguageAvailableId))
                    If Not itmLanguage = LanguageAvailableId.None Then
                        _dcLanguage.Item(itmLanguage).Checked = False
                        _dcLanguage.Item(itmLanguage).Enabled = True
                    End If
                Next
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Treats Indeterminate the same as Checked. Both Continue and the final selection count
        ''' such a box as chosen. The index is passed as the numeric enum value.
        ''' </summary>
        Private Function IsCheckBoxValueTrue(ByVal index As Integer) As Boolean
            If ((_dcLanguage.Item(index).CheckState = Windows.Forms.CheckState.Indeterminate) OrElse (_dcLanguage.Item(index).CheckState = Windows.Forms.CheckState.Checked)) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns True as soon as any 639-style name occurs in the string. Unlike
        ''' CheckLanguagesNew, it uses String.IndexOf without a comparison argument, which is
        ''' case-sensitive. Empty input and any exception both give False, which selects the
        ''' Chr-style reading.
        ''' </summary>
        Private Function IsNewLanguageSetting(ByVal language As String) As Boolean
            Try
                If Not String.IsNullOrEmpty(language) Then
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.German639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.English639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.French639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Italian639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Spanish639)) = -1) Then
                        Return True
                    End If
                    If Not (language.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese639)) = -1) Then
                        Return True
                    End If
                End If
                Return (False)
            Catch ex As Exception
                Call PrintLogError(ex, "")
                Return (False)
            End Try
        End Function

        ''' <summary>
        ''' Writes the semicolon-separated selection to the registry location that
        ''' CheckAlreadyInstalledLanguages reads. A later run can then restore the choice with the
        ''' 639-style reading.
        ''' </summary>
        Private Sub PersistRegKey()
            Try
                Dim varReg As New SystemClasses.Registry(SystemClasses.Registry.RegView.ModeSameAsApplication)

                varReg.SetRegPath(SystemClasses.Registry.KnownRegPath.Siemens, New String() {_setupsIni.Params.DialogInstallLanguage.PersistRegKey})
                varReg.SetRegView(False)
                varReg.SetValue(SystemClasses.Registry.KnownRegStringValue.Language, _selectedInstallLanguage)

            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Marks a must-language. Checked plus disabled stops the user from clearing it, and the
        ''' "Disabled" tag lets CheckBoxLanguageClick restore it.
        ''' </summary>
        Private Sub SetCheckBoxLanguageDisableTrue(ByVal languageId As LanguageAvailableId)
            Try
                _dcLanguage.Item(languageId).Checked = True
                _dcLanguage.Item(languageId).Enabled = False
                _dcLanguage.Item(languageId).Tag = "Disabled"
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds both selection strings from scratch so repeated Next presses do not accumulate
        ''' entries. SelInstallLanguageSet is cleared first, so it stays Nothing if the rebuild
        ''' fails.
        ''' </summary>
        Private Sub SetCheckedLanguage()
            Try
                _selectedInstallLanguageClassic = String.Empty
                _selectedInstallLanguage = String.Empty
                _mainTemplateData.SelInstallLanguageSet = Nothing
                For Each itmLanguage As LanguageAvailableId In [Enum].GetValues(GetType(LanguageAvailableId))
                    If Not itmLanguage = LanguageAvailableId.None Then
                        If IsCheckBoxValueTrue(CInt(itmLanguage)) Then
                            Call SetSelectedInstallLanguage(itmLanguage)
                        End If
                    End If
                Next
                If Not String.IsNullOrEmpty(_selectedInstallLanguage) Then
                    ' Drops the trailing semicolon. For example, with German and English checked,
                    ' "<German639>;<English639>;" becomes "<German639>;<English639>". With nothing
                    ' checked, the string stays empty.
                    _selectedInstallLanguage = _selectedInstallLanguage.Substring(0, _selectedInstallLanguage.Length - 1)
                End If

                Call PrintLog("  Selected install languages=" & _selectedInstallLanguage, True)
                Call PrintLog("  Selected install languages classic=" & _selectedInstallLanguageClassic, True)

                ' The classic form goes both to the global PInstallLanguage and to the template
                ' data. The parsed boolean set is derived from the semicolon form.
                PublicVariable.PInstallLanguage = _selectedInstallLanguageClassic
                _mainTemplateData.SelInstallLanguageClassic = _selectedInstallLanguageClassic
                _mainTemplateData.SelInstallLanguage = _selectedInstallLanguage
                _mainTemplateData.SelInstallLanguageSet = _commonParamFunction.GetLanguageBoolean(_selectedInstallLanguage)


            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Starts from False and stops at the first selected box. With no box checked or
        ''' indeterminate, Continue stays disabled.
        ''' </summary>
        Private Sub SetContinueButton()
            Try
                _isButtonContinueEnabled = False
                For Each itmLanguage As LanguageAvailableId In [Enum].GetValues(GetType(LanguageAvailableId))
                    If Not itmLanguage = LanguageAvailableId.None Then
                        If IsCheckBoxValueTrue(CInt(itmLanguage)) Then
                            _isButtonContinueEnabled = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Gives each product in the SSF product list the selected classic languages when they
        ''' overlap with that product's available languages. Otherwise the product gets English in
        ''' its Chr-style name, and the same happens when the selection is empty.
        ''' </summary>
        Private Sub SetProductsLanguage()
            Try
                For Each itmProduct As SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values
                    If CommonFunction.HaveCommonLanguages(_selectedInstallLanguageClassic, itmProduct.AvailableLanguages) Then
                        If String.IsNullOrEmpty(_selectedInstallLanguageClassic) Then
                            itmProduct.Languages = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                        Else
                            itmProduct.Languages = _selectedInstallLanguageClassic
                        End If
                    Else
                        itmProduct.Languages = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                    End If
                Next
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Appends one language to both strings, in the order the caller visits the enum. The
        ''' 639-style form gets a trailing semicolon and the classic form gets no separator. None
        ''' and any other value fall through unchanged.
        ''' </summary>
        Private Sub SetSelectedInstallLanguage(ByVal language As LanguageAvailableId)
            Try
                Select Case language
                    Case LanguageAvailableId.German
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.German639) & ";"
                    Case LanguageAvailableId.English
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.English639) & ";"
                    Case LanguageAvailableId.French
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.French639) & ";"
                    Case LanguageAvailableId.Spanish
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Spanish639) & ";"
                    Case LanguageAvailableId.Italian
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Italian639) & ";"
                    Case LanguageAvailableId.Japanese
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese639) & ";"
                    Case LanguageAvailableId.Chinese
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese639) & ";"
                    Case LanguageAvailableId.Taiwanese
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese639) & ";"
                    Case LanguageAvailableId.Korean
                        _selectedInstallLanguageClassic = _selectedInstallLanguageClassic & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr)
                        _selectedInstallLanguage = _selectedInstallLanguage & PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean639) & ";"
                End Select
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Fills the warning label and every language caption from the resource table, so the texts
        ''' follow the active resources rather than fixed strings.
        ''' </summary>
        Private Sub SetTexts()
            Try
                _dcLanguage.LabelWarning.Text = _resources.GetResource(Resources.ResourceId.Languagetext)
                _dcLanguage.Item(LanguageAvailableId.German).Text = _resources.GetResource(Resources.ResourceId.German)
                _dcLanguage.Item(LanguageAvailableId.English).Text = _resources.GetResource(Resources.ResourceId.English)
                _dcLanguage.Item(LanguageAvailableId.French).Text = _resources.GetResource(Resources.ResourceId.French)
                _dcLanguage.Item(LanguageAvailableId.Spanish).Text = _resources.GetResource(Resources.ResourceId.Spanish)
                _dcLanguage.Item(LanguageAvailableId.Italian).Text = _resources.GetResource(Resources.ResourceId.Italian)
                _dcLanguage.Item(LanguageAvailableId.Japanese).Text = _resources.GetResource(Resources.ResourceId.Japanese)
                _dcLanguage.Item(LanguageAvailableId.Chinese).Text = _resources.GetResource(Resources.ResourceId.Chinese)
                _dcLanguage.Item(LanguageAvailableId.Taiwanese).Text = _resources.GetResource(Resources.ResourceId.Taiwanese)
                _dcLanguage.Item(LanguageAvailableId.Korean).Text = _resources.GetResource(Resources.ResourceId.Korean)
            Catch ex As Exception
                Call PrintLogError(ex, "")
            End Try
        End Sub

    End Class

End Namespace
