' Holds the uninstall order as one DataArray string list. The List keeps its entries in insertion
' order.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions


Namespace Data.V1.Setups

  <Serializable()> _
  Public NotInheritable Class UninstallOrderSection

#Region " Properties "

    <Core.Data.Annotations.DataArray()> _
    Public Property UninstallOrderSectionList() As List(Of String)

#End Region

  End Class

End Namespace
