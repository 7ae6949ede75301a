Imports System.IO
Imports System.Text

''' <summary>
''' An ini document in memory: Load reads a whole file, sections and keys are added, changed and
''' removed in memory, and Save writes the document at once. Sections and keys keep the order in
''' which they were added; their names are compared without regard to case.
''' </summary>
<Serializable()> _
Public Class IniFile2

#Region "Properties"
    ''' <summary>
    ''' The sections by name, in the order they were added.
    ''' </summary>
    Public ReadOnly Property Sections() As New Dictionary(Of String, IniSection)(StringComparer.OrdinalIgnoreCase)
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Reads the file; a byte order mark chooses the encoding, otherwise it is ANSI. Without merge
    ''' the sections loaded before are removed first; with merge the file's keys are added to them.
    ''' Lines before the first section and comment lines (";") are skipped. A line without
    ''' "=" becomes a key without value.
    ''' </summary>
    Public Sub Load(ByVal fileName As String, Optional ByVal merge As Boolean = False)
        Dim section As IniSection = Nothing
        If Not merge Then
            RemoveAllSections()
        End If
        For Each line As String In File.ReadAllLines(fileName, Encoding.Default)
            line = line.Trim()
            If line.Length = 0 OrElse line.StartsWith(";") Then
                Continue For
            End If
            If line.StartsWith("[") AndAlso line.IndexOf("]"c) <> -1 Then
                section = AddSection(line.Substring(1, line.IndexOf("]"c) - 1).Trim())
            ElseIf section IsNot Nothing Then
                If line.IndexOf("="c) = -1 Then
                    section.AddKey(line, String.Empty, False)
                Else
                    section.AddKey(line.Substring(0, line.IndexOf("="c)).Trim()).Value = line.Substring(line.IndexOf("="c) + 1).Trim()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the whole document, replacing the file. With noEmptyLines the empty lines that
    ''' separate sections and the keys added with emptyLineBefore are left out; with writeComments
    ''' each comment is written as a ";" line above its section or key. An IOException (for example
    ''' a locked file) reaches the caller.
    ''' </summary>
    Public Sub Save(ByVal fileName As String, ByVal encoding As Encoding, ByVal noEmptyLines As Boolean, ByVal writeComments As Boolean)
        Dim text As New StringBuilder
        For Each section As IniSection In Sections.Values
            If Not noEmptyLines AndAlso text.Length > 0 Then text.Append(vbCrLf)
            If writeComments AndAlso Not String.IsNullOrEmpty(section.Comment) Then text.Append(";" & section.Comment & vbCrLf)
            text.Append("[" & section.SectionName & "]" & vbCrLf)
            For Each key As IniKey In section.Keys.Values
                If Not noEmptyLines AndAlso key.EmptyLineBefore Then text.Append(vbCrLf)
                If writeComments AndAlso Not String.IsNullOrEmpty(key.Comment) Then text.Append(";" & key.Comment & vbCrLf)
                text.Append(If(key.WithValue, key.KeyName & "=" & key.Value, key.KeyName) & vbCrLf)
            Next
        Next
        File.WriteAllText(fileName, text.ToString(), encoding)
    End Sub

    ''' <summary>
    ''' Adds a section at the end, or returns the section of that name when it exists already.
    ''' </summary>
    Public Function AddSection(ByVal sectionName As String, Optional ByVal comment As String = "") As IniSection
        If Not Sections.ContainsKey(sectionName) Then
            Sections.Add(sectionName, New IniSection(sectionName, comment))
        End If
        Return Sections(sectionName)
    End Function

    ''' <summary>
    ''' Returns Nothing when the section does not exist.
    ''' </summary>
    Public Function GetSection(ByVal sectionName As String) As IniSection
        If Sections.ContainsKey(sectionName) Then
            Return Sections(sectionName)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns defaultValue when the section or the key does not exist.
    ''' </summary>
    Public Function GetKeyValue(ByVal sectionName As String, ByVal keyName As String, Optional ByVal defaultValue As String = "") As String
        Dim section As IniSection = GetSection(sectionName)
        If section IsNot Nothing AndAlso section.Keys.ContainsKey(keyName) Then
            Return section.Keys(keyName).Value
        End If
        Return defaultValue
    End Function

    Public Sub RemoveSection(ByVal section As IniSection)
        ' The dictionary is filled again so that sections added later still come last.
        Dim rest As List(Of IniSection) = Sections.Values.Where(Function(item) item IsNot section).ToList()
        Sections.Clear()
        For Each item As IniSection In rest
            Sections.Add(item.SectionName, item)
        Next
    End Sub

    Public Sub RemoveAllSections()
        Sections.Clear()
    End Sub
#End Region

#Region "Classes"
    <Serializable()> _
    Public Class IniSection
        Public Sub New(ByVal sectionName As String, ByVal comment As String)
            Me.SectionName = sectionName
            Me.Comment = comment
        End Sub

        Public ReadOnly Property SectionName() As String

        Public Property Comment() As String

        ''' <summary>
        ''' The keys by name, in the order they were added.
        ''' </summary>
        Public ReadOnly Property Keys() As New Dictionary(Of String, IniKey)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Adds a key at the end of the section, or returns the key of that name when it exists
        ''' already. Without withValue the key is written as a bare entry (a list item) without "=".
        ''' emptyLineBefore puts an empty line above the key, to set off a group of keys.
        ''' </summary>
        Public Function AddKey(ByVal keyName As String, Optional ByVal comment As String = "", Optional ByVal withValue As Boolean = True, Optional ByVal emptyLineBefore As Boolean = False) As IniKey
            If Not Keys.ContainsKey(keyName) Then
                Keys.Add(keyName, New IniKey(keyName, comment, withValue, emptyLineBefore))
            End If
            Return Keys(keyName)
        End Function

        ''' <summary>
        ''' Returns Nothing when the key does not exist.
        ''' </summary>
        Public Function GetKey(ByVal keyName As String) As IniKey
            If Keys.ContainsKey(keyName) Then
                Return Keys(keyName)
            End If
            Return Nothing
        End Function
    End Class

    <Serializable()> _
    Public Class IniKey
        Public Sub New(ByVal keyName As String, ByVal comment As String, ByVal withValue As Boolean, ByVal emptyLineBefore As Boolean)
            Me.KeyName = keyName
            Me.Comment = comment
            Me.WithValue = withValue
            Me.EmptyLineBefore = emptyLineBefore
        End Sub

        Public ReadOnly Property KeyName() As String

        Public Property Value() As String = String.Empty

        Public Property Comment() As String

        Public Property WithValue() As Boolean

        Public Property EmptyLineBefore() As Boolean
    End Class
#End Region

End Class
