' Wraps one ordered list of reboot-run strings, marked as a DataArray rather than named keys.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

  <Serializable()> _
  Public NotInheritable Class RebootRunSection

#Region " Properties "

    <Core.Data.Annotations.DataArray()> _
    Public Property RebootRunSectionList() As List(Of String)

#End Region

  End Class

End Namespace
