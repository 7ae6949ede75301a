' Tracks shared-tool components registered in the registry and decides, after an install run,
' which of them to uninstall. ReadStartClientEntries and ReadEndClientEntries each scan the
' shared-tools key in the 32-bit and 64-bit views. Each keeps every subkey that has an
' UninstallString value and a Clients subkey. CheckComponenteInstallations then walks the end
' snapshot. Where RAHMENSETUP is the only client value, CheckComponentToUninstall may run MSIExec
' after checking the start snapshot and ListNotUninstall; otherwise only the RAHMENSETUP value is
' deleted. For the start snapshot to count, ReadStartClientEntries must run before
' CheckComponenteInstallations.
Option Explicit On
Option Strict On
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Parameter
Imports Siemens.Automation.Setup.RaSetup.ShellClass
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Component
Friend NotInheritable Class ComponentenPool
    ''' <summary>
    ''' Name of the registry value whose presence decides in GetComponents whether a subkey counts
    ''' as a component.
    ''' </summary>
    Private Const RegValueUninstallString As String = "UninstallString"
    ''' <summary>
    ''' Subkey under each component key whose value names are the clients using that component.
    ''' </summary>
    Private Const KeyNameClients As String = "Clients"
    ''' <summary>
    ''' Client value name that HasOnlyRahmensetupClient looks for and RemoveRahmensetupClientEntry
    ''' deletes.
    ''' </summary>
    Private Const KeyValueRahmensetup As String = "RAHMENSETUP"

    ' Collections
    Private ReadOnly _listOfStartComponents As New Dictionary(Of String, ComponentRegItem)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Keyed by registry subkey name ignoring case, so the 32-bit and 64-bit scans of one key share
    ''' a single entry.
    ''' </summary>
    Private ReadOnly _listOfEndComponents As New Dictionary(Of String, ComponentRegItem)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _listOfPool As New ArrayString 'List of not (delivered && installed)
    ''' <summary>
    ''' Subkey names checked by CheckComponentToUninstall; a listed name keeps its component
    ''' installed and only loses the RAHMENSETUP client value.
    ''' </summary>
    Private ReadOnly _listNotUninstall As New ArrayString

    'Sep 2015: Main hwn is needed for UninstallComponent  which starts a new uninstall with shellProcess
    'bis jetzt ( 9.2.2015) läuft dies noch mit dem neuen Prozess, ohne hwnd
    ' so wurde bei manchen Installationen z.B. JobManagement der 2. Prozess in den Task gesetzt
    ' da nun der normale Deinstall Prozess jetzt auch nicht mehr im Hintergrund läuft sollte man auch den
    ' Prozess mit der selben hwn aufrufen. Mit dieser wird dann später die Progress Bar aufgerufen.
    Private _mainHWnd As Int32

    ' Other variables
    Private _listInstall As New List(Of String)

    ''' <summary>
    ''' Returns the live list; after SortInstallPool it may be a different list instance, so a
    ''' reference taken earlier does not see the new order.
    ''' </summary>
    Public ReadOnly Property ListInstall() As List(Of String)
        Get
            Return Me._listInstall
        End Get
    End Property

    Public ReadOnly Property ListNotUninstall() As ArrayString
        Get
            Return Me._listNotUninstall
        End Get
    End Property

    Public ReadOnly Property ListOfEndComponents() As IDictionary(Of String, ComponentRegItem)
        Get
            Return Me._listOfEndComponents
        End Get
    End Property

    Public ReadOnly Property ListOfPool() As ArrayString
        Get
            Return Me._listOfPool
        End Get
    End Property

    Public ReadOnly Property ListOfStartComponents() As IDictionary(Of String, ComponentRegItem)
        Get
            Return Me._listOfStartComponents
        End Get
    End Property


    ''' <summary>
    ''' Set by ReadSharedTools when a scan finds nothing; once True, CheckComponentToUninstall
    ''' ignores the start snapshot, and nothing in this class sets it back to False.
    ''' </summary>
    Public Property NoStartComponents() As Boolean

    ''' <summary>
    ''' Appends the code unless an equal string is already present; List.Contains compares
    ''' case-sensitively, so codes differing only in case are both kept. Always returns True.
    ''' </summary>
    Public Function AddToListInstall(ByRef productCode As String) As Boolean
        If Not (_listInstall.Contains(productCode)) Then
            _listInstall.Add(productCode)
        End If

        Return True
    End Function

    Public Function AddToListOfPool(ByRef productCode As String) As Boolean
        _listOfPool.AddWithExistTest(productCode)

        Return True
    End Function

    ''' <summary>
    ''' Stores the window handle for later UnInstallComponent calls, then visits only end-snapshot
    ''' items that had at least one client value. Returns False only when an exception escapes the
    ''' loop; the helpers log their own errors and the loop goes on.
    ''' </summary>
    Public Function CheckComponenteInstallations(ByRef mainHWnd As Int32) As Boolean
        Try
            'Read endclient Entries + check Components
            _mainHWnd = mainHWnd
            Dim Title As String = "Check Componenten"
            CommonFunction.PrintLogHeader(Title)
            For Each componentRegItem As ComponentRegItem In _listOfEndComponents.Values
                If componentRegItem.HasClient = True Then
                    ' With RAHMENSETUP as the single client the component may be removed; with
                    ' other clients present it stays and only loses the RAHMENSETUP entry.
                    If HasOnlyRahmensetupClient(componentRegItem.RegKeyName, componentRegItem.Is64Bit) Then
                        CheckComponentToUninstall(componentRegItem)
                    Else
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                    End If
                End If
            Next

            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "CheckComponenteInstallations", String.Empty, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A second call finds the same keys already listed and leaves those entries as they
    ''' were.
    ''' </summary>
    Public Function ReadEndClientEntries() As Boolean
        ' Always returns True, since ReadSharedTools catches and logs its own failures.
        ReadSharedTools(_listOfEndComponents)

        Return True
    End Function

    Public Function ReadStartClientEntries() As Boolean
        ' Fills the start snapshot read by CheckComponentToUninstall; an empty result sets
        ' NoStartComponents.
        ReadSharedTools(_listOfStartComponents)

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds ListInstall in the order of listOrder: for each non-empty listOrder entry, the
    ''' first case-insensitive match in ListInstall is appended. Codes that listOrder never names
    ''' are dropped, and an entry named twice adds its match twice. Example: listOrder {B, A} with
    ''' ListInstall {a, c, b} gives {b, a}. If nothing matches, ListInstall stays as it was.
    ''' </summary>
    Public Function SortInstallPool(ByRef listOrder As ArrayString) As Boolean
        Try
            ' Sort install pool
            Dim sortedList As New List(Of String)
            If listOrder.Count > 0 Then
                For index As Integer = 0 To listOrder.Count - 1
                    For index1 As Integer = 0 To _listInstall.Count - 1
                        If Not (String.IsNullOrEmpty(listOrder.Item(index))) AndAlso _
                            Not (String.IsNullOrEmpty(_listInstall(index1))) AndAlso _
                            (String.Equals(listOrder.Item(index), _listInstall(index1), StringComparison.OrdinalIgnoreCase)) Then
                            sortedList.Add(_listInstall(index1))
                            Exit For
                        End If
                    Next
                Next

                If sortedList.Count > 0 Then
                    _listInstall = sortedList
                End If
            End If

            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "SortInstallPool", String.Empty, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Chooses between uninstalling with client removal and client removal alone. Every branch
    ''' deletes the RAHMENSETUP value, and where MSIExec runs, the deletion comes first. Items with
    ''' an empty key name are skipped.
    ''' </summary>
    Private Sub CheckComponentToUninstall(ByRef componentRegItem As ComponentRegItem)
        Try
            If Not String.IsNullOrEmpty(componentRegItem.RegKeyName) Then
                ' A component absent from the start snapshot is handled like the case without
                ' start components.
                If Not _NoStartComponents AndAlso _listOfStartComponents.ContainsKey(componentRegItem.RegKeyName) Then
                    ' Uninstall happens only if the component had client values at start and is
                    ' not in ListNotUninstall.
                    If (_listOfStartComponents(componentRegItem.RegKeyName).HasNoClient = False) And ListNotUninstall.FindString(componentRegItem.RegKeyName) = -1 Then
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                        UnInstallComponent(componentRegItem.UninstallString)
                    Else
                        'Keine Deinstallation, nur Entfernung von Eintragungen unter RAHMENSETUP-Clients
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                    End If
                Else
                    ' Without a usable start entry, only ListNotUninstall can keep the component
                    ' installed.
                    If ListNotUninstall.FindString(componentRegItem.RegKeyName) = -1 Then
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                        UnInstallComponent(componentRegItem.UninstallString)
                    Else
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                    End If
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "CheckComponentToUninstall", String.Empty, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scans every subkey of the shared-tools key in the given view. A subkey is listed only if it
    ''' has an UninstallString value and a Clients subkey.
    ''' </summary>
    Private Sub GetComponents(ByVal list As IDictionary(Of String, ComponentRegItem), ByVal knownRegPath As Registry.KnownRegPath,
                              ByVal regView As Registry.RegView)
        ' Created in the application's view and switched to regView before reading, so the same
        ' code serves both scans.
        Dim regTool As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim Uninstall As String = String.Empty
        Dim DisplayName As String = String.Empty
        Dim Release As String = String.Empty
        Dim componentRegItem As ComponentRegItem
        Try
            regTool.SetRegPath(knownRegPath)
            regTool.SetRegView(regView)
            For Each keyName As String In regTool.GetSubKeyNames
                ' The path is rebuilt for each subkey and again for its Clients subkey, because
                ' one tool instance is reused throughout.
                regTool.SetRegPath(Registry.KnownRegPath.SiemensSharedTools, keyName)
                If regTool.ValueExists(RegValueUninstallString) Then
                    Uninstall = regTool.GetValue(Registry.KnownRegStringValue.UninstallString)
                    DisplayName = regTool.GetValue(Registry.KnownRegStringValue.DisplayName)
                    Release = regTool.GetValue(Registry.KnownRegStringValue.Release)

                    regTool.SetRegPath(Registry.KnownRegPath.SiemensSharedTools, keyName, KeyNameClients)
                    If regTool.KeyExists Then
                        componentRegItem = New ComponentRegItem() With {.ComponentName = DisplayName,
                                                                .UninstallString = Uninstall,
                                                                .Release = Release,
                                                                .RegKeyName = keyName}
                        If regView = Registry.RegView.Mode64 Then
                            componentRegItem.Is64Bit = True
                        Else
                            componentRegItem.Is64Bit = False
                        End If

                        ' HasClient and HasNoClient are set as opposites. Example: Clients holding
                        ' RAHMENSETUP plus one other value gives HasClient True and HasNoClient
                        ' False; an empty Clients key gives the reverse.
                        If Not regTool.HasValues() Then
                            componentRegItem.HasNoClient = True
                        Else
                            componentRegItem.HasClient = True
                        End If
                        ' A key name already listed (e.g. seen in both the 32-bit and 64-bit
                        ' views) keeps its first entry, and the scan goes on.
                        If Not list.ContainsKey(keyName) Then
                            list.Add(keyName, componentRegItem)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception ends the scan of this view, and the entries added so far stay in the
            ' dictionary.
            CommonFunction.PrintLogError("ComponentenPool", "GetComponents", String.Empty, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the Clients key holds exactly one value and its name is RAHMENSETUP.
    ''' Any exception is logged and yields False, so the caller then only deletes the RAHMENSETUP
    ''' value.
    ''' </summary>
    Private Function HasOnlyRahmensetupClient(ByVal regKeyName As String, ByVal is64Bit As Boolean) As Boolean
        Try
            Dim regTool As New Registry(Registry.KnownRegPath.SiemensSharedTools, regKeyName, KeyNameClients)
            Dim count As Integer
            ' Reads in the view the item was found in, so a 64-bit key is looked up in the 64-bit
            ' view.
            regTool.SetRegView(is64Bit)
            Dim valuenames As List(Of String) = regTool.GetValueNames()
            count = valuenames.Count
            Dim info As String
            If count = 1 Then
                info = regKeyName & " has client name=" & valuenames(0)
                CommonFunction.PrintLog(info)
                If valuenames(0) = KeyValueRahmensetup Then
                    Return True
                End If
            Else
                ' Counts of zero, or of two and more, are only logged and lead to False.
                info = regKeyName & " has clients count=" & count
                CommonFunction.PrintLog(info)
            End If
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "HasOnlyRahmensetupClient", String.Empty, ex)
            Return False
        End Try
    End Function

    Private Sub ReadSharedTools(ByVal list As IDictionary(Of String, ComponentRegItem))
        Try
            ' The 32-bit view is read first, so a key present in both views is kept with Is64Bit
            ' False.
            GetComponents(list, Registry.KnownRegPath.SiemensSharedTools, Registry.RegView.Mode32)
            GetComponents(list, Registry.KnownRegPath.SiemensSharedTools, Registry.RegView.Mode64)
            ' Checked after both views, for whichever dictionary was passed in.
            If list.Count = 0 Then
                _NoStartComponents = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "ReadSharedTools", String.Empty, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the RAHMENSETUP value in the Clients subkey of the given view, leaving other
    ''' client values in place. Failures are logged and not rethrown.
    ''' </summary>
    Private Sub RemoveRahmensetupClientEntry(ByRef regKeyName As String, ByRef is64Bit As Boolean)
        Dim regTool As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            regTool.SetRegView(is64Bit)
            regTool.SetRegPath(Registry.KnownRegPath.SiemensSharedTools, regKeyName, KeyNameClients)
            regTool.DeleteValue(KeyValueRahmensetup)
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "RemoveRahmensetupClientEntry", String.Empty, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs MSIExec from the system directory with everything from the first "/X" of the uninstall
    ''' string onward, matched ignoring case. It passes the stored main window handle and waits for
    ''' the process to finish. Example: "MsiExec.exe /X{code}" yields the arguments "/X{code}".
    ''' Strings without "/X" are skipped without a log entry.
    ''' </summary>
    Private Sub UnInstallComponent(ByRef unInstallString As String)
        'DF: Deinstall Production
        Dim file As String = String.Empty
        Dim cmd As String = String.Empty
        Dim startPos As Integer
        Dim mShell As New ShellAdapter
        Try
            startPos = unInstallString.IndexOf("/X", StringComparison.OrdinalIgnoreCase)
            If startPos > -1 Then
                Dim tmpStr As String
                tmpStr = vbNewLine & "------------- b e g i n  U n i n s t a l l Component------------"
                CommonFunction.PrintLog(tmpStr)

                'Compose file and parameters
                file = PSystemDir & "MSIExec.exe"
                cmd = unInstallString.Substring(startPos)

                tmpStr = "Uninstall File     : " & file
                CommonFunction.PrintLog(tmpStr)
                tmpStr = "Uninstall Parameter: " & cmd
                CommonFunction.PrintLog(tmpStr)

                'Call Shell and wait as long as process running
                mShell.CallShellExeAndWait(_mainHWnd, file, cmd, False, False, "", False, False, True)

                tmpStr = "--------------- e n d  U n i n s t a l l Component------------" & vbNewLine
                CommonFunction.PrintLog(tmpStr)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("ComponentenPool", "UnInstallComponent", String.Empty, ex)
        End Try
    End Sub

End Class


''' <summary>
''' Registry data for one component as read by GetComponents, which sets ComponentName,
''' UninstallString, Release, RegKeyName, Is64Bit, HasClient and HasNoClient.
''' </summary>
Friend NotInheritable Class ComponentRegItem
    Public Property CanUninstall As Boolean = True 'Should componente deinstall
    Public Property ComponentName As String = String.Empty
    Public Property HasClient As Boolean
    Public Property HasNoClient As Boolean
    Public Property InstalledFromRs As Boolean 'Component special tag was installed
    Public Property InstallIt As Boolean 'Component handle with special tag
    Public Property Is64Bit As Boolean
    Public Property RegKeyName As String = String.Empty
    Public Property Release As String = String.Empty
    Public Property UninstallString As String = String.Empty
End Class

End Namespace
