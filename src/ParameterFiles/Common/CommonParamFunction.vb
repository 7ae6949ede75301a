' Turns a semicolon-separated list of language codes into a set of flags keyed by language ID, and
' answers lookups on that set. GetLanguageBoolean adds a True entry only for each code it
' recognizes, and LanguageStatus treats any missing key as False. Only LanguageStatus therefore
' answers for every ID, because indexing ListLanguages directly throws for a language that was not
' listed.
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses


Namespace ParameterFiles.Common
Public Class CommonParamFunction
    Public Function GetLanguageBoolean(languages As String) As LanguagesBoolean
        Dim returnStringListBoolean As New LanguagesBoolean

        Try
            'Setupls.ini language cut off
            Dim sString() As String = languages.Split(";")
            ' A repeated code simply sets its entry again; a Nothing input makes the catch
            ' return an empty set.
            For Each item In sString
                ' Matching ignores case through ToLower, but the items are not trimmed. For
                ' example, "DE;en;xx" sets German and English and skips "xx", while "de; en" sets
                ' only German.
                Select Case item.ToLower
                    Case "de" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.German) = True
                    Case "en" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.English) = True
                    Case "fr" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.French) = True
                    Case "es" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.Spanish) = True
                    Case "it" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.Italian) = True
                    Case "jp" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.Japanese) = True
                    Case "zh-cn" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.Chinese) = True
                    Case "zh-tw" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.Taiwanese) = True
                    Case "ko" : returnStringListBoolean.ListLanguages(RsEnums.LanguageAvailableId.Korean) = True
                End Select
            Next
            Return returnStringListBoolean
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            ' An exception part way through discards any flags that were already set and returns
            ' an empty set.
            Return New LanguagesBoolean
        End Try

    End Function
    Public Class LanguagesBoolean
        Public Sub New()
            ' The dictionary starts empty, so a new instance reports False for every language
            ' until entries are added.
            ListLanguages = New Dictionary(Of Tools.RsEnums.LanguageAvailableId, Boolean)
        End Sub
        Public Property ListLanguages As Dictionary(Of Tools.RsEnums.LanguageAvailableId, Boolean)
        Public Function LanguageStatus(language As RsEnums.LanguageAvailableId) As Boolean
            Try
                ' This also covers ListLanguages having been replaced by Nothing through its
                ' public setter: the call throws, and the catch below logs the error and returns
                ' False.
                If ListLanguages.ContainsKey(language) Then
                    Return ListLanguages(language)
                Else : Return False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
    End Class
End Class
End Namespace
