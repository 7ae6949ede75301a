Namespace Tools
    <Serializable()> _
    Public NotInheritable Class ArrayString
#Region "Member"
        Private Shadows ReadOnly _stringList As List(Of String)
#End Region

#Region "Properties"
        Default Public Overloads Property Item(ByVal intIndex As Integer) As String
            Get
                If intIndex >= 0 AndAlso intIndex < Count Then
                    Return _stringList(intIndex)
                End If
                Return Nothing
            End Get
            Set(ByVal value As String)
                If intIndex >= 0 AndAlso intIndex < Count Then
                    _stringList(intIndex) = value
                End If
            End Set
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return _stringList.Count
            End Get
        End Property

        Public ReadOnly Property GetList() As List(Of String)
            Get
                Return _stringList
            End Get
        End Property
#End Region

#Region "Constructor"
        Public Sub New()
            _stringList = New List(Of String)
        End Sub
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Add String to Array
        ''' Do not test if this String already exist in the list
        ''' </summary>
        ''' <param name="value">String to Add</param>
        Public Sub Add(ByVal value As String)
            Try
                _stringList.Add(value)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Add(ByVal value As String, ByVal delim As String)
            Dim actuellString As String = String.Empty
            Try
                If Not String.IsNullOrEmpty(value) Then
                    Dim valueArr As String() = Split(value, delim)
                    For Each actuellString In valueArr
                        _stringList.Add(actuellString)
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Add String to Array
        ''' test if this String already exist in the list
        ''' add the String only if not exist
        ''' </summary>
        ''' <param name="value">String to Add</param>
        ''' <returns>True if added</returns>
        Public Function AddWithExistTest(ByVal value As String) As Boolean
            Try
                If (FindString(value) = -1) Then
                    _stringList.Add(value)
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Add a List of String to list
        ''' </summary>
        ''' <param name="list">List</param>
        Public Sub AddListOfString(ByVal list As List(Of String))
            Try
                For Each value As String In list
                    If Not String.IsNullOrEmpty(value) Then
                        Add(value)
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Add a Dictionary To List
        ''' </summary>
        ''' <param name="list">Dictionary</param>
        Public Sub AddDictionaryOfString(ByVal list As Dictionary(Of Integer, String))
            Try
                For Each value As String In list.Values
                    If Not String.IsNullOrEmpty(value) Then
                        Add(value)
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Clear()
            _stringList.Clear()
        End Sub

        ''' <summary>
        ''' Find string
        ''' </summary>
        ''' <param name="find">string</param>
        ''' <returns>Index of string or -1 if not found</returns>
        Public Function FindString(ByVal find As String) As Integer
            Try
                For i As Integer = 0 To Count - 1
                    If String.Equals(_stringList(i), find, StringComparison.OrdinalIgnoreCase) Then
                        Return i
                    End If
                Next
                Return -1
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Finds a string in the list if your string only a part of a complete string
        ''' </summary>
        ''' <param name="find">Search String</param>
        ''' <returns>Index of string or -1 if not found</returns>
        Public Function FindInString(ByRef find As String) As Integer
            Try
                For i As Integer = 0 To Count - 1
                    If _stringList(i).IndexOf(find, StringComparison.OrdinalIgnoreCase) <> -1 Then
                        Return i
                    End If
                Next
                Return -1
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Get the contents of ArrayString as String with a Delimiter.
        ''' Return "" if something wrong.
        ''' </summary>
        ''' <param name="delim">Delimiter</param>
        ''' <param name="subtract">The last <c>subtract</c> items ignore</param>
        Public Function GetString(ByVal delim As String, Optional ByVal subtract As Integer = (-1)) As String
            Try
                Dim retVal As String = String.Empty
                If (subtract = -1) Then
                    subtract = _stringList.Count - 1
                Else
                    subtract = _stringList.Count - 1 - subtract
                End If

                For i As Integer = 0 To subtract
                    retVal += _stringList(i) & delim
                Next
                If retVal.EndsWith(delim, StringComparison.OrdinalIgnoreCase) Then
                    retVal = retVal.Remove(retVal.Length - delim.Length)
                End If
                Return retVal
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Removes all occurings of value.
        ''' </summary>
        ''' <param name="value">the string to delete</param>
        ''' <returns>
        ''' <c>true</c> if successful, otherwhise <c>false</c>.
        ''' </returns>
        Public Function RemoveString(ByVal value As String) As Boolean
            Try
                For i As Integer = Count - 1 To 0 Step -1
                    If (String.Equals(value, _stringList(i), StringComparison.OrdinalIgnoreCase)) Then
                        _stringList.RemoveAt(i)
                    End If
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
#End Region
    End Class
End Namespace
