Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "DialogIdentification" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class DialogIdentificationSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' A fresh instance shows the identification dialog but hides the serial number.
            ShowDialog = True
            ShowSerialNumber = False
        End Sub

        ''' <summary>
        ''' Gets or sets if the identification dialog should be shown.
        ''' </summary>
        <DataKey>
        Public Property ShowDialog As Boolean

        ''' <summary>
        ''' Gets or sets if the serial number should be shown in the product list and in the message informations.
        ''' </summary>
        <DataKey>
        Public Property ShowSerialNumber As Boolean

    End Class

End Namespace
