#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogPackageUserSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogPackageUserSection

#Region "Constructors"

    ''' <summary>
    ''' This dialog starts hidden, unlike the package path dialog. Both default install path options
    ''' start True, independent of ShowDialog.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
      Me.ShowDefaultInstPath = True
      Me.ShowDefaultInstPathButton = True
    End Sub

#End Region

    ''' <summary>
    ''' Dialog für PackageSource zeigen ?
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

    ''' <summary>
    ''' Anzeigen des default Installationspfades (im Registry in Key: DefaultInstPath)
    ''' </summary>
    <DataKey()> _
    Public Property ShowDefaultInstPath() As Boolean
    ''' <summary>
    ''' Anzeigen des Buttons im dem der defaultInstallationsPath angezeigt wird
    ''' </summary>
    <DataKey()> _
    Public Property ShowDefaultInstPathButton() As Boolean
  End Class

#End Region

End Namespace
