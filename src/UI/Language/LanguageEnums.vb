' Maps language and character-set names to fixed numeric values in two enums nested in a class
' that cannot be inherited.
Namespace UI.Language
    Public NotInheritable Class LanguageEnums
        ''' <summary>
        ''' Values are Windows language identifiers, such as 1033 for U.S. English.
        ''' </summary>
        Enum LanguageApiValues As Integer
            China = 2052
            Chinatraditional = 1028
            Korean = 1042
            EnglishUsa = 1033
            EnglishUk = 2057
            French = 1036
            German = 1031
            Italian = 1040
            Japanese = 1041
            Spanish = 1034
            SpanishModernsort = 3082
        End Enum

        ''' <summary>
        ''' Values are explicit and not ascending; the Byte base type keeps each within 0 to 255.
        ''' </summary>
        Enum LanguageCharset As Byte
            Ansi = 0
            DefaultValue = 1
            Symbol = 2
            Shiftjis = 128
            Hangeul = 129
            Gb2312 = 134
            Chinesebig5 = 136
            Oem = 255
            Johab = 130
            Hebrew = 177
            Arabic = 178
            Greek = 161
            Turkish = 162
            Vietnamese = 163
            Thai = 222
            Easteurope = 238
            Russian = 204
            Mac = 77
            Baltic = 186
        End Enum
    End Class
End Namespace
