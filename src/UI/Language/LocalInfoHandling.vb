Imports System.Runtime.InteropServices
Imports System.Globalization

Namespace UI.Language

    ''' <summary>
    ''' Each getter reads either the current user's default locale through Win32 (isUserLcid True)
    ''' or the OS installed or system UI language (False). Exceptions are logged and turn into an
    ''' empty string.
    ''' </summary>
    Friend NotInheritable Class LocalInfoHandling
        ''' <summary>
        '''     if <c>lcType</c> does not specify LOCALE_RETURN_NUMBER,
        '''     the return value is the number of characters copied or needed
        '''     for the retrieved information, including the terminating null character.
        ''' </summary>
        Private Const LocaleIlanguage As Integer = &H1

        ''' <summary>
        '''     if lcType does not specify LOCALE_RETURN_NUMBER,
        '''     the return value is the number of characters copied or needed
        '''     for the retrieved information, including the terminating null character.
        ''' </summary>
        Private Const LocaleSlanguage As Integer = &H2

        Private Const LocaleSenglanguage As Integer = &H1001

        ''' <summary>
        '''     if lcType does not specify LOCALE_RETURN_NUMBER,
        '''     the return value is the number of characters copied or needed
        '''     for the retrieved information, including the terminating null character.
        ''' </summary>
        Private Const LocaleSabbrevlangname As Integer = &H3

        ''' <summary>
        '''     The language name,
        '''     in the language of the locale.
        '''     For the neutral locale, this is an empty string
        ''' </summary>
        Private Const LocaleSnativelangname As Integer = &H4

        Private Const LocaleIcountry As Integer = &H5
        Private Const LocaleScountry As Integer = &H6
        Private Const LocaleSengcountry As Integer = &H1002
        Private Const LocaleSabbrevctryname As Integer = &H7
        Private Const LocaleSnativectryname As Integer = &H8
        Private Const LocaleSintlsymbol As Integer = &H15
        Private Const LocaleIdefaultlanguage As Integer = &H9
        Private Const LocaleIdefaultcountry As Integer = &HA
        Private Const LocaleIdefaultcodepage As Integer = &HB
        Private Const LocaleIdefaultansicodepage As Integer = &H1004
        Private Const LocaleIdefaultmaccodepage As Integer = &H1011

        Private Const LocaleImeasure As Integer = &HD

        ''' <summary>
        ''' These two are written in decimal: 89 and 90 equal &amp;H59 and &amp;H5A.
        ''' </summary>
        Private Const LocaleSiso639Langname As Integer = 89
        Private Const LocaleSiso3166Ctryname As Integer = 90

        ''' <summary>
        '''     The native currency.
        '''     For the invariant locale, this is a generic currency symbol,
        '''     such as an international symbol, a character from a large
        '''     character set (Unicode), or two question marks (??).
        ''' </summary>
        Private Const LocaleSnativecurrname As Integer = &H1008

        Private Const LocaleIdefaultebcdiccodepage As Integer = &H1012
        Private Const LocaleSsortname As Integer = &H1013
        Private Const LangSystemDefault As Short = 40S

        ''' <summary>
        ''' The False branch returns the ANSI code page of the installed UI culture, e.g. "1252" for
        ''' de-DE.
        ''' </summary>
        Public Function GetAnsiCodePage(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleIdefaultansicodepage)
                Else
                    Return CultureInfo.InstalledUICulture.TextInfo.ANSICodePage.ToString
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Unlike the other getters this has no Try block, so any exception reaches the caller.
        ''' </summary>
        Public Function GetSystemSupportedCodepage() As String
            'wow64 support: home-/start-lcid provides the system language
            Return StaticClasses.PublicInstances.POsExtensions.OSSystemDefaultLanguageLCID.ToString()
        End Function

        ''' <summary>
        ''' The False branch gives the native name of the installed UI culture's country,
        ''' e.g. "Deutschland".
        ''' </summary>
        Public Function GetLocaleCountryName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleScountry)
                Else
                    Return New RegionInfo(CultureInfo.InstalledUICulture.Name).NativeName
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function GetEnglishCountryName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSengcountry)
                Else
                    Return New RegionInfo(CultureInfo.InstalledUICulture.Name).EnglishName
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function GetEnglishLanguageName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSenglanguage)
                Else
                    Return CultureInfo.GetCultureInfo(CultureInfo.InstalledUICulture.TwoLetterISOLanguageName).EnglishName
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' With False, "de-DE" yields "DE". A culture name without a hyphen makes index 1 out of
        ''' range, which is caught and returns an empty string.
        ''' </summary>
        Public Function GetCountryNameIso3166(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSiso3166Ctryname)
                Else
                    Return CultureInfo.InstalledUICulture.Name.Split("-"c)(1)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function GetLanguageNameIso639(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSiso639Langname)
                Else
                    ' On a MUI system the result is fixed to "en" whatever the UI language.
                    ' Otherwise "de-DE" yields "de", and the invariant culture's empty name yields
                    ' an empty string.
                    If StaticClasses.PublicInstances.POsExtensions.OsIsMui Then
                        Return "en"
                    Else
                        Return CultureInfo.InstalledUICulture.Name.Split("-"c)(0)
                    End If
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function GetLanguageNameAbbreviated(Optional ByRef isUserLcid As Boolean = False) As String
            'locale_sabbrevlangname: The abbreviated language name 
            'For example, if the language is U.S. English, the
            'language name is ENU.  
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSabbrevlangname)
                Else
                    Return CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function GetLocalizedLanguageName(Optional ByRef isUserLcid As Boolean = False) As String
            '“Deutsch (Deutschland)”
            'Deutsch (Deutschland)
            'Deutsch
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSlanguage)
                Else
                    ' GetSystemDefaultUILanguage returns a language ID. GetLocaleInfo accepts it
                    ' as a locale with the default sort order.
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSlanguage)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <param name="isUserLcid">if <value>true</value> then use user-default-ui-language otherwise use system-default-language.</param>
        'returns “Deutsch” (if lang is German).
        'Deutsch
        Public Function GetNativeLanguageName(Optional ByRef isUserLcid As Boolean = False) As String
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSnativelangname)
                Else
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSnativelangname)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function GetNativeCountryName(Optional ByRef isUserLcid As Boolean = False) As String
            'Deutschland
            Try
                If isUserLcid Then
                    Return GetInfo(GetUserDefaultLCID, LocaleSnativectryname)
                Else
                    Return GetInfo(LangIdFromLcid(GetSystemDefaultUiLanguage()), LocaleSnativectryname)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <seealso cref="GetLocaleInfo">GetLocaleInfo</seealso>
        Private Declare Unicode Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoW" (ByVal locale As Integer, _
                                                                                        ByVal lcType As Integer, _
                                                                                        ByVal lpLcData As String, _
                                                                                        ByVal cchData As Integer) As Integer

        ''' <seealso cref="GetUserDefaultLCID">GetUserDefaultLCID</seealso>
        Private Declare Ansi Function GetUserDefaultLCID Lib "kernel32" () As Integer

        ''' <seealso cref="GetSystemDefaultUiLanguage">GetSystemDefaultUiLanguage</seealso>
        Private Declare Ansi Function GetSystemDefaultUiLanguage Lib "kernel32.dll" Alias "GetSystemDefaultUILanguage" () As Integer

        ''' <summary>
        ''' An LCID holds the language ID in bits 0–15 and the sort ID above them. Example:
        ''' &amp;H10407 (German, phone book sort) becomes &amp;H407 = 1031.
        ''' </summary>
        Private Function LangIdFromLcid(ByVal lcid As Integer) As Integer
            'take the low 16-bit as language id
            Return (lcid And &HFFFF)
        End Function

        ''' <summary>
        ''' Returns the text without its terminating null. It returns "-1" when GetLocaleInfo
        ''' reports failure by returning 0, and an empty string when an exception occurs. Callers
        ''' therefore see two different failure values.
        ''' </summary>
        Private Function GetInfo(ByVal lcid As Integer, ByVal info As Integer) As String
            Dim ret As String = String.Empty
            Dim value As String = String.Empty
            Try
                ' If the value does not fit in 256 characters, GetLocaleInfo returns 0, which is
                ' handled below as failure.
                value = New String(Chr(0), 256)
                ret = CStr(GetLocaleInfo(lcid, info, value, value.Length))

                If CDbl(ret) > 0 Then
                    ' The returned count includes the terminating null, so one less is kept. For
                    ' "Deutsch" the call returns 8 and Substring(0, 7) keeps the 7 letters.
                    ret = value.Substring(0, CInt(CDbl(ret) - 1))
                Else
                    ret = "-1"
                End If

                Return ret
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function
    End Class
End Namespace
