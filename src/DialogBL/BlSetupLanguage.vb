' Drives the setup language dialog. It reads each language's status from the setups ini, shows,
' hides or greys out the matching option button, and for Japanese, Chinese, Korean and Taiwanese
' also the picture control. It then packs the buttons that are still shown into a gap-free
' vertical column and checks the option for the current default language. Initialize must run
' first, because it caches the references from the main template data that every other method
' uses. LanguageOptionClick pushes a newly chosen language into the shared default language, the
' language handling, the resources and the ini language section.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SetupsIniEnums
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Language
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports PublicVariable = Siemens.Automation.Setup.RaSetup.StaticClasses.PublicVariable

Namespace DialogBL
    Friend NotInheritable Class BlSetupLanguage
#Region "member"

        Property IsTest As Boolean
        ''' <summary>
        ''' These references are assigned only in Initialize and stay Nothing until then, so calling
        ''' the other methods first ends in their Catch blocks.
        ''' </summary>
        Private _dcSetupLanguage As DcSetupLanguage
        Private _setupsIni As ParameterFiles.SetupsIni
        Private _languageHandling As LanguageHandling
        Private _resources As ParameterFiles.Resources
        Private _mainTemplateData As MainTemplateData
#End Region

        Public Sub Initialize(ByRef dcSetupLanguage As DcSetupLanguage, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcSetupLanguage = dcSetupLanguage
                _setupsIni = mainTemplateData.Setupsini
                _mainTemplateData = mainTemplateData
                _languageHandling = mainTemplateData.LanguageHandling
                _resources = mainTemplateData.Resources

                'buttons in Y
                Dim currentButtonPosition As Integer = _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.German).Top
                ' The spacing is measured before any Top is changed. Once English has been moved,
                ' this difference would no longer be the designer spacing. For example, German at
                ' 40 and English at 64 gives a step of 24.
                Dim yOffset As Integer = _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Top - _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.German).Top

                ' SetLanguageStatus applies the visibility and enabled state and also reports
                ' whether the button takes a slot. Only Hide or an exception returns False, so a
                ' hidden French button lets Spanish move up into French's slot. With the example
                ' above and French hidden, the buttons land at German 40, English 64 and Spanish
                ' 88.
                If SetLanguageStatus(RsEnums.LanguageAvailableId.German) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.German).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                If SetLanguageStatus(RsEnums.LanguageAvailableId.English) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                If SetLanguageStatus(RsEnums.LanguageAvailableId.French) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.French).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                If SetLanguageStatus(RsEnums.LanguageAvailableId.Spanish) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Spanish).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                If SetLanguageStatus(RsEnums.LanguageAvailableId.Italian) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Italian).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                ' The four languages that have a picture control move it to the same Top as their
                ' option, so the image stays level with its button.
                If SetLanguageStatus(RsEnums.LanguageAvailableId.Japanese) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Japanese).Top = currentButtonPosition
                    _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Japanese).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                If SetLanguageStatus(RsEnums.LanguageAvailableId.Chinese) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Chinese).Top = currentButtonPosition
                    _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Chinese).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                If SetLanguageStatus(RsEnums.LanguageAvailableId.Korean) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Korean).Top = currentButtonPosition
                    _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Korean).Top = currentButtonPosition
                    currentButtonPosition += yOffset
                End If

                ' Taiwanese is the last slot, so the position is not advanced after it.
                If SetLanguageStatus(RsEnums.LanguageAvailableId.Taiwanese) Then
                    _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Taiwanese).Top = currentButtonPosition
                    _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Taiwanese).Top = currentButtonPosition
                End If

                'Show the correct language button value
                ShowLanguages()
            Catch ex As Exception
                ' An exception is logged and swallowed, so the dialog can be left partly laid out
                ' with the rest of the buttons at their designer positions.
                Call CommonFunction.PrintLogError(Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' This always returns False, whatever the admin check finds; any effect of the check comes
        ''' only from inside CheckIfUserIsAdmin.
        ''' </summary>
        Public Function NextDialogAction() As Boolean
            Call PublicInstances.PSystemExtensions.CheckIfUserIsAdmin(_mainTemplateData)
            Return False
        End Function


        ''' <summary>
        ''' The chosen id is stored only in the shared PDefaultLanguage. Both key lookups below
        ''' receive None rather than intActualLanguage, so the id reaches them only through that
        ''' shared value set just before.
        ''' </summary>
        Public Sub LanguageOptionClick(ByVal intActualLanguage As RsEnums.LanguageAvailableId)
            Try
                PublicVariable.PDefaultLanguage = intActualLanguage
                ' The code-page key is converted with CType. A value that is not numeric throws
                ' into the Catch, and by then PDefaultLanguage has already changed while the
                ' resources and the ini have not.
                _languageHandling.LanguageId = CType(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.CodePage, RsEnums.LanguageAvailableId.None), Int32)
                ' The resources get the ISO 639 key, while the language handling above gets the
                ' code page, so both are updated from the same default language.
                _resources.SetLanguageItem(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.Iso639, RsEnums.LanguageAvailableId.None))

                '-> resources will be reread in readlanguagesection
                _setupsIni.ReadLanguageSection("")
            Catch ex As Exception
                Call CommonFunction.PrintLogError(Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' 1.Check if the language is enabled/visible/disabled/hide
        ''' 2.Set the UI accordingly
        ''' </summary>
        '''
        Private Function SetLanguageStatus(ByRef languageId As RsEnums.LanguageAvailableId) As Boolean
            SetLanguageStatus = True
            Dim currentLanguage As String = String.Empty

            Try
                SetLanguageStatus = True

                ' The stored integer is cast to SetupLanguageStatus, so a number that matches no
                ' member falls through to Case Else.
                Select Case CType(_setupsIni.ListSetupLanguage(CType(languageId, Int32)), SetupLanguageStatus)
                    Case SetupLanguageStatus.Enable
                        _dcSetupLanguage.LanguageOption(languageId).Visible = True
                        _dcSetupLanguage.LanguageOption(languageId).Enabled = True
                        ' Japanese starts disabled even when the ini enables it. It is enabled
                        ' again only if the virtual install ini is initialized, or if the current
                        ' language equals the Japanese constant name with case ignored. For
                        ' example, with the ini not initialized and the current language English,
                        ' the button stays visible but greyed.
                        If languageId = RsEnums.LanguageAvailableId.Japanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Japanese).Visible = True

                            'this case is only for managed of multi-user mgr
                            '1. init--> enabled =true -> has to be disabled directly, and enabled if the process managed reached the multi user dialog and back 
                            '2  not initiated -> disabled  enabled= false
                            '3  the availability depends only of the current language --> first startup current language= japanese -> enabled = true
                            '                                                         --> current language = english the choice can be selected = enabled
                            _dcSetupLanguage.LanguageOption(languageId).Enabled = False
                            If PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized = True Then
                                _dcSetupLanguage.LanguageOption(languageId).Enabled = True
                            Else
                                ' This check is reached only when the virtual install ini is not
                                ' initialized; if it is initialized, the button is enabled without
                                ' looking at the current language.
                                If String.Equals(_languageHandling.GetCurrentLanguage(), PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese), StringComparison.OrdinalIgnoreCase) Then
                                    _dcSetupLanguage.LanguageOption(languageId).Enabled = True
                                End If
                            End If
                        End If

                        ' Chinese has no initialization override. It is enabled only when the
                        ' current language equals the Chinese constant name or the literal
                        ' "Chinese (Simplified)", in both cases with case ignored.
                        If languageId = RsEnums.LanguageAvailableId.Chinese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Chinese).Visible = True

                            _dcSetupLanguage.LanguageOption(languageId).Enabled = False
                            ' The current language is fetched once here and used for both
                            ' comparisons.
                            currentLanguage = _languageHandling.GetCurrentLanguage()
                            If String.Equals(currentLanguage, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(currentLanguage, "Chinese (Simplified)", StringComparison.OrdinalIgnoreCase) Then
                                _dcSetupLanguage.LanguageOption(languageId).Enabled = True
                            End If
                        End If

                        ' Taiwanese follows the same gating: it is visible, and it is enabled only
                        ' when the current language matches its constant name.
                        If languageId = RsEnums.LanguageAvailableId.Taiwanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Taiwanese).Visible = True

                            _dcSetupLanguage.LanguageOption(languageId).Enabled = False
                            If String.Equals(_languageHandling.GetCurrentLanguage(), PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese), StringComparison.OrdinalIgnoreCase) Then
                                _dcSetupLanguage.LanguageOption(languageId).Enabled = True
                            End If
                        End If

                        ' Korean uses the same rule as Taiwanese; with any other current language
                        ' its option is shown but cannot be selected.
                        If languageId = RsEnums.LanguageAvailableId.Korean Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Korean).Visible = True

                            _dcSetupLanguage.LanguageOption(languageId).Enabled = False
                            If String.Equals(_languageHandling.GetCurrentLanguage(), PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean), StringComparison.OrdinalIgnoreCase) Then
                                _dcSetupLanguage.LanguageOption(languageId).Enabled = True
                            End If
                        End If


                    ' Disable keeps the button visible and greyed out. Because the return value
                    ' stays True, Initialize still gives it a slot in the column.
                    Case SetupLanguageStatus.Disable
                        _dcSetupLanguage.LanguageOption(languageId).Visible = True
                        _dcSetupLanguage.LanguageOption(languageId).Enabled = False

                        ' Shown but disabled options still display their picture control, so the
                        ' image stays next to the greyed button.
                        If languageId = RsEnums.LanguageAvailableId.Japanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Japanese).Visible = True
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Chinese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Chinese).Visible = True
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Taiwanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Taiwanese).Visible = True
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Korean Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Korean).Visible = True
                        End If

                    ' Hide clears both Visible and Enabled for the option and for any picture
                    ' control.
                    Case SetupLanguageStatus.Hide
                        _dcSetupLanguage.LanguageOption(languageId).Visible = False
                        _dcSetupLanguage.LanguageOption(languageId).Enabled = False

                        ' False makes Initialize skip this button's repositioning, so the next
                        ' shown language takes over its slot.
                        SetLanguageStatus = False

                        If languageId = RsEnums.LanguageAvailableId.Japanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Japanese).Visible = False
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Chinese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Chinese).Visible = False
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Taiwanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Taiwanese).Visible = False
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Korean Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Korean).Visible = False
                        End If

                    ' Any other status value shows and enables the button with none of the
                    ' current-language gating that Enable applies to the four picture languages.
                    Case Else
                        _dcSetupLanguage.LanguageOption(languageId).Visible = True
                        _dcSetupLanguage.LanguageOption(languageId).Enabled = True

                        If languageId = RsEnums.LanguageAvailableId.Japanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Japanese).Visible = True
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Chinese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Chinese).Visible = True
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Taiwanese Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Taiwanese).Visible = True
                        End If

                        If languageId = RsEnums.LanguageAvailableId.Korean Then
                            _dcSetupLanguage.PicImageControl(RsEnums.LanguageAvailableId.Korean).Visible = True
                        End If
                End Select
            Catch ex As Exception
                ' On an error the language is treated like a hidden one for layout, even though
                ' its controls keep whatever state they had before.
                Call CommonFunction.PrintLogError(Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "", ex)
                SetLanguageStatus = False
            End Try
        End Function

        ''' <summary>
        ''' Only the option for PDefaultLanguage is checked and focused, and only when it is
        ''' enabled. If that option is disabled, for instance Korean while the current language is
        ''' English, no option is checked and PDefaultLanguage is left unchanged.
        ''' </summary>
        Private Sub ShowLanguages()
            Try
                Select Case PublicVariable.PDefaultLanguage
                    Case RsEnums.LanguageAvailableId.German
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.German).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.German).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.German).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.English
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.French
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.French).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.French).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.French).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.Spanish
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Spanish).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Spanish).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Spanish).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.Italian
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Italian).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Italian).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Italian).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.Japanese
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Japanese).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Japanese).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Japanese).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.Chinese
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Chinese).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Chinese).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Chinese).Focus()
                        End If
                    Case RsEnums.LanguageAvailableId.Taiwanese
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Taiwanese).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Taiwanese).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Taiwanese).Focus()
                        End If

                    Case RsEnums.LanguageAvailableId.Korean
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Korean).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Korean).Checked = True
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.Korean).Focus()
                        End If
                    ' Any other default value, such as None, falls back to English when English is
                    ' enabled. This branch also rewrites PDefaultLanguage to English, so a later
                    ' LanguageOptionClick or key lookup sees a concrete language. Unlike the other
                    ' branches, it does not set focus.
                    Case Else
                        If _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Enabled = True Then
                            _dcSetupLanguage.LanguageOption(RsEnums.LanguageAvailableId.English).Checked = True
                            PublicVariable.PDefaultLanguage = RsEnums.LanguageAvailableId.English
                        End If
                End Select
            Catch ex As Exception
                ' Errors are only logged, so PDefaultLanguage may be left unchanged and no option
                ' checked.
                Call CommonFunction.PrintLogError(Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "", ex)
            End Try
        End Sub
    End Class
End Namespace
