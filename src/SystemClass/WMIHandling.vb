' Checks, through a WMI query on Win32_QuickFixEngineering, whether a hotfix with the given ID is
' recorded on the machine, and logs the answer.
Imports System.Management

Namespace SystemClass
    Friend NotInheritable Class WmiHandling

        ''' <summary>
        ''' checks for a Hotfix
        ''' </summary>
        ''' <param name="hotFixId">Microsoft HotFix ID e.g. KB958830</param>
        ''' <returns>true/false Boolean </returns>
        ''' <remarks>
        ''' </remarks>
        Public Function IsHotFixInstalled(ByVal hotFixId As String) As Boolean

            Try
                Dim result As Boolean

                ' Nothing becomes an empty string. Backslashes are doubled before quotes are
                ' escaped, so the added backslash is not doubled again: O'K becomes O\'K inside
                ' the quoted WQL literal.
                Dim escapedHotFixId As String = If(hotFixId, String.Empty).Replace("\", "\\").Replace("'", "\'")

                Using searchQuery As ManagementObjectSearcher = _
                                New ManagementObjectSearcher( _
                                    String.Format("SELECT * FROM Win32_QuickFixEngineering WHERE HotFixID = '{0}'", escapedHotFixId))

                    Using queryResult As ManagementObjectCollection = searchQuery.Get
                        Using queryEnumerator As ManagementObjectCollection.ManagementObjectEnumerator = queryResult.GetEnumerator
                            ' Only whether a first row exists matters, so MoveNext returns True on
                            ' the first match. The Using blocks release the WMI objects.
                            result = queryEnumerator.MoveNext()
                        End Using
                    End Using
                End Using


                If result Then
                    StaticClasses.CommonFunction.PrintLog("Hotfix=" & hotFixId & " is installed.")
                Else
                    StaticClasses.CommonFunction.PrintLog("Hotfix=" & hotFixId & " is not installed.")
                End If

                Return result

            Catch ex As Exception
                ' A failed query returns False, the same answer as a missing hotfix.
                StaticClasses.CommonFunction.PrintLogError("WmiHandling", "ISHotFixInstalled")
                Return False
            End Try

        End Function

    End Class
End Namespace
