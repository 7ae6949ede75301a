' Drives a language-selection dialog: it decides which language check boxes to show and where,
' pre-checks them from several sources, and turns the final ticks into a language string that is
' pushed into every product. Initialize must run first, because it stores the dialog control, the
' settings file data and the product lists that every other method reads. Check-box clicks then go
' through CheckBoxLanguageClick, which keeps the continue flag and the Chinese/Taiwanese
' exclusivity up to date. NextDialogAction and PreviousDialogAction both rebuild the selection
' with GetTrueLanguage and write it into the products and the default copy. NextDialogAction also
' updates the global install language and can save it to the registry, where
' CheckAlreadyInstalledLanguages reads it back on a later run.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.Maintenance
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace DialogBL
''' <summary>
''' Business logic behind the language dialog, driving a DcLanguage control that is indexed by
''' RsEnums.LanguageAvailableId. Each language is matched by a case-insensitive substring search of
''' its name from PublicConst.ListLanguageConstNames inside a concatenated language string, so the
''' same matching rule is used for settings-file values, registry values, product language lists and
''' the global install language.
''' </summary>
Friend NotInheritable Class BlLanguage
    ''' <summary>
    ''' When True, ReadmeBtnClick ignores the configured readme and opens a fixed local log file
    ''' instead.
    ''' </summary>
    Public Property IsTest As Boolean
    ''' <summary>
    ''' Set to True only in Initialize, when notes are shown and the settings file names a readme
    ''' file; nothing in this class sets it back to False.
    ''' </summary>
    Public Property ShowReadMeButon As Boolean

    ''' <summary>
    ''' The dialog's language check boxes; Initialize sets it, and every other method assumes it is
    ''' set.
    ''' </summary>
    Private WithEvents _dcLanguage As DcLanguage
    Private _setupsIni As SetupsIni
    Private _ssfProducts As SsfProducts
    Private _resources As Resources
    ''' <summary>
    ''' Backs EnableButtonContinue; only CheckBoxLanguageClick writes it, so it reflects the state
    ''' after the most recent click.
    ''' </summary>
    Private _isEnableButtonContinue As Boolean
    Private _ssfMain As SsfMain

    ''' <summary>
    ''' Holds the readme viewer created on each ReadmeBtnClick; it is disposed after its modal
    ''' display closes.
    ''' </summary>
    Private _dialogWordpadWait As DialogWordpadWait

    ''' <summary>
    ''' True when at least one language box was checked or indeterminate at the last click.
    ''' </summary>
    Public ReadOnly Property EnableButtonContinue As Boolean
        Get
            Return _isEnableButtonContinue
        End Get
    End Property

    ''' <summary>
    ''' Fixed resource id for the dialog heading; the caller resolves the text.
    ''' </summary>
    Public ReadOnly Property DialogTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Languageinstruction
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Languageinstruction2
        End Get
    End Property

    ''' <summary>
    ''' Handles a click on the box at index. First it re-checks any box tagged "Disabled" by
    ''' SetCheckBoxLanguageDisableTrue, so must-install languages cannot be cleared. Then it
    ''' recomputes the continue flag from all boxes. Unless the settings file sets IlNoToggleChsTw,
    ''' ticking Chinese clears Taiwanese and the other way round. Errors are logged, not rethrown.
    ''' </summary>
    Public Sub CheckBoxLanguageClick(ByRef index As Integer)
        Try
            Dim i As Short
            Dim enable As Boolean = False

            ' Tag is Nothing for ordinary boxes, so the test on Nothing comes before ToString to
            ' avoid a null reference.
            If _dcLanguage(index).Tag IsNot Nothing Then
                If _dcLanguage(index).Tag.ToString() = "Disabled" Then
                    _dcLanguage(index).Checked = True
                End If
            End If

            ' Stops at the first box whose state counts as selected; one checked language is
            ' enough to enable the continue button.
            For i = RsEnums.LanguageAvailableId.German To RsEnums.LanguageAvailableId.Taiwanese
                If IsCheckBoxValueTrue(i) Then
                    enable = True
                    Exit For
                End If
            Next i

            _isEnableButtonContinue = enable

            ' Exclusivity only reacts to the box that was just clicked, and only when that box
            ' ended up selected; unticking Chinese leaves Taiwanese alone.
            If _setupsIni.IlNoToggleChsTw = False Then

                Select Case index
                    Case RsEnums.LanguageAvailableId.Chinese
                        If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Chinese) = True Then
                            _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Checked = False
                        End If

                    Case RsEnums.LanguageAvailableId.Taiwanese
                        If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Taiwanese) = True Then
                            _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Checked = False
                        End If
                End Select

            End If

        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "CheckBoxLanguageClick", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before any other public method, since it stores every reference they use. The steps
    ''' build on each other: labels, then layout, then a reset of all boxes to unchecked and
    ''' enabled. After that, pre-checks are added from the default language, the global install
    ''' language, the saved registry value and the settings file. The locked and must rules come
    ''' last, so their disabled boxes are not touched by later steps. Each pre-check step only sets
    ''' boxes to checked, so their results add up rather than replace each other.
    ''' </summary>
    Public Sub Initialize(ByRef dcLanguage As DcLanguage, ByRef mainTemplateData As MainTemplateData)
        Dim installLanguage As String = String.Empty

        Try
            _dcLanguage = dcLanguage
            _setupsIni = mainTemplateData.Setupsini
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts
            _ssfMain = mainTemplateData.SsfMain
            _resources = mainTemplateData.Resources


            ' Texts are set before layout and checking, so each box already shows its language
            ' name when it is made visible.
            SetTexts()

            Dim logHeader As String = "Language Dialog"
            CommonFunction.PrintLogHeader(logHeader)

            ' With notes shown, the warning label takes the space above the boxes; without them,
            ' German is moved up to Top 80, and ShowLanguages then stacks the others from that
            ' position.
            If _setupsIni.ShowNotesInLanguageDialog = True Then
                _dcLanguage.LabelWarning.Visible = True

                If String.IsNullOrEmpty(_setupsIni.GetReadmeFile()) = False Then
                    ShowReadMeButon = True
                End If
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.German).Top = 80
            End If

            ' Clears any earlier state, including boxes disabled by an earlier run, before the
            ' pre-check steps below set it again.
            For index As Integer = CInt(RsEnums.LanguageAvailableId.German) To CInt(RsEnums.LanguageAvailableId.Taiwanese)
                _dcLanguage(index).Checked = False
                _dcLanguage(index).Enabled = True
            Next index

            ' A non-empty IlOrder in the settings file replaces the list built from the products.
            ' Otherwise the dialog offers the union of every product's available languages.
            If _setupsIni.IlExistSection = True AndAlso String.IsNullOrEmpty(_setupsIni.IlOrder) = False AndAlso _setupsIni.IlOrder.Length > 0 Then
                installLanguage = _setupsIni.IlOrder
            Else
                installLanguage = GetSupportedProductLanguages()
            End If

            ' Hides the languages that are not in the list and repositions the rest; the check
            ' steps below do not change visibility, so a hidden box can still end up checked.
            ShowLanguages(installLanguage)
            ' The program's default language is always pre-checked, whether or not its box is
            ' visible.
            _dcLanguage(PublicVariable.PDefaultLanguage).Checked = True

            ' Adds the languages already in the global install language, for example from an
            ' earlier pass through this dialog.
            If String.IsNullOrEmpty(PublicVariable.PInstallLanguage) = False Then
                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.German).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.English).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.French).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Italian).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Checked = True
                End If

                If PublicVariable.PInstallLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Korean).Checked = True
                End If

            End If

            ' Only when the settings file names a registry location for saved settings are the
            ' languages stored there by NextDialogAction re-checked.
            If String.IsNullOrEmpty(_setupsIni.SaveInstallLanguageSettings) = False Then
                CheckAlreadyInstalledLanguages()
            End If

            ' A locked program language keeps its box checked and disabled, with no Tag, so the
            ' user cannot clear it.
            If _setupsIni.SetupLangLockedProgramLang = True Then
                _dcLanguage(PublicVariable.PDefaultLanguage).Checked = True
                _dcLanguage(PublicVariable.PDefaultLanguage).Enabled = False
            End If

            ' Default and must languages from the settings file only apply when its
            ' install-language section exists; must languages run last, so their disabled state is
            ' final.
            If _setupsIni.IlExistSection = True Then
                CheckDefaultLanguage()
                CheckMustLanguage()
            End If

            ' Calls Focus on every visible box from Taiwanese down to German; the last call wins,
            ' so focus ends on the visible box with the lowest index.
            For i As Integer = CInt(RsEnums.LanguageAvailableId.Taiwanese) To CInt(RsEnums.LanguageAvailableId.German) Step -1
                If _dcLanguage(i).Visible = True Then
                    _dcLanguage(i).Focus()
                End If
            Next i
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "Initialize", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user moves forward. It builds the selection string and stores it as the global
    ''' install language. Each product whose available languages share at least one language with
    ''' the selection gets the whole selection; any other product falls back to English alone. The
    ''' same value goes into the default copy of the product list, found by product code. Errors are
    ''' logged under the name ContinueBtnClick.
    ''' </summary>
    Public Sub NextDialogAction()
        Dim languageMedia As String = String.Empty

        Try
            Dim regLanguage As Registry
            ' Lets pending window messages run before the box states are read.
            Application.DoEvents()
            languageMedia = GetTrueLanguage()
            PublicVariable.PInstallLanguage = languageMedia

            For Each ssfProduct As SsfProduct In _ssfProducts.ListProducts.Values
                ' A product with no language in common with the selection gets English rather than
                ' languages it does not offer.
                If CommonFunction.HaveCommonLanguages(languageMedia, ssfProduct.AvailableLanguages) = True Then
                    ssfProduct.Languages = languageMedia
                    ' The default copy must contain an entry for every product code in the live
                    ' list, since Key is looked up for each one.
                    _ssfMain.SsfProductsCopyDefault.Key(ssfProduct.ProductCode).Languages = languageMedia
                Else
                    ssfProduct.Languages = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                    _ssfMain.SsfProductsCopyDefault.Key(ssfProduct.ProductCode).Languages = PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                End If
            Next

            ' Saves the selection so CheckAlreadyInstalledLanguages can pre-check it the next time
            ' the dialog opens with the same settings entry.
            If String.IsNullOrEmpty(_setupsIni.SaveInstallLanguageSettings) = False Then
                regLanguage = New Registry(Registry.RegView.ModeSameAsApplication)
                regLanguage.SetRegPath(Registry.KnownRegPath.Siemens, _setupsIni.SaveInstallLanguageSettings)
                regLanguage.SetRegView(False)
                regLanguage.SetValue(Registry.KnownRegStringValue.Language, PublicVariable.PInstallLanguage)
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "ContinueBtnClick", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user moves back. It applies the current selection to all products and to the
    ''' default copy without the English fallback used by NextDialogAction, and it leaves the global
    ''' install language unchanged.
    ''' </summary>
    Public Sub PreviousDialogAction()
        Dim languageMedia As String = String.Empty

        Try
            languageMedia = GetTrueLanguage()
            _ssfProducts.SetInstLangToAll(languageMedia)
            _ssfMain.SsfProductsCopyDefault.SetInstLangToAll(languageMedia)
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "PreviousDialogAction", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the readme named in the settings file in a modal viewer. The global wordpad file name
    ''' is set from the readme path before the viewer opens.
    ''' </summary>
    Public Sub ReadmeBtnClick()

        Dim readmeName As String = String.Empty
        Try

            readmeName = _setupsIni.GetReadmeFile

            ' Test mode replaces the configured readme with a fixed log path.
            If IsTest = True Then
                readmeName = "C:\RASETUP1.log"
            End If

            PublicVariable.PWordpadFile = CommonFunction.GetReadMeFileName(readmeName)

            _dialogWordpadWait = New DialogWordpadWait()
            _dialogWordpadWait.Resources = _resources
            _dialogWordpadWait.DocumentFullpath = readmeName

            ' Blocks until the viewer closes; the viewer is then disposed, and the field keeps
            ' only the disposed instance.
            _dialogWordpadWait.ShowDialog()
            _dialogWordpadWait.Dispose()

        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "ReadmeBtnClick", "", ex)
        End Try
    End Sub

#Region "Private Function"


    ''' <summary>
    ''' Reads the language string that NextDialogAction stored under the settings file's registry
    ''' entry and checks every language found in it. A missing or empty value leaves the boxes
    ''' unchanged.
    ''' </summary>
    Private Sub CheckAlreadyInstalledLanguages()
        Dim regLanguage As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim languageMedia As String = String.Empty

        Try
            regLanguage.SetRegPath(Registry.KnownRegPath.Siemens, _setupsIni.SaveInstallLanguageSettings)
            ' Nothing is passed as the fallback, so a missing value gives Nothing, which the
            ' following IsNullOrEmpty test skips.
            languageMedia = regLanguage.GetValue(Registry.KnownRegStringValue.Language, CStr(Nothing))

            If String.IsNullOrEmpty(languageMedia) = False Then
                CheckLanguages(languageMedia)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "CheckAlreadyInstalledLanguages", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks each language named in the settings file's IlDefault value. The boxes stay enabled,
    ''' so the user can still clear them; an empty value does nothing.
    ''' </summary>
    Private Sub CheckDefaultLanguage()
        Try
            If String.IsNullOrEmpty(_setupsIni.IlDefault) = False Then
                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.German).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.English).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.French).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Italian).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Korean).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Checked = True
                End If

                If _setupsIni.IlDefault.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Checked = True
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "CheckDefaultLanguage", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the box of each language whose name appears anywhere in languages. Languages that are
    ''' not named are left as they are, never unchecked.
    ''' </summary>
    Private Sub CheckLanguages(ByRef languages As String)
        Try
            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.German).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.English).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.French).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Italian).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Checked = True
            End If

            If languages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Korean).Checked = True
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "CheckLanguages", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each language named in IlMust is checked, disabled and tagged through
    ''' SetCheckBoxLanguageDisableTrue; the tag is what lets CheckBoxLanguageClick undo any attempt
    ''' to clear it.
    ''' </summary>
    Private Sub CheckMustLanguage()
        Try
            If String.IsNullOrEmpty(_setupsIni.IlMust) = False Then
                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.German)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.Chinese)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.English)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.French)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.Italian)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.Japanese)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.Korean)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.Spanish)
                End If

                If _setupsIni.IlMust.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    SetCheckBoxLanguageDisableTrue(RsEnums.LanguageAvailableId.Taiwanese)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "CheckMustLanguage", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the selection string by appending the name of each selected language in a fixed
    ''' order: German, English, French, Spanish, Italian, Japanese, Chinese, Taiwanese, Korean.
    ''' Click order does not matter, and indeterminate boxes count as selected. The result is empty
    ''' when nothing is selected or an error occurs.
    ''' </summary>
    Private Function GetTrueLanguage() As String
        GetTrueLanguage = String.Empty
        Dim languageMedia As String = String.Empty

        Try
            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.German) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.English) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.French) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Spanish) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Italian) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Japanese) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Chinese) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Taiwanese) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr)
            End If

            If IsCheckBoxValueTrue(RsEnums.LanguageAvailableId.Korean) Then
                languageMedia += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr)
            End If

            ' Example: with Korean and German ticked, the result is German's name followed by
            ' Korean's name.
            GetTrueLanguage = languageMedia
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "GetTrueLanguage", "", ex)
            GetTrueLanguage = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the union of all products' available languages, each added once, with a check that
    ''' the name is not already in the accumulated string. The order follows the products first and
    ''' then the fixed language order within each product. Example: product A offers English only
    ''' and product B offers German and English; the result is English's name then German's name.
    ''' With no products the result is empty, and ShowLanguages then hides every box.
    ''' </summary>
    Private Function GetSupportedProductLanguages() As String
        GetSupportedProductLanguages = String.Empty
        Dim installLanguage As String = String.Empty

        Try

            For Each ssfProduct As SsfProduct In _ssfProducts.ListProducts.Values
                ' The second condition is the duplicate guard: a language already collected from
                ' an earlier product is not appended again.
                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr)
                End If

                If ssfProduct.AvailableLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 AndAlso installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                    installLanguage += PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr)
                End If
            Next
            ' Logs the final union so the offered languages can be traced in the setup log.
            CommonFunction.PrintLog("Available Languages = " & installLanguage)
            Return installLanguage

        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "GetSupportedProductLanguages", "", ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Treats both the Checked and the Indeterminate states as selected; every selection, enable
    ''' and exclusivity decision in this class goes through this rule.
    ''' </summary>
    Private Function IsCheckBoxValueTrue(ByVal index As Integer) As Boolean
        If _dcLanguage(index).CheckState = CheckState.Indeterminate OrElse _dcLanguage(index).CheckState = CheckState.Checked Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marks a language as mandatory: checked, disabled and tagged "Disabled".
    ''' CheckBoxLanguageClick reads the tag to force the box back on. Errors are logged under
    ''' SetCheckBoxLanguageEnableTrue.
    ''' </summary>
    Private Sub SetCheckBoxLanguageDisableTrue(ByVal intIndex As RsEnums.LanguageAvailableId)
        Try
            _dcLanguage(intIndex).Checked = True
            _dcLanguage(intIndex).Enabled = False
            _dcLanguage(intIndex).Tag = "Disabled"
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "SetCheckBoxLanguageEnableTrue", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes visible only the languages whose names occur in productLanguages and stacks them
    ''' downward in the order German, English, French, Spanish, Italian, Japanese, Chinese, then
    ''' Korean and Taiwanese. Each visible box moves down by topStep; hidden boxes take no space.
    ''' </summary>
    Private Sub ShowLanguages(ByRef productLanguages As String)
        Dim top As Integer
        Dim topStep As Integer
        Dim left As Integer
        Dim isLeftChanges As Boolean

        Try
            ' When productLanguages is longer than 7 characters, the list switches to two columns.
            ' The first column starts at Left 133, and Korean and Taiwanese later move to a second
            ' column at Left 333.
            If productLanguages.Length > 7 Then
                left = 133
                isLeftChanges = True
            Else
                left = _dcLanguage(RsEnums.LanguageAvailableId.German).Left
            End If

            ' German's current Top is the start row. In Initialize it is 80 when notes are hidden,
            ' so with topStep 32 the rows are 80, 112, 144 and so on.
            top = _dcLanguage(RsEnums.LanguageAvailableId.German).Top

            ' Without notes, the spacing is a fixed 32. With notes, it copies the designer gap
            ' between the English and German boxes.
            If _setupsIni.ShowNotesInLanguageDialog = False Then
                topStep = 32
            Else
                topStep = _dcLanguage(RsEnums.LanguageAvailableId.English).Top - _dcLanguage(RsEnums.LanguageAvailableId.German).Top
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.German).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.German).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.German).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.German).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.English).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.English).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.English).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.English).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.French).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.French).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.French).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.French).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Italian).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.Italian).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.Italian).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.Italian).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Visible = True
                _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Top = top
                _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Left = left
                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Korean).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.Korean).Visible = True

                ' In two-column mode, Korean starts the second column at German's Top. Clearing
                ' the flag here makes Taiwanese stack one topStep below Korean in that column.
                If isLeftChanges = True Then
                    top = _dcLanguage(RsEnums.LanguageAvailableId.German).Top
                    left = 333
                    isLeftChanges = False
                    _dcLanguage(RsEnums.LanguageAvailableId.Korean).Top = top
                    _dcLanguage(RsEnums.LanguageAvailableId.Korean).Left = left
                Else
                    _dcLanguage(RsEnums.LanguageAvailableId.Korean).Top = top
                    _dcLanguage(RsEnums.LanguageAvailableId.Korean).Left = left
                End If

                top = top + topStep
            End If

            If productLanguages.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) = -1 Then
                _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Visible = False
            Else
                _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Visible = True

                ' The flag is still set only when Korean was hidden, so Taiwanese then starts the
                ' second column at German's Top itself.
                If isLeftChanges = True Then
                    top = _dcLanguage(RsEnums.LanguageAvailableId.German).Top
                    left = 333
                    _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Top = top
                    _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Left = left
                Else
                    _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Top = top
                    _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Left = left
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "ShowLanguages", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the warning label and each language box with localized text from the resources passed
    ''' to Initialize; an error stops at the failing lookup and leaves the remaining labels
    ''' unchanged.
    ''' </summary>
    Private Sub SetTexts()
        Try
            _dcLanguage.LabelWarning.Text = _resources.GetResource(Resources.ResourceId.Languagetext)
            _dcLanguage(RsEnums.LanguageAvailableId.German).Text = _resources.GetResource(Resources.ResourceId.German)
            _dcLanguage(RsEnums.LanguageAvailableId.English).Text = _resources.GetResource(Resources.ResourceId.English)
            _dcLanguage(RsEnums.LanguageAvailableId.French).Text = _resources.GetResource(Resources.ResourceId.French)
            _dcLanguage(RsEnums.LanguageAvailableId.Spanish).Text = _resources.GetResource(Resources.ResourceId.Spanish)
            _dcLanguage(RsEnums.LanguageAvailableId.Italian).Text = _resources.GetResource(Resources.ResourceId.Italian)
            _dcLanguage(RsEnums.LanguageAvailableId.Japanese).Text = _resources.GetResource(Resources.ResourceId.Japanese)
            _dcLanguage(RsEnums.LanguageAvailableId.Chinese).Text = _resources.GetResource(Resources.ResourceId.Chinese)
            _dcLanguage(RsEnums.LanguageAvailableId.Taiwanese).Text = _resources.GetResource(Resources.ResourceId.Taiwanese)
            _dcLanguage(RsEnums.LanguageAvailableId.Korean).Text = _resources.GetResource(Resources.ResourceId.Korean)
        Catch ex As Exception
            CommonFunction.PrintLogError("BlLanguage", "SetTexts", "", ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
