' Finds installed SQL Server instances in the registry and keeps only those named in the setup's
' instance order list. ReadSqlInstanceNames searches one or more registry roots in both registry
' views and fills a case-insensitive dictionary keyed by instance name. When that finds anything,
' it calls ReadInstancedetails, which adds version and edition and turns the version into a
' release name through GetSQLRelease. SetSQLInstancePiority reads that dictionary, so it is useful
' only after a fill: it picks the highest-priority instance present and sets x86 from that
' instance's bitness.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.BaseIniFile
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace UI

    ''' <summary>
    ''' One discovered instance: where it was found in the registry and from which view, plus the
    ''' details that ReadInstancedetails fills in later.
    ''' </summary>
    Friend NotInheritable Class SqlInstanceNameItem
        Public Property InstanceRegKeyRoot As String = String.Empty
        Public Property InstanceRegKeyName As String = String.Empty
        Public Property InstanceName As String = String.Empty
        Public Property Release As String = String.Empty
        ''' <summary>
        ''' Set only for entries found in the 64-bit registry view, and it also chooses the view
        ''' used when reading details.
        ''' </summary>
        Public Property Sql64Bit As Boolean = False
        Public Property Version As String = String.Empty
        Public Property EditionType As String = String.Empty
    End Class

    Friend NotInheritable Class SqlDialogInfos
        ''' <summary>
        ''' Lookups ignore case, so an instance already added from one root or view is not added
        ''' again from another.
        ''' </summary>
        Private ReadOnly _listInstanceNames As New Dictionary(Of String, SqlInstanceNameItem)(StringComparer.OrdinalIgnoreCase)
        Public Property SelectedInstance As String
        Public Property x86 As Boolean

        Public Property ExistInstance As Boolean

        Public Property DefaultInstanceName As String

        ''' <summary>
        ''' Registry roots to search. When it is empty, ReadSqlInstanceNames adds the standard SQL
        ''' Server root under HKEY_LOCAL_MACHINE.
        ''' </summary>
        Public Property ListSqlInstanz As ArrayString = New ArrayString

        Public Property ShowSqlDialog As Boolean

        ''' <summary>
        ''' Set only while empty, so it keeps the first instance ever added, even across repeated
        ''' reads.
        ''' </summary>
        Public Property FirstInstanceName As String = String.Empty

        Public Property ProductName As String = String.Empty

        Public ReadOnly Property ListInstanzNames() As Dictionary(Of String, SqlInstanceNameItem)
            Get
                Return _listInstanceNames
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for an unknown name instead of throwing, so callers must check the
        ''' result.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal keyName As String) As SqlInstanceNameItem
            Get
                If _listInstanceNames.ContainsKey(keyName) Then
                    Return _listInstanceNames.Item(keyName)
                End If

                Return Nothing
            End Get
        End Property

        Public Sub SetSQLInstancePiority()
            Try
                'prepare SQL instance priority
                Dim instancePriority As New List(Of String)
                ' Priority comes from MainTemplateData.Setupsini2, not from the ini passed to
                ' ReadSqlInstanceNames. Names are upper-cased, so SelectedInstance takes the
                ' list's upper-case spelling.
                For Each instanceOrder As String In MainTemplateData.Setupsini2.Params.ListSqlInstanceOrder
                    instancePriority.Add(instanceOrder.ToUpper)
                Next
                ' The first listed name found in the dictionary wins. If none is found,
                ' SelectedInstance and x86 keep their previous values.
                For Each instance As String In instancePriority
                    If _listInstanceNames.ContainsKey(instance) Then
                        SelectedInstance = instance
                        ' x86 is the opposite of the entry's 64-bit flag, looked up through
                        ' PSqlDialogInfos by the selected name.
                        x86 = Not PSqlDialogInfos(SelectedInstance).Sql64Bit
                        Exit For
                    End If
                Next
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try

        End Sub
        ''' <summary>
        ''' Returns True when at least one listed instance is known. Entries build up across calls,
        ''' because the dictionary is never cleared here.
        ''' </summary>
        Public Function ReadSqlInstanceNames(ByVal setupsIni As SetupsIni2) As Boolean
            Dim regApp As Registry = New Registry(Registry.RegView.ModeSameAsApplication)
            Dim keyPath As String = String.Empty
            Dim keyPathFound As Integer = 0
            Try
                Dim listInstances As Dictionary(Of String, String)
                Dim oneInstance As SqlInstanceNameItem

                Dim instancePriority As List(Of String) = New List(Of String)

                ' The upper-cased names are matched with List.Contains, which compares case
                ' exactly, so a registry name is kept only in upper case: MSSQLSERVER matches but
                ' mssqlserver does not.
                For Each instanceOrder As String In setupsIni.Params.ListSqlInstanceOrder
                    instancePriority.Add(instanceOrder.ToUpper)
                Next

                If ListSqlInstanz.Count = 0 Then
                    ListSqlInstanz.Add("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server")
                End If
                If ListSqlInstanz.Count > 0 Then
                    For keyPathFound = 0 To ListSqlInstanz.Count - 1
                        ' Each root is combined with the Instance Names and SQL subkeys. There,
                        ' each value name becomes InstanceName and its value becomes
                        ' InstanceRegKeyName.
                        regApp.SetRegPath(ListSqlInstanz.Item(keyPathFound), "Instance Names", "SQL")
                        ' The 32-bit view is read first, so an instance present in both views is
                        ' recorded as 32-bit.
                        regApp.SetRegView(Registry.RegView.Mode32)
                        listInstances = regApp.GetValues(Of String)()

                        For Each instance As KeyValuePair(Of String, String) In listInstances
                            If instancePriority.Contains(instance.Key) Then
                                ' Skipping known names keeps the first root and view that report
                                ' an instance, and avoids the exception Dictionary.Add raises on a
                                ' duplicate key.
                                If Not _listInstanceNames.ContainsKey(instance.Key) Then
                                    oneInstance = New SqlInstanceNameItem
                                    oneInstance.InstanceRegKeyName = instance.Value
                                    oneInstance.InstanceName = instance.Key
                                    oneInstance.InstanceRegKeyRoot = ListSqlInstanz.Item(keyPathFound)
                                    If String.IsNullOrEmpty(FirstInstanceName) Then FirstInstanceName = oneInstance.InstanceName
                                    PrintLog("SQL Instance found=" & oneInstance.InstanceName, True)
                                    _listInstanceNames.Add(oneInstance.InstanceName, oneInstance)
                                End If
                            End If
                        Next

                        ' On a 64-bit OS the same path is read again in the 64-bit view, and new
                        ' entries from it get Sql64Bit set.
                        If PublicInstances.POsExtensions.Is64BitOs Then
                            'When running on a 64 Bit OS, also check the 64bitKey
                            regApp.SetRegView(Registry.RegView.Mode64)
                            listInstances = regApp.GetValues(Of String)()

                            For Each instance As KeyValuePair(Of String, String) In listInstances
                                If instancePriority.Contains(instance.Key) Then
                                    If Not _listInstanceNames.ContainsKey(instance.Key) Then
                                        oneInstance = New SqlInstanceNameItem
                                        oneInstance.InstanceRegKeyName = instance.Value
                                        oneInstance.InstanceName = instance.Key
                                        oneInstance.InstanceRegKeyRoot = ListSqlInstanz.Item(keyPathFound)
                                        oneInstance.Sql64Bit = True
                                        If String.IsNullOrEmpty(FirstInstanceName) Then FirstInstanceName = oneInstance.InstanceName
                                        PrintLog("SQL Instance found=" & oneInstance.InstanceName, True)
                                        _listInstanceNames.Add(oneInstance.InstanceName, oneInstance)
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' A nonzero count converts to True. An empty result returns False without
                    ' reading any details.
                    If _listInstanceNames.Count Then
                        'Instances found!
                        ReadInstancedetails()
                        Return True
                    End If
                End If
                Return False
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads each instance's Setup subkey under its root and key name, in the view chosen by
        ''' Sql64Bit, then derives Release from Version.
        ''' </summary>
        Private Sub ReadInstancedetails()
            'fill in additional information: Version, EditionType
            Dim regApp As Registry = New Registry(Registry.RegView.ModeSameAsApplication)

            ' An exception ends the whole loop, so the instances after it keep empty details.
            Try
                For Each oneInstanceInfo As SqlInstanceNameItem In _listInstanceNames.Values
                    regApp.SetRegPath(oneInstanceInfo.InstanceRegKeyRoot, oneInstanceInfo.InstanceRegKeyName, "Setup")
                    regApp.SetRegView(oneInstanceInfo.Sql64Bit)
                    oneInstanceInfo.Version = regApp.GetValue(Registry.KnownRegStringValue.Version, String.Empty)
                    oneInstanceInfo.EditionType = regApp.GetValue(Registry.KnownRegStringValue.EditionType, String.Empty)
                    oneInstanceInfo.Release = GetSQLRelease(oneInstanceInfo.Version)
                    ' An empty Version on a 64-bit OS leads to a second read in the 64-bit view.
                    ' This covers instances first recorded from the 32-bit view; for a 64-bit
                    ' entry it just repeats the same read.
                    If PublicInstances.POsExtensions.Is64BitOs AndAlso String.IsNullOrEmpty(oneInstanceInfo.Version) Then
                        regApp.SetRegView(True)
                        oneInstanceInfo.Version = regApp.GetValue(Registry.KnownRegStringValue.Version, String.Empty)
                        oneInstanceInfo.EditionType = regApp.GetValue(Registry.KnownRegStringValue.EditionType, String.Empty)
                        oneInstanceInfo.Release = GetSQLRelease(oneInstanceInfo.Version)
                    End If
                Next

            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        Private Function GetSQLRelease(ByRef versionString As String) As String
            Try
                Dim versionStrings = Split(versionString, ".")
                ' Only the major part decides the release. For example, 12.0.2000.8 gives
                ' Microsoft SQL Server 2014, while an unknown major such as 14, or an empty
                ' version, falls through to an empty string.
                Select Case versionStrings(0)
                    Case "13"
                        Return "Microsoft SQL Server 2016"
                    Case "12"
                        Return "Microsoft SQL Server 2014"
                    Case "11"
                        Return "Microsoft SQL Server 2012"
                    Case "10"
                        ' For major 10, the minor part 50 gives 2008 R2 and anything else, such as
                        ' 10.0, gives 2008. A bare "10" has no minor part, so indexing throws, and
                        ' the error is logged and an empty string is returned.
                        If String.Equals(versionStrings(1), "50", StringComparison.OrdinalIgnoreCase) = True Then
                            Return "Microsoft SQL Server 2008 R2"
                        Else
                            Return "Microsoft SQL Server 2008"
                        End If
                    Case "9"
                        Return "Microsoft SQL Server 2005"
                    Case "8"
                        Return "Microsoft SQL Server 2000"
                    Case "7"
                        Return "Microsoft SQL Server 7.0"
                End Select
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
            Return String.Empty
        End Function

    End Class

End Namespace
