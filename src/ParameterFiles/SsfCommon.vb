' Holds values read from an SSF parameter file and makes no other calls of its own. SsfCommon
' reads the LANGUAGES section through the IniFile in SsfIniFile, stores one section name per
' language letter, records which letters were present, and then picks ProdInfoSectionName from the
' global PDefaultLanguage. SsfIniFile and PDefaultLanguage must both be set before
' ReadProdInfoSection runs, because the method reads them and nothing else. SsfProductVersionItem
' and SsfProductVersionsItem only hold registry and version settings, with false or empty
' defaults.
#Region " Imports "

Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicConst
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicVariable
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicConst.RsNeededConstNames

#End Region

Namespace ParameterFiles

    ''' <summary>
    ''' Keeps the language section names read from the parameter file; every string property starts
    ''' empty and is filled only by ReadProdInfoSection, while SsfIniFile must be assigned by the
    ''' caller.
    ''' </summary>
    Public NotInheritable Class SsfCommon
#Region " Declaration "
#End Region

#Region " Constructor "
#End Region

#Region " Destructor "
#End Region

#Region " Properties Fields "

        ''' <summary>
        ''' Description of "SectionA" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionA As String = String.Empty

        ''' <summary>
        ''' Description of "SectionB" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionB As String = String.Empty

        ''' <summary>
        ''' Description of "SectionC" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionC As String = String.Empty

        ''' <summary>
        ''' Description of "SectionD" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionD As String = String.Empty

        ''' <summary>
        ''' Description of "SectionE" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionE As String = String.Empty

        ''' <summary>
        ''' Description of "SectionJ" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionJ As String = String.Empty

        ''' <summary>
        ''' Description of "SectionK" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionK As String = String.Empty

        ''' <summary>
        ''' Description of "SectionP" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionP As String = String.Empty

        ''' <summary>
        ''' Description of "SectionQ" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionQ As String = String.Empty

        ''' <summary>
        ''' Description of "SectionX" OrdinalIgnoreCase
        ''' </summary>
        Public Property SectionX As String = String.Empty

        ''' <summary>
        ''' Description of "ProdInfoSectionName" OrdinalIgnoreCase
        ''' </summary>
        Public Property ProdInfoSectionName As String = String.Empty

        ''' <summary>
        ''' Description of "AvailableLanguages" OrdinalIgnoreCase
        ''' </summary>
        Public Property AvailableLanguages As String = String.Empty

        ''' <summary>
        ''' Description of "SsfIniFile" OrdinalIgnoreCase
        ''' </summary>
        Public Property SsfIniFile As IniFile

#End Region

#Region " Enumeration "
#End Region

#Region " Methods Handels Events "
#End Region

#Region " Methods Private "
#End Region

#Region " Methods Protected "
#End Region

#Region " Methods Public "

        ''' <summary>
        ''' First gives every lettered section the LanguageX value, then overwrites each letter
        ''' whose key exists, appending that letter to AvailableLanguages, and finally copies one
        ''' section into ProdInfoSectionName by default language; calling it again recomputes every
        ''' field except ProdInfoSectionName, which keeps its old value when no case matches.
        ''' </summary>
        Public Sub ReadProdInfoSection()

            ' Holds each raw lookup result so it can be compared with the error text before it
            ' replaces a section name.
            Dim DummyText As String = String.Empty

            ' Any exception, including a NullReferenceException when SsfIniFile is Nothing, is
            ' caught and logged, leaving whichever fields were already assigned at that point.
            Try

                ' The section is set before any key lookup, so every GetString call below runs
                ' against LANGUAGES.
                Me.SsfIniFile.SectionName = "LANGUAGES"

                ' Falls back to the English constant name when LanguageX is missing; only this
                ' value is upper-cased with the invariant culture, while the per-letter values
                ' below are stored exactly as read.
                Me.SectionX = Me.SsfIniFile.GetString("LanguageX", ListLanguageConstNames.Item(LanguageConstNames.English), False).ToUpperInvariant
                ' Seeding every letter with SectionX means a letter whose key is missing still
                ' holds a usable section name rather than an empty string.
                Me.SectionA = Me.SectionX
                Me.SectionB = Me.SectionX
                Me.SectionC = Me.SectionX
                Me.SectionD = Me.SectionX
                Me.SectionE = Me.SectionX
                Me.SectionJ = Me.SectionX
                Me.SectionK = Me.SectionX
                Me.SectionP = Me.SectionX
                Me.SectionQ = Me.SectionX
                ' Reset here so a repeated call does not append the same letters a second time.
                Me.AvailableLanguages = String.Empty

                ' Each key is read with the INI error text as its default, so a result equal to
                ' that text, compared without regard to case, counts as a missing key.
                DummyText = Me.SsfIniFile.GetString("LanguageA", ListRsNeededConstNames.Item(IniErrorText), False)
                ' In this single-line If the colon-joined statements both belong to Then, so a
                ' found key sets the section and appends its letter together, and a missing key
                ' does neither.
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionA = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "A"
                DummyText = Me.SsfIniFile.GetString("LanguageB", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionB = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "B"
                DummyText = Me.SsfIniFile.GetString("LanguageC", ListRsNeededConstNames.Item(IniErrorText), False)
                ' Letters are appended in the fixed order A, B, C, D, E, J, K, P, Q; for example,
                ' with only LanguageA and LanguageC present, AvailableLanguages becomes "AC" and
                ' SectionB, SectionD and the rest keep the SectionX value.
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionC = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "C"
                DummyText = Me.SsfIniFile.GetString("LanguageD", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionD = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "D"
                DummyText = Me.SsfIniFile.GetString("LanguageE", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionE = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "E"
                DummyText = Me.SsfIniFile.GetString("LanguageJ", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionJ = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "J"
                DummyText = Me.SsfIniFile.GetString("LanguageK", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionK = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "K"
                DummyText = Me.SsfIniFile.GetString("LanguageP", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionP = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "P"
                DummyText = Me.SsfIniFile.GetString("LanguageQ", ListRsNeededConstNames.Item(IniErrorText), False)
                If Not String.Equals(DummyText, ListRsNeededConstNames.Item(IniErrorText), StringComparison.OrdinalIgnoreCase) Then Me.SectionQ = DummyText : Me.AvailableLanguages = Me.AvailableLanguages & "Q"

                ' PDefaultLanguage picks which lettered section becomes the product info section;
                ' SectionX has no case of its own and is only reached through the fallback values
                ' copied into the letters.
                Select Case PDefaultLanguage
                    Case LanguageAvailableId.German
                        ProdInfoSectionName = SectionA
                    Case LanguageAvailableId.English
                        ProdInfoSectionName = SectionB
                    Case LanguageAvailableId.French
                        ProdInfoSectionName = SectionC
                    Case LanguageAvailableId.Spanish
                        ProdInfoSectionName = SectionD
                    Case LanguageAvailableId.Italian
                        ProdInfoSectionName = SectionE
                    Case LanguageAvailableId.Japanese
                        ProdInfoSectionName = SectionJ
                    Case LanguageAvailableId.Chinese
                        ProdInfoSectionName = SectionK
                    Case LanguageAvailableId.Korean
                        ' Korean maps to SectionQ and Taiwanese to SectionP, so the pairing does
                        ' not follow the alphabetical order of the letters.
                        ProdInfoSectionName = SectionQ
                    Case LanguageAvailableId.Taiwanese
                        ' A language value with no matching case leaves ProdInfoSectionName
                        ' unchanged, which is empty on the first call.
                        ProdInfoSectionName = SectionP
                End Select

            Catch ex As Exception
                ' The exception is logged with an empty message text and not rethrown, so callers
                ' get no signal that the read failed.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub


#End Region

#Region " Methods must overwrite "
#End Region

    End Class

    ''' <summary>
    ''' Holds a registry location as two flags plus key and path strings, all false or empty until a
    ''' caller assigns them.
    ''' </summary>
    Public NotInheritable Class SsfProductVersionItem
#Region " Declaration "
#End Region

#Region " Constructor "
#End Region

#Region " Destructor "
#End Region

#Region " Properties Fields "

        ''' <summary>
        ''' Description of "Reg64Bit" OrdinalIgnoreCase
        ''' </summary>
        Public Property Reg64Bit As Boolean = False

        ''' <summary>
        ''' Description of "RegValueCutUnderline" OrdinalIgnoreCase
        ''' </summary>
        Public Property RegValueCutUnderline As Boolean = False

        ''' <summary>
        ''' Description of "RegKey" OrdinalIgnoreCase
        ''' </summary>
        Public Property RegKey As String = String.Empty

        ''' <summary>
        ''' Description of "RegPath" OrdinalIgnoreCase
        ''' </summary>
        Public Property RegPath As String = String.Empty

        ''' <summary>
        ''' Description of "ActionsFirstInstall" OrdinalIgnoreCase
        ''' </summary>
        Private ReadOnly Property ActionsFirstInstall As SsfProductVersionsItem
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Description of "ActionsActualVersion" OrdinalIgnoreCase
        ''' </summary>
        Private ReadOnly Property ActionsActualVersion As SsfProductVersionsItem
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Description of "ActionsDefault" OrdinalIgnoreCase
        ''' </summary>
        Private ReadOnly Property ActionsDefault As SsfProductVersionsItem
            Get
                Return Nothing
            End Get
        End Property

