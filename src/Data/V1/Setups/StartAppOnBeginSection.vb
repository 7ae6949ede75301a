' Wraps the strings of the start-app-on-begin section as one DataArray list, which stays Nothing
' until assigned.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions


Namespace Data.V1.Setups

  <Serializable()> _
  Public NotInheritable Class StartAppOnBeginSection

#Region " Properties "

    <Core.Data.Annotations.DataArray()> _
    Public Property StartAppOnBeginSectionList() As List(Of String)

#End Region

  End Class

End Namespace
