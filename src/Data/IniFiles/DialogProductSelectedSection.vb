#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogProductSelectedSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogProductSelectedSection

#Region "Constructors"

    ''' <summary>
    ''' Both the dialog and the unattended install checkbox start hidden.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
      Me.ShowUnattendedInstChkBox = False
    End Sub

#End Region


    ''' <summary>
    ''' Zeigt oder versteckt den Dialog
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

    ''' <summary>
    ''' TRUE: Checkbox zum flag für unattended Installation anzeigen
    ''' </summary>
    <DataKey()> _
    Public Property ShowUnattendedInstChkBox() As Boolean


  End Class

#End Region

End Namespace
