' Constants used for language handling: Windows locale identifiers for the supported languages,
' and byte-sized character-set codes.
Namespace Language

    Friend NotInheritable Class LanguageEnums

        ''' <summary>
        ''' All supported language ids
        ''' </summary>
        ''' <remarks></remarks>
        Enum LanguageApiValues
            ''' <summary>
            ''' Values are Windows LCIDs. For example, 1033 is English (USA), and Spanish has two
            ''' entries that differ by sort order.
            ''' </summary>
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
        ''' Declared As Byte, so every value must fit in 0 to 255; &amp;HFF is the largest.
        ''' </summary>
        Enum LanguageCharset As Byte
            Ansi = &H0
            DefaultValue = &H1
            Symbol = &H2
            Shiftjis = &H80
            Hangeul = &H81
            Gb2312 = &H86
            Chinesebig5 = &H88
            Oem = &HFF
            Johab = &H82
            Hebrew = &HB1
            Arabic = &HB2
            Greek = &HA1
            Turkish = &HA2
            Vietnamese = &HA3
            Thai = &HDE
            Easteurope = &HEE
            Russian = &HCC
            Mac = &H4D
            Baltic = &HBA
        End Enum

    End Class
End Namespace
