#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogSetupLanguageSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogSetupLanguageSection

#Region "Constructors"

    ''' <summary>
    ''' Every flag starts False. A section that sets nothing therefore leaves both install-language
    ''' options off and none of the nine languages chosen.
    ''' </summary>
    Public Sub New()
      Me.IsInstallLanguage = False

      Me.LockInstallLanguage = False

      Me.ShowAllLanguages = False

      ' These are assigned in the same order as the language properties below, German first and
      ' Taiwanese last.
      Me.German = False
      Me.English = False
      Me.French = False
      Me.Spanish = False
      Me.Italian = False
      Me.Japanese = False
      Me.Chinese = False
      Me.Korean = False
      Me.Taiwanese = False

    End Sub

#End Region


    <DataKey()> _
    Public Property IsInstallLanguage() As Boolean

    <DataKey()> _
    Public Property LockInstallLanguage() As Boolean


    <DataKey()> _
    Public Property ShowAllLanguages() As Boolean

    '\ Do not change the usage order, because of index in list box in Dialog.
    <DataKey()> _
    Public Property German() As Boolean

    <DataKey()> _
    Public Property English() As Boolean

    <DataKey()> _
    Public Property French() As Boolean

    <DataKey()> _
    Public Property Spanish() As Boolean

    <DataKey()> _
    Public Property Italian() As Boolean

    <DataKey()> _
    Public Property Japanese() As Boolean

    <DataKey()> _
    Public Property Chinese() As Boolean

    <DataKey()> _
    Public Property Korean() As Boolean

    <DataKey()> _
    Public Property Taiwanese() As Boolean

  End Class

#End Region

#Region "DialogInstallLanguageSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogInstallLanguageSection

#Region "Constructors"

    ''' <summary>
    ''' The four text keys start as empty strings rather than Nothing. ToggleChsTwLanguage is the
    ''' only flag in this section that starts True.
    ''' </summary>
    Public Sub New()
      Me.DefaultLanguage = String.Empty
      Me.MustLanguage = String.Empty
      Me.OrderLanguage = String.Empty
      Me.PersistRegKey = String.Empty

      Me.ShowInfoText = False

      Me.ShowInUpdateMode = False
      Me.ShowOnlySupportedLanguages = False
      Me.SelectOnlySupportedLanguages = False
      Me.ToggleChsTwLanguage = True

    End Sub

#End Region


    <DataKey()> _
    Public Property DefaultLanguage() As String

    <DataKey()> _
    Public Property MustLanguage() As String      ' im Dialog disabled, nicht bezüglich GUI-Dokumentation

    <DataKey()> _
    Public Property OrderLanguage() As String

    <DataKey()> _
    Public Property PersistRegKey() As String


    <DataKey()> _
    Public Property ShowInfoText() As Boolean


    <DataKey()> _
    Public Property ShowInUpdateMode() As Boolean

    <DataKey()> _
    Public Property ShowOnlySupportedLanguages() As Boolean
    ' \des Applikation enthält Sprachen, die nicht unterstützt werden -> im Dialog visibel, dürfen aber nicht selektiert werden

    <DataKey()> _
    Public Property SelectOnlySupportedLanguages() As Boolean
    ' \neue Property, die es ermöglicht, dass eine (eine!) nicht unterstützte Sprache selektiert werden kann (siehe TB's in Help-Dokument)

    <DataKey()> _
    Public Property ToggleChsTwLanguage() As Boolean

  End Class

#End Region

End Namespace
