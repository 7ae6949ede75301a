#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogInstallTypeSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogInstallTypeSection

#Region "Constructors"

    ''' <summary>
    ''' The dialog and both of its options start False. Each option has its own key, separate from
    ''' ShowDialog.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
      Me.ShowUninstallOption = False
      Me.ShowUpdateOption = False
    End Sub

#End Region

    ''' <summary>
    ''' Dialog "InstallType" anzeigen?
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

    <DataKey()> _
    Public Property ShowUninstallOption() As Boolean    '\Option wird im Dialog ausgetimmt

    <DataKey()> _
    Public Property ShowUpdateOption() As Boolean       '\Option wird im Dialog ausgetimmt

  End Class

#End Region

End Namespace
