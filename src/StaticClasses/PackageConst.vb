' Holds the key names used in a package SSF section: a preselect key, a registry path, key and
' value triple, and one language key per letter.
Namespace StaticClasses
Module PackageConst

#Region " package ssf"
    'Ssf keys
    Public Const PackagePreselect As String = "PreSelect"
    ''' <summary>
    ''' These three keys together name one registry location and value; editing a constant's text
    ''' changes the key name everywhere it is used.
    ''' </summary>
    Public Const PackageRegpath As String = "RegPath"
    Public Const PackageRegkey As String = "RegKey"
    Public Const PackageRegvalue As String = "RegValue"

    ''' <summary>
    ''' The language letters are not contiguous, and each constant's text ends with the same letter
    ''' as its name.
    ''' </summary>
    Public Const PackageLanguagesA As String = "LanguageA"
    Public Const PackageLanguagesB As String = "LanguageB"
    Public Const PackageLanguagesC As String = "LanguageC"
    Public Const PackageLanguagesD As String = "LanguageD"
    Public Const PackageLanguagesE As String = "LanguageE"
    Public Const PackageLanguagesJ As String = "LanguageJ"
    Public Const PackageLanguagesK As String = "LanguageK"
    Public Const PackageLanguagesP As String = "LanguageP"
    Public Const PackageLanguagesQ As String = "LanguageQ"
    Public Const PackageLanguagesX As String = "LanguageX"

#End Region


End Module
End Namespace
