' Collects the SQL Server instances registered under each root in ListSqlInstanz, keeps only the
' names the setups ini lists, and stores each one as an SqlInstanceNameItem keyed by instance
' name. ReadSqlInstanceNames has to run first: it fills the dictionary and FirstInstanceName, then
' reads the version, edition and release of each stored item. SetSQLInstancePiority then picks the
' instance to use and sets x86 from that item's bitness, reading the item through the shared
' PublicInstances.PSqlDialogInfos object.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ShellClass
Friend NotInheritable Class SqlDialogInfos
    ''' <summary>
    ''' Maps instance name to item. The case-insensitive comparer set in the constructor makes
    ''' "historian" and "HISTORIAN" one key, so a name found in both registry views is stored once.
    ''' </summary>
    Private ReadOnly _listInstanceNames As Dictionary(Of String, SqlInstanceNameItem)

    Public Sub New()
        _listInstanceNames = New Dictionary(Of String, SqlInstanceNameItem)(StringComparer.OrdinalIgnoreCase)
    End Sub

    Public Property SelectedInstance As String
    Public Property x86 As Boolean
    Public Property ExistInstance As Boolean
    Public Property DefaultInstanceName As String
    ''' <summary>
    ''' Registry roots that ReadSqlInstanceNames searches. Each entry becomes the first segment of
    ''' the path root\Instance Names\SQL and is copied into InstanceRegKeyRoot of the items found
    ''' under it.
    ''' </summary>
    Public Property ListSqlInstanz As New ArrayString
    Public Property ShowSqlDialog As Boolean
    ''' <summary>
    ''' Holds the first item added by ReadSqlInstanceNames and is the fallback selection. It stays
    ''' empty when no name matched.
    ''' </summary>
    Public Property FirstInstanceName As String = String.Empty
    Public Property ProductName As String = String.Empty

    Public ReadOnly Property ListInstanzNames As Dictionary(Of String, SqlInstanceNameItem)
            Get
                Return _listInstanceNames
            End Get
        End Property

    ''' <summary>
    ''' Default indexer. Returns the item for keyName, compared without case, or Nothing when that
    ''' name was not read, so callers must check the result before using its fields.
    ''' </summary>
    Default Public ReadOnly Property GetInstanceDetails(keyName As String) As SqlInstanceNameItem
        Get
            If _listInstanceNames.ContainsKey(keyName) Then
                Return _listInstanceNames(keyName)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Chooses INFSERVER first, then HISTORIAN, then FirstInstanceName, and sets x86 to the
    ''' opposite of that item's Sql64Bit. If the shared indexer returns Nothing, reading Sql64Bit
    ''' throws and the catch only logs, so SelectedInstance stays set and x86 keeps its old value.
    ''' </summary>
    Public Sub SetSQLInstancePiority()
        Try
            If _listInstanceNames.ContainsKey("INFSERVER") Then
                SelectedInstance = "INFSERVER"
                x86 = Not StaticClasses.PublicInstances.PSqlDialogInfos(SelectedInstance).Sql64Bit
                Return
            End If
            If _listInstanceNames.ContainsKey("HISTORIAN") Then
                SelectedInstance = "HISTORIAN"
                x86 = Not StaticClasses.PublicInstances.PSqlDialogInfos(SelectedInstance).Sql64Bit
                Return
            End If
            SelectedInstance = FirstInstanceName
            x86 = Not StaticClasses.PublicInstances.PSqlDialogInfos(SelectedInstance).Sql64Bit
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("SQLDialogInfos", "SetSQLInstancePiority")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one listed instance was found and its details were read. Returns
    ''' False when ListSqlInstanz is empty, nothing matched, or an exception was logged. Items
    ''' stored by an earlier call are kept, and FirstInstanceName is set only while it is empty.
    ''' </summary>
    Public Function ReadSqlInstanceNames(setupsIni As ParameterFiles.SetupsIni) As Boolean
        Dim regAccess As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim instanceRegKeyName As String = String.Empty, i As Integer = 0
        Try
            If Me.ListSqlInstanz.Count > 0 Then
                For i = 0 To Me.ListSqlInstanz.Count - 1
                    ' The view is set back to 32-bit for each root because the 64-bit pass below
                    ' leaves it switched.
                    regAccess.SetRegPath(New String() {Me.ListSqlInstanz(i), "Instance Names", "SQL"})
                    regAccess.SetRegView(Registry.RegView.Mode32)
                    ' Under Instance Names\SQL, each value name is an instance name and its data
                    ' is the registry key name that holds that instance's details.
                    Dim readList = regAccess.GetValues(Of String)()
                    For Each pair In readList
                        ' FindString returns -1 for a name the ini does not list, so that instance
                        ' is skipped.
                        If setupsIni.ListSQLInstanceName.FindString(pair.Key) = -1 Then
                            Continue For
                        End If

                        ' The 32-bit entries are added before the 64-bit ones, so a name present
                        ' in both views keeps Sql64Bit False.
                        If Not _listInstanceNames.ContainsKey(pair.Key) Then
                            Dim itm As New SqlInstanceNameItem
                            itm.InstanceRegKeyName = pair.Value
                            itm.InstanceName = pair.Key
                            itm.InstanceRegKeyRoot = Me.ListSqlInstanz(i)
                            If String.IsNullOrEmpty(Me.FirstInstanceName) Then
                                Me.FirstInstanceName = itm.InstanceName
                            End If
                            _listInstanceNames.Add(itm.InstanceName, itm)
                        End If
                    Next
                    ' The 64-bit view is read only on a 64-bit OS. Items found only there get
                    ' Sql64Bit True, which later selects the view for their details and makes x86
                    ' False.
                    If StaticClasses.PublicInstances.POSExtensions.Is64BitOs Then
                        regAccess.SetRegView(Registry.RegView.Mode64)
                        Dim readList64 = regAccess.GetValues(Of String)()
                        For Each pair In readList64
                            If setupsIni.ListSQLInstanceName.FindString(pair.Key) = -1 Then
                                Continue For
                            End If

                            If Not _listInstanceNames.ContainsKey(pair.Key) Then
                                Dim itm As New SqlInstanceNameItem
                                itm.InstanceRegKeyName = pair.Value
                                itm.InstanceName = pair.Key
                                itm.InstanceRegKeyRoot = Me.ListSqlInstanz(i)
                                itm.Sql64Bit = True
                                If String.IsNullOrEmpty(Me.FirstInstanceName) Then
                                    Me.FirstInstanceName = itm.InstanceName
                                End If
                                _listInstanceNames.Add(itm.InstanceName, itm)
                            End If
                        Next
                    End If
                Next

                If _listInstanceNames.Count Then
                    ReadInstancedetails()
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("SQLDialogInfos", "ReadSQLInstanceNames", "", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each item, reads Version and EditionType from root\InstanceRegKeyName\Setup in the view
    ''' that matches Sql64Bit, then derives Release. One exception ends the whole loop, so items
    ''' after the failing one keep empty details.
    ''' </summary>
    Private Sub ReadInstancedetails()
        Dim itm As SqlInstanceNameItem
        Dim regAccess As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            For Each itm In _listInstanceNames.Values
                regAccess.SetRegPath(New String() {itm.InstanceRegKeyRoot, itm.InstanceRegKeyName, "Setup"})
                regAccess.SetRegView(itm.Sql64Bit)
                itm.Version = regAccess.GetValue(Registry.KnownRegStringValue.Version, String.Empty)
                itm.EditionType = regAccess.GetValue(Registry.KnownRegStringValue.EditionType, String.Empty)
                itm.Release = GetSQLRelease(itm.Version)
                ' When the first read finds no version on a 64-bit OS, all three values are read
                ' again with SetRegView(True), the same setting that 64-bit items use.
                If StaticClasses.PublicInstances.POSExtensions.Is64BitOs AndAlso String.IsNullOrEmpty(itm.Version) Then
                    regAccess.SetRegView(True)
                    itm.Version = regAccess.GetValue(Registry.KnownRegStringValue.Version, String.Empty)
                    itm.EditionType = regAccess.GetValue(Registry.KnownRegStringValue.EditionType, String.Empty)
                    itm.Release = GetSQLRelease(itm.Version)
                End If
            Next
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("SQLDialogInfos", "ReadInstancedetails", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the major part of the version to a product name. For example, "9.0.3159" gives SQL
    ''' Server 2005, "10.50.1600" gives 2008 R2 and "10.0.1600" gives 2008. An empty string or an
    ''' unknown major returns String.Empty. A bare "10" throws on sqlVersion(1), and the catch
    ''' returns String.Empty.
    ''' </summary>
    Private Function GetSQLRelease(ByRef versionString As String) As String
        Try
            'versionString="9.0.3159"
            'Release="SQL Server 2005" 
            Dim returnString As String
            Dim sqlVersion() As String

            sqlVersion = Split(versionString, ".")

            Select Case sqlVersion(0)
                Case "13"
                    returnString = "Microsoft SQL Server 2016"
                Case "12"
                    returnString = "Microsoft SQL Server 2014"
                Case "11"
                    returnString = "Microsoft SQL Server 2012"
                Case "10"
                    If String.Equals(sqlVersion(1), "50", StringComparison.OrdinalIgnoreCase) Then
                        returnString = "Microsoft SQL Server 2008 R2"
                    Else
                        returnString = "Microsoft SQL Server 2008"
                    End If
                Case "9"
                    returnString = "Microsoft SQL Server 2005"
                Case "8"
                    returnString = "Microsoft SQL Server 2000"
                Case "7"
                    returnString = "Microsoft SQL Server 7.0"
                Case Else
                    returnString = String.Empty
            End Select

            Return returnString

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("SQLDialogInfos", "GetSQLRelease", "", ex)
            Return String.Empty
        End Try
    End Function
End Class
End Namespace
