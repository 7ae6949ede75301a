Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.Text

Namespace Converter
    ''' <summary>
    ''' Converts an old-format Setups.ini into the sectioned format. _readIni reads raw keys from
    ''' the old file, _setupsIni supplies already parsed values, and _iniFile2 collects the new
    ''' sections. Call Start first and then SaveNewIniFile.
    ''' </summary>
    Public Class ConvertSetupsIni
        ''' <summary>
        ''' Output document; it is built up in Start and written by SaveNewIniFile.
        ''' </summary>
        Private _iniFile2 As New IniFile2
        Private _setupsIni As SetupsIni
        ''' <summary>
        ''' Raw reader for the old file, used where SetupsIni exposes no parsed value or where the
        ''' unparsed text is needed.
        ''' </summary>
        Private _readIni As New IniFile2
        Private _convertFunctionTerms As New ConvertFunctionTerms
        Private _convertFunctions As New ConvertFunctions

        ''' <summary>
        ''' Fills _iniFile2 from the old file. Call this before SaveNewIniFile, otherwise nothing is
        ''' converted. Each section method catches and logs its own exceptions. A failure in one
        ''' section therefore leaves that section partial or absent, and the following sections are
        ''' still built.
        ''' </summary>
        Public Sub Start(ByVal setupsIni As SetupsIni)
            ' Only one Try wraps the whole run. Each section method catches and logs its own
            ' errors, so in practice this handler sees failures from loading the raw reader or
            ' from reading setupsIni.FileFullPath.
            Try
                ' The parsed view is stored before the raw reader is loaded, and every section
                ' method reads it. Both views describe the same file, because the raw reader is
                ' loaded from this object's FileFullPath.
                _setupsIni = setupsIni
                ' The raw reader must be loaded before any section is built, because several
                ' sections read old keys directly from it. If loading throws, the catch below logs
                ' it and no section is created at all.
                _readIni.Load(setupsIni.FileFullPath, False)
                ' Nothing here clears _iniFile2. A second Start on the same instance therefore
                ' calls AddSection again for every section on the same document, and what
                ' AddSection does with a name that already exists is up to IniFile2.
                Me.CreateSectionOwnerInformation()
                Me.CreateSectionDVD()
                Me.CreateSectionBundle()
                ' TERMS is the only section built with _convertFunctionTerms. If the old file has
                ' no terms, this call adds nothing, and the calls after it still run.
                Me.CreateSectionTerm()
                ' CreateSectionOS reads mostly through _convertFunctions.ReadOSSettings on the raw
                ' reader, not through _setupsIni. Only the two general keys are read directly.
                Me.CreateSectionOS()
                Me.CreateSectionBackground()
                Me.CreateSectionChecks()
                Me.CreateSectionDialogDone()
                Me.CreateSectionDialogIdentification()
                Me.CreateSectionDialogInformation()
                Me.CreateSectionDialogInstallation()
                Me.CreateSectionDialogInstallLanguage()
                Me.CreateSectionDialogInstallType()
                Me.CreateSectionDialogLicense()
                Me.CreateSectionDialogPackage()
                Me.CreateSectionDialogPackageUser()
                Me.CreateSectionDialogProduct()
                Me.CreateSectionDialogProductSelected()
                Me.CreateSectionDialogReadMe()
                Me.CreateSectionDialogRecord()
                Me.CreateSectionDialogSecurity()
                Me.CreateSectionDialogSettings()
                Me.CreateSectionDialogSetupLanguage()
                Me.CreateSectionDialogTerm()
                Me.CreateSectionDialogWelcome()
                ' From here on, several sections are copies of old lists or old raw sections.
                ' Their content depends on the iteration order of the source lists, not on any
                ' sorting done here.
                Me.CreateSectionSQLInstanceOrder()
                Me.CreateSectionStartAppOn()
                Me.CreateSectionUnattendedInstStartAppOnEndAllowed()
                Me.CreateSectionIE()
                Me.CreateSectionLicense()
                Me.CreateSectionMedia()
                Me.CreateSectionOPFile()
                Me.CreateSectionPackage()
                Me.CreateSectionPlaceholder()
                Me.CreateSectionProduct()
                Me.CreateSectionRegistry()
                Me.CreateSectionReboot()
                Me.CreateSectionUninstall()
                ' The language sections are copied straight from the raw reader. Each one passes
                ' through ReadLanguageDependent, which has its own Try, so one broken language
                ' does not stop the others.
                Me.CreateSectionLanguageDependent()
                Me.CreateSectionRebootRun()
                Me.CreateSectionNotStartOnEnd()
                Me.CreateSectionSecon()
                Me.CreateSectionOpenSourceLicense()
                Me.CreateSectionComponentPoolOrder()
                Me.CreateSectionInstallOrder()
                Me.CreateSectionProductTreeView()
                Me.CreateSectionPackageTreeView()
                ' This is the last section built. After Start returns, _iniFile2 holds every
                ' section that was built without an exception, and SaveNewIniFile writes exactly
                ' that content.
                Me.CreateSectionUninstallOrder()
            Catch ex As Exception
                ' The empty string is the second argument to PrintLogError. Start does not
                ' rethrow, so a caller cannot tell from Start alone that the load failed. A later
                ' SaveNewIniFile would still back up the old file and write a document with no
                ' sections.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' setupsIniPath is a folder. The file name "Setups.ini" is fixed here and is not taken
        ''' from SetupsIni.FileFullPath, so the output lands in this folder whatever file was loaded
        ''' in Start.
        ''' </summary>
        Public Sub SaveNewIniFile(ByVal setupsIniPath As String)
            ' One Try covers the backup and the save. A failure in either is logged and not passed
            ' on, so the caller gets no result and success shows only in the log.
            Try
                ' Path.Combine only joins the parts. If setupsIniPath is empty, the result is the
                ' bare name "Setups.ini", which resolves against the process's current directory.
                Dim pathSetupsIni As String = Path.Combine(setupsIniPath, "Setups.ini")
                ' The True passed with each log message is the same in both log calls of this
                ' method.
                CommonFunction.PrintLog("Copy Setups.ini to SetupsIni.oldformat Path=" & pathSetupsIni, True)
                ' The backup is taken before Save overwrites the same file, so the old format
                ' survives. An existing SetupsIni.oldformat is replaced. If there is no
                ' Setups.ini, no backup is made and the new file is still written. If the copy
                ' throws, the save below is skipped as well.
                If File.Exists(pathSetupsIni) Then File.Copy(pathSetupsIni, Path.Combine(setupsIniPath, "SetupsIni.oldformat"), True)
                ' This log line runs only after the backup step has finished without throwing.
                CommonFunction.PrintLog("Save new Format", True)
                ' Encoding.Unicode writes UTF-16 little-endian.
                _iniFile2.Save(pathSetupsIni, Encoding.Unicode, False, True)
            Catch ex As Exception
                ' Exceptions from File.Copy or from IniFile2.Save end here. A failure after the
                ' copy can leave the backup in place next to an unchanged or partly written
                ' Setups.ini, depending on how Save writes.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' OWNERINFORMATION uses neither _setupsIni nor _readIni, so it is built whenever Start
        ''' gets past loading. Its four keys always start out empty in the new file.
        ''' </summary>
        Private Sub CreateSectionOwnerInformation()
            Try
                'Create Section and Key
                Dim sec As IniFile2.IniSection = _iniFile2.AddSection("OWNERINFORMATION", "")
                ' Owner information is not taken from the old file; the keys are created empty.
                sec.AddKey("Name", "", True, False).Value = String.Empty
                sec.AddKey("EMail", "", True, False).Value = String.Empty
                sec.AddKey("Organisation", "", True, False).Value = String.Empty
                sec.AddKey("Phone", "", True, False).Value = String.Empty
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' The DVD sections are read from the raw reader because each one is a separate numbered
        ''' section in the old file. The new file keeps the same numbered names.
        ''' </summary>
        Private Sub CreateSectionDVD()
            Dim sec As IniFile2.IniSection
            ' The counter starts at 1, so a section named DVD_0 is never looked at, even if it
            ' exists.
            Dim i As Integer = 1
            Try
                ' DVD sections are numbered from 1, and the loop stops at the first missing
                ' number. With DVD_1, DVD_2 and DVD_4, only the first two are converted. Only
                ' DiscName is carried over.
                While _readIni.Sections.ContainsKey("DVD_" & i)
                    ' The output section gets the same name DVD_i as the old one, so disc numbers
                    ' stay the same across the conversion.
                    sec = _iniFile2.AddSection("DVD_" & i, "")
                    ' A DVD_i section that exists but has no DiscName key still gets a DiscName
                    ' key in the output, holding an empty string.
                    sec.AddKey("DiscName", "", True, False).Value = _readIni.GetKeyValue("DVD_" & i, "DiscName", "")
                    i += 1
                End While
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' BUNDLE collects general settings that lived in the old Settings section. The section
        ''' comment records that old name. Most values are copied unchanged from the parsed
        ''' SetupsIni properties.
        ''' </summary>
        Private Sub CreateSectionBundle()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("BUNDLE", "Old Section Name: SETTINGS")
                ' Each key's comment text records the valid values and the old key name, so the
                ' new file keeps a trace of where every value came from.
                sec.AddKey("AllowSystemAccount", "Valid:{True, False (Default)}. Old name: Settings-> AllowSystemAccount", True, True).Value = _setupsIni.AllowSystemAccount
                sec.AddKey("AllowUncPath", "Valid:{True (Default), False}. Old name: Settings-> UNCCallAllowed", True, True).Value = _setupsIni.UncCallAllowed
                ' BundlePath is always written empty; the old Settings-> Path value is not carried
                ' over.
                sec.AddKey("BundlePath", "Valid:{Path}. Old name: Settings-> Path", True, True).Value = ""
                sec.AddKey("FrameLicense", "Valid:{Licensestring}. Old name: Settings-> FrameLicense", True, True).Value = _setupsIni.FrameLicense
                ' KMVersion is copied as it is, with no check on format.
                sec.AddKey("KMVersion", "Valid:{String}. Old name: Settings-> KMVersion", True, True).Value = _setupsIni.KmVersion
                sec.AddKey("OnlyUpdate", "RS look for already installed products and install automatically updates. Valid:{True, False (Default)}. Old name: Settings-> OnlyUpdateBundle", True, True).Value = _setupsIni.OnlyUpdateBundle
                ' Key and version are joined with the "]-[" separator; for example,
                ' "HKLM\Soft\Ver" and "1.0" give "HKLM\Soft\Ver]-[1.0". If either part is empty,
                ' PersistVersion is written as an empty string, not as a half-filled pair.
                If Not String.IsNullOrEmpty(_setupsIni.PackVersionKey) AndAlso Not String.IsNullOrEmpty(_setupsIni.PackVersion) Then
                    sec.AddKey("PersistVersion", "Valid:{RegKeyWithValueName]-[RegKeyValue}. Old name: Settings-> PackVersionKey, PackVersion, PackVersion64Bit ", True, True).Value = _setupsIni.PackVersionKey & "]-[" & _setupsIni.PackVersion
                Else
                    sec.AddKey("PersistVersion", "Valid:{RegKeyWithValueName]-[RegKeyValue}. Old name: Settings-> PackVersionKey, PackVersion, PackVersion64Bit ", True, True).Value = String.Empty
                End If
                ' This fixed value marks the written file as the new format.
                sec.AddKey("SetupsIniVersion", "", True, True).Value = "8.0"
                ' CdTitleNotShow is copied without inversion, even though the new name ShowNoTitle
                ' reads in the same sense as the old "not show" flag.
                sec.AddKey("ShowNoTitle", "Valid:{True (Default), False}. Old name: Settings-> CdTitleNotShow", True, True).Value = _setupsIni.CdTitleNotShow
                ' Level is copied unchanged. The key comment documents that 0 means every
                ' subdirectory is searched and that 3 is the default.
                sec.AddKey("SsfSearchLevel", "Valid:{Integer (Default 3) (Value 0 search all subdirectories}. Old name: Settings-> Level", True, True).Value = _setupsIni.Level
                sec.AddKey("Title", "Valid:{string}. Old name: Settings-> CdTitle", True, True).Value = _setupsIni.CdTitle
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' TERMS is the only list section that is built only when its source list has entries. An
        ''' old file with no terms produces no TERMS section at all.
        ''' </summary>
        Private Sub CreateSectionTerm()
            Dim sec As IniFile2.IniSection
            Try
                ' The comment text stays empty unless terms exist, because it is built only inside
                ' the If below.
                Dim comment As String = String.Empty 'For Information
                ' TERMS is created only when the old file has terms. The long section comment
                ' lists example term lines in the new "]-[" syntax. Each old term is converted and
                ' added as a key with no value.
                If Me._setupsIni.ListTerms.Count > 0 Then
                    ' Only the first line lacks a leading "; ". Every following example line
                    ' carries its own "; " prefix, so all lines of the section comment are written
                    ' in the same style.
                    comment = "Term examples:" & Environment.NewLine
                    comment &= ";  COMMANDLINE]-[undersmccontrol]-[Exist" & Environment.NewLine
                    comment &= ";  FILE]-[[SystemFolder]dbmslpcn.dll]-[=>]-[2000.80.760.0]-[TermMsg1]-[MustNotExist" & Environment.NewLine
                    comment &= ";  OSALLOW]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1" & Environment.NewLine
                    comment &= ";  OSALLOWCODEPAGE]-[zh-TW,de]-[TermMsg1" & Environment.NewLine
                    comment &= ";  OSARCHITECTUR]-[32Bit]-[TermMsg1" & Environment.NewLine
                    comment &= ";  OSEXCLUDE]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1" & Environment.NewLine
                    comment &= ";  OSFORBIDCODEPAGE]-[zh-TW,de]-[TermMsg1" & Environment.NewLine
                    comment &= ";  OSRANGE]-[>]-[6]-[1]-[TermMsg1" & Environment.NewLine
                    comment &= ";  PLACEHOLDER]-[Step7]-[=]-[ Professional]-[MustExist]-[TermMsg1" & Environment.NewLine
                    comment &= ";  PROCESS]-[Forbidden]-[<ProcessName without extension>]-[TermMsg1" & Environment.NewLine
                    comment &= ";  REGISTRY]-[\\HKEY_...MSSQLServer\\CurrentVersion]-[=>]-[8.00.194]-[TermMsg2]-[MustNotExist]-[32Bit" & Environment.NewLine
                    comment &= ";  WMIHOTFIX]-[NotExist]-[KB932404]-[TermMsg2" & Environment.NewLine
                    comment &= ";  WARNING]-[OSEXCLUDE]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1" & Environment.NewLine
                    comment &= ";  IF]-[OSALLOW]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1]-[THEN]-[REGISTRY]-[\\HKEY_LOCAL_...\\KB319740\\Description]-[EXIST]-[_]-[TermMsg1]-[MustNotExist]-[32Bit" & Environment.NewLine
                    ' The last example line has no trailing NewLine, so the section comment does
                    ' not end with an empty line.
                    comment &= ";  FILE]-[[SystemFolder]dbmslpcn.dll]-[=>]-[2000.80.760.0]-[TermMsg1]-[0 OR OSEXCLUDE]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1"
                    ' The section is created only after the whole comment string is built.
                    ' AddSection therefore gets the full text in one call.
                    sec = _iniFile2.AddSection("TERMS", comment)
                    ' Terms are added in the order GetList returns them. Their order in the new
                    ' file follows the old list.
                    For Each item As String In Me._setupsIni.ListTerms.GetList
                        ' The converted term is used as the key name itself, with an empty
                        ' comment. Every term line is stored as a bare key and has no "=" value of
                        ' its own.
                        sec.AddKey(_convertFunctionTerms.ConvertTerm(item), "", False, False)
                    Next

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' BACKGROUND turns the numeric caption colour into a colour name and copies the three
        ''' image and stripe settings unchanged.
        ''' </summary>
        Private Sub CreateSectionBackground()
            Dim sec As IniFile2.IniSection
            Dim captionColor As String = String.Empty
            Try

                ' The section is added before the colour is decided. If anything below throws,
                ' BACKGROUND stays in the output with whatever keys were added so far.
                sec = _iniFile2.AddSection("BACKGROUND", "")
                ' Old codes 0, 1 and 2 map to White, Black and DarkGray. Any other number falls
                ' back to White, the documented default.
                Select Case _setupsIni.BackgroundCaptionColor
                    Case 0
                        captionColor = "White"
                    Case 1
                        captionColor = "Black"
                    Case 2
                        captionColor = "DarkGray"
                    Case Else
                        ' Negative numbers and anything above 2 also end up here. For example, an
                        ' old value of 5 is written as White.
                        captionColor = "White"
                End Select
                sec.AddKey("CaptionColor", "Valid:{White (Default), Black, DarkGray}. Old name: Settings-> BackgroundCaptionColor", True, True).Value = captionColor
                ' The two image paths are copied as text. Unlike DefaultInstallPath, they are not
                ' passed through CheckForPlaceholder.
                sec.AddKey("Image", "Valid:{string}. Old name: Settings-> BackgroundImage", True, True).Value = _setupsIni.BackgroundImage
                sec.AddKey("ImageTopStripe", "Valid:{string}. Old name: Settings-> BackgroundTopStripe2", True, True).Value = _setupsIni.BackgroundTopStripe2
                sec.AddKey("ShowTopStripe", "Valid:{True (Default), False}. Old name: Settings-> BackgroundTopStripe", True, True).Value = _setupsIni.BackgroundTopStripe

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' CHECKS holds the start-up checks. Two rules apply here: one inverted flag, and the
        ''' combined ChkPackage value, which needs three old keys to be present.
        ''' </summary>
        Private Sub CreateSectionChecks()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("CHECKS", "")
                ' The old setting is a "don't" flag, so it is inverted:
                ' DontSecondLevelDependChk=True becomes Chk2LevelProductDepend=False.
                sec.AddKey("Chk2LevelProductDepend", "Valid:{True (Default), False}. Old name: Settings-> DontSecondLevelDependChk", True, True).Value = Not _setupsIni.DontSecondLevelDependChk
                ' CheckForAdmin is copied unchanged. Only Chk2LevelProductDepend is inverted in
                ' this section.
                sec.AddKey("ChkAdmin", "Valid:{True (Default), False}. Old name: Settings-> CheckForAdmin", True, True).Value = _setupsIni.CheckForAdmin
                sec.AddKey("ChkBundlePathSpace", "Valid:{True, False (Default)}. Old name: Settings-> CheckSourcePathSpace", True, True).Value = _setupsIni.CheckSourcePathSpace
                sec.AddKey("ChkDcom", "Valid:{True, False (Default)}. Old name: Settings-> CheckDcom", True, True).Value = _setupsIni.CheckDcom
                sec.AddKey("ChkMsi", "Valid:{True, False (Default)}. Old name: Settings-> CheckMsi", True, True).Value = _setupsIni.CheckMsi
                ' ChkPackage is written only when key, name and value are all non-empty. If any
                ' one is missing, the key is written empty.
                If Not String.IsNullOrEmpty(_setupsIni.CheckPackageKey) AndAlso Not String.IsNullOrEmpty(_setupsIni.CheckPackageName) AndAlso Not String.IsNullOrEmpty(_setupsIni.CheckPackageValue) Then
                    ' A backslash goes between key and value name only if the key does not already
                    ' end with one. For example, "HKLM\Soft" with "Ver" gives
                    ' "HKLM\Soft\Ver]-[1.2]-[32Bit". The non-empty check above keeps Length - 1 at
                    ' zero or more.
                    Dim sep As String = IIf(_setupsIni.CheckPackageKey.Substring(_setupsIni.CheckPackageKey.Length - 1) = "\", "", "\")
                    ' The fields are joined in a fixed order: key plus separator plus name, then
                    ' value, then bitness. CheckPackage64Bit=False, including any unset value that
                    ' reads as False, gives "32Bit".
                    sec.AddKey("ChkPackage", "Valid:{RegKeyWithValueName]-[RegKeyValue]-[(32Bit, 64Bit)}. Old name: Settings-> CheckPackageKey,CheckPackageName,CheckPackageValue,CheckPackage64Bit ", True, True).Value = _setupsIni.CheckPackageKey & sep & _setupsIni.CheckPackageName & "]-[" & _setupsIni.CheckPackageValue & "]-[" & IIf(_setupsIni.CheckPackage64Bit, "64Bit", "32Bit")
                Else
                    sec.AddKey("ChkPackage", "Valid:{RegKeyWithValueName]-[RegKeyValue]-[(32Bit, 64Bit)}. Old name: Settings-> CheckPackageKey,CheckPackageName,CheckPackageValue,CheckPackage64Bit ", True, True).Value = String.Empty
                End If
                ' CheckVersion8Digits is copied unchanged after the ChkPackage decision, so it is
                ' written whichever branch ran.
                sec.AddKey("ChkVersion8Digits", "Valid:{True, False (Default)}. Old name: Settings-> CheckVersion8Digits", True, True).Value = _setupsIni.CheckVersion8Digits

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_DONE copies three flags unchanged. One of them comes from the old Dialog section
        ''' rather than from Settings, as its key comment shows.
        ''' </summary>
        Private Sub CreateSectionDialogDone()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_DONE", "")
                sec.AddKey("ShowLicenseButton", "Valid:{True, False (Default)}. Old name: Settings-> ShowMsiAuthorizationForm", True, True).Value = _setupsIni.ShowMsiAuthorizationForm
                sec.AddKey("ShowReadMeInfo", "Valid:{True (Default), False}. Old name: Dialog-> DialogDoneShowReadMeInfo", True, True).Value = _setupsIni.DialogDoneShowReadMeInfo
                sec.AddKey("ShowRebootOptionButtons", "Valid:{True, False (Default)}. Old name: Settings-> RebootAfterInstallation", True, True).Value = _setupsIni.RebootAfterInstallation
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_IDENTIFICATION copies the registration and serial-number flags unchanged, with no
        ''' inversion.
        ''' </summary>
        Private Sub CreateSectionDialogIdentification()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_IDENTIFICATION", "")
                sec.AddKey("ShowDialog", "Valid:{True (Default), False}. Old name: Settings-> ShowUserRegistrationForm", True, True).Value = _setupsIni.ShowUserRegistrationForm
                sec.AddKey("ShowSerialNumber", "Valid:{True, False (Default)}. Old name: Settings-> AskForSerialNumber", True, True).Value = _setupsIni.AskForSerialNumber
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' All nine language keys are always written. A language with no information file in the
        ''' old file still gets a key holding whatever the matching property returns.
        ''' </summary>
        Private Sub CreateSectionDialogInformation()
            Dim sec As IniFile2.IniSection
            Try
                ' The old property suffixes map to languages as A German, B English, C French, D
                ' Spanish, E Italian, J Japanese, K Chinese, P Taiwanese and Q Korean.
                ' DIALOG_LICENSE, DIALOG_README and OPENSOURCE_LICENSE use the same mapping.
                sec = _iniFile2.AddSection("DIALOG_INFORMATION", "Valid:{string}. Old name: InformationFiles-> German, English, French...")
                sec.AddKey("German", "", True, False).Value = _setupsIni.InformationA
                sec.AddKey("English", "", True, False).Value = _setupsIni.InformationB
                sec.AddKey("French", "", True, False).Value = _setupsIni.InformationC
                sec.AddKey("Spanish", "", True, False).Value = _setupsIni.InformationD
                sec.AddKey("Italian", "", True, False).Value = _setupsIni.InformationE
                sec.AddKey("Japanese", "", True, False).Value = _setupsIni.InformationJ
                sec.AddKey("Chinese", "", True, False).Value = _setupsIni.InformationK
                sec.AddKey("Taiwanese", "", True, False).Value = _setupsIni.InformationP
                sec.AddKey("Korean", "", True, False).Value = _setupsIni.InformationQ
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_INSTALLATION combines one flag from the old Dialog section with a title string
        ''' from the old Settings section.
        ''' </summary>
        Private Sub CreateSectionDialogInstallation()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_INSTALLATION", "")
                sec.AddKey("ShowNodeSetting", "Valid:{True, False (Default)}. Old name: Dialog-> Install_ShowNodeSetting", True, True).Value = _setupsIni.DialogInstallShowNodeSetting
                sec.AddKey("WaitAppTitle", "Valid:{string}. Old name: Settings-> WaitForApplicationTitle", True, True).Value = _setupsIni.WaitForApplicationTitle
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' The three language lists all go through GetLanguages with the same empty second
        ''' argument. The one variable lang is overwritten before each key is added, so the keys
        ''' never share a stale value.
        ''' </summary>
        Private Sub CreateSectionDialogInstallLanguage()
            Dim sec As IniFile2.IniSection
            Dim lang As String = String.Empty
            Try
                'Combine Setups.ini IlDefault
                sec = _iniFile2.AddSection("DIALOG_INSTALL_LANGUAGE", "de (German);en(English);fr(French);es(Spanish);it(Italian);jp(Japanese);zh-CN(Chinese);zh-TW(Taiwanese);ko(Korean)")
                lang = _convertFunctions.GetLanguages(_setupsIni.IlDefault, "")
                sec.AddKey("DefaultLanguage", "Valid:{de;en;fr;es;it;jp;zh-CN;zh-TW;ko}. Old name: InstallLanguage-> Default", True, True).Value = lang
                'Combine Setups.ini IlMust
                lang = _convertFunctions.GetLanguages(_setupsIni.IlMust, "")
                sec.AddKey("MustLanguage", "Valid:{de;en;fr;es;it;jp;zh-CN;zh-TW;ko}. Old name: InstallLanguage-> Must", True, True).Value = lang
                'Combine Setups.ini IlOrder
                lang = _convertFunctions.GetLanguages(_setupsIni.IlOrder, "")
                sec.AddKey("OrderLanguage", "Valid:{de;en;fr;es;it;jp;zh-CN;zh-TW;ko}. Old name: InstallLanguage-> Order", True, True).Value = lang
                ' The old SaveInstallLanguageSettings value becomes PersistRegKey, and its key
                ' comment documents it as a string.
                sec.AddKey("PersistRegKey", "Valid:{string}. Old name: Settings-> SaveInstallLanguageSettings", True, True).Value = _setupsIni.SaveInstallLanguageSettings
                sec.AddKey("ShowInfoText", "Valid:{True, False (Default)}. Old name: Settings-> ShowNotesInLanguageDialog", True, True).Value = _setupsIni.ShowNotesInLanguageDialog
                sec.AddKey("ShowInUpdateMode", "Valid:{True, False (Default)}. Old name: Settings-> ShowLanguageDialogInUpdate", True, True).Value = _setupsIni.ShowLanguageDialogInUpdate
                ' Inverted: the old NoToggleChsTw=True becomes ToggleChsTwLanguage=False.
                sec.AddKey("ToggleChsTwLanguage", "Valid:{True (Default), False}. Old name: InstallLanguage-> NoToggleChsTw", True, True).Value = Not _setupsIni.IlNoToggleChsTw
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_INSTALLTYPE copies three flags unchanged. The defaults differ: the update option
        ''' defaults to True, while the dialog and the uninstall option default to False.
        ''' </summary>
        Private Sub CreateSectionDialogInstallType()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_INSTALLTYPE", "")
                sec.AddKey("ShowDialog", "Valid:{True, False (Default)}. Old name: Settings-> ShowInstallTypDialog", True, True).Value = _setupsIni.ShowInstallTypDialog
                sec.AddKey("ShowUninstallOption", "Valid:{True, False (Default)}. Old name: Settings-> ShowDeinstInInstallTypeDialog", True, True).Value = _setupsIni.ShowDeinstInInstallTypeDialog
                sec.AddKey("ShowUpdateOption", "Valid:{True (Default), False}. Old name: Settings-> ShowUpdateInInstallTypeDialog", True, True).Value = _setupsIni.ShowUpdateInInstallTypeDialog
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_LICENSE writes one key per language, in the same order and with the same suffix
        ''' mapping as DIALOG_INFORMATION.
        ''' </summary>
        Private Sub CreateSectionDialogLicense()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_LICENSE", "Valid:{string}. Old name: LicenseFile-> German, English, French...")
                sec.AddKey("German", "", True, False).Value = _setupsIni.LicenseA
                sec.AddKey("English", "", True, False).Value = _setupsIni.LicenseB
                sec.AddKey("French", "", True, False).Value = _setupsIni.LicenseC
                sec.AddKey("Spanish", "", True, False).Value = _setupsIni.LicenseD
                sec.AddKey("Italian", "", True, False).Value = _setupsIni.LicenseE
                sec.AddKey("Japanese", "", True, False).Value = _setupsIni.LicenseJ
                sec.AddKey("Chinese", "", True, False).Value = _setupsIni.LicenseK
                sec.AddKey("Taiwanese", "", True, False).Value = _setupsIni.LicenseP
                sec.AddKey("Korean", "", True, False).Value = _setupsIni.LicenseQ
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_PACKAGE builds its first key from an inverted flag. The second key,
        ''' AllowUserPackageUpdate, is copied unchanged.
        ''' </summary>
        Private Sub CreateSectionDialogPackage()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_PACKAGE", "")
                ' Inverted: the old ShowNoPackageFormWhenPackageExist=True becomes
                ' ShowDialog=False.
                sec.AddKey("ShowDialog", "Valid:{True (Default), False}. Old name: Settings-> ShowNoPackageFormWhenPackageExist", True, True).Value = Not _setupsIni.ShowNoPackageFormWhenPackageExist
                sec.AddKey("AllowUserPackageUpdate", "Valid:{True, False (Default)}. Old name: Settings-> UserPackUpAllowed", True, True).Value = _setupsIni.UserPackUpAllowed
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_PACKAGEUSER takes its dialog flag from Settings and both path display flags from
        ''' the old Dialogs section.
        ''' </summary>
        Private Sub CreateSectionDialogPackageUser()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_PACKAGEUSER", "")
                sec.AddKey("ShowDialog", "Valid:{True, False (Default)}. Old name: Settings-> ShowPackageUserTypDialog", True, True).Value = _setupsIni.ShowPackageUserTypDialog
                sec.AddKey("ShowDefaultInstPath", "Valid:{True (Default), False}. Old name: Dialogs-> UserPackage_ShowPath", True, True).Value = _setupsIni.DialogUserpackageShowPath
                sec.AddKey("ShowDefaultInstPathButton", "Valid:{True (Default), False}. Old name: Dialogs-> UserPackage_ShowBrowseButton", True, True).Value = _setupsIni.DialogUserpackageShowBrowseButton

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_PRODUCT copies four display flags of the component dialog unchanged. Only the
        ''' spelling changes, from DiskSpace to DiscSpace.
        ''' </summary>
        Private Sub CreateSectionDialogProduct()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_PRODUCT", "")
                sec.AddKey("ShowDiscSpace", "Valid:{True (Default), False}. Old name: Settings-> ShowDiskSpaceInComponentDialog", True, True).Value = _setupsIni.ShowDiskSpaceInComponentDialog
                sec.AddKey("ShowDiscSpaceButton", "Valid:{True, False (Default)}. Old name: Settings-> ShowDiskSpaceBtn", True, True).Value = _setupsIni.ShowDiskSpaceBtn
                sec.AddKey("ShowDriveSelectionButton", "Valid:{True (Default), False}. Old name: Settings-> ShowDriveSelectionInComponentDialog", True, True).Value = _setupsIni.ShowDriveSelectionInComponentDialog
                sec.AddKey("UpdateGrayChkBox", "Valid:{True, False (Default)}. Old name: Settings-> UpGrayCheckBox", True, True).Value = _setupsIni.UpGrayCheckBox
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_PRODUCT_SELECTED copies the product selection flag and the unattended check box
        ''' flag unchanged.
        ''' </summary>
        Private Sub CreateSectionDialogProductSelected()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_PRODUCT_SELECTED", "")
                sec.AddKey("ShowDialog", "Valid:{True, False (Default)}. Old name: Settings-> ShowProductSelection", True, True).Value = _setupsIni.ShowProductSelection
                sec.AddKey("ShowUnattendedInstChkBox", "Valid:{True, False (Default)}. Old name: Settings-> ShowUnattendedInstallationCheckBox", True, True).Value = _setupsIni.ShowUnattendedInstallationCheckBox
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_README puts its ShowReadMePath flag ahead of the nine language file keys in the
        ''' same section.
        ''' </summary>
        Private Sub CreateSectionDialogReadMe()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_README", "For ReadMeFiles Valid:{string}. Old name: ReadMeFile-> German, English, French ...")
                sec.AddKey("ShowReadMePath", "Valid:{True, False (Default)}. Old name: Settings-> ShowReadMePathInReadMeDialog", True, True).Value = _setupsIni.ShowReadMePathInReadMeDialog
                ' German is added with a different last AddKey argument than the other eight
                ' languages in this section.
                sec.AddKey("German", "", True, True).Value = _setupsIni.ReadmeA
                sec.AddKey("English", "", True, False).Value = _setupsIni.ReadmeB
                sec.AddKey("French", "", True, False).Value = _setupsIni.ReadmeC
                sec.AddKey("Spanish", "", True, False).Value = _setupsIni.ReadmeD
                sec.AddKey("Italian", "", True, False).Value = _setupsIni.ReadmeE
                sec.AddKey("Japanese", "", True, False).Value = _setupsIni.ReadmeJ
                sec.AddKey("Chinese", "", True, False).Value = _setupsIni.ReadmeK
                sec.AddKey("Taiwanese", "", True, False).Value = _setupsIni.ReadmeP
                sec.AddKey("Korean", "", True, False).Value = _setupsIni.ReadmeQ
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_RECORD holds a single flag, copied unchanged from ShowRecordForm.
        ''' </summary>
        Private Sub CreateSectionDialogRecord()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_RECORD", "")
                sec.AddKey("ShowDialog", "Valid:{True, False (Default)}. Old name: Settings-> ShowRecordForm", True, True).Value = _setupsIni.ShowRecordForm
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_SECURITY holds a single flag. Its documented default is True.
        ''' </summary>
        Private Sub CreateSectionDialogSecurity()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_SECURITY", "")
                sec.AddKey("ShowDialog", "Valid:{True (Default), False}. Old name: Settings-> ShowSecurityChangeListDialog", True, True).Value = _setupsIni.ShowSecurityChangeListDialog
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_SETTINGS collects the timeout, three image paths and the title colour. Only the
        ''' colour is turned from a number into a Boolean.
        ''' </summary>
        Private Sub CreateSectionDialogSettings()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_SETTINGS", "")
                ' WelcomeTimeOut is copied as it is. Its unit is whatever the old file used; no
                ' conversion happens here.
                sec.AddKey("DialogSplashTimeOut", "Valid:{integer}. Old name: Settings-> WelcomeTimeOut", True, True).Value = _setupsIni.WelcomeTimeOut
                sec.AddKey("ImageBackground", "Valid:{string}. Old name: Settings-> WelcomeBmp2", True, True).Value = _setupsIni.WelcomeBmp2
                sec.AddKey("ImageSplash", "Valid:{string}. Old name: Settings-> WelcomeBmp", True, True).Value = _setupsIni.WelcomeBmp
                sec.AddKey("ImageTop", "Valid:{string}. Old name: Settings-> DialogTopImage", True, True).Value = _setupsIni.DialogTopImage
                ' Any non-zero old colour code becomes True; 0 becomes False.
                sec.AddKey("TitleFontColorIsBlack", "Valid:{True (Default), False}. Old name: Settings-> DialogCaptionColor", True, True).Value = (_setupsIni.DialogCaptionColor <> 0)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_SETUPLANGUAGE mixes two parsed flags with nine language switches that are read as
        ''' raw text from the old Languages section.
        ''' </summary>
        Private Sub CreateSectionDialogSetupLanguage()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_SETUPLANGUAGE", "For the Languages-> Valid:{True, False (Default)}. Old name: Languages-> German, English, French ...")
                ' SetupLanguageIsProgramLanguage is copied unchanged. The per-language values
                ' below depend only on the raw text, not on this flag.
                sec.AddKey("IsInstallLanguage", "Valid:{True, False (Default)}. Old name: Settings-> SetupLanguageIsProgramLanguage", True, True).Value = _setupsIni.SetupLanguageIsProgramLanguage
                sec.AddKey("LockInstallLanguage", "Valid:{True, False (Default)}. Old name: Settings-> SetupLangLockedProgramLang", True, True).Value = _setupsIni.SetupLangLockedProgramLang
                ' Only the text "enable" (in any case) turns a language on. A missing key falls
                ' back to "False", and any other text gives False, including "True". So an old
                ' file that says German=True ends up with German disabled here.
                sec.AddKey("German", "", True, True).Value = IIf(_readIni.GetKeyValue("Languages", "German", "False").ToLower = "enable", True, False)
                ' Each language repeats the German rule on its own key, so enabling one language
                ' never affects another.
                sec.AddKey("English", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "English", "False").ToLower = "enable", True, False)
                sec.AddKey("French", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "French", "False").ToLower = "enable", True, False)
                sec.AddKey("Spanish", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "Spanish", "False").ToLower = "enable", True, False)
                sec.AddKey("Italian", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "Italian", "False").ToLower = "enable", True, False)
                sec.AddKey("Japanese", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "Japanese", "False").ToLower = "enable", True, False)
                sec.AddKey("Chinese", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "Chinese", "False").ToLower = "enable", True, False)
                sec.AddKey("Taiwanese", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "Taiwanese", "False").ToLower = "enable", True, False)
                sec.AddKey("Korean", "", True, False).Value = IIf(_readIni.GetKeyValue("Languages", "Korean", "False").ToLower = "enable", True, False)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_TERM holds a single flag. Its documented default is True.
        ''' </summary>
        Private Sub CreateSectionDialogTerm()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_TERM", "")
                sec.AddKey("ShowDialog", "Valid:{True (Default), False}. Old name: Settings-> ShowTermMessageDialog", True, True).Value = _setupsIni.ShowTermMessageDialog
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' DIALOG_WELCOME holds a single flag, copied unchanged from ShowSecondWelcomeForm.
        ''' </summary>
        Private Sub CreateSectionDialogWelcome()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("DIALOG_WELCOME", "")
                sec.AddKey("ShowDialog", "Valid:{True, False (Default)}. Old name: Settings-> ShowSecondWelcomeForm", True, True).Value = _setupsIni.ShowSecondWelcomeForm
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' IE copies four settings unchanged. The caption text and the version string go into
        ''' separate keys, MinVersionText and MinVersion.
        ''' </summary>
        Private Sub CreateSectionIE()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("IE", "")
                sec.AddKey("Check", "Valid:{True, False (Default)}. Old name: Settings-> PreCheckForIe", True, True).Value = _setupsIni.PreCheckForIe
                sec.AddKey("MinVersionText", "Valid:{string}. Old name: Settings-> IeMinimumCondition", True, True).Value = _setupsIni.IeMinimumCondition
                sec.AddKey("MinVersion", "Valid:{string}. Old name: Settings-> ValidIeVersion", True, True).Value = _setupsIni.ValidIeVersion
                sec.AddKey("Warning", "Valid:{True, False (Default)}. Old name: Settings-> SoftSwitchIe", True, True).Value = _setupsIni.SoftSwitchIe
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' LICENSE copies the caption and the new-license message flag. Handling goes through
        ''' ToString first.
        ''' </summary>
        Private Sub CreateSectionLicense()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("LICENSE", "")
                sec.AddKey("ALMCaption", "Valid:{string}. Old name: Settings-> LicenseManagerCaption", True, True).Value = _setupsIni.LicenseManagerCaption
                ' The value is converted with ToString before assignment, unlike most keys here,
                ' which are assigned the property directly. The text written is whatever that
                ' ToString returns.
                sec.AddKey("Handling", "Valid:{None (Default), OnlyRS, RSAndProduct, OnlyProduct}. Old name: Settings-> LicenseManagerHandling", True, True).Value = _setupsIni.LicenseManagerHandling.ToString
                sec.AddKey("ShowMsgNewLicense", "Valid:{True, False (Default)}. Old name: Settings-> MsgNewLicense", True, True).Value = _setupsIni.MsgNewLicense
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' MEDIA holds one key, the disc name from the old Settings section. It is separate from
        ''' the per-disc DVD_n sections.
        ''' </summary>
        Private Sub CreateSectionMedia()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("MEDIA", "")
                sec.AddKey("Name", "Valid:{string}. Old name: Settings-> DiscName", True, True).Value = _setupsIni.DiscName
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' OPFILE copies five settings unchanged. UseUnicode comes from the old OpFile section, and
        ''' the rest come from Settings.
        ''' </summary>
        Private Sub CreateSectionOPFile()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("OPFILE", "")
                sec.AddKey("InstType", "Valid:{string}. Old name: Settings-> InstType", True, True).Value = _setupsIni.InstType
                sec.AddKey("JumpOverParam", "Valid:{True; False (Default)}. Old name: Settings-> JumpOverParam", True, True).Value = _setupsIni.JumpOverParam
                sec.AddKey("SetupMode", "Valid:{string}. Old name: Settings-> SetupMode", True, True).Value = _setupsIni.SetupMode
                sec.AddKey("SetupModeRecord", "Valid:{string}. Old name: Settings-> SetupModeRecord", True, True).Value = _setupsIni.SetupModeRecord
                sec.AddKey("UseUnicode", "Valid:{True; False (Default)}. Old name: OpFile-> UseUnicode", True, True).Value = _setupsIni.OPFile_UseUnicode
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' PACKAGE copies three flags unchanged. Only the names change, from Packet to Package or
        ''' Product.
        ''' </summary>
        Private Sub CreateSectionPackage()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("PACKAGE", "")
                sec.AddKey("OnlyProductCodeListIsVisible", "Valid:{True, False (Default)}. Old name: Settings-> OnlyPacketProductCodeListIsVisible", True, True).Value = _setupsIni.OnlyPacketProductCodeListIsVisible
                sec.AddKey("ProductCodeListIsInstallOrder", "Valid:{True, False (Default)}. Old name: Settings-> PacketProductCodeIsOrder", True, True).Value = _setupsIni.PacketProductCodeIsOrder
                sec.AddKey("SelectedProductsGrayChkBox", "Valid:{True, False (Default)}. Old name: Settings-> PackageProductGrayCheckBox", True, True).Value = _setupsIni.PackageProductGrayCheckBox
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' PLACEHOLDER starts with two fixed keys and then adds one key for each user-defined
        ''' placeholder in the old file.
        ''' </summary>
        Private Sub CreateSectionPlaceholder()
            Dim sec As IniFile2.IniSection
            ' name and value are reused on every pass through the loop, and each pass overwrites
            ' both before they are used.
            Dim name As String = String.Empty
            Dim value As String = String.Empty
            Try
                sec = _iniFile2.AddSection("PLACEHOLDER", "")
                ' AppTitleShort comes from the old Settings section, although it is written into
                ' PLACEHOLDER.
                sec.AddKey("AppTitleShort", "Valid:{string}. Old name: Settings-> AppTitleShort", True, True).Value = _setupsIni.AppTitleShort
                sec.AddKey("MediaName", "Valid:{string}. Old name: Placeholder-> MediaName", True, True).Value = _setupsIni.PlaceholderMediaName
                ' Placeholders are visited in the order of the Keys collection of
                ' ListPlaceholderUserDef, and they are added in that order.
                For Each key As String In _setupsIni.OriginalValue.ListPlaceholderUserDef.Keys
                    ' The new key name is the second underscore-separated part of the old key, so
                    ' "Placeholder_Step7" becomes "Step7". A key without "_" throws here. The
                    ' catch below then logs it, and every remaining placeholder is skipped, while
                    ' the keys already added stay.
                    name = key.Split("_"c)(1)
                    ' The old value uses "%%" as its field separator. It becomes "]-[", and
                    ' "32-Bit"/"64-Bit" are shortened to the new spelling. For example,
                    ' "HKLM\Key%%Name%%32-Bit" becomes "REGISTRY]-[HKLM\Key]-[Name]-[32Bit". The
                    ' type prefix is always REGISTRY.
                    value = "REGISTRY]-[" & _setupsIni.OriginalValue.ListPlaceholderUserDef.Item(key).Replace("%%", "]-[").Replace("32-Bit", "32Bit").Replace("64-Bit", "64Bit")
                    ' The key comment names the full old key, so the original name, such as
                    ' "Placeholder_Step7", can still be found in the new file. A key with more
                    ' than one underscore, such as "Placeholder_My_Reg", is written as "My" only.
                    sec.AddKey(name, "Valid:{Type]-[Registrykey with RegKey value name]-[32bit or 64Bit Registry}. Old name: Placeholder-> " & key, True, True).Value = value
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' PRODUCT copies four flags unchanged and reads DefaultInstallPath as raw text.
        ''' </summary>
        Private Sub CreateSectionProduct()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("PRODUCT", "")
                ' BaseInstAllowedIfHfExist is written under the new name AllowBaseInstIfHfExist,
                ' and its value is copied unchanged.
                sec.AddKey("AllowBaseInstIfHfExist", "Valid:{True (Default), False}. Old name: Settings-> BaseInstAllowedIfHfExist", True, True).Value = _setupsIni.BaseInstAllowedIfHfExist
                sec.AddKey("AllowOnlyFixedDrives", "Valid:{True, False (Default)}. Old name: Settings-> OnlyFixedDrivesAllowed", True, True).Value = _setupsIni.OnlyFixedDrivesAllowed
                ' This value is read as raw text from the old Settings section rather than through
                ' SetupsIni, and then passed through CheckForPlaceholder.
                sec.AddKey("DefaultInstallPath", "Valid:{string}. Old name: Settings-> DefaultDestinationPath", True, True).Value = _convertFunctions.CheckForPlaceholder(_readIni.GetKeyValue("Settings", "DefaultDestinationPath", ""))
                sec.AddKey("IgnoreFailLicensing", "Valid:{True, False (Default)}. Old name: Settings-> IgnoreAuthorizationFailed", True, True).Value = _setupsIni.IgnoreAuthorizationFailed
                ' The old CheckFirstInstallProducts becomes SelectFirstInstall, and its value is
                ' copied unchanged.
                sec.AddKey("SelectFirstInstall", "Valid:{True, False (Default)}. Old name: Settings-> CheckFirstInstallProducts", True, True).Value = _setupsIni.CheckFirstInstallProducts

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' REBOOT combines one raw text value with one parsed flag.
        ''' </summary>
        Private Sub CreateSectionReboot()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("REBOOT", "")
                ' This value is read as raw text from the old Settings section, like
                ' DefaultInstallPath, and passed through CheckForPlaceholder.
                sec.AddKey("DelFileBeforeReboot", "Valid:{String}. Old name: Settings-> DeleteFileWhenReboot", True, True).Value = _convertFunctions.CheckForPlaceholder(_readIni.GetKeyValue("Settings", "DeleteFileWhenReboot", ""))
                ' MsiReboot keeps its name and value.
                sec.AddKey("MsiReboot", "Valid:{True, False (Default)}. Old name: Settings-> MsiReboot", True, True).Value = _setupsIni.MsiReboot
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' REGISTRY copies two flags and builds one registry path from PackVersionKey.
        ''' </summary>
        Private Sub CreateSectionRegistry()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("REGISTRY", "")
                sec.AddKey("DelQuotesInEnvPath", "Valid:{True, False (Default)}. Old name: Registry-> RemoveAllQuotationMarkInEnviromentPath", True, True).Value = _setupsIni.RemoveAllQuotationMarkInEnviromentPath
                ' The flag is copied unchanged. The key path below is written whatever this flag's
                ' value is.
                sec.AddKey("PersistInstallPackages", "Valid:{True, False (Default)}. Old name: Registry-> PersistInstallPackages", True, True).Value = _setupsIni.PersistInstallPackages
                ' This is always derived from PackVersionKey, even when that key is empty, in
                ' which case the value is just "\Packages".
                sec.AddKey("PersistInstallPackagesRegKey", "Valid:{string}", True, True).Value = _setupsIni.PackVersionKey & "\Packages"
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' UNINSTALL turns the numeric uninstall type into a Boolean and copies the registry key
        ''' unchanged.
        ''' </summary>
        Private Sub CreateSectionUninstall()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("UNINSTALL", "")
                ' Any non-zero DeInstallTyp becomes True; 0 becomes False.
                sec.AddKey("PersistUninstallInfo", "Valid:{True, False (Default)}. Old name: Settings-> DeInstallTyp", True, True).Value = (_setupsIni.DeInstallTyp <> 0)
                ' UninstallKey is copied as text under the new name PersistRegKey.
                sec.AddKey("PersistRegKey", "Valid:{string}. Old name: Settings-> UninstallKey", True, True).Value = _setupsIni.UninstallKey
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each language section is looked up by its upper-case name in the raw reader. A section
        ''' that does not exist is simply skipped, with nothing logged.
        ''' </summary>
        Private Sub CreateSectionLanguageDependent()
            Try
                ' Only language sections that exist in the old file are converted. Each one is
                ' copied under the same upper-case section name.
                If _readIni.Sections.ContainsKey("GERMAN") Then ReadLanguageDependent("GERMAN")
                ' ReadLanguageDependent catches its own errors. A failure in one language is
                ' logged there, and the checks for the languages after it still run.
                If _readIni.Sections.ContainsKey("ENGLISH") Then ReadLanguageDependent("ENGLISH")
                If _readIni.Sections.ContainsKey("FRENCH") Then ReadLanguageDependent("FRENCH")
                If _readIni.Sections.ContainsKey("SPANISH") Then ReadLanguageDependent("SPANISH")
                If _readIni.Sections.ContainsKey("ITALIAN") Then ReadLanguageDependent("ITALIAN")
                If _readIni.Sections.ContainsKey("JAPANESE") Then ReadLanguageDependent("JAPANESE")
                If _readIni.Sections.ContainsKey("CHINESE") Then ReadLanguageDependent("CHINESE")
                If _readIni.Sections.ContainsKey("TAIWANESE") Then ReadLanguageDependent("TAIWANESE")
                If _readIni.Sections.ContainsKey("KOREAN") Then ReadLanguageDependent("KOREAN")
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' OPENSOURCE_LICENSE writes one key per language with the same suffix mapping as
        ''' DIALOG_LICENSE. All nine keys are always present.
        ''' </summary>
        Private Sub CreateSectionOpenSourceLicense()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("OPENSOURCE_LICENSE", "Valid:{string}. Old name: OpenSourceLicense-> German, English, French ...")
                sec.AddKey("German", "", True, False).Value = _setupsIni.OpenSourceLicenseA
                sec.AddKey("English", "", True, False).Value = _setupsIni.OpenSourceLicenseB
                sec.AddKey("French", "", True, False).Value = _setupsIni.OpenSourceLicenseC
                sec.AddKey("Spanish", "", True, False).Value = _setupsIni.OpenSourceLicenseD
                sec.AddKey("Italian", "", True, False).Value = _setupsIni.OpenSourceLicenseE
                sec.AddKey("Japanese", "", True, False).Value = _setupsIni.OpenSourceLicenseJ
                sec.AddKey("Chinese", "", True, False).Value = _setupsIni.OpenSourceLicenseK
                sec.AddKey("Taiwanese", "", True, False).Value = _setupsIni.OpenSourceLicenseP
                sec.AddKey("Korean", "", True, False).Value = _setupsIni.OpenSourceLicenseQ
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' The OS section reads both of its plain keys and every per-system entry from the old OS
        ''' data in the raw reader.
        ''' </summary>
        Private Sub CreateSectionOS()
            Dim sec As IniFile2.IniSection
            Dim comments As String = String.Empty
            Try
                ' As with TERMS, only the first comment line lacks the "; " prefix. The later
                ' lines carry it themselves.
                comments = "~Excluded {0;1..n;SKU;Build<}" & Environment.NewLine
                comments &= ";~Allowed   {0;1..n;SKU;SP>;SP<}" & Environment.NewLine
                comments &= ";~Warning {0;1..n;SKU;Build<}" & Environment.NewLine
                comments &= ";SKU see documentation. SP (Service Pack). Build< is only for Win10 and Win2016"
                ' The section is named "OS", and sec.SectionName is used below as the section name
                ' for reading the old file. The old and new section names are therefore the same.
                sec = _iniFile2.AddSection("OS", comments)
                ' The old key "Default" is renamed to DefaultValue. Both keys are read from the
                ' old section with the same name, "OS", and default to "False" when missing.
                sec.AddKey("DefaultValue", "Valid:{True, False (Default)}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "Default", "False")
                ' WarningGeneral keeps its name. A missing value defaults to the text "False".
                sec.AddKey("WarningGeneral", "Valid:{True, False (Default)}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "WarningGeneral", "False")
                'Read Ini OS Values and write it to a new Setups.ini
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win2008", "Win2008")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win2008x64", "Win2008x64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win7", "Win7")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win7x64", "Win7x64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win7Embedded", "Win7Embedded")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win7EmbeddedX64", "Win7EmbeddedX64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win8", "Win8")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win8x64", "Win8x64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win81", "Win81")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win81x64", "Win81x64")
                ' From here on the three server entries take their old name without "x64" and get
                ' a new name with "x64"; all other OS names are kept as they are.
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win2008R2", "Win2008R2x64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win2012", "Win2012x64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win2012R2", "Win2012R2x64")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win10", "Win10")
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win10x64", "Win10x64")
                ' Win2016 is the last name converted. An OS entry in the old file under a name not
                ' listed in these calls is not carried over.
                _convertFunctions.ReadOSSettings(_readIni, sec, "Win2016", "Win2016")
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Two old lists feed two new sections. An empty list still creates its section.
        ''' </summary>
        Private Sub CreateSectionRebootRun()
            Dim sec As IniFile2.IniSection
            Dim i As Integer = 1
            Try
                ' Both old reboot-run lists are split into two new sections. Each entry becomes a
                ' key with no value, and an empty list still produces an empty section.
                sec = _iniFile2.AddSection("REBOOT_REGISTRYRUN_SAVE_RESTORE", "Valid{List of reg entries}. Old name: RebootRun")
                ' Entries are added in list order, each as a key name with an empty comment.
                For Each item As String In _setupsIni.ListRebootRunEntries.GetList
                    sec.AddKey(item, "", False, False)
                    i += 1
                Next
                ' This second AddSection reuses the variable sec. From here on, keys go only to
                ' the new section.
                sec = _iniFile2.AddSection("REBOOT_REGISTRY_SAVE_RESTORE", "Valid{List of reg entries}. Old name: RebootRun")
                i = 1
                For Each item As String In _setupsIni.ListRebootRunOtherEntries.GetList
                    sec.AddKey(item, "", False, False)
                    i += 1
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' SECON is copied key by key as raw text. Handling is the only key whose value is
        ''' translated.
        ''' </summary>
        Private Sub CreateSectionSecon()
            Dim sec As IniFile2.IniSection
            Dim handling As String = String.Empty
            Try
                sec = _iniFile2.AddSection("SECON", "")
                ' SECON keys keep their names and are copied as text from the old section of the
                ' same name. Missing keys become empty, or "False" for FillOnlyRepository.
                sec.AddKey("Exe", "Valid:{string}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "Exe", "")
                sec.AddKey("Exe64Bit", "Valid:{string}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "Exe64Bit", "")
                ' FillOnlyRepository defaults to the text "False" when missing, while every other
                ' SECON key defaults to an empty string.
                sec.AddKey("FillOnlyRepository", "Valid:{True, False (Default)}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "FillOnlyRepository", "False")
                ' Handling is written only for the old codes "0" to "3". Note that "2" maps to
                ' OnlyProduct, unlike the LICENSE Handling values. An empty or unknown code leaves
                ' the key out entirely instead of writing an empty value.
                If _readIni.GetKeyValue(sec.SectionName, "Handling", "") <> "" Then
                    ' The value is read a second time for the Select, with the same arguments as
                    ' the check above. The match is exact text: " 1" or "01" fall through to Case
                    ' Else and leave Handling out.
                    Select Case _readIni.GetKeyValue(sec.SectionName, "Handling", "")
                        Case "0"
                            handling = "None"
                        Case "1"
                            handling = "OnlyRS"
                        Case "2"
                            handling = "OnlyProduct"
                        Case "3"
                            handling = "ProductShowXML"
                        Case Else
                            handling = String.Empty
                    End Select
                    ' The key is added only for a known code. For example, "3" writes
                    ' ProductShowXML, and "7" writes nothing.
                    If Not String.IsNullOrEmpty(handling) Then sec.AddKey("Handling", "Valid:{None, OnlyRS, OnlyProduct, ProductShowXML}", True, True).Value = handling
                End If
                ' The log path and the resource path are copied as text. Unlike
                ' DefaultInstallPath, they are not passed through CheckForPlaceholder.
                sec.AddKey("LogFileFullPath", "Valid:{string}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "LogFileFullPath", "")
                sec.AddKey("ResourcePath", "Valid:{string}", True, True).Value = _readIni.GetKeyValue(sec.SectionName, "ResourcePath", "")
            Catch ex As Exception

                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' COMPONENTPOOL_ORDER is always created. Each entry of the old component pool order
        ''' becomes a bare key, in list order.
        ''' </summary>
        Private Sub CreateSectionComponentPoolOrder()
            Dim sec As IniFile2.IniSection
            Try
                ' Each ordered entry becomes a key with no value.
                sec = _iniFile2.AddSection("COMPONENTPOOL_ORDER", "Valid:{List of component SSF->ProductCode}. Old name: COMPONENTPOOLORDER")
                ' The order of the keys follows GetList, which keeps the component order of the
                ' old file in the new one.
                For Each item As String In _setupsIni.ListComponentPoolOrder.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception

                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' This section's name is written in mixed case, NotStartOnEnd, unlike the upper-case names
        ''' of the other sections built here.
        ''' </summary>
        Private Sub CreateSectionNotStartOnEnd()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("NotStartOnEnd", "Valid:{List of exe files}. Old name: NOTSTARTONEND")
                ' Each exe name from the old list becomes a key with no value, in list order.
                For Each item As String In _setupsIni.ListNotStartOnEnd.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' STARTAPP_ONBEGIN and STARTAPP_ONEND are each handled on their own. Either can exist
        ''' without the other.
        ''' </summary>
        Private Sub CreateSectionStartAppOn()
            Dim sec As IniFile2.IniSection
            Try
                ' The start-app sections are created only when the old section exists. They are
                ' renamed from STARTAPPONBEGIN/STARTAPPONEND to STARTAPP_ONBEGIN/STARTAPP_ONEND.
                If _readIni.GetSection("STARTAPPONBEGIN") IsNot Nothing Then
                    ' The new section is created first and then filled by ReadStartAppOn from the
                    ' old section named in the third argument.
                    sec = _iniFile2.AddSection("STARTAPP_ONBEGIN", "")
                    _convertFunctions.ReadStartAppOn(_readIni, sec, "STARTAPPONBEGIN")
                End If
                ' The end section is checked even if the begin section was missing, because the
                ' two checks are independent.
                If _readIni.GetSection("STARTAPPONEND") IsNot Nothing Then
                    sec = _iniFile2.AddSection("STARTAPP_ONEND", "")
                    _convertFunctions.ReadStartAppOn(_readIni, sec, "STARTAPPONEND")
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub CreateSectionSQLInstanceOrder()
            Dim sec As IniFile2.IniSection
            Try
                ' Unlike TERMS, this section is always created and stays empty when the old list
                ' is empty. The same holds for the other list sections below.
                sec = _iniFile2.AddSection("SQLINSTANCE_ORDER", "")
                ' SQL instance names are added in the order of the old list, each as a bare key.
                For Each item As String In _setupsIni.ListSQLInstanceName.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' This section is always created, even from an empty list, and each allowed exe becomes a
        ''' bare key.
        ''' </summary>
        Private Sub CreateSectionUnattendedInstStartAppOnEndAllowed()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("UNATTENDEDINST_STARTAPPONEND_ALLOWED", "Valid:{List of exe files}.")
                For Each item As String In _setupsIni.ListUnattendedInstStartAppOnEndAllowed.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' INSTALL_ORDER is the renamed GLOBALPRODUCTORDER list. Its entries keep their old order.
        ''' </summary>
        Private Sub CreateSectionInstallOrder()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("INSTALL_ORDER", "Valid:{List of component SSF->ProductCode}. Old name: GLOBALPRODUCTORDER")
                For Each item As String In _setupsIni.ListGlobalProductOrder.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' PRODUCT_TREEVIEW is the renamed GLOBALPRODUCTARRANGEMENT list. Its entries are copied in
        ''' order as bare keys.
        ''' </summary>
        Private Sub CreateSectionProductTreeView()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("PRODUCT_TREEVIEW", "Valid:{List of component SSF->ProductCode}. Old name: GLOBALPRODUCTARRANGEMENT")
                For Each item As String In _setupsIni.ListGlobalProductArrangement.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' PACKAGE_TREEVIEW is the renamed PACKAGEARRANGEMENT list. Its entries are copied in order
        ''' as bare keys.
        ''' </summary>
        Private Sub CreateSectionPackageTreeView()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("PACKAGE_TREEVIEW", "Valid:{List of packages SSF->ProductCode}. Old name: PACKAGEARRANGEMENT")
                For Each item As String In _setupsIni.ListPackageArrangement.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' UNINSTALL_ORDER is the renamed UNINSTALLORDER list. Its entries keep their order as bare
        ''' keys.
        ''' </summary>
        Private Sub CreateSectionUninstallOrder()
            Dim sec As IniFile2.IniSection
            Try
                sec = _iniFile2.AddSection("UNINSTALL_ORDER", "Valid:{List of products (SSF->ProductCode)}. Old name: UNINSTALLORDER")
                For Each item As String In _setupsIni.ListUnInstallOrder.GetList
                    sec.AddKey(item, "", False, True)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub


        ''' <summary>
        ''' Copies one language section under the same name and renames keys on the way:
        ''' CheckPackageText becomes ChkPackageText, MsgSupportedOs becomes MsgSupportOs, and
        ''' TermMessageN becomes TermMsgN. Missing keys are written as empty values.
        ''' </summary>
        Private Sub ReadLanguageDependent(ByVal language As String)
            ' The counter starts at 1, so the first message read is TermMessage1. A TermMessage0
            ' key is never read.
            Dim i As Integer = 1
            Try
                ' Each language keeps its old upper-case section name in the output.
                Dim sec As IniFile2.IniSection = _iniFile2.AddSection(language, "Language dependent strings.")
                ' AppTitle keeps its name. It and the three keys below are always written, even
                ' when the old language section lacks them.
                sec.AddKey("AppTitle", "", True, False).Value = _readIni.GetKeyValue(language, "AppTitle", "")
                sec.AddKey("ChkPackageText", "", True, False).Value = _readIni.GetKeyValue(language, "CheckPackageText", "")
                sec.AddKey("MsgSupportOs", "", True, False).Value = _readIni.GetKeyValue(language, "MsgSupportedOs", "")
                sec.AddKey("VersionLabel", "", True, False).Value = _readIni.GetKeyValue(language, "VersionLabel", "")
                Dim term As String = String.Empty

                ' This loop has no bound of its own. It ends only at the first missing or empty
                ' message, or when an exception leaves the Try.
                While True
                    ' TermMessage1, TermMessage2 ... are read until the first missing or empty
                    ' one. With TermMessage1, 2 and 4, only 1 and 2 are kept. The numbers stay the
                    ' same so that "TermMsgN" references in TERMS entries still match.
                    term = _readIni.GetKeyValue(language, "TermMessage" + i.ToString, "")
                    ' The lookup defaults to an empty string, so a missing key and a key with an
                    ' empty value both end the loop in the same way.
                    If String.IsNullOrEmpty(term) Then
                        Exit While
                    Else
                        ' The new key name is built from the same counter, so TermMessage3 becomes
                        ' TermMsg3.
                        sec.AddKey("TermMsg" & i, "", True, False).Value = term
                    End If
                    i += 1
                End While
            Catch ex As Exception

                ' Keys added before a failure stay in this language's section. Only the keys after
                ' the failure are lost.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
    End Class
End Namespace
