Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "ComponentPoolOrder" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class ComponentPoolOrderSection

        ''' <summary>
        ''' Gets or sets the comopnent pool order
        ''' </summary>
        <DataArray>
        Public Property ListComponentPoolOrder As List(Of String)

    End Class

End Namespace
