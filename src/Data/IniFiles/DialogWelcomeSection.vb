#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogWelcomeSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogWelcomeSection

#Region "Constructors"

    ''' <summary>
    ''' The welcome dialog starts off. ShowDialog has to be set to True to turn it on.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
    End Sub

#End Region

    ''' <summary>
    ''' Dialog "Welcome" anzeigen?
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

  End Class

#End Region

End Namespace
