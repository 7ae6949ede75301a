Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data
    ''' <summary>
    ''' The attributes bind this class to the TYPE_DATA file and Unit to its UNIT section, just as
    ''' Base.Data binds GENERAL.
    ''' </summary>
    <DataFile("TYPE_DATA")> _
    Public NotInheritable Class TypeData

        <DataSection("UNIT")> _
        Public Property Unit As UnitSection

    End Class


    ''' <summary>
    ''' Unlike GeneralSection, it is not marked Serializable, so it cannot take part in a
    ''' binary-serialized object graph.
    ''' </summary>
    Public NotInheritable Class UnitSection

        <DataKey()> _
        Public Property FileType As String

    End Class
End Namespace
