#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations

#End Region

Namespace Data.IniFiles

#Region "DialogSecuritySection"

  ''' <summary>
  ''' This section exists only once in the ini file.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class DialogSecuritySection

#Region "Constructors"

    ''' <summary>
    ''' The security dialog starts off. The section has to set ShowDialog to True to turn it on.
    ''' </summary>
    Public Sub New()
      Me.ShowDialog = False
    End Sub

#End Region


    ''' <summary>
    ''' Security Dialog aktivieren/deaktivieren
    ''' </summary>
    <DataKey()> _
    Public Property ShowDialog() As Boolean

  End Class

#End Region

End Namespace
