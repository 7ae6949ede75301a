Option Strict On
Option Explicit On
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace StaticClasses
    Module LanguageConsts

        ' this list has all available languages 
        ' The entries must match with
        '   a) the LanguageAvailableId enumeration
        '   b) the ListLanguageLetter list
        Private ReadOnly ListLanguageName As New ArrayString
        ' this list has all available language letter.
        ' The entries must match with
        '   a) the LanguageAvailableId enumeration
        '   b) the ListLanguageName list
        Private ReadOnly ListLanguageLetter As New ArrayString


#Region "Public Functions"
        ''' <summary>
        ''' The integer value of the enum is the list index, so value 6 gives "Chinese" and letter
        ''' "K".
        ''' </summary>
        Public Function GetLanguageName(ByRef language As RsEnums.LanguageAvailableId) As String
            ' Initialize fills both lists, so the first call to either getter sets up the other as
            ' well.
            If (ListLanguageName.Count = 0) Then
                Initialize()
            End If
            Return ListLanguageName(CInt(language))
        End Function

        Public Function GetLanguageLetter(ByRef language As RsEnums.LanguageAvailableId) As String
            If (ListLanguageLetter.Count = 0) Then
                Initialize()
            End If
            Return ListLanguageLetter(CInt(language))
        End Function
#End Region


#Region "Private functions"
        Private Sub Initialize()
            InitLanguageName()
            InitLanguageLetter()
        End Sub

        Private Sub InitLanguageName()
            ListLanguageName.Clear()
            ' Both strings hold nine entries; add or remove a language at the same position in
            ' each.
            ListLanguageName.Add("German,English,French,Spanish,Italian,Japanese,Chinese,Korean,Taiwanese", ",")
        End Sub

        Private Sub InitLanguageLetter()
            ListLanguageLetter.Clear()
            ListLanguageLetter.Add("A,B,C,D,E,J,K,P,Q", ",")
        End Sub
#End Region

    End Module
End Namespace