#End Region

#Region " Enumeration "
#End Region

#Region " Methods Handels Events "
#End Region

#Region " Methods Private "
#End Region

#Region " Methods Protected "
#End Region

#Region " Methods Public "
#End Region

#Region " Methods must overwrite "
#End Region

    End Class

    ''' <summary>
    ''' Friend-only holder of install flags, an action list and a version string; ListActions has no
    ''' initializer, so it is Nothing until assigned, while the flags start False and Version starts
    ''' empty.
    ''' </summary>
    Friend NotInheritable Class SsfProductVersionsItem
#Region " Declaration "
#End Region

#Region " Constructor "
#End Region

#Region " Destructor "
#End Region

#Region " Properties Fields "

        ''' <summary>
        ''' Description of "DoGrayChkBoxSel" OrdinalIgnoreCase
        ''' </summary>
        Public Property DoGrayChkBoxSel As Boolean = False

        ''' <summary>
        ''' Description of "DoGrayChkBox" OrdinalIgnoreCase
        ''' </summary>
        Public Property DoGrayChkBox As Boolean = False

        ''' <summary>
        ''' Description of "DoNotInstall" OrdinalIgnoreCase
        ''' </summary>
        Public Property DoNotInstall As Boolean = False

        ''' <summary>
        ''' Description of "ListActions" OrdinalIgnoreCase
        ''' </summary>
        Public Property ListActions As ArrayString

        ''' <summary>
        ''' Description of "Version" OrdinalIgnoreCase
        ''' </summary>
        Public Property Version As String = String.Empty

#End Region

#Region " Enumeration "
#End Region

#Region " Methods Handels Events "
#End Region

#Region " Methods Private "
#End Region

#Region " Methods Protected "
#End Region

#Region " Methods Public "
#End Region

#Region " Methods must overwrite "
#End Region

    End Class

End Namespace
