' Converts language identifiers between the forms an installer meets: comma and ampersand term
' expressions, semicolon-separated ISO-style lists, numeric code strings, the
' RsEnums.LanguageAvailableId enum and the compact character codes from
' PublicConst.ListLanguageConstNames. CheckLanguageSetupFileTerms and CheckOsLanguageTerm decide
' whether a term string applies to the install languages or to the OS language, with FoundLanguage
' doing the per-pair matching. GetInstallLanguageInChr and GetInstallLanguageInIso639 convert
' between the two list formats, and the second builds its output from GetLanguageIso639 and
' GetLanguageCountryIso3166. Almost every method catches its own exceptions, logs them through
' PrintLogError and returns a fallback such as English, "en", an empty string or False. The class
' keeps no shared state beyond the LanguageId property, which no method here reads.
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic.ApplicationServices
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.Globalization
Imports System

Namespace UI.Language
#Region "Enum"


	Public NotInheritable Class LanguageHandling
#Region "Fields"


		''' <summary>
		''' Backing store for LanguageId; only the property touches it.
		''' </summary>
		Private _languageId As LanguageEnums.LanguageApiValues
#End Region

#Region "Properties"


		''' <summary>
		''' Language ID
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property LanguageId() As LanguageEnums.LanguageApiValues
			Get
				Return _languageId
			End Get
			Set(ByVal value As LanguageEnums.LanguageApiValues)
				_languageId = value
			End Set
		End Property

#End Region

#Region "public Methods"


		''' <summary>
		''' Check the language setup file terms string
		''' </summary>
		''' <param name="termString"></param>
		''' <param name="installLanguage"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function CheckLanguageSetupFileTerms(ByVal termString As String, ByVal installLanguage As String) As Boolean
			' Terms are ORed together by commas, and the languages inside one term are ANDed by
			' "&". For example, "de&en,fr" against "en;fr" fails the first term because "de" is
			' missing, then passes on "fr", so the result is True.
			Try
				' Without this guard, a null argument would fail on Split; with it, empty input
				' simply means no match.
				If String.IsNullOrEmpty(termString) OrElse String.IsNullOrEmpty(installLanguage) Then
					Return False
				End If

				Dim terms() As String = termString.Split(","c)
				Dim andlanguage() As String
				Dim language() As String = installLanguage.Split(";"c)

				Dim andCheck As Boolean
				Dim orCheck As Boolean

				For i As Integer = 0 To terms.Length - 1
					andlanguage = terms(i).Split("&"c)
					If andlanguage.Length > 1 Then
						' Every part of an "&" term must match some install language. The first
						' part that matches none leaves andCheck False and stops checking the rest
						' of this term.
						For l As Integer = 0 To andlanguage.Length - 1
							andCheck = False
							'A Language in script must be found in current language.
							For m As Integer = 0 To language.Length - 1
								If FoundLanguage(andlanguage(l), language(m)) Then
									andCheck = True
									Exit For
								End If
							Next
							If Not andCheck Then
								Exit For
							End If
						Next l
						'At least one of all language in script is found in current language.
						If andCheck Then
							orCheck = True
						End If
					Else
						'A language in script must be found in current language.
						For m As Integer = 0 To language.Length - 1
							If FoundLanguage(terms(i), language(m)) Then
								orCheck = True
								Exit For
							End If
						Next m
					End If
					' Stops at the first satisfied term, because orCheck is never reset and one
					' match decides the result.
					If orCheck Then
						Exit For
					End If
				Next i
				Return orCheck
			Catch ex As Exception
				PrintLogError(ex, "")
				Return False
			End Try
		End Function

		''' <summary>
		''' Check whether a language in script matches a given language
		''' </summary>
		''' <param name="source"></param>
		''' <param name="compare"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Private Function FoundLanguage(ByVal source As String, ByVal compare As String) As Boolean
			' Matching is asymmetric. A bare source such as "zh" compares only the primary part,
			' so it matches both "zh-CN" and "zh". A qualified source such as "zh-CN" needs a
			' two-part compare value and does not match bare "zh". Any value with more than one
			' hyphen never matches.
			Try
				Dim sourceParts() As String = source.Split("-"c)
				Dim compareParts() As String = compare.Split("-"c)
				If sourceParts.Length = 2 AndAlso compareParts.Length = 2 Then
					If String.Equals(sourceParts(0), compareParts(0), StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(sourceParts(1), compareParts(1), StringComparison.OrdinalIgnoreCase) Then
						Return True
					End If
				ElseIf sourceParts.Length = 1 Then
					If String.Equals(sourceParts(0), compareParts(0), StringComparison.OrdinalIgnoreCase) Then
						Return True
					End If
				End If
				Return False
			Catch ex As Exception
				PrintLogError(ex, "")
				Return False
			End Try
		End Function

		''' <summary>
		''' Check the os language terms string
		''' </summary>
		''' <param name="termString"></param>
		''' <param name="osLanguage"></param>
		''' <param name="osCountry"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function CheckOsLanguageTerm(ByVal termString As String, ByVal osLanguage As String, ByVal osCountry As String) As Boolean
			' Each comma-separated term is tried in turn, and the first hit returns True. A null
			' termString throws inside Split, is logged and yields False.
			Try
				Dim terms() As String = termString.Split(","c)
				Dim termParts() As String
				For i As Integer = 0 To terms.Length - 1
					termParts = terms(i).Split("-"c)
					' A qualified term such as "zh-CN" needs both language and country to match,
					' and only its first two parts are used. A bare term such as "zh" matches on
					' language alone, whatever osCountry is.
					If termParts.Length > 1 Then
						If String.Equals(termParts(0), osLanguage, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(termParts(1), osCountry, StringComparison.OrdinalIgnoreCase) Then
							Return True
						End If
					Else
						If String.Equals(terms(i), osLanguage, StringComparison.OrdinalIgnoreCase) Then
							Return True
						End If
					End If
				Next i
				Return False
			Catch ex As Exception
				PrintLogError(ex, "")
				Return False
			End Try
		End Function


		''' <summary>
		''' Get language from current os system
		''' </summary>
		''' <param name="language"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetLanguageEnum(ByVal language As String) As RsEnums.LanguageAvailableId
			Try
				' Lowercasing makes "zh-CN" and "ZH-cn" equivalent. A bare "zh" matches no case,
				' so it falls to English.
				Dim inputLcid As String = language.ToLowerInvariant
				Select Case inputLcid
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
						' Any unlisted code maps to English, as does a null argument, whose
						' ToLowerInvariant call throws into the Catch below.
						Return RsEnums.LanguageAvailableId.English
				End Select
			Catch ex As Exception
				PrintLogError(ex, "")
				Return RsEnums.LanguageAvailableId.English
			End Try
		End Function

		''' <summary>
		'''  Get language from current os system
		''' </summary>
		''' <param name="codePage"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetLanguageEnum2(ByVal codePage As String) As RsEnums.LanguageAvailableId
			Try
				' Matching is exact on the decimal text, so "01031" or " 1031" is unknown and
				' yields English.
				Dim inputLcid As String = codePage
				Select Case inputLcid
					Case "1031"
						Return RsEnums.LanguageAvailableId.German
					Case "1033"
						Return RsEnums.LanguageAvailableId.English
					Case "1036"
						Return RsEnums.LanguageAvailableId.French
					Case "1040"
						Return RsEnums.LanguageAvailableId.Italian
					Case "1034"
						Return RsEnums.LanguageAvailableId.Spanish
					Case "1041"
						Return RsEnums.LanguageAvailableId.Japanese
					Case "1042"
						Return RsEnums.LanguageAvailableId.Korean
					Case "2052"
						Return RsEnums.LanguageAvailableId.Chinese
					Case "1028"
						Return RsEnums.LanguageAvailableId.Taiwanese
					Case Else
						Return RsEnums.LanguageAvailableId.English
				End Select
			Catch ex As Exception
				PrintLogError(ex, "")
				Return RsEnums.LanguageAvailableId.English
			End Try
		End Function


		''' <summary>
		''' Get Language as ISO639-1 from given CodePage
		''' </summary>
		''' <param name="codePage"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetLanguageIso639(ByVal codePage As String) As String
			Try
				Dim inputLcid As String = codePage
				' Returns only the primary language part. 2052 and 1028 both give "zh", and
				' GetLanguageCountryIso3166 supplies the region that tells them apart.
				Select Case inputLcid
					Case "1031"
						Return "de"
					Case "1033"
						Return "en"
					Case "1036"
						Return "fr"
					Case "1040"
						Return "it"
					Case "1034"
						Return "es"
					Case "1041"
						Return "jp"
					Case "1042"
						Return "ko"
					Case "2052"
						Return "zh"
					Case "1028"
						Return "zh"
					Case Else
						Return "en"
				End Select
			Catch ex As Exception
				PrintLogError(ex, "")
				Return "en"
			End Try
		End Function


		''' <summary>
		''' Get Language's country ISO3166-2 from given CodePage
		''' </summary>
		''' <param name="codePage"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetLanguageCountryIso3166(ByVal codePage As String) As String
			Try
				Dim inputLcid As String = codePage
				' Only the two codes that share "zh" get a region. The empty result for every
				' other code means callers add a "-" suffix only for these two.
				Select Case inputLcid
					Case "2052"
						Return "CN"
					Case "1028"
						Return "TW"
					Case Else
						Return String.Empty
				End Select
			Catch ex As Exception
				PrintLogError(ex, "")
				Return String.Empty
			End Try
		End Function

		''' <summary>
		''' Inverse of GetLanguageEnum: each of the nine languages returns a string that
		''' GetLanguageEnum maps back to the same value after lowercasing, with region-qualified
		''' forms used for Chinese and Taiwanese.
		''' </summary>
		Public Function GetLanguageIdinIso639(ByVal languageId As RsEnums.LanguageAvailableId) As String
			Try
				Dim sInnoLanguage As String
				Select Case languageId
					Case RsEnums.LanguageAvailableId.German
						sInnoLanguage = "de"
					Case RsEnums.LanguageAvailableId.English
						sInnoLanguage = "en"
					Case RsEnums.LanguageAvailableId.French
						sInnoLanguage = "fr"
					Case RsEnums.LanguageAvailableId.Italian
						sInnoLanguage = "it"
					Case RsEnums.LanguageAvailableId.Spanish
						sInnoLanguage = "es"
					Case RsEnums.LanguageAvailableId.Japanese
						sInnoLanguage = "ja"
					Case RsEnums.LanguageAvailableId.Korean
						sInnoLanguage = "ko"
					Case RsEnums.LanguageAvailableId.Chinese
						sInnoLanguage = "zh-CN"
					Case RsEnums.LanguageAvailableId.Taiwanese
						sInnoLanguage = "zh-TW"
					Case Else
						sInnoLanguage = "en"
				End Select
				Return sInnoLanguage
			Catch ex As Exception
				PrintLogError(ex, "")
				Return "en"
			End Try
		End Function


		''' <summary>
		''' input Language set in install.ini in format of ISO639/re (e.g. "de;en"), and output is Language in format of CHR (e.g. "BDE")
		''' </summary>
		''' <param name="installLanguage"></param>
		''' <returns>
		''' String, (e.g. "BDE") represending installLanguage
		''' empty string if some exception happens
		''' "B" if inputLanguage is empty of validLanguages are not found
		''' </returns>
		''' <remarks></remarks>
		Public Function GetInstallLanguageInChr(ByVal installLanguage As String) As String
			' The result is built in input order, with one code appended for each recognised
			' entry. For example, "de;en" yields the German code followed by the English code.
			Dim chrInstallLanguage As String = String.Empty
			Dim listLanguage As New ArrayString
			Try
				If Not String.IsNullOrEmpty(installLanguage) Then
					' Fills listLanguage from installLanguage using ";" as the separator, so each
					' entry is compared on its own below.
					listLanguage.Add(installLanguage, ";")
					Dim index As Integer
					' Each entry is tested against all nine names independently. A repeated entry
					' appends its code twice, and unrecognised entries add nothing. Japanese is
					' recognised as "jp", the form GetLanguageIso639 produces.
					For index = 0 To listLanguage.Count - 1
						If String.Equals(listLanguage(index), "de", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr)
						End If
						If String.Equals(listLanguage(index), "en", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr)
						End If
						If String.Equals(listLanguage(index), "fr", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr)
						End If
						If String.Equals(listLanguage(index), "es", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr)
						End If
						If String.Equals(listLanguage(index), "it", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr)
						End If
						If String.Equals(listLanguage(index), "jp", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr)
						End If
						If String.Equals(listLanguage(index), "zh-CN", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr)
						End If
						If String.Equals(listLanguage(index), "zh-TW", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr)
						End If
						If String.Equals(listLanguage(index), "ko", StringComparison.OrdinalIgnoreCase) Then
							chrInstallLanguage &= PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr)
						End If
					Next
					' "B" is the result both when nothing was recognised and when the input is
					' empty. It differs from the empty string returned on an exception.
					If String.IsNullOrEmpty(chrInstallLanguage) Then
						chrInstallLanguage = "B"
					End If
					Return chrInstallLanguage
				Else
					Return "B"
				End If
			Catch ex As Exception
				PrintLogError(ex, "")
				Return String.Empty
			End Try
		End Function

		''' <summary>
		''' input Language set in [Language] section in AllProducts_US.ini, and output is Language in format of ISO639 (e.g. "de;en")
		''' </summary>
		''' <param name="installLanguage"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetInstallLanguageInIso639(ByVal installLanguage As String) As String
			' The output order is fixed by the order of the checks below, not by the input. For
			' example, an input containing the English and German codes yields "de;en".
			Dim listLanguage As String = String.Empty
			Try
				' A plain substring search over the whole input, so the codes may appear anywhere
				' and in any order. A null input throws here, is logged, and yields an empty
				' string.
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.GermanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1031") & ";"
				End If

				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.EnglishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1033") & ";"
				End If
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.FrenchChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1036") & ";"
				End If

				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.SpanishChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1034") & ";"
				End If
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ItalianChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1040") & ";"
				End If
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.JapaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1041") & ";"
				End If
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.ChineseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					' Region-qualified entries are built from two lookups, giving "zh-CN" and
					' "zh-TW", which are the forms GetInstallLanguageInChr recognises.
					listLanguage &= GetLanguageIso639("2052") & "-" & GetLanguageCountryIso3166("2052") & ";"
				End If
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.TaiwaneseChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					listLanguage &= GetLanguageIso639("1028") & "-" & GetLanguageCountryIso3166("1028") & ";"
				End If
				If installLanguage.IndexOf(PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.KoreanChr), StringComparison.OrdinalIgnoreCase) <> -1 Then
					' Korean is checked last and added without a separator. Every earlier entry
					' ends with ";", which the trim below removes when Korean is absent.
					listLanguage &= GetLanguageIso639("1042")
				End If
				' Drops the one trailing separator, so "de;en;" becomes "de;en". An input with no
				' recognised codes stays empty.
				If listLanguage.EndsWith(";", StringComparison.OrdinalIgnoreCase) Then
					listLanguage = listLanguage.Substring(0, listLanguage.Length - 1)
				End If
				Return listLanguage
			Catch ex As Exception
				PrintLogError(ex, "")
				Return String.Empty
			End Try
		End Function

		''' <summary>
		''' Get appropriate font pending on language Id
		''' </summary>
		''' <param name="languageId"></param>
		''' <param name="fontSize"></param>
		''' <param name="isBold"></param>
		''' <param name="isItalic"></param>
		''' <param name="isStrikeout"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetFont(ByVal languageId As RsEnums.LanguageAvailableId, ByVal fontSize As Int32, ByVal isBold As Boolean _
		, ByVal isItalic As Boolean, ByVal isStrikeout As Boolean) As System.Drawing.Font
			' Each requested style flag is ORed onto Regular, so any combination of bold, italic
			' and strikeout is possible.
			Dim styles As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
			Try
				If isBold Then
					styles = CType(Drawing.FontStyle.Bold Or styles, FontStyle)
				End If

				If isItalic Then
					styles = CType(Drawing.FontStyle.Italic Or styles, FontStyle)
				End If

				If isStrikeout Then
					styles = CType(Drawing.FontStyle.Strikeout Or styles, FontStyle)
				End If

                ' Only Chinese gets a separate typeface. Taiwanese and all other languages use the
                ' default face.
                If languageId = RsEnums.LanguageAvailableId.Chinese Then
                    Return New System.Drawing.Font("SimSun Standard", fontSize, styles)
                Else
                    Return New System.Drawing.Font("Segoe UI", fontSize, styles)
                End If
			Catch ex As Exception
				' The fallback ignores the requested size and styles and always returns 12-point
				' regular.
				Return New System.Drawing.Font("Segoe UI", 12, System.Drawing.FontStyle.Regular)
			End Try
		End Function
        Public Function GetCurrentLanguage() As String
            Try
                ' The culture lookup runs before the special cases, so any exception from it
                ' returns an empty string even for the codes handled below.
                Dim LCID As Short = POsExtensions.OSSystemDefaultLanguageLCID
                Dim oCultureInfo As CultureInfo = CultureInfo.GetCultureInfo(LCID)
                ' 1028 returns a fixed constant instead of the culture's English name.
                If LCID = 1028 Then
                    'special case for Taiwan LCID
                    Return PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese)
                ElseIf LCID = 4100 Or LCID = 3076 Or LCID = 5124 Then
                    'TW these LCID got:Chinese (Simplified, Singapore) Chinese (Simplified)
                    Return String.Empty
                Else
                    ' Keeps the first word of the culture's English name. For example, "German
                    ' (Germany)" becomes "German".
                    Return oCultureInfo.EnglishName.Split(" "c)(0)
                End If


            Catch
                ' Unlike the other methods, this Catch logs nothing; callers see only the empty
                ' string.
                Return String.Empty
            End Try

        End Function
#End Region

	End Class

#End Region
End Namespace
