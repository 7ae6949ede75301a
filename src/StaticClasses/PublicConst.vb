Namespace StaticClasses

    Module PublicConst

        ' This dictionary actually contains the enum names which represents the names of all needed constants.
        ' It can be used to check if all needed constants are provided within the INI file...
        Public ReadOnly ListRsNeededConstNames As Dictionary(Of RsNeededConstNames, String) =
            New Dictionary(Of RsNeededConstNames, String) _
                From {
                    {RsNeededConstNames.LogFileLine, "------------------------------------------------------------------------------------"},
                    {RsNeededConstNames.LogFileSubLine, "--------------------------"},
                    {RsNeededConstNames.IniErrorText, "Error"},
                    {RsNeededConstNames.AppStartOnEndBegin, "StartOnEndBegin"},
                    {RsNeededConstNames.MessageStart, "<Message>"},
                    {RsNeededConstNames.MessageEnd, "</Message>"}
                }

        ' NeededConstValueNames are used within the ~.resource.ini files!
        Public Enum RsNeededConstNames
            ' General
            LogFileLine                 ' "------------------------------------------------------------------------------------"
            LogFileSubLine              ' "--------------------------"
            IniErrorText                ' "Error"
            ''' <summary>
            ''' The stored text here is "StartOnEndBegin", without the "App" prefix, so enum names
            ''' and INI texts differ; always resolve them through ListRsNeededConstNames.
            ''' </summary>
            AppStartOnEndBegin          ' "StartOnEndBegin"
            MessageStart                ' "<Message>"
            MessageEnd                  ' "</Message>"
        End Enum

        ' This dictionary actually contains the enum names which represents the names of the version action constants.
        ' It can be used to check if all needed version action constants are provided within the INI file...
        Public ReadOnly ListVersionActionsConstNames As Dictionary(Of VersionActionsConstNames, String) =
            New Dictionary(Of VersionActionsConstNames, String) _
                From {
                    {VersionActionsConstNames.DoNotInstall, "$DoNotInstall$"},
                    {VersionActionsConstNames.DoGrayChkBox, "$DoGrayChkBox$"},
                    {VersionActionsConstNames.DoGrayChkBoxSel, "$DoGrayChkBoxSel$"}
                }

        ' VersionActionsConstValueNames are used within the ~.version.ini files!
        Public Enum VersionActionsConstNames
            ''' <summary>
            ''' Each member needs an entry in ListVersionActionsConstNames, or a lookup by that key
            ''' throws KeyNotFoundException. The dollar signs are part of the stored text.
            ''' </summary>
            DoNotInstall                    ' "$DoNotInstall$"      do not install any previous version
            DoGrayChkBox                    ' "$DoGrayChkBox$"      do  gray check box setup previous version
            DoGrayChkBoxSel                 ' "$DoGrayChkBoxSel$"   do gray check setup disable copy package
        End Enum

        ' This dictionary actually contains the enum names which represents the names of listLanguageConstNames.
        ' It can be used to check if all needed Language constants are provided within the INI file...
        Public ReadOnly ListLanguageConstNames As Dictionary(Of LanguageConstNames, String) =
            New Dictionary(Of LanguageConstNames, String) _
                From {
                    {LanguageConstNames.German, "German"},
                    {LanguageConstNames.English, "English"},
                    {LanguageConstNames.French, "French"},
                    {LanguageConstNames.Spanish, "Spanish"},
                    {LanguageConstNames.Italian, "Italian"},
                    {LanguageConstNames.Japanese, "Japanese"},
                    {LanguageConstNames.Chinese, "Chinese"},
                    {LanguageConstNames.Taiwanese, "Taiwanese"},
                    {LanguageConstNames.Korean, "Korean"},
                    {LanguageConstNames.GermanChr, "A"},
                    {LanguageConstNames.EnglishChr, "B"},
                    {LanguageConstNames.FrenchChr, "C"},
                    {LanguageConstNames.SpanishChr, "D"},
                    {LanguageConstNames.ItalianChr, "E"},
                    {LanguageConstNames.JapaneseChr, "J"},
                    {LanguageConstNames.ChineseChr, "K"},
                    {LanguageConstNames.TaiwaneseChr, "P"},
                    {LanguageConstNames.KoreanChr, "Q"},
                    {LanguageConstNames.German639, "de"},
                    {LanguageConstNames.English639, "en"},
                    {LanguageConstNames.French639, "fr"},
                    {LanguageConstNames.Spanish639, "es"},
                    {LanguageConstNames.Italian639, "it"},
                    {LanguageConstNames.Japanese639, "jp"},
                    {LanguageConstNames.Chinese639, "zh-CN"},
                    {LanguageConstNames.Taiwanese639, "zh-TW"},
                    {LanguageConstNames.Korean639, "ko"}
                }

        ' LanguageConstValueNames are used within the ~.resource.ini files!
        Public Enum LanguageConstNames
            ''' <summary>
            ''' Members come in threes per language (name, letter, code), so German is 0, GermanChr
            ''' 1 and English 3. ListLanguageConstNames lists them in a different order, so look
            ''' values up by key, never by position.
            ''' </summary>
            German              ' "German"
            ''' <summary>
            ''' The letters run A to E, then J, K, P and Q, so they cannot be derived from the enum
            ''' position.
            ''' </summary>
            GermanChr           ' "A"
            German639           ' "de"
            English             ' "English"
            EnglishChr          ' "B"
            English639          ' "en"
            French              ' "French"
            FrenchChr           ' "C"
            French639           ' "fr"
            Spanish             ' "Spanish"
            SpanishChr          ' "D"
            Spanish639          ' "es"
            Italian             ' "Italian"
            ItalianChr          ' "E"
            Italian639          ' "it"
            Japanese            ' "Japanese"
            JapaneseChr         ' "J"
            Japanese639         ' "jp"
            Chinese             ' "Chinese"
            ChineseChr          ' "K"
            ''' <summary>
            ''' The Chinese entries carry a region suffix, unlike the other two-letter codes, so
            ''' code that splits or compares these values must allow for the longer form.
            ''' </summary>
            Chinese639          ' "zh-CN"
            Taiwanese           ' "Taiwanese"
            TaiwaneseChr        ' "P"
            Taiwanese639        ' "zh-TW"
            Korean              ' "Korean"
            KoreanChr           ' "Q"
            Korean639           ' "ko"
        End Enum

        ''' <summary>
        ''' These are decimal strings (1041 is hex 0411), so compare them as text in this same
        ''' decimal form.
        ''' </summary>
        Public ReadOnly CodePageJapanese As String = "1041"
        Public ReadOnly CodePageChineseChina As String = "2052"
        Public ReadOnly CodePageChineseTaiwan As String = "1028"
        Public ReadOnly CodePageKorean As String = "1042"
        ''' <summary>
        ''' Singapore, Hong Kong and Macau have their own values but no entry in LanguageConstNames,
        ''' which names only China and Taiwan.
        ''' </summary>
        Public ReadOnly CodePageChineseSingapore As String = "4100"
        Public ReadOnly CodePageChineseHongKong As String = "3076"
        Public ReadOnly CodePageChineseMacau As String = "5124"

    End Module

End Namespace
