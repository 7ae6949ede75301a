' Moves registry values out of their keys into a save location while keeping their data.
' SaveRunEntries takes value names from the Run key given by KnownRegPath.WindowsRun and hands
' each value it finds to SaveEntry. SaveOtherEntries takes items made of a key path and a value
' name under HKLM and hands each to SaveOtherEntry. In both loops a value is deleted from its
' source only after its copy has been written. Because the private savers log and rethrow, a
' failed write stops the loop before that value is removed.
Namespace SystemClass
    Friend NotInheritable Class RebootRun

        Public Function SaveRunEntries(ByRef rebootRunEntriesObject As Tools.ArrayString) As Boolean

            Dim regObject As New Tools.Registry(Tools.Registry.KnownRegPath.WindowsRun)

            Dim valueEntry As String = String.Empty
            Dim newName As String = String.Empty

            Try
                'save all RunEntries
                For Each oneItem As String In rebootRunEntriesObject.GetList
                    newName = oneItem
                    valueEntry = regObject.GetValue(Of String)(newName, Nothing)

                    If Not String.IsNullOrEmpty(valueEntry) Then
                        SaveEntry(newName, valueEntry)
                        ' The delete comes after SaveEntry, so a copy that throws leaves this
                        ' value where it was.
                        regObject.DeleteValue(newName)
                    End If
                Next
                Return True
            Catch ex As System.Exception
                ' The error is logged and the function ends without a Return, so it yields False.
                ' Values handled before the failure stay moved.
                StaticClasses.CommonFunction.PrintLogError("RebootRun", "SaveRunEntry")
            End Try
        End Function

        Public Function SaveOtherEntries(ByRef rebootOtherEntriesObject As Tools.ArrayString) As Boolean

            Dim regObject As New Tools.Registry(Tools.Registry.RegView.ModeSameAsApplication)
            Dim valueEntry As String = String.Empty
            Dim newName As String = String.Empty
            Dim otherValueEntryPath As String = String.Empty

            Try
                'save all other entries
                For countNumber As Integer = 0 To rebootOtherEntriesObject.Count - 1

                    ' Each item is split at its last backslash: for SOFTWARE\A\B\Val, the value
                    ' name is Val and the key path is SOFTWARE\A\B. An item with no backslash
                    ' makes LastIndexOf return -1, so Substring throws and the whole call ends in
                    ' the catch.
                    newName = rebootOtherEntriesObject(countNumber).Substring(rebootOtherEntriesObject(countNumber).LastIndexOf("\"c)).TrimStart("\"c)
                    otherValueEntryPath = rebootOtherEntriesObject(countNumber).Substring(0, rebootOtherEntriesObject(countNumber).LastIndexOf("\"c)).TrimEnd("\"c)
                    ' The root is fixed to HKLM here, so each item gives only the path below that
                    ' root.
                    regObject.SetRegPath(otherValueEntryPath, Siemens.Automation.Setup.Core.Tools.RegistryEx.MsiRootKey.RegHklm)
                    valueEntry = regObject.GetValue(Of String)(newName, Nothing)

                    If Not String.IsNullOrEmpty(valueEntry) Then
                        ' The saved data is the value, then "%%", then the full item, so the
                        ' original location is kept with it. Entries are saved under the full
                        ' item, so equal value names from different keys are kept apart.
                        SaveOtherEntry(rebootOtherEntriesObject(countNumber), valueEntry & "%%" & rebootOtherEntriesObject(countNumber))
                        regObject.DeleteValue(newName)
                    End If
                Next
                Return True
            Catch ex As System.Exception
                ' As in SaveRunEntries, the missing Return makes the result False after a logged
                ' failure.
                StaticClasses.CommonFunction.PrintLogError("RebootRun", "SaveOtherEntries")
            End Try

        End Function

        ''' <summary>
        ''' Writes one value into the RaSetupSaveOther key. The rethrow lets SaveOtherEntries stop
        ''' before it deletes the source value.
        ''' </summary>
        Private Sub SaveOtherEntry(ByRef name As String, ByRef value As String)
            Dim regTemplate As New Tools.Registry(Tools.Registry.RegView.ModeSameAsApplication)

            Try
                regTemplate.SetRegPath(Tools.Registry.KnownRegPath.RaSetupSaveOther)
                regTemplate.SetRegView(False)
                regTemplate.SetValue(name, value)
            Catch ex As System.Exception
                StaticClasses.CommonFunction.PrintLogError("RebootRun", "SaveEntry")
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Does the same as SaveOtherEntry but writes to the RaSetupSaveRun key for SaveRunEntries.
        ''' It rethrows, so a failed copy leaves the Run value in place.
        ''' </summary>
        Private Sub SaveEntry(ByRef name As String, ByRef value As String)
            Dim regTemplate As New Tools.Registry(Tools.Registry.RegView.ModeSameAsApplication)

            Try
                regTemplate.SetRegView(False)
                regTemplate.SetRegPath(Tools.Registry.KnownRegPath.RaSetupSaveRun)
                regTemplate.SetValue(name, value)
            Catch ex As System.Exception
                StaticClasses.CommonFunction.PrintLogError("RebootRun", "SaveEntry")
                Throw
            End Try
        End Sub

    End Class
End Namespace
