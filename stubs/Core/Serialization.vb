' Stands in for Siemens.Automation.Setup.Core.Data.Serialization and the base class
' Siemens.Automation.Setup.Core.Data.Localizable of the maker's outside assembly
' Siemens.Automation.Setup.Core: the loader that fills the annotated data classes of src/Data/
' from an INI file (Setups.ini, *.ssf).
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Siemens.Automation.Setup.Core.Data

    ''' <summary>
    ''' Base class of some data classes. It adds nothing the loader needs.
    ''' </summary>
    <Serializable()>
    Public Class Localizable
    End Class

    Public NotInheritable Class Serialization

        Private Const MemberFlags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

        Private Sub New()
        End Sub

#Region "Methods"

        ''' <summary>
        ''' Reads the INI file into a new T. Every DataSection property whose section is in the file
        ''' gets a new section object; a section that is absent leaves its property Nothing. The
        ''' second argument is accepted and not used.
        ''' </summary>
        Public Shared Function Read(Of T)(ByVal filePath As String, Optional ByVal options As Object = Nothing) As T
            Dim sections = ReadSections(filePath)
            Dim result = DirectCast(Activator.CreateInstance(GetType(T)), T)

            For Each prop In GetType(T).GetProperties(MemberFlags)
                Dim sectionAttribute = prop.GetCustomAttribute(Of DataSectionAttribute)()
                Dim section As IniSection = Nothing
                If sectionAttribute IsNot Nothing AndAlso sections.TryGetValue(sectionAttribute.SectionName, section) Then
                    Dim sectionObject = Activator.CreateInstance(prop.PropertyType)
                    FillSection(sectionObject, section)
                    prop.SetValue(result, sectionObject)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Fills the DataKey and DataArray properties of one section object. A missing key or a
        ''' value that does not convert keeps the property's initial value, and so does an item
        ''' list without items (Nothing unless the class creates the list).
        ''' </summary>
        Private Shared Sub FillSection(ByVal sectionObject As Object, ByVal section As IniSection)
            For Each prop In sectionObject.GetType().GetProperties(MemberFlags)
                If prop.IsDefined(GetType(DataKeyAttribute), True) Then
                    SetKey(sectionObject, prop, section, String.Empty)
                ElseIf prop.IsDefined(GetType(DataArrayAttribute), True) Then
                    Dim itemType = prop.PropertyType.GetGenericArguments()(0)
                    Dim list = DirectCast(Activator.CreateInstance(prop.PropertyType), IList)

                    If itemType Is GetType(String) Then
                        ' The section's lines as written, "Name=Value" lines included.
                        For Each line In section.Lines
                            list.Add(line)
                        Next
                        prop.SetValue(sectionObject, list)
                    Else
                        ' Item n takes the keys <key name>n of the item's DataKey properties, e.g.
                        ' VersionReg1, VersionReg2, ...; the first number none of them has ends it.
                        Dim number = 1
                        Do
                            Dim item = Activator.CreateInstance(itemType)
                            Dim found = False
                            For Each itemProp In itemType.GetProperties(MemberFlags)
                                If itemProp.IsDefined(GetType(DataKeyAttribute), True) Then
                                    found = SetKey(item, itemProp, section, CStr(number)) OrElse found
                                End If
                            Next
                            If Not found Then
                                Exit Do
                            End If
                            list.Add(item)
                            number += 1
                        Loop
                        If list.Count > 0 Then
                            prop.SetValue(sectionObject, list)
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets one DataKey property from the key (attribute name or property name, plus suffix).
        ''' Returns True when the section has the key.
        ''' </summary>
        Private Shared Function SetKey(ByVal target As Object, ByVal prop As PropertyInfo, ByVal section As IniSection, ByVal suffix As String) As Boolean
            Dim keyName = prop.GetCustomAttribute(Of DataKeyAttribute)(True).KeyName
            Dim text As String = Nothing
            Dim found = section.Keys.TryGetValue(If(String.IsNullOrEmpty(keyName), prop.Name, keyName) & suffix, text)

            If Not found Then
                Dim defaultValue = prop.GetCustomAttribute(Of DefaultValueAttribute)(True)
                If defaultValue Is Nothing Then
                    Return False
                End If
                text = defaultValue.Value
            End If

            Dim value As Object = Nothing
            If ConvertText(text, prop.PropertyType, value) Then
                prop.SetValue(target, value)
            End If
            Return found
        End Function

        ''' <summary>
        ''' Converts key text to String, Boolean (0/1/True/False), a number, or any type with a
        ''' constructor taking the text (e.g. CVersion).
        ''' </summary>
        Private Shared Function ConvertText(ByVal text As String, ByVal targetType As Type, ByRef value As Object) As Boolean
            Try
                If targetType Is GetType(String) Then
                    value = text
                ElseIf targetType Is GetType(Boolean) Then
                    Dim flag As Boolean
                    Dim number As Long
                    If Boolean.TryParse(text, flag) Then
                        value = flag
                    ElseIf Long.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, number) Then
                        value = number <> 0
                    Else
                        Return False
                    End If
                ElseIf targetType.IsPrimitive OrElse targetType Is GetType(Decimal) Then
                    value = Convert.ChangeType(text, targetType, CultureInfo.InvariantCulture)
                ElseIf targetType.GetConstructor({GetType(String)}) IsNot Nothing Then
                    value = Activator.CreateInstance(targetType, text)
                Else
                    Return False
                End If
                Return True
            Catch ex As Exception
                ' FormatException, OverflowException or a constructor that refused the text.
                Return False
            End Try
        End Function

#End Region

#Region "INI file"

        Private NotInheritable Class IniSection
            Public ReadOnly Lines As New List(Of String)
            Public ReadOnly Keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End Class

        ''' <summary>
        ''' Reads the file's sections. The byte-order mark selects UTF-8 or UTF-16 (little or big
        ''' endian); a file without one is ANSI. Blank lines and ';' comments are skipped; section
        ''' and key names compare case-insensitively, and the first of a repeated section or key
        ''' counts. A value enclosed in quotes loses them, as with the profile API.
        ''' </summary>
        Private Shared Function ReadSections(ByVal filePath As String) As Dictionary(Of String, IniSection)
            Dim sections As New Dictionary(Of String, IniSection)(StringComparer.OrdinalIgnoreCase)
            Dim section As IniSection = Nothing
            Dim ansi = Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage)

            ' StreamReader takes the encoding of the byte-order mark when there is one.
            Using reader As New StreamReader(filePath, ansi, True)
                Dim line = reader.ReadLine()
                Do Until line Is Nothing
                    line = line.Trim()
                    If line.Length = 0 OrElse line.StartsWith(";", StringComparison.Ordinal) Then
                        ' skipped
                    ElseIf line.StartsWith("[", StringComparison.Ordinal) AndAlso line.IndexOf("]"c) > 0 Then
                        Dim name = line.Substring(1, line.IndexOf("]"c) - 1).Trim()
                        ' The lines under a repeated heading are dropped.
                        section = New IniSection
                        If Not sections.ContainsKey(name) Then
                            sections.Add(name, section)
                        End If
                    ElseIf section IsNot Nothing Then
                        section.Lines.Add(line)
                        Dim pos = line.IndexOf("="c)
                        Dim key = If(pos < 0, line, line.Substring(0, pos)).Trim()
                        Dim value = If(pos < 0, String.Empty, line.Substring(pos + 1).Trim())
                        If value.Length >= 2 AndAlso (value(0) = """"c OrElse value(0) = "'"c) AndAlso value(value.Length - 1) = value(0) Then
                            value = value.Substring(1, value.Length - 2)
                        End If
                        If Not section.Keys.ContainsKey(key) Then
                            section.Keys.Add(key, value)
                        End If
                    End If
                    line = reader.ReadLine()
                Loop
            End Using

            Return sections
        End Function

#End Region

    End Class

End Namespace
