' Holds the read-me settings of the ini file as one serializable object: a Boolean switch plus one
' string per language, each property carrying the DataKey attribute.
#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogReadMeSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogReadMeSection

#Region "Constructors"

    ''' <summary>
    ''' The switch starts off and each language entry starts as an empty string, never Nothing,
    ''' until other values are assigned.
    ''' </summary>
    Public Sub New()
      Me.ShowReadMePath = False
      Me.German = String.Empty
      Me.English = String.Empty
      Me.French = String.Empty
      Me.Spanish = String.Empty
      Me.Italian = String.Empty
      Me.Japanese = String.Empty
      Me.Chinese = String.Empty
      Me.Korean = String.Empty
      Me.Taiwanese = String.Empty
    End Sub

#End Region

    ''' <summary>
    ''' (Name des Modules) Pfad zur Sprach und Produktabhängigen ReadMe
    ''' </summary>
    <DataKey()> _
    Public Property ShowReadMePath() As Boolean

    ''' <summary>
    ''' The nine language entries follow the same order as the language flags in
    ''' DialogSetupLanguageSection, German through Taiwanese.
    ''' </summary>
    <DataKey()> _
    Public Property German() As String

    <DataKey()> _
    Public Property English() As String

    <DataKey()> _
    Public Property French() As String

    <DataKey()> _
    Public Property Spanish() As String

    <DataKey()> _
    Public Property Italian() As String

    <DataKey()> _
    Public Property Japanese() As String

    <DataKey()> _
    Public Property Chinese() As String

    <DataKey()> _
    Public Property Korean() As String

    <DataKey()> _
    Public Property Taiwanese() As String

  End Class

#End Region

End Namespace
