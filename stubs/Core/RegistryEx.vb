' Stands in for Siemens.Automation.Setup.Core.Tools.RegistryEx of the maker's outside assembly
' Siemens.Automation.Setup.Core: registry access by full paths ("HKEY_LOCAL_MACHINE\SOFTWARE\X",
' value paths "...\X\ValueName") over Microsoft.Win32.Registry.
Imports Microsoft.Win32

Namespace Siemens.Automation.Setup.Core.Tools

    Public NotInheritable Class RegistryEx

        ''' <summary>
        ''' Roots as numbered in the Root column of the Windows Installer registry table, under the
        ''' names the callers use. HklmSoftwareMicrosoftWindowsCurrentVersionUninstall roots a path
        ''' at the uninstall key of HKEY_LOCAL_MACHINE.
        ''' </summary>
        Public Enum MsiRootKey
            HKEY_CURRENT_USER = 1
            CurrentUser = 1
            MSRKHkcu = 1
            HKEY_LOCAL_MACHINE = 2
            LocalMachine = 2
            LocalComputer = 2
            Local = 2
            HKLM = 2
            HK_Local_Machine = 2
            HklmView = 2
            MSRKHklm = 2
            HKEY_USERS = 3
            MSRKHku = 3
            HklmSoftwareMicrosoftWindowsCurrentVersionUninstall = 4
        End Enum

        Private Sub New()
        End Sub

#Region "Properties"

        ''' <summary>
        ''' True opens the 64-bit view of the registry, False the 32-bit view.
        ''' </summary>
        Public Shared Property Is64Mode As Boolean

        ''' <summary>
        ''' True opens keys for reading without write access. Writing and deleting always open the
        ''' key for writing.
        ''' </summary>
        Public Shared Property ReadOnlyAccess As Boolean

#End Region

