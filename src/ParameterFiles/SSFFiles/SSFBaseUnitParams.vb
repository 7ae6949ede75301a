' Identifies a unit by its file type, code and version, and is marked for serialization.
Namespace ParameterFiles.SSFFiles
    <Serializable()> _
    Public Class SsfBaseUnitParams

        Public Property FileType() As FileTypes
        Public Property SsfCode() As String
        Public Property SsfVersion() As String
        '- File type -'
        Public Enum FileTypes
            Product = 0
            Component = 1
            Package = 2
        End Enum

        ''' <summary>
        ''' FileType is not assigned here, so it stays at its zero value, Product.
        ''' </summary>
        Public Sub New()
            _ssfCode = String.Empty
            _ssfVersion = String.Empty
        End Sub

    End Class   '.Unit components
End Namespace
