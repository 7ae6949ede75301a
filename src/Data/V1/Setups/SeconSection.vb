' Holds Secon settings under fixed keys: four integer switches that start at 0, and four strings
' that start as Nothing. This key-based class differs from the list-based SeconSection in the
' Product namespace, which shares its name.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

  <Serializable()> _
  Public NotInheritable Class SeconSection

#Region " Properties "

    <Core.Data.Annotations.DataKey()> _
    Public Property FillOnlyRepository() As Integer

    <Core.Data.Annotations.DataKey()> _
    Public Property Handling() As Integer

    <Core.Data.Annotations.DataKey()> _
    Public Property ShowSecurityChangeListDialog() As Integer

    <Core.Data.Annotations.DataKey()> _
    Public Property SwitchSSC() As Integer

    ''' <summary>
    ''' Exe and Exe64Bit are independent keys, so a missing 64-bit entry leaves Exe64Bit Nothing.
    ''' </summary>
    <Core.Data.Annotations.DataKey()> _
    Public Property Exe() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property Exe64Bit() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property ResourcePath() As String

    <Core.Data.Annotations.DataKey()> _
    Public Property LogFullPath() As String

#End Region

  End Class

End Namespace
