' Read-only access to ISsfFile entries keyed by SSF code string: count, lookup by code, an
' existence test, and the full dictionary.
Namespace ParameterFiles.Interfaces
Friend Interface ISsfFiles
    Function Count() As Integer
    Function Item(ByVal ssfCode As String) As ParameterFiles.Interfaces.ISsfFile
    ReadOnly Property Items() As IDictionary(Of String, ParameterFiles.Interfaces.ISsfFile)
    Function Exist(ByVal ssfCode As String) As Boolean


End Interface
End Namespace
