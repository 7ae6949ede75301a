#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogTermSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogTermSection

#Region "Constructors"

    ''' <summary>
    ''' The licence terms dialog starts off, so by default it is not shown at setup start.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
    End Sub

#End Region

    ''' <summary>
    ''' Lizenzabkommen beim Setup-Start anzeigen ?
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

  End Class

#End Region

End Namespace
