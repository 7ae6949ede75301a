' Holds the dialog's default language setting as a serializable object, and a new instance starts
' with English.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles.SSFFiles
    <Serializable()> _
    Public Class SsfBaseDialogSettingsParams

        Public Sub New()
            _languageDefault = RsEnums.LanguageAvailableId.English
        End Sub

        Public Property LanguageDefault() As RsEnums.LanguageAvailableId

    End Class   '.module class
End Namespace
