Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

  ''' <summary>
  ''' Flat key-value form. The SeconSection in Product.vb is a separate type that holds a list of
  ''' items instead.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class SeconSection

#Region " Properties "

    <Data.Annotations.DataKey()> _
    Public Property FillOnlyRepository() As Integer

    <Data.Annotations.DataKey()> _
    Public Property Handling() As Integer

    <Data.Annotations.DataKey()> _
    Public Property ShowSecurityChangeListDialog() As Integer

    <Data.Annotations.DataKey()> _
    Public Property SwitchSSC() As Integer

    ''' <summary>
    ''' Exe and Exe64Bit are separate keys, and this class does not choose between them.
    ''' </summary>
    <Data.Annotations.DataKey()> _
    Public Property Exe() As String

    <Data.Annotations.DataKey()> _
    Public Property Exe64Bit() As String

    <Data.Annotations.DataKey()> _
    Public Property ResourcePath() As String

    <Data.Annotations.DataKey()> _
    Public Property LogFullPath() As String

#End Region

  End Class

End Namespace
