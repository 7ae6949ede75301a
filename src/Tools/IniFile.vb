Imports System.IO
Imports System.Text

Namespace Tools
    ''' <summary>
    ''' Reads and writes single entries of one ini file in the manner of the Windows profile
    ''' functions: FullPath selects the file and SectionName the section every Get and Put call
    ''' works on. Section and key names are compared without regard to case. The file is read again
    ''' whenever it changed on disk, and every Put writes it at once. An existing file keeps its
    ''' encoding (a UTF-16 file stays UTF-16); a file that does not exist yet is created in the ANSI
    ''' code page, like the option file that CreateOptionFile writes "in Ascii".
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class IniFile
#Region "Member"
        Private _fullPath As String = String.Empty
        Private ReadOnly _lines As New List(Of String)
        Private _codePage As Integer = Encoding.Default.CodePage
        Private _withPreamble As Boolean
        ''' <summary>
        ''' Write time and length of the file the lines were read from; empty when no file was read.
        ''' </summary>
        Private _readStamp As String = String.Empty
#End Region

#Region "Properties"
        Public Property FullPath() As String
            Get
                Return _fullPath
            End Get
            Set(ByVal value As String)
                _fullPath = value
                _readStamp = String.Empty
            End Set
        End Property

        Public Property SectionName() As String = String.Empty
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Returns the value of key in the current section, or defaultValue when the key is missing.
        ''' One pair of enclosing quotes is removed. Without unicode the value passes through the
        ''' ANSI code page, as with the ANSI profile functions (NativeFunctionsAnsi), so characters
        ''' outside it are lost; language texts are read with unicode.
        ''' </summary>
        Public Function GetString(ByVal key As String, ByVal defaultValue As String, Optional ByVal unicode As Boolean = False) As String
            ReadFile()
            Dim index As Integer = FindKey(SectionName, key)
            If index = -1 Then
                Return defaultValue
            End If
            Dim value As String = _lines(index)
            value = If(value.IndexOf("="c) = -1, String.Empty, value.Substring(value.IndexOf("="c) + 1).Trim())
            If value.Length > 1 AndAlso (value.StartsWith("""") AndAlso value.EndsWith("""") OrElse value.StartsWith("'") AndAlso value.EndsWith("'")) Then
                value = value.Substring(1, value.Length - 2)
            End If
            If Not unicode Then
                value = Encoding.Default.GetString(Encoding.Default.GetBytes(value))
            End If
            Return value
        End Function

        ''' <summary>
        ''' Numbers count as True when not 0; True and False are read in any case. A missing, empty
        ''' or other value gives defaultValue.
        ''' </summary>
        Public Function GetBoolean(ByVal key As String, Optional ByVal defaultValue As Boolean = False) As Boolean
            Dim value As String = GetString(key, String.Empty)
            Dim number As Integer
            Dim result As Boolean
            If Integer.TryParse(value, number) Then
                Return number <> 0
            ElseIf Boolean.TryParse(value, result) Then
                Return result
            End If
            Return defaultValue
        End Function

        ''' <summary>
        ''' A missing value or one that is no whole number gives defaultValue.
        ''' </summary>
        Public Function GetInt(ByVal key As String, Optional ByVal defaultValue As Integer = 0) As Integer
            Dim number As Integer
            If Integer.TryParse(GetString(key, String.Empty), number) Then
                Return number
            End If
            Return defaultValue
        End Function

        ''' <summary>
        ''' Replaces the value of key in the current section, or adds the key after the last entry of the
        ''' section. A missing section is added at the end of the file, a missing file is created.
        ''' </summary>
        Public Sub PutString(ByVal key As String, ByVal value As String)
            ReadFile()
            Dim line As String = key & "=" & value
            Dim index As Integer = FindKey(SectionName, key)
            If index <> -1 Then
                ' The key keeps the spelling it has in the file.
                _lines(index) = _lines(index).Split("="c)(0).TrimEnd() & "=" & value
            Else
                index = FindSection(SectionName)
                If index = -1 Then
                    _lines.Add("[" & SectionName & "]")
                    _lines.Add(line)
                Else
                    Dim insertAt As Integer = index + 1
                    For i As Integer = index + 1 To _lines.Count - 1
                        If IsSectionLine(_lines(i)) Then Exit For
                        If _lines(i).Trim().Length > 0 Then insertAt = i + 1
                    Next
                    _lines.Insert(insertAt, line)
                End If
            End If
            WriteFile()
        End Sub

        Public Sub PutBoolean(ByVal key As String, ByVal value As Boolean)
            PutString(key, CStr(value))
        End Sub

        Public Function SectionExist(ByVal name As String) As Boolean
            ReadFile()
            Return FindSection(name) <> -1
        End Function

        ''' <summary>
        ''' True when the section exists and holds at least one entry.
        ''' </summary>
        Public Function SectionEntriesExist(ByVal name As String) As Boolean
            ReadFile()
            Return GetEntryLines(name).Count > 0
        End Function

        ''' <summary>
        ''' Adds every entry line of the current section, as written, to Entries. Blank and comment
        ''' lines are left out; Entries is not cleared first.
        ''' </summary>
        Public Sub GetSectEntriesEx2(ByVal Entries As ArrayString)
            ReadFile()
            For Each index As Integer In GetEntryLines(SectionName)
                Entries.Add(_lines(index).Trim())
            Next
        End Sub
#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Reads the file again when it changed since the last read. A byte order mark chooses the
        ''' encoding, otherwise the file is ANSI.
        ''' </summary>
        Private Sub ReadFile()
            Dim stamp As String = String.Empty
            If Not String.IsNullOrEmpty(_fullPath) AndAlso File.Exists(_fullPath) Then
                Dim info As New FileInfo(_fullPath)
                stamp = CStr(info.LastWriteTimeUtc.Ticks) & "/" & CStr(info.Length)
            End If
            If stamp.Length > 0 AndAlso stamp = _readStamp Then Return

            _readStamp = stamp
            _lines.Clear()
            _codePage = Encoding.Default.CodePage
            _withPreamble = False
            If stamp.Length = 0 Then Return

            Dim bytes As Byte() = File.ReadAllBytes(_fullPath)
            Dim fileEncoding As Encoding = Encoding.Default
            For Each candidate As Encoding In {Encoding.Unicode, Encoding.BigEndianUnicode, Encoding.UTF8}
                Dim preamble As Byte() = candidate.GetPreamble()
                If bytes.Length >= preamble.Length AndAlso bytes.Take(preamble.Length).SequenceEqual(preamble) Then
                    fileEncoding = candidate
                    _withPreamble = True
                    Exit For
                End If
            Next
            Dim skip As Integer = If(_withPreamble, fileEncoding.GetPreamble().Length, 0)
            _lines.AddRange(fileEncoding.GetString(bytes, skip, bytes.Length - skip).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None))
            ' The line break at the end of the last line leaves an empty element.
            If _lines.Count > 0 AndAlso _lines(_lines.Count - 1).Length = 0 Then _lines.RemoveAt(_lines.Count - 1)
            _codePage = fileEncoding.CodePage
        End Sub

        Private Sub WriteFile()
            Dim fileEncoding As Encoding = Encoding.GetEncoding(_codePage)
            Dim text As Byte() = fileEncoding.GetBytes(String.Join(vbCrLf, _lines) & vbCrLf)
            If _withPreamble Then
                text = fileEncoding.GetPreamble().Concat(text).ToArray()
            End If
            File.WriteAllBytes(_fullPath, text)
            Dim info As New FileInfo(_fullPath)
            _readStamp = CStr(info.LastWriteTimeUtc.Ticks) & "/" & CStr(info.Length)
        End Sub

        Private Shared Function IsSectionLine(ByVal line As String) As Boolean
            line = line.Trim()
            Return line.StartsWith("[") AndAlso line.IndexOf("]"c) <> -1
        End Function

        Private Function FindSection(ByVal name As String) As Integer
            For i As Integer = 0 To _lines.Count - 1
                If IsSectionLine(_lines(i)) Then
                    Dim line As String = _lines(i).Trim()
                    If String.Equals(line.Substring(1, line.IndexOf("]"c) - 1).Trim(), name, StringComparison.OrdinalIgnoreCase) Then
                        Return i
                    End If
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Indexes of the non-blank, non-comment lines of a section.
        ''' </summary>
        Private Function GetEntryLines(ByVal name As String) As List(Of Integer)
            Dim result As New List(Of Integer)
            Dim index As Integer = FindSection(name)
            If index <> -1 Then
                For i As Integer = index + 1 To _lines.Count - 1
                    Dim line As String = _lines(i).Trim()
                    If IsSectionLine(line) Then Exit For
                    If line.Length > 0 AndAlso Not line.StartsWith(";") Then result.Add(i)
                Next
            End If
            Return result
        End Function

        Private Function FindKey(ByVal section As String, ByVal key As String) As Integer
            For Each index As Integer In GetEntryLines(section)
                Dim line As String = _lines(index)
                If line.IndexOf("="c) <> -1 Then line = line.Substring(0, line.IndexOf("="c))
                If String.Equals(line.Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    Return index
                End If
            Next
            Return -1
        End Function
#End Region
    End Class
End Namespace
