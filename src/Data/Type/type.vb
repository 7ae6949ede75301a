' Maps the file tagged TYPE_DATA to a GENERAL section that holds a single FileType key.
Namespace Data.Type

    <Core.Data.Annotations.DataFile("TYPE_DATA")> _
    Public NotInheritable Class Data

        <Core.Data.Annotations.DataSection("GENERAL")> _
        Public Property General As GeneralSection

    End Class

    Public NotInheritable Class GeneralSection

        <Core.Data.Annotations.DataKey()> _
        Public Property FileType As String

    End Class

End Namespace
