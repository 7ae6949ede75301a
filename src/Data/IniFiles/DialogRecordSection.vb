#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogRecordSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogRecordSection

#Region "Constructors"

    ''' <summary>
    ''' Starts False, so the Record dialog stays off while the section leaves it at its default.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
    End Sub

#End Region


    ''' <summary>
    ''' Dialog "Record" anzeigen?
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

  End Class

#End Region

End Namespace
