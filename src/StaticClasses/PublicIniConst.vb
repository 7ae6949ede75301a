' Holds shared names for OnlineStore.ini public-section keys, the LANGUAGES section and its setup
' language key, and text fragments for licence.xml.
Namespace StaticClasses
Module PublicIniConst
#Region " Public Section from OnlineStore.ini"
    Public Const POfInistarton As String = "IniStartOn"
    Public Const POfDestinationdrive As String = "DestinationDrive"    'Path to store all ssf and mlf files
    Public Const POfDestinationpath As String = "DestinationPath"

    ' licence.xml
    Public Const PLicXmlheader As String = "<?xml version=""1.0"" encoding=""ISO-8859-1"" ?>" 'constant for the licence.xml
    ''' <summary>
    ''' Bracketed tokens such as [Caption] and [TargetDrive] are placeholders in this start tag,
    ''' which sits between the XML header and the closing tag.
    ''' </summary>
    Public Const PLicXmlstart As String = "<Setup Name=""[Caption]"" LanguageId=""[LanguageID]"" Source=""[SourceDrive]"" Banner=""[Banner]"" Target=""[TargetDrive]"">"
    Public Const PLicXmlend As String = "</Setup>"

    Public Const PAllLanguagesSection As String = "LANGUAGES"
    Public Const PAllSetuplanguageKey As String = "Setuplanguage"



#End Region


End Module
End Namespace
