#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogPackageSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogPackageSection

#Region "Constructors"

    ''' <summary>
    ''' The package path dialog is shown by default. The user package update pages stay off while
    ''' AllowUserPackageUpdate keeps its default.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = True
      Me.AllowUserPackageUpdate = False
    End Sub

#End Region

    ''' <summary>
    ''' Dialog von SEP_Dialog_PackagePath anzeigen ??
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

    ''' <summary>
    ''' FLAG ob im Workflow die Dialoge angezeigt werden in denen der Benutzer eine neue ServicePack-
    ''' siehe Page_Welcome oder UpdatePath (siehe Page_PacksourcePath) angeben kann
    ''' </summary>
    <DataKey()> _
    Public Property AllowUserPackageUpdate() As Boolean

  End Class

#End Region

End Namespace
