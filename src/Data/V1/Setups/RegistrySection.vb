' Holds two integer registry flags. Unlike its sibling sections, this class is not NotInheritable.
' Both flags start at 0.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions


Namespace Data.V1.Setups

  <Serializable()> _
  Public Class RegistrySection

#Region " Properties "

    <Core.Data.Annotations.DataKey()> _
    Public Property PersistInstallPackages() As Integer

    <Core.Data.Annotations.DataKey()> _
    Public Property RemoveAllQuotationMarkInEnviromentPath() As Integer

#End Region

  End Class

End Namespace
