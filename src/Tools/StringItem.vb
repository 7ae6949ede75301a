Namespace Tools
    ''' <summary>
    ''' Holds one string entry, and a second string where an entry comes as a pair (for example a
    ''' program and its parameters).
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class StringItem
        Public Property Value() As String = String.Empty

        Public Property Value2() As String = String.Empty
    End Class
End Namespace
