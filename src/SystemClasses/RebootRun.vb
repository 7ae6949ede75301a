Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Tools

Namespace SystemClasses
Friend NotInheritable Class RebootRun

    ''' <summary>
    ''' Only names that have a non-empty value under the Windows Run key are copied to the saved run
    ''' key and then removed. An exception ends the loop, and entries already moved stay moved.
    ''' </summary>
    Public Function SaveRunEntries(ByRef rebootRunEntries As List(Of String)) As Boolean

        Dim reg As New Registry(Registry.KnownRegPath.WindowsRun)
        Dim value As String = String.Empty
        Dim name As String = String.Empty
        Try
            For Each line In rebootRunEntries
                name = line
                ' Each list entry is used directly as a value name under the Run key.
                value = reg.GetValue(Of String)(line)

                If Not String.IsNullOrEmpty(value) Then
                    SaveEntry(name, value)
                    reg.DeleteValue(name) 'prevent unwanted triggers for our app when user is logged in
                End If
            Next
            Return True
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    Public Function SaveOtherEntries(ByRef rebootOtherEntries As List(Of String)) As Boolean
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim value As String = String.Empty
        Dim name As String = String.Empty
        Dim subKey As String = String.Empty
        Try
            For Each registryLine As String In rebootOtherEntries
                ' Each entry is a full path ending in a value name. For example,
                ' "SOFTWARE\A\Run\Foo" gives subKey "SOFTWARE\A\Run" and name "Foo". An entry with
                ' no backslash makes Substring throw, which ends the loop.
                name = registryLine.Substring(registryLine.LastIndexOf("\"c)).TrimStart("\"c)
                subKey = registryLine.Substring(0, registryLine.LastIndexOf("\"c)).TrimEnd("\"c)
                ' Subkeys are always opened under HKEY_LOCAL_MACHINE.
                reg.SetRegPath(subKey, RegistryEx.MsiRootKey.LocalMachine)

                value = reg.GetValue(Of String)(name)

                If Not String.IsNullOrEmpty(value) Then
                    ' The saved entry also carries the full source path, so it can be traced back
                    ' to where it was read.
                    SaveOtherEntry(registryLine, value & "%%" & registryLine) 'generate key: runentry%%registrypath
                    reg.DeleteValue(name) 'prevent unwanted triggers for our app when user is logged in
                End If
            Next
            Return True
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Errors are logged and rethrown, so the caller keeps the source value and its loop ends.
    ''' </summary>
    Private Sub SaveOtherEntry(ByRef name As String, ByRef value As String)
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            reg.SetRegPath(Registry.KnownRegPath.RaSetupSaveOther)
            reg.SetRegView(False)
            reg.SetValue(name, value)
        Catch ex As Exception
            PrintLogError(ex)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Errors are logged and rethrown, so the caller keeps the source value and its loop ends.
    ''' </summary>
    Private Sub SaveEntry(ByRef name As String, ByRef value As String)
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            reg.SetRegView(False)
            reg.SetRegPath(Registry.KnownRegPath.RaSetupSaveRun)
            reg.SetValue(name, value)
        Catch ex As Exception
            PrintLogError(ex)
            Throw
        End Try
    End Sub

End Class
End Namespace
