Imports System.Runtime.InteropServices
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.Globalization
Namespace Language
    ''' <summary>
    ''' Reports locale details either from the user's settings or from the system's installed UI
    ''' language. Every public member except GetSystemSupportedCodepage catches exceptions, logs
    ''' them and returns an empty string, so callers cannot tell a failure from an empty value.
    ''' </summary>
    Friend NotInheritable Class LocalInfoHandling
#Region "Win32-Calls zum Auslesen von Locale-Parametern"

        ''' <summary>
        ''' These values are LCTYPE codes passed as the lcType argument of GetLocaleInfo. Each one
        ''' selects a single locale field.
        ''' </summary>
        Private Const LocaleIlanguage As Integer = &H1           ' language id 
        Private Const LocaleSlanguage As Integer = &H2           ' localized name of language
        Private Const LocaleSenglanguage As Integer = &H1001     ' English name of language
        Private Const LocaleSabbrevlangname As Integer = &H3     ' abbreviated language name
        Private Const LocaleSnativelangname As Integer = &H4     ' native name of language
        Private Const LocaleIcountry As Integer = &H5            ' country code
        Private Const LocaleScountry As Integer = &H6            ' localized name of country
        Private Const LocaleSengcountry As Integer = &H1002      ' english name of country
        Private Const LocaleSabbrevctryname As Integer = &H7     ' abbreviated country name
        Private Const LocaleSnativectryname As Integer = &H8     ' native name of country
        Private Const LocaleSintlsymbol As Integer = &H15        ' international monetary symbol
        Private Const LocaleIdefaultlanguage As Integer = &H9    ' default language id
        Private Const LocaleIdefaultcountry As Integer = &HA     ' default country code
        Private Const LocaleIdefaultcodepage As Integer = &HB    ' default oem code page
        Private Const LocaleIdefaultansicodepage As Integer = &H1004 ' default ansi code page
        Private Const LocaleIdefaultmaccodepage As Integer = &H1011 ' default mac code page
        Private Const LocaleImeasure As Integer = &HD            ' system of measurement
        Private Const LocaleSiso639Langname As Integer = &H59   ' ISO 639 abbreviated language name
        Private Const LocaleSiso3166Ctryname As Integer = &H5A   ' ISO 3166 abbreviated country name
        Private Const LocaleSnativecurrname As Integer = &H1008  ' native name of currency
        Private Const LocaleIdefaultebcdiccodepage As Integer = &H1012  ' default ebcdic code page
        Private Const LocaleSsortname As Integer = &H1013       'capabilities e.g. sorting

        Private Const LangSystemDefault As Short = 40

        ''' <summary>
        ''' This is the ANSI variant. VBByRefStr lets the API overwrite the managed string buffer,
        ''' and cchData counts characters including the terminator.
        ''' </summary>
        Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal locale As Integer, ByVal lcType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpLcData As String, ByVal cchData As Integer) As Integer
        Private Declare Function GetSystemDefaultUiLanguage Lib "kernel32.dll" Alias "GetSystemDefaultUILanguage" () As Integer
        Private Declare Function GetUserDefaultLCID Lib "kernel32" () As Integer
#End Region
        ''' <summary>
        ''' Get a String with Ansi Codepage
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Ansi Codepage</returns>
        Public Function GetAnsiCodePage(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                ' The user branch reads the user's default LCID through the Win32 API. The system
                ' branch reads the ANSI code page of CultureInfo.InstalledUICulture.
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleIdefaultansicodepage)
                Else
                    Return CultureInfo.InstalledUICulture.TextInfo.ANSICodePage.ToString()
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetAnsiCodePage", "", ex)
                Return String.Empty
            End Try
        End Function
    ''' <summary>
    ''' There is no Try block here, so any exception propagates to the caller instead of being
    ''' logged.
    ''' </summary>
    Public Function GetSystemSupportedCodepage() As String
            Return PublicInstances.POsExtensions.OSSystemDefaultLanguageLCID.ToString()
    End Function
    ''' <summary>
    ''' Get a String with Locale Country Name
    ''' </summary>
    ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
    ''' <returns>Locale Country Name</returns>
    Public Function GetLocaleCountryName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                ' Same branching as above. The user branch returns the country field of the user
                ' locale, while the system branch returns the country field of the system UI language.
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleScountry)
                Else
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleScountry)
                End If

            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetLocaleCountryName", "", ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Get a String with English Country Name
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>English Country Name</returns>
        Public Function GetEnglishCountryName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSengcountry)
                Else
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSengcountry)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetEnglishCountryName", "", ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Get a String with English Language Name
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>English Language Name</returns>
        Public Function GetEnglishLanguageName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSenglanguage)
                Else
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSenglanguage)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetEnglishLanguageName", "", ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Get a String with Country Name ISO3166
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Country Name ISO3166</returns>
        Public Function GetCountryNameIso3166(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSiso3166Ctryname)
                Else
                    ' Takes the part after the first "-" of a name like "de-DE", giving "DE". A
                    ' name with no "-" makes index 1 out of range, which the Catch turns into an
                    ' empty string.
                    Return CultureInfo.InstalledUICulture.Name.Split(CChar("-"))(1)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetCountryNameISO3166", "", ex)
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' Get a String with Language Name ISO639
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Language Name ISO639</returns>
        Public Function GetLanguageNameIso639(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSiso639Langname)
                Else
                    ' On a MUI system this returns "en" regardless of the installed UI culture.
                    If PublicInstances.POsExtensions.OsIsMui Then
                        Return "en"
                    Else
                        ' Takes the part before the first "-". For example, "de-DE" gives "de",
                        ' and a name without "-" is returned whole.
                        Return CultureInfo.InstalledUICulture.Name.Split(CChar("-"))(0)
                    End If

                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetLanguageNameISO639", "", ex)
                Return String.Empty
            End Try

        End Function


        ''' <summary>
        ''' Get a String with Language Name Abbreviated
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Language Name Abbreviated</returns>
        Public Function GetLanguageNameAbbreviated(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSabbrevlangname)
                Else
                    Return CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetLanguageNameAbbreviated", "", ex)
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' Get a String with Localized Language Name
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Localized Language Name</returns>
        Public Function GetLocalizedLanguageName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSlanguage)

                Else
                    ' The system branch uses the installed UI language instead of the user LCID.
                    ' That language ID is passed as the locale.
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSlanguage)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetLocalizedLanguageName", "", ex)
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' Get a String with Native Language Name
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Native Language Name</returns>
        Public Function GetNativeLanguageName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSnativelangname)
                Else
                    ' The system branch resolves the UI language ID the same way as
                    ' GetLocalizedLanguageName.
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSnativelangname)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetNativeLanguageName", "", ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Get a String with Native Country Name
        ''' </summary>
        ''' <param name="isUserLcid">Indicate should be get user's Lcid or system Lcid, false as default</param>
        ''' <returns>Native Country Name</returns>
        Public Function GetNativeCountryName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID(), LocaleSnativectryname)
                Else
                    ' The country field is looked up for the system UI language ID. The result
                    ' comes from that language's default locale.
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSnativectryname)
                End If
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetNativeCountryName", "", ex)
                Return String.Empty
            End Try
        End Function

        Private Function LangIdFromLcid(ByVal lcid As Integer) As Integer
            ' Keeps only the low 16 bits, which hold the language ID, and drops any sort bits. For
            ' example, &H10407 becomes &H0407.
            Return lcid And &HFFFF
        End Function

        ''' <summary>
        ''' Returns the requested locale value as text. It returns "-1" when GetLocaleInfo reports
        ''' no data, and an empty string when an exception is thrown.
        ''' </summary>
        Private Function GetInfo(ByVal lcid As Integer, ByVal info As Integer) As String
            Dim buf As String = String.Empty
            Dim nBufLen As String = String.Empty

            Try
                ' The API writes into this preallocated buffer in place. It sizes its output from
                ' buf.Length, which is 256 characters, so longer values make the call return 0.
                buf = New String(ChrW(0), &H100)
                nBufLen = CStr(GetLocaleInfo(lcid, info, buf, buf.Length))
                If CDbl(nBufLen) > 0 Then
                    ' The return count includes the terminating null, so one character is dropped.
                    ' For example, a return of 3 for "de" gives Substring(0, 2).
                    nBufLen = buf.Substring(0, CInt(CDbl(nBufLen) - 1))
                Else
                    ' A zero return, meaning failure, becomes the literal text "-1" rather than an
                    ' empty string. Callers must check for both.
                    nBufLen = "-1"
                End If
                Return nBufLen
            Catch ex As System.Exception
                CommonFunction.PrintLogError("LocalInfoHandling", "GetInfo", "", ex)
                Return String.Empty
            End Try

        End Function

    End Class
End Namespace
