' Runs the setup-language selection dialog, connecting a dialog control that holds one option
' button per language to the shared setup state. Initialize must run first: it takes the language
' handling, resources and the ini object from the main template data, and it records the current
' language. InitializeDialog then stacks the options enabled in the ini, with no gaps for the
' hidden ones, and checks the default option. LanguageOptionClick pushes a user's choice into the
' global default, the template data, the language handling, the resources and the ini.
' NextDialogAction runs the administrator check and always returns False.
Option Strict Off
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicVariable
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicConst

Namespace UI.DialogBL

    '''     Class:     BlSetupLanguage

    Friend NotInheritable Class BlSetupLanguage
        ''' <summary>
        ''' Indexed by LanguageAvailableId to reach each option button; PicImageControl gives the
        ''' matching image for Japanese, Chinese, Taiwanese and Korean.
        ''' </summary>
        Private _dcSetupLanguage As DcSetupLanguage
        Private _setupsIni As SetupsIni2
        Private _languageHandling As Language.LanguageHandling
        Private _resources As Resources
        Private _mainTemplateData As Main.MainTemplateData
        ''' <summary>
        ''' Set only by InitializeDialog, so Initialize keeps copying references on every call until
        ''' the dialog has been laid out once.
        ''' </summary>
        Private _initializedDialog As Boolean
        ''' <summary>
        ''' Language name reported by the language handling during Initialize; the Asian options
        ''' compare it case-insensitively to decide whether they are enabled.
        ''' </summary>
        Private _currentLanguage As String

        Public Property IsTest As Boolean

        Private Sub CheckDefaultLanguage()
            ''' *****************************************
            ''' Description:Checks if the PDefaultLanguage
            ''' variable has been set from the commandline
            ''' if not it takes the Engish as default
            ''' *****************************************
            Try
                ' When no default was given, English is checked and becomes the global default,
                ' but it gets no focus; a given default is checked and also focused.
                If PDefaultLanguage = LanguageAvailableId.None Then
                    _dcSetupLanguage(LanguageAvailableId.English).Checked = True
                    PDefaultLanguage = LanguageAvailableId.English
                Else
                    _dcSetupLanguage(PDefaultLanguage).Checked = True
                    _dcSetupLanguage(PDefaultLanguage).Focus()
                End If


            Catch ex As Exception
                ' Failures such as an index the control cannot resolve are logged and swallowed,
                ' so the dialog still opens.
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Must run before InitializeDialog, because the layout reads _setupsIni and
        ''' _currentLanguage, which are filled here.
        ''' </summary>
        Public Sub Initialize(ByRef mainTemplateData As Main.MainTemplateData)
            Try
                If _initializedDialog = False Then
                    _mainTemplateData = mainTemplateData
                    _languageHandling = mainTemplateData.LanguageHandling
                    _resources = mainTemplateData.Resources
                    _setupsIni = mainTemplateData.Setupsini2
                    _currentLanguage = _languageHandling.GetCurrentLanguage
                End If

                ' Written on every call, even after the dialog has been initialized.
                PrintLogHeader("Setuplanguage Dialog", False)

            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Runs its body only once; the layout must come before CheckDefaultLanguage so the default
        ''' is checked after the visibility and enabled states are set.
        ''' </summary>
        Public Sub InitializeDialog(ByRef dcSetupLanguage As DcSetupLanguage)

            Try
                If _initializedDialog = False Then
                    _dcSetupLanguage = dcSetupLanguage
                    IniShowLanguages()
                    CheckDefaultLanguage()
                    _initializedDialog = True
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        Public Function NextDialogAction() As Boolean
            ' The method's only work is this admin check on the template data; the fixed False
            ' return goes back to the caller.
            PSystemExtensions.CheckIfUserIsAdmin(_mainTemplateData)

            Return False
        End Function
        Private Sub SetOptionControlAsiaLang(ByRef languageId As LanguageAvailableId, ByVal position As Integer, ByVal languageConstName As String)
            ''' ***************************************************************************
            ''' Funktion :      Sets the OptionControl and the imageControl
            ''' ***************************************************************************
            Try
                'Set checkbocControl(OptionControl) And ImageControl (picControl)
                _dcSetupLanguage.PicImageControl(languageId).Visible = True
                ' The image and the option button share the same Top so they stay on one row after
                ' restacking.
                _dcSetupLanguage.PicImageControl(languageId).Top = position
                _dcSetupLanguage(languageId).Top = position
                _dcSetupLanguage(languageId).Visible = True
                ' Starts disabled; an Asian option is enabled only if the virtual install ini is
                ' initialized or if it matches the current language.
                _dcSetupLanguage(languageId).Enabled = False
                If PMainTemplateData.VirtualInstIni.IsInitialized Then
                    _dcSetupLanguage(languageId).Enabled = True
                Else
                    ' Default for Chinese is chinese simplified
                    If languageId = LanguageAvailableId.Chinese Then
                        ' Chinese also counts as matching when the current language is "Chinese
                        ' (Simplified)", not only the listed Chinese constant name.
                        If String.Equals(_currentLanguage, ListLanguageConstNames(LanguageConstNames.Chinese), StringComparison.OrdinalIgnoreCase) OrElse
                            String.Equals(_currentLanguage, "Chinese (Simplified)", StringComparison.OrdinalIgnoreCase) Then
                            _dcSetupLanguage(languageId).Enabled = True
                        End If
                    Else
                        ' For example, with a current language equal to the Japanese constant
                        ' name, Japanese is enabled while Korean and Taiwanese stay disabled.
                        If String.Equals(_currentLanguage, languageConstName, StringComparison.OrdinalIgnoreCase) Then
                            _dcSetupLanguage(languageId).Enabled = True
                        End If
                    End If
                End If

            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub SetOptionLanguageControl(ByRef languageId As LanguageAvailableId, ByVal position As Integer)
            ''' ***************************************************************************
            ''' Funktion : Sets the OptionControl and the imageControl
            ''' ***************************************************************************
            Try

                ' The four Asian languages go through the conditional enable and image logic; all
                ' other languages are always shown and enabled and get no image handling.
                Select Case languageId
                    Case LanguageAvailableId.Japanese
                        SetOptionControlAsiaLang(languageId, position, ListLanguageConstNames(LanguageConstNames.Japanese))
                    Case LanguageAvailableId.Chinese
                        SetOptionControlAsiaLang(languageId, position, ListLanguageConstNames(LanguageConstNames.Chinese))
                    Case LanguageAvailableId.Taiwanese
                        SetOptionControlAsiaLang(languageId, position, ListLanguageConstNames(LanguageConstNames.Taiwanese))
                    Case LanguageAvailableId.Korean
                        SetOptionControlAsiaLang(languageId, position, ListLanguageConstNames(LanguageConstNames.Korean))
                    Case Else
                        _dcSetupLanguage(languageId).Visible = True
                        _dcSetupLanguage(languageId).Enabled = True
                        _dcSetupLanguage(languageId).Top = position
                End Select

            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        Public Sub LanguageOptionClick(ByVal languageId As LanguageAvailableId)
            Try
                ' Stores the choice in both the global default and the template data before the
                ' language keys are looked up.
                PDefaultLanguage = languageId
                _mainTemplateData.SetupLanguage = languageId

                ' The code page key is converted to an integer for the language handling, while
                ' the ISO 639 key on the next line goes to the resources as returned.
                _languageHandling.LanguageId = CInt(GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.CodePage, LanguageAvailableId.None))
                _resources.SetLanguageItem(GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.Iso639, LanguageAvailableId.None))
                ' Receives the enum member name, for example "French" for
                ' LanguageAvailableId.French.
                _setupsIni.SetLanguageDepent(languageId.ToString)
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniShowLanguages()
            Try

                ' Layout starts at German's designer position, and the spacing between rows is the
                ' designer gap from German to English.
                Dim position As Integer = _dcSetupLanguage(LanguageAvailableId.German).Top
                ' For example, German Top 40 and English Top 64 give a step of 24. If German is
                ' disabled in the ini, English moves up to 40 and French to 64.
                Dim diffPosition As Integer = _dcSetupLanguage(LanguageAvailableId.English).Top - _dcSetupLanguage(LanguageAvailableId.German).Top


                'German
                If _setupsIni.Params.DialogSetupLanguage.German Then
                    SetOptionLanguageControl(LanguageAvailableId.German, position)
                    ' The position advances only for a shown language, so hidden ones leave no
                    ' empty row.
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.German).Visible = False
                End If

                'English
                If _setupsIni.Params.DialogSetupLanguage.English Then
                    SetOptionLanguageControl(LanguageAvailableId.English, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.English).Visible = False
                End If
                'French
                If _setupsIni.Params.DialogSetupLanguage.French Then
                    SetOptionLanguageControl(LanguageAvailableId.French, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.French).Visible = False
                End If
                'Spanish
                If _setupsIni.Params.DialogSetupLanguage.Spanish Then
                    SetOptionLanguageControl(LanguageAvailableId.Spanish, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.Spanish).Visible = False
                End If
                'Italian
                If _setupsIni.Params.DialogSetupLanguage.Italian Then
                    SetOptionLanguageControl(LanguageAvailableId.Italian, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.Italian).Visible = False
                End If
                'Japanese
                If _setupsIni.Params.DialogSetupLanguage.Japanese Then
                    SetOptionLanguageControl(LanguageAvailableId.Japanese, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.Japanese).Visible = False
                    ' The Asian languages have an image as well, so a disabled Asian option hides
                    ' both the button and its picture.
                    _dcSetupLanguage.PicImageControl(LanguageAvailableId.Japanese).Visible = False
                End If
                'Chinese
                If _setupsIni.Params.DialogSetupLanguage.Chinese Then
                    SetOptionLanguageControl(LanguageAvailableId.Chinese, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.Chinese).Visible = False
                    _dcSetupLanguage.PicImageControl(LanguageAvailableId.Chinese).Visible = False
                End If
                'Korean
                If _setupsIni.Params.DialogSetupLanguage.Korean Then
                    SetOptionLanguageControl(LanguageAvailableId.Korean, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.Korean).Visible = False
                    _dcSetupLanguage.PicImageControl(LanguageAvailableId.Korean).Visible = False
                End If
                'Taiwanese
                If _setupsIni.Params.DialogSetupLanguage.Taiwanese Then
                    SetOptionLanguageControl(LanguageAvailableId.Taiwanese, position)
                    position += diffPosition
                Else
                    _dcSetupLanguage(LanguageAvailableId.Taiwanese).Visible = False
                    _dcSetupLanguage.PicImageControl(LanguageAvailableId.Taiwanese).Visible = False
                End If
            Catch ex As Exception
                ' An exception stops the layout at the failing language, and the options after it
                ' keep their designer state.
                PrintLogError(ex, "")
            End Try
        End Sub
    End Class
End Namespace
