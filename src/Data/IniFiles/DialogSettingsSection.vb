#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogSettingsSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogSettingsSection

#Region "Constructors"

    Public Sub New()
      ' The splash timeout defaults to 2.
      Me.DialogSplashTimeOut = 2

      ' Image paths start empty, naming no alternative image.
      Me.ImageBackground = String.Empty
      Me.ImageSplash = String.Empty
      Me.ImageTop = String.Empty

      ' True by default, as the summary of TitleFontColorIsBlack requires for this setting.
      Me.TitleFontColorIsBlack = True
    End Sub

#End Region

    ''' <summary>
    ''' Güligkeitsdauer des Willkommen/Splash Dialogs
    ''' </summary>
    <DataKey()> _
    Public Property DialogSplashTimeOut() As Integer

    ''' <summary>
    ''' Dialog Hintergrundbild
    ''' </summary>
    <DataKey()> _
    Public Property ImageBackground() As String

    ''' <summary>
    ''' pfad zu einem alternativen image im \data\Images-OEM
    ''' </summary>
    <DataKey()> _
    Public Property ImageSplash() As String

    ''' <summary>
    ''' pfad zu einem alternativen image im \data\Images-OEM
    ''' </summary>
    <DataKey()> _
    Public Property ImageTop() As String

    ''' <summary>
    ''' Den Titeltext immer in schwarz anzeigen, das muss auch die defaulteinstellung sein
    ''' </summary>
    <DataKey()> _
    Public Property TitleFontColorIsBlack() As Boolean

  End Class

#End Region

End Namespace