#Region "Paths"

        ''' <summary>
        ''' True when the path starts with a root key name, long ("HKEY_LOCAL_MACHINE") or short
        ''' ("HKLM").
        ''' </summary>
        Public Shared Function IsRooted(ByVal path As String) As Boolean
            Return Not String.IsNullOrEmpty(path) AndAlso GetHive(path.Split("\"c)(0)).HasValue
        End Function

        Public Shared Function GetRootKeyName(ByVal rootKey As MsiRootKey) As String
            Select Case rootKey
                Case MsiRootKey.CurrentUser
                    Return "HKEY_CURRENT_USER"
                Case MsiRootKey.HKEY_USERS
                    Return "HKEY_USERS"
                Case MsiRootKey.HklmSoftwareMicrosoftWindowsCurrentVersionUninstall
                    Return "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
                Case Else
                    Return "HKEY_LOCAL_MACHINE"
            End Select
        End Function

        ''' <summary>
        ''' The path without its root key name and without leading backslashes.
        ''' </summary>
        Public Shared Function GetRelativePath(ByVal path As String) As String
            If IsRooted(path) Then
                Dim pos = path.IndexOf("\"c)
                path = If(pos < 0, String.Empty, path.Substring(pos + 1))
            End If
            Return path.TrimStart("\"c)
        End Function

#End Region

#Region "Keys"

        Public Shared Function KeyExists(ByVal keyPath As String) As Boolean
            Using key = OpenKey(keyPath, False)
                Return key IsNot Nothing
            End Using
        End Function

        ''' <summary>
        ''' An empty list when the key does not exist.
        ''' </summary>
        Public Shared Function GetValueNames(ByVal keyPath As String) As List(Of String)
            Using key = OpenKey(keyPath, False)
                Return If(key Is Nothing, New List(Of String), New List(Of String)(key.GetValueNames()))
            End Using
        End Function

        ''' <summary>
        ''' An empty list when the key does not exist.
        ''' </summary>
        Public Shared Function GetSubKeyNames(ByVal keyPath As String) As List(Of String)
            Using key = OpenKey(keyPath, False)
                Return If(key Is Nothing, New List(Of String), New List(Of String)(key.GetSubKeyNames()))
            End Using
        End Function

#End Region

#Region "Values"

        ''' <summary>
        ''' The value converted to T; defaultValue when the key or value is missing or does not
        ''' convert. An empty value name ("...\X\") reads the key's default value.
        ''' </summary>
        Public Shared Function GetValue(Of T)(ByVal valuePath As String, Optional ByVal defaultValue As T = Nothing) As T
            Dim valueName As String = Nothing
            Using key = OpenKey(SplitValuePath(valuePath, valueName), False)
                Dim value = If(key Is Nothing, Nothing, key.GetValue(valueName))
                If value Is Nothing Then
                    Return defaultValue
                ElseIf TypeOf value Is T Then
                    Return DirectCast(value, T)
                ElseIf TypeOf value Is String Then
                    Return General.ConvertString(Of T)(DirectCast(value, String), defaultValue)
                End If
                Try
                    Return DirectCast(Convert.ChangeType(value, GetType(T), Globalization.CultureInfo.InvariantCulture), T)
                Catch ex As Exception
                    ' InvalidCastException: e.g. binary data asked for as a number
                    Return defaultValue
                End Try
            End Using
        End Function

        Public Shared Function ValueExists(ByVal valuePath As String) As Boolean
            Dim valueName As String = Nothing
            Using key = OpenKey(SplitValuePath(valuePath, valueName), False)
                Return key IsNot Nothing AndAlso key.GetValue(valueName) IsNot Nothing
            End Using
        End Function

        ''' <summary>
        ''' Deletes the value; a missing key or value is no error.
        ''' </summary>
        Public Shared Sub DeleteValue(ByVal valuePath As String)
            Dim valueName As String = Nothing
            Using key = OpenKey(SplitValuePath(valuePath, valueName), True)
                If key IsNot Nothing Then
                    key.DeleteValue(valueName, False)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Writes an Integer as DWORD and any other value as its text; the key is created when
        ''' missing.
        ''' </summary>
        Public Shared Sub WriteValue(ByVal keyPath As String, ByVal valueName As String, ByVal value As Object)
            Dim hive = GetHive(keyPath.Split("\"c)(0))
            If Not hive.HasValue Then
                Throw New ArgumentException("Not a rooted registry path: " & keyPath, NameOf(keyPath))
            End If
            Using baseKey = RegistryKey.OpenBaseKey(hive.Value, CurrentView())
                Using key = baseKey.CreateSubKey(GetRelativePath(keyPath))
                    If TypeOf value Is Integer Then
                        key.SetValue(valueName, value, RegistryValueKind.DWord)
                    Else
                        key.SetValue(valueName, Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), RegistryValueKind.String)
                    End If
                End Using
            End Using
        End Sub

#End Region

#Region "Helpers"

        Private Shared Function GetHive(ByVal rootName As String) As RegistryHive?
            Select Case rootName.ToUpperInvariant()
                Case "HKEY_LOCAL_MACHINE", "HKLM"
                    Return RegistryHive.LocalMachine
                Case "HKEY_CURRENT_USER", "HKCU"
                    Return RegistryHive.CurrentUser
                Case "HKEY_CLASSES_ROOT", "HKCR"
                    Return RegistryHive.ClassesRoot
                Case "HKEY_USERS", "HKU"
                    Return RegistryHive.Users
                Case "HKEY_CURRENT_CONFIG", "HKCC"
                    Return RegistryHive.CurrentConfig
                Case Else
                    Return Nothing
            End Select
        End Function

        Private Shared Function CurrentView() As RegistryView
            Return If(Is64Mode, RegistryView.Registry64, RegistryView.Registry32)
        End Function

        ''' <summary>
        ''' Opens the key in the view of Is64Mode; Nothing when the path is not rooted or the key
        ''' does not exist. Reading honours ReadOnlyAccess, writing opens for writing.
        ''' </summary>
        Private Shared Function OpenKey(ByVal keyPath As String, ByVal forWriting As Boolean) As RegistryKey
            If Not IsRooted(keyPath) Then
                Return Nothing
            End If
            Using baseKey = RegistryKey.OpenBaseKey(GetHive(keyPath.Split("\"c)(0)).Value, CurrentView())
                Return baseKey.OpenSubKey(GetRelativePath(keyPath), forWriting OrElse Not ReadOnlyAccess)
            End Using
        End Function

        ''' <summary>
        ''' Splits "...\X\ValueName" into the key path (returned) and the value name.
        ''' </summary>
        Private Shared Function SplitValuePath(ByVal valuePath As String, ByRef valueName As String) As String
            Dim pos = valuePath.LastIndexOf("\"c)
            valueName = valuePath.Substring(pos + 1)
            Return If(pos < 0, String.Empty, valuePath.Substring(0, pos))
        End Function

#End Region

    End Class

End Namespace
