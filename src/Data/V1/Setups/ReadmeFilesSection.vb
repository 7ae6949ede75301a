' Holds one readme string key per language. Each key is a separate auto-property that stays
' Nothing until it is set, so each language can be missing independently.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

  <Serializable()> _
  Public NotInheritable Class ReadmeFilesSection

#Region " Properties "

    ''' <summary>
    ''' The annotation is written with a qualified Core path because Core is imported as a
    ''' namespace.
    ''' </summary>
    <Core.Data.Annotations.DataKey()> _
    Public Property German() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property English() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property French() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Spanish() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Italian() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Japanese() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Chinese() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Korean() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Taiwanese() As String

#End Region

  End Class

End Namespace
