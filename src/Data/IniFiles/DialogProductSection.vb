#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogProductSection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogProductSection

#Region "Constructors"

    ''' <summary>
    ''' By default the disc space label and the drive selection button are shown. The disc space
    ''' button is hidden and UpdateGrayChkBox is off.
    ''' </summary>
    Public Sub New()
      Me.ShowDiscSpace = True
      Me.ShowDiscSpaceButton = False
      Me.ShowDriveSelectionButton = True
      Me.UpdateGrayChkBox = False
    End Sub

#End Region

    ''' <summary>
    ''' Blenden Label mit freeHD Space und combobox ein/aus
    ''' </summary>
    <DataKey()> _
    Public Property ShowDiscSpace() As Boolean

    ''' <summary>
    ''' Blendet den Button für den Speicherplatz ein/aus
    ''' </summary>
    <DataKey()> _
    Public Property ShowDiscSpaceButton() As Boolean


    ''' <summary>
    ''' Ein- Ausblenden der Laufwerksauswahl Controls, hier ist festgelegt, ob der Button sichtbar ist mit dem sich die Laufwerksauswahl öffnet
    ''' </summary>
    <DataKey()> _
    Public Property ShowDriveSelectionButton() As Boolean

    <DataKey()> _
    Public Property UpdateGrayChkBox() As Boolean

  End Class

#End Region

End Namespace
