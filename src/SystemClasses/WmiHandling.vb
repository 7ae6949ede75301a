Imports System.Management
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClasses
Friend NotInheritable Class WmiHandling

    ''' <summary>
    ''' Faster and easier using WMI for querying if a hotfix is already installed even without administrator rights.
    ''' </summary>
    ''' <param name="hotFixId">In form of "KB2745421"</param>
    ''' <returns>True if the hotfix is already installed.</returns>
    Public Function IsHotFixInstalled(ByVal hotFixId As String) As Boolean
        Try
            ' Backslash and single quote are escaped for the WQL string literal, and a null id
            ' becomes an empty string, so a quote in the id cannot end the literal early.
            Using mos As New ManagementObjectSearcher( _
                String.Format("SELECT * FROM Win32_QuickFixEngineering WHERE HotFixID = '{0}'", If(hotFixId, String.Empty).Replace("\", "\\").Replace("'", "\'")))

                ' Only whether a first result exists matters. No rows means not installed.
                Using moc As ManagementObjectCollection = mos.Get()
                    Using en As ManagementObjectCollection.ManagementObjectEnumerator = moc.GetEnumerator()
                        IsHotFixInstalled = en.MoveNext()
                    End Using
                End Using
            End Using

            If IsHotFixInstalled Then
                PrintLog("Hotfix=" & hotFixId & " is installed.")
            Else
                PrintLog("Hotfix=" & hotFixId & " is not installed.")
            End If


        Catch ex As Exception
            PrintLogError(ex)
            ' Any query failure is logged and reported as not installed.
            Return False
        End Try
    End Function
End Class
End Namespace
