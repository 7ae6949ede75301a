Namespace Tools
    ''' <summary>
    ''' The Long twin of ArrayString: a list of numbers that AddWithExistTest keeps free of
    ''' duplicates.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class ArrayLong
#Region "Member"
        Private ReadOnly _longList As List(Of Long)
#End Region

#Region "Properties"
        Default Public Property Item(ByVal intIndex As Integer) As Long
            Get
                If intIndex >= 0 AndAlso intIndex < Count Then
                    Return _longList(intIndex)
                End If
                Return Nothing
            End Get
            Set(ByVal value As Long)
                If intIndex >= 0 AndAlso intIndex < Count Then
                    _longList(intIndex) = value
                End If
            End Set
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return _longList.Count
            End Get
        End Property
#End Region

#Region "Constructor"
        Public Sub New()
            _longList = New List(Of Long)
        End Sub
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Add value to Array
        ''' test if this value already exist in the list
        ''' add the value only if not exist
        ''' </summary>
        ''' <param name="value">value to Add</param>
        ''' <returns>True if added</returns>
        Public Function AddWithExistTest(ByVal value As Long) As Boolean
            Try
                If Not _longList.Contains(value) Then
                    _longList.Add(value)
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub Clear()
            _longList.Clear()
        End Sub
#End Region
    End Class
End Namespace
