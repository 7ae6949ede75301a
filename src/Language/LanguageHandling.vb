Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicConst
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances

Namespace Language

#Region " Class LanguageHandling "

    ''' =============================================================================
    ''' <summary>
    ''' This class contains the fucntions to control language in setup
    ''' </summary>
    ''' =============================================================================
    Friend NotInheritable Class LanguageHandling


#Region " Attributes "

        'holds ID to link with application id enums
        Private _languageId As LanguageEnums.LanguageApiValues

#End Region

#Region " Properties "

        ''' <summary>
        ''' Gets or sets the language id.
        ''' </summary>
        ''' <value>The language id.</value>
        ''' <remarks> Inform setup language to the application
        ''' </remarks>
        Public Property LanguageId() As LanguageEnums.LanguageApiValues
            Get
                Return Me._languageId
            End Get
            Set(ByVal val As LanguageEnums.LanguageApiValues)
                Me._languageId = val
            End Set
        End Property

#End Region

#Region " Public Methods "

        ''' =============================================================================
        ''' <summary>
        ''' Checks the language setup file terms.
        ''' </summary>
        ''' <param name="termString">The term string.</param>
        ''' <param name="installLanguage">The language of being installed</param>
        ''' <returns>True if <paramref name="termString"/> contains terms in <paramref name="installLanguage"/>,
        ''' false otherwise</returns>
        ''' <remarks>This method is used along with <see cref="GetInstallLanguageInIso639">GetInstallLanguageInISO639</see>
        ''' when reading terms from files.
        ''' </remarks>
        ''' =============================================================================
        Public Function CheckLanguageSetupFileTerms(ByVal termString As String, ByVal installLanguage As String) As Boolean
            ' A term matches when it has the same length as installLanguage and each of its
            ' characters occurs somewhere in installLanguage, ignoring case and order. Example:
            ' term "ED" matches "DE", and so does "DD", because characters are only checked for
            ' presence. The first matching comma-separated term returns True.
            Try
                Dim chain As String() 'holds terms
                Dim k As Integer 'holds counter
                Dim i As Integer 'holds counter
                Dim strTemp As String = String.Empty 'holds preliminar tests
                Dim nextContinue As Boolean 'true = continue

                ' An empty termString gives one empty term, which matches only an empty
                ' installLanguage. A null argument throws and is logged as False.
                chain = termString.Split(","c)

                For i = 0 To chain.Length - 1

                    nextContinue = False

                    'check if string contains all terms 
                    If chain(i).Length = installLanguage.Length Then
                        ' Every character must be present; one miss rejects this term and moves on
                        ' to the next.
                        For k = 0 To chain(i).Length - 1

                            strTemp = chain(i).Substring(k, 1)

                            'check if string contains all terms (that is efectively "&&")
                            If installLanguage.IndexOf(strTemp, StringComparison.OrdinalIgnoreCase) = -1 Then
                                nextContinue = True
                                Exit For
                            End If
                        Next
                    Else
                        ' A length mismatch rejects the term without testing characters, so "DE"
                        ' never matches "DEF".
                        nextContinue = True
                    End If

                    ' check user option
                    If Not nextContinue Then
                        Return True
                    End If

                Next

                Return False

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "CheckLanguageSetupFileTerms", "", ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Checks the OS language setup file.
        ''' </summary>
        ''' <param name="termString">The term string.</param>
        ''' <param name="osLanguage">The os language.</param>
        ''' <param name="osCountry">The os country.</param>
        ''' <remarks> Receives the language iso codes
        ''' </remarks>
        Public Function CheckOsLanguageTerm(ByVal termString As String, ByVal osLanguage As String, ByVal osCountry As String) As Boolean
            ' Terms are comma-separated and compared ignoring case. A term with a hyphen, such as
            ' "zh-CN", needs both language and country to match. A bare term such as "de" matches
            ' on language whatever the country. Parts after a second hyphen are ignored, so
            ' "zh-CN-x" behaves like "zh-CN".
            Try
                Dim array As String()             'holds terms
                Dim parts As String()             'holds terms and country code
                Dim i As Integer                  'holds counter

                array = termString.Split(","c)

                For i = 0 To array.Length - 1
                    parts = array(i).Split("-"c)

                    ' check if the terms includes the country code
                    If 1 < parts.Length Then
                        ' check if the terms is the os language and os country
                        If String.Equals(parts(0), osLanguage, StringComparison.OrdinalIgnoreCase) AndAlso _
                           String.Equals(parts(1), osCountry, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    Else
                        ' check if the terms is the os language
                        If String.Equals(array(i), osLanguage, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    End If
                Next

                Return False

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "CheckOSLanguageTerm", "", ex)
                Return False
            End Try

        End Function

#Region "Language ISO639"

        ''' =============================================================================
        ''' <summary>
        ''' Gets the language enum.
        ''' </summary>
        ''' <param name="language">The language Eg: es</param>
        ''' <returns>enum LANGUAGE_AVAILABLE_ID</returns>
        ''' <remarks> receives the iso codes for languages returns the enum LANGUAGE_AVAILABLE_ID
        ''' </remarks>
        ''' =============================================================================
        Public Function GetLanguageEnum(ByVal language As String) As RsEnums.LanguageAvailableId
            ' Input is lowercased first, so "zh-CN" and "zh-TW" from GetLanguageIdinIso639 map
            ' back. A bare "zh", or "jp" as returned by GetLanguageIso639 for Japanese, falls to
            ' English, as does any unknown code. A null input throws and also yields English.
            Try
                Dim languageFrom As String = language.ToLowerInvariant()

                Select Case languageFrom
                    Case "de"
                        Return RsEnums.LanguageAvailableId.German

                    Case "en"
                        Return RsEnums.LanguageAvailableId.English

                    Case "fr"
                        Return RsEnums.LanguageAvailableId.French

                    Case "it"
                        Return RsEnums.LanguageAvailableId.Italian

                    Case "es"
                        Return RsEnums.LanguageAvailableId.Spanish

                    Case "ja"
                        Return RsEnums.LanguageAvailableId.Japanese

                    Case "ko"
                        Return RsEnums.LanguageAvailableId.Korean

                    Case "zh-cn"
                        Return RsEnums.LanguageAvailableId.Chinese

                    Case "zh-tw"
                        Return RsEnums.LanguageAvailableId.Taiwanese

                    Case Else
                        'default case english
                        Return RsEnums.LanguageAvailableId.English
                End Select
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetLanguageEnum", "", ex)
                Return RsEnums.LanguageAvailableId.English
            End Try

        End Function
        ''' =============================================================================
        ''' <summary>
        ''' Gets the language enum.
        ''' </summary>
        ''' <param name="codePage">The language.</param>
        ''' <returns>returns enum LANGUAGE_AVAILABLE_ID</returns>
        ''' <remarks> receives the code pages for languages and returns the enum LANGUAGE_AVAILABLE_ID
        ''' </remarks>
        ''' =============================================================================
        Public Function GetLanguageEnum2(ByVal codePage As String) As RsEnums.LanguageAvailableId
            ' codePage is the decimal locale id as a string and is matched exactly, so "01031" or
            ' "1031 " fall to English like any unlisted value.
            Try
                Dim language As String = codePage
                Select Case language
                    Case "1031" 'German
                        Return RsEnums.LanguageAvailableId.German

                    Case "1033" 'English
                        Return RsEnums.LanguageAvailableId.English

                    Case "1036" 'French
                        Return RsEnums.LanguageAvailableId.French

                    Case "1040" 'Italian
                        Return RsEnums.LanguageAvailableId.Italian

                    Case "1034" 'Spanish
                        Return RsEnums.LanguageAvailableId.Spanish

                    Case "1041" 'Japanese
                        Return RsEnums.LanguageAvailableId.Japanese

                    Case "1042" 'korean
                        Return RsEnums.LanguageAvailableId.Korean

                    Case "2052" 'chinese
                        Return RsEnums.LanguageAvailableId.Chinese

                    Case "1028" 'Taiwanese
                        Return RsEnums.LanguageAvailableId.Taiwanese

                    Case Else
                        'default case English
                        Return RsEnums.LanguageAvailableId.English
                End Select
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetLanguageEnum2", "", ex)
                Return RsEnums.LanguageAvailableId.English
            End Try
        End Function

        ''' =============================================================================
        ''' <summary>
        ''' Gets the language ISO639.
        ''' </summary>
        ''' <param name="codePage">The code page.</param>
        ''' <remarks> reveives the code pages for languages and returns the lenguage ISO639 iso codes
        ''' </remarks>
        ''' =============================================================================
        Public Function GetLanguageIso639(ByVal codePage As String) As String
            Try

                Dim language As String = codePage
                Select Case language

                    'Placed most typical at the before
                    Case "1031" 'german
                        Return "de"

                    Case "1033" 'english
                        Return "en"

                    Case "1036" 'french
                        Return "fr"

                    Case "1040" 'italian
                        Return "it"

                    Case "1034" 'spanish
                        Return "es"

                    Case "1041" 'japanese
                        ' Japanese is returned as "jp" here, which is the spelling
                        ' GetInstallLanguageInChr matches. GetLanguageIdinIso639 returns "ja"
                        ' instead.
                        Return "jp"

                    Case "1042" 'korean
                        Return "ko"

                    Case "2052" 'chinese
                        ' Chinese and Taiwanese both give "zh". Callers append
                        ' GetLanguageCountryIso3166 to tell them apart.
                        Return "zh"

                    Case "1028" 'taiwanese
                        Return "zh"

                    Case Else
                        Return "en" 'returns English by default

                End Select

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetLanguageISO639", "", ex)
                Return "en"
            End Try

        End Function
        ''' =============================================================================
        ''' <summary>
        ''' Gets the language country ISO3166.
        ''' </summary>
        ''' <param name="codePage">The code page.</param>
        ''' <returns>Language Country ISO3166 iso codes</returns>
        ''' <remarks> receives the code pages for Language Country ISO3166 and returns the Language Country ISO3166 iso codes
        ''' </remarks>
        ''' =============================================================================
        Public Function GetLanguageCountryIso3166(ByVal codePage As String) As String
            ' Only the two Chinese locale ids get a country. Every other value gives an empty
            ' string, so a country suffix is added only for those two.
            Try

                Dim language As String = codePage
                Select Case language
                    Case "2052" 'chinese
                        Return "CN"

                    Case "1028" 'taiwanese
                        Return "TW"

                    Case Else
                        ' returns empty
                        Return String.Empty

                End Select

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetLanguageCountryISO3166", "", ex)
                Return String.Empty
            End Try

        End Function

        ''' =============================================================================
        ''' <summary>
        ''' Gets the languageid in iso639.
        ''' </summary>
        ''' <param name="languageId">The language ID.</param>
        ''' <remarks>receives the enum LANGUAGE_AVAILABLE_ID and returns Language in ISO639 iso codes
        ''' </remarks>
        ''' =============================================================================
        Public Function GetLanguageIdinIso639(ByVal languageId As RsEnums.LanguageAvailableId) As String
            Try

                Select Case languageId
                    Case RsEnums.LanguageAvailableId.German
                        Return "de"

                    Case RsEnums.LanguageAvailableId.English
                        Return "en"

                    Case RsEnums.LanguageAvailableId.French
                        Return "fr"

                    Case RsEnums.LanguageAvailableId.Italian
                        Return "it"

                    Case RsEnums.LanguageAvailableId.Spanish
                        Return "es"

                    Case RsEnums.LanguageAvailableId.Japanese
                        Return "ja"

                    Case RsEnums.LanguageAvailableId.Korean
                        Return "ko"

                    Case RsEnums.LanguageAvailableId.Chinese
                        ' These are in mixed case. GetLanguageEnum lowercases its input, so they
                        ' still map back.
                        Return "zh-CN"

                    Case RsEnums.LanguageAvailableId.Taiwanese
                        Return "zh-TW"

                    Case Else
                        'Default value is English
                        Return "en"

                End Select

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetLanguageIDInISO639", "", ex)
                Return "en"
            End Try

        End Function

        ''' =============================================================================
        ''' <summary>
        ''' Gets the install language in iso639.
        ''' </summary>
        ''' <param name="installLanguage">The install language.</param>
        ''' <remarks> receives the a string with the languages to be installed and returns the str in iso639 iso codes
        ''' </remarks>
        ''' =============================================================================
        Public Function GetInstallLanguageInIso639(ByVal installLanguage As String) As String
            ' installLanguage is searched for each language's letter code anywhere in the string,
            ' so order and separators in it do not matter. The result always lists languages in
            ' the fixed order de;en;fr;es;it;jp;zh-CN;zh-TW;ko. Example: codes for German and
            ' Chinese give "de;zh-CN". No match gives an empty string, and null throws and is
            ' logged as empty.
            Dim str As String = String.Empty
            Try
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = GetLanguageIso639(CStr(1031)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = str & GetLanguageIso639(CStr(1033)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = str & GetLanguageIso639(CStr(1036)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = str & GetLanguageIso639(CStr(1034)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = str & GetLanguageIso639(CStr(1040)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = str & GetLanguageIso639(CStr(1041)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    ' The country is appended to give "zh-CN" and "zh-TW", the forms
                    ' GetInstallLanguageInChr compares against.
                    str = str & GetLanguageIso639(CStr(2052)) & "-" & GetLanguageCountryIso3166(CStr(2052)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    str = str & GetLanguageIso639(CStr(1028)) & "-" & GetLanguageCountryIso3166(CStr(1028)) & ";"
                End If
                If installLanguage.IndexOf(ListLanguageConstNames(LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
                    ' Korean is added without a separator because it is always last.
                    str = str & GetLanguageIso639(CStr(1042))
                End If
                ' This drops the trailing separator left when Korean is absent, e.g. "de;en;"
                ' becomes "de;en".
                If str.EndsWith(";", StringComparison.OrdinalIgnoreCase) Then
                    str = str.Substring(0, str.Length - 1)
                End If
                Return str
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetInstallLanguageInISO639", "", ex)
                Return String.Empty
            End Try
        End Function

#End Region

#Region "Language Chr"

        ''' =============================================================================
        ''' <summary>
        ''' Gets the install language in CHR.
        ''' </summary>
        ''' <param name="installLanguage">The install language.</param>
        ''' <remarks> Receives the install languages in iso codes returns the languanges in a String of Chars
        ''' </remarks>
        ''' =============================================================================
        Public Function GetInstallLanguageInChr(ByVal installLanguage As String) As String
            ' This is the reverse of GetInstallLanguageInIso639. Each entry in chain is compared
            ' whole, ignoring case, and its letter code is appended in input order. Unknown
            ' entries are skipped, so "ja" adds nothing; only "jp" is recognised for Japanese.
            ' Empty input, or no recognised entry, returns the literal "en" rather than the
            ' English letter code, while an exception returns an empty string.
            Dim languageList As String = String.Empty
            Dim chain As New Tools.ArrayString
            Try
                If Not (String.IsNullOrEmpty(installLanguage)) Then
                    chain.Add(installLanguage, ";")

                    Dim i As Integer
                    For i = 0 To chain.Count - 1
                        If String.Equals(chain(i), "de", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.GermanChr)
                        End If
                        If String.Equals(chain(i), "en", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.EnglishChr)
                        End If
                        If String.Equals(chain(i), "fr", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.FrenchChr)
                        End If
                        If String.Equals(chain(i), "es", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.SpanishChr)
                        End If
                        If String.Equals(chain(i), "it", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.ItalianChr)
                        End If
                        If String.Equals(chain(i), "jp", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.JapaneseChr)
                        End If
                        If String.Equals(chain(i), "zh-CN", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.ChineseChr)
                        End If
                        If String.Equals(chain(i), "zh-TW", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.TaiwaneseChr)
                        End If
                        If String.Equals(chain(i), "ko", StringComparison.OrdinalIgnoreCase) Then
                            languageList = languageList & ListLanguageConstNames(LanguageConstNames.KoreanChr)
                        End If
                    Next
                    ' Set default language
                    If String.IsNullOrEmpty(languageList) Then
                        languageList = "en"
                    End If
                    Return languageList
                Else
                    ' Return default value
                    Return "en"
                End If

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError("LanguageHandling", "GetInstallLanguageInCHR", "", ex)
                Return String.Empty
            End Try
        End Function

#End Region

#Region "Fonts"

        ''' =============================================================================
        ''' <summary>
        ''' Gets the font.
        ''' </summary>
        ''' <param name="languageId">The language id.</param>
        ''' <param name="fontSize">Size of the font.</param>
        ''' <param name="isBold">if set to <c>true</c> [is bold].</param>
        ''' <param name="isItalic">if set to <c>true</c> [is italic].</param>
        ''' <param name="isStrikeout">if set to <c>true</c> [is strikeout].</param>
        ''' <remarks>, reveives the enums parameters sets a font associted to that enums returned to a form
        ''' </remarks>
        ''' =============================================================================
        Public Function GetFont(ByVal languageId As RsEnums.LanguageAvailableId, ByVal fontSize As Integer, ByVal isBold As Boolean, ByVal isItalic As Boolean, ByVal isStrikeout As Boolean) As System.Drawing.Font
            ' Style flags are combined with Or, so any mix of bold, italic and strikeout is
            ' allowed.
            Dim fontStyleValue As System.Drawing.FontStyle = FontStyle.Regular

            ' A size the Font constructor rejects, such as 0, lands in the catch and returns
            ' 12-point regular Segoe UI, dropping the requested style.
            Try
                If isBold Then
                    fontStyleValue = fontStyleValue Or FontStyle.Bold
                End If
                If isItalic Then
                    fontStyleValue = fontStyleValue Or FontStyle.Italic
                End If
                If isStrikeout Then
                    fontStyleValue = fontStyleValue Or FontStyle.Strikeout
                End If

                'Set different font depend language for run time when install different language
                If languageId = RsEnums.LanguageAvailableId.Chinese Then
                    ' Only Chinese gets its own font family; Taiwanese and all other languages use
                    ' Segoe UI.
                    Return New Font("SimSun Standard", fontSize, fontStyleValue)
                Else
                    Return New Font("Segoe UI", fontSize, fontStyleValue)
                End If
            Catch ex As Exception
                'default return
                Return New Font("Segoe UI", 12.0F, FontStyle.Regular)
            End Try
        End Function

#End Region

        ''' =============================================================================
        ''' <summary>
        ''' Gets the current OS Language.
        ''' </summary>
        ''' <returns>Current os language</returns>
        ''' =============================================================================
        Public Function GetCurrentLanguage() As String
            ' This returns the first word of the English culture name of the OS default locale,
            ' e.g. 1031 gives "German" from "German (Germany)". 1028 returns the Taiwanese name
            ' constant instead, and 4100, 3076 and 5124 return an empty string.
            Try
                Dim osLanguageID As Short = POsExtensions.OSSystemDefaultLanguageLCID
                ' The culture lookup runs before any id check, so an id .NET does not know throws
                ' and returns an empty string, even for 1028.
                Dim languageiso4217 As System.Globalization.CultureInfo = System.Globalization.CultureInfo.GetCultureInfo(CInt(osLanguageID))
                If osLanguageID = 1028 Then
                    Return ListLanguageConstNames(LanguageConstNames.Taiwanese)
                Else
                    If osLanguageID <> 4100 And osLanguageID <> 3076 And osLanguageID <> 5124 Then
                        Return languageiso4217.EnglishName.Split(CChar(" "))(0)
                    Else
                        Return String.Empty
                    End If
                End If
            Catch e As Exception
                Return String.Empty
            End Try
        End Function

#End Region

    End Class

#End Region

End Namespace
