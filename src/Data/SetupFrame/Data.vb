' Maps the file tagged VERSION_INI to a localizable object with one IDENTIFICATION section.
Namespace Data.SetupFrame

    <Serializable()> _
    <Core.Data.Annotations.DataFile("VERSION_INI")> _
    Public NotInheritable Class Data
        Inherits Core.Data.Localizable

        ''' <summary>
        ''' Carries no data annotation, unlike Identification below.
        ''' </summary>
        Public Property FilePath As String

        <Core.Data.Annotations.DataSection("IDENTIFICATION")> _
        Public Property Identification As IdentificationSection

    End Class

End Namespace
