' Tracks components registered under the Siemens Shared Tools registry key and removes those that
' only this setup still claims as a client. ReadStartClientEntries and ReadEndClientEntries each
' snapshot the key into their own dictionary, scanning the 32-bit view and then the 64-bit view.
' CheckComponenteInstallations walks the end snapshot. For a component whose Clients subkey holds
' only the RAHMENSETUP value, it checks the start snapshot and the not-uninstall list before
' running an MSI uninstall. In every branch it deletes the RAHMENSETUP client value.
' NoStartComponents is set by whichever read finds nothing and is never reset, so both reads must
' run before the check. Separately, AddToListInstall, AddToListOfPool and SortInstallPool collect
' SSF codes and order the install list.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Namespace InterfaceFor
Friend NotInheritable Class ComponentenPool
#Region "private Konstants"
    Private Const RegValueUninstallString As String = "UninstallString"
    Private Const KeyNameClients As String = "Clients"
    ''' <summary>
    ''' The value name looked for, and deleted, under each component's Clients subkey.
    ''' </summary>
    Private Const KeyValueRahmensetup As String = "RAHMENSETUP"
#End Region
#Region "private instances"
    ''' <summary>
    ''' Both snapshots are keyed by registry subkey name, ignoring case, so "Abc" and "ABC" count as
    ''' one component.
    ''' </summary>
    Private ReadOnly _listOfStartComponents As New Dictionary(Of String, ComponentRegItem)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _listOfEndComponents As New Dictionary(Of String, ComponentRegItem)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _listOfPool As New ArrayString
    Private ReadOnly _listNotUninstall As New ArrayString
    ''' <summary>
    ''' This field is not ReadOnly because SortInstallPool can replace it; a reference taken earlier
    ''' from ListInstall keeps pointing at the old list.
    ''' </summary>
    Private _listInstall As New List(Of String)
    ''' <summary>
    ''' Set by CheckComponenteInstallations and handed to the shell call that runs each uninstall.
    ''' </summary>
    Private _mainHWnd As Integer
#End Region

#Region "Properties"
    ReadOnly Property ListInstall As List(Of String)
        Get
            Return _listInstall
        End Get
    End Property

    ReadOnly Property ListNotUninstall As ArrayString
        Get
            Return _listNotUninstall
        End Get
    End Property

    ReadOnly Property ListOfEndComponents As IDictionary(Of String, ComponentRegItem)
        Get
            Return _listOfEndComponents
        End Get
    End Property

    ReadOnly Property ListOfPool As ArrayString
        Get
            Return _listOfPool
        End Get
    End Property

    ReadOnly Property ListOfStartComponents As IDictionary(Of String, ComponentRegItem)
        Get
            Return _listOfStartComponents
        End Get
    End Property

    Property NoStartComponents As Boolean

#End Region
#Region "public functions"
    ''' <summary>
    ''' Uses the default comparer of List.Contains, which compares case-sensitively, so "abc" and
    ''' "ABC" are both kept. The method always returns True.
    ''' </summary>
    Function AddToListInstall(ByRef ssfCode As String) As Boolean
        If Not _listInstall.Contains(ssfCode) Then
            _listInstall.Add(ssfCode)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Always returns True; handling of duplicates is left to AddWithExistTest.
    ''' </summary>
    Function AddToListOfPool(ByRef ssfCode As String) As Boolean
        _listOfPool.AddWithExistTest(ssfCode)
        Return True
    End Function

    ''' <summary>
    ''' Components whose Clients key had no values (HasClient False) are skipped entirely. Returns
    ''' False only when an exception escapes the loop.
    ''' </summary>
    Function CheckComponenteInstallations(ByRef mainHWnd As Integer) As Boolean
        Dim component As ComponentRegItem
        Dim registryKey As String
        Try
            _mainHWnd = mainHWnd
            registryKey = "Check Componenten"
            CommonFunction.PrintLogHeader(registryKey, False)
            'Only for checking after uninstall
            For Each component In _listOfEndComponents.Values
                If component.HasClient Then
                    ' A component with other clients besides this setup stays installed, and only
                    ' this setup's client entry is removed.
                    If HasOnlyRahmensetupClient(component.RegKeyName, component.Is64Bit) Then
                        Me.CheckComponentToUninstall(component)
                    Else
                        RemoveRahmensetupClientEntry(component.RegKeyName, component.Is64Bit)
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Function ReadEndClientEntries() As Boolean
        ReadSharedTools(_listOfEndComponents)
        Return True
    End Function

    Function ReadStartClientEntries() As Boolean
        ReadSharedTools(_listOfStartComponents)
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the install list in listOrder's order, matching case-insensitively and dropping
    ''' codes that listOrder does not name. Example: install [B, A, C] with order [a, b] gives [A,
    ''' B]; C is dropped. Order [a, a] with install [A] gives [A, A]. When the order is empty or
    ''' nothing matches, the list is left unchanged.
    ''' </summary>
    Function SortInstallPool(ByRef listOrder As List(Of String)) As Boolean
        Dim listNew As List(Of String)
        Try
            listNew = New List(Of String)
            If listOrder.Count > 0 Then
                For Each ssfCode As String In listOrder
                    For Each ssfCodeAdd As String In _listInstall
                        If Not String.IsNullOrEmpty(ssfCode) AndAlso Not String.IsNullOrEmpty(ssfCodeAdd) AndAlso
                            String.Equals(ssfCode, ssfCodeAdd, StringComparison.OrdinalIgnoreCase) Then
                            listNew.Add(ssfCodeAdd)
                            Exit For
                        End If
                    Next
                Next

                If listNew.Count > 0 Then
                    _listInstall = listNew
                End If
            End If
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

#End Region
#Region "private functions"
    ''' <summary>
    ''' The client entry is removed in every branch, and always before any uninstall starts. A
    ''' FindString result of -1 is treated as "not on the not-uninstall list".
    ''' </summary>
    Private Sub CheckComponentToUninstall(ByRef componentRegItem As ComponentRegItem)
        Try
            'Check, in _listOfStartComponents must exist a entry with the searched keyname
            If Not String.IsNullOrEmpty(componentRegItem.RegKeyName) Then
                Dim compStart As ComponentRegItem
                'Not /Client
                ' A component absent at start is handled like the case without start components.
                If Not _NoStartComponents AndAlso _listOfStartComponents.TryGetValue(componentRegItem.RegKeyName, compStart) Then

                    'uninstall if the same client exist and no clients
                    If (Not compStart.HasNoClient) And (ListNotUninstall.FindString(componentRegItem.RegKeyName) = -1) Then
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                        Me.UnInstallComponent(componentRegItem.UninstallString)
                    Else
                        RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                    End If
                ElseIf ListNotUninstall.FindString(componentRegItem.RegKeyName) = -1 Then
                    'Client and no start components
                    RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                    ' When the component was absent at start, or no start components were found,
                    ' it is uninstalled unless it is on the not-uninstall list.
                    Me.UnInstallComponent(componentRegItem.UninstallString)
                Else
                    'Client and no start components, but not in list
                    RemoveRahmensetupClientEntry(componentRegItem.RegKeyName, componentRegItem.Is64Bit)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' A subkey is recorded only if it has an UninstallString value and a Clients subkey. The view
    ''' is set once before the loop and carries over as the path changes for each subkey.
    ''' </summary>
    Private Sub GetComponents(list As IDictionary(Of String, ComponentRegItem),
                              knownRegPath As Registry.KnownRegPath, regView As Registry.RegView)
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim uninstallString As String = String.Empty
        Dim clientName As String = String.Empty
        Dim release As String = String.Empty
        Dim componentItem As ComponentRegItem
        Try
            'Prepare
            reg.SetRegPath(knownRegPath)
            reg.SetRegView(regView)

            For Each regKeyName As String In reg.GetSubKeyNames()
                reg.SetRegPath(Registry.KnownRegPath.SiemensSharedTools, regKeyName)
                If reg.ValueExists(RegValueUninstallString) Then
                    uninstallString = reg.GetValue(Registry.KnownRegStringValue.UninstallString, Nothing)
                    clientName = reg.GetValue(Registry.KnownRegStringValue.DisplayName, Nothing)
                    release = reg.GetValue(Registry.KnownRegStringValue.Release, Nothing)

                    reg.SetRegPath(Registry.KnownRegPath.SiemensSharedTools, regKeyName, KeyNameClients)
                    If reg.KeyExists() Then
                        componentItem = New ComponentRegItem()
                        componentItem.ComponentName = clientName
                        componentItem.UninstallString = uninstallString

                        componentItem.Release = release
                        componentItem.RegKeyName = regKeyName
                        ' Is64Bit reflects the view that was scanned, so later reads and deletes
                        ' go back to the same view.
                        If regView = Registry.RegView.Mode64 Then
                            componentItem.Is64Bit = True
                        Else
                            componentItem.Is64Bit = False
                        End If
                        ' HasClient and HasNoClient are set as opposites: any value under Clients
                        ' means HasClient.
                        If Not reg.HasValues() Then
                            componentItem.HasNoClient = True
                        Else
                            componentItem.HasClient = True
                        End If
                        ' A key name already present, e.g. one seen in both views, keeps its
                        ' first entry.
                        If Not list.ContainsKey(regKeyName) Then
                            list.Add(regKeyName, componentItem)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' True only when the Clients subkey holds exactly one value and that value's name is
    ''' RAHMENSETUP. An error returns False, which makes the caller remove only this setup's entry.
    ''' </summary>
    Private Function HasOnlyRahmensetupClient(regKeyName As String, is64Bit As Boolean) As Boolean
        Try
            Dim reg As New Registry(Registry.KnownRegPath.SiemensSharedTools, regKeyName, KeyNameClients)
            Dim valueList As List(Of String)
            Dim log As String
            Dim itemsInKey As Integer
            reg.SetRegView(is64Bit)
            valueList = reg.GetValueNames()
            itemsInKey = valueList.Count
            If itemsInKey = 1 Then
                log = regKeyName & " has client name=" & valueList(0)
                CommonFunction.PrintLog(log, True)
                If valueList(0) = KeyValueRahmensetup Then
                    Return True
                End If
            Else
                log = regKeyName & " has clients count=" & valueList.Count
                CommonFunction.PrintLog(log, True)
            End If
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The 32-bit scan runs first, so a key name present in both views keeps its 32-bit entry with
    ''' Is64Bit False. An empty result from either the start read or the end read sets
    ''' NoStartComponents.
    ''' </summary>
    Private Sub ReadSharedTools(list As IDictionary(Of String, ComponentRegItem))
        Try
            GetComponents(list, Registry.KnownRegPath.SiemensSharedTools, Registry.RegView.Mode32)
            GetComponents(list, Registry.KnownRegPath.SiemensSharedTools, Registry.RegView.Mode64)
            If list.Count = 0 Then
                _NoStartComponents = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the RAHMENSETUP value, leaving other clients' values under the same Clients key
    ''' in place. Errors are logged and not passed on.
    ''' </summary>
    Private Sub RemoveRahmensetupClientEntry(ByRef regKeyName As String, ByRef is64Bit As Boolean)
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            'HKLM\SOFTWARE\Siemens\Shared Tools\...
            reg.SetRegView(is64Bit)
            reg.SetRegPath(Registry.KnownRegPath.SiemensSharedTools, regKeyName, KeyNameClients)
            reg.DeleteValue(KeyValueRahmensetup)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Only uninstall strings containing "/X", in any case, are run; others are skipped without a
    ''' log line. Everything from the first "/X" onward becomes the argument to MSIExec.exe in the
    ''' system directory. For example, "MsiExec.exe /X{code}" runs that MSIExec.exe with "/X{code}".
    ''' </summary>
    Private Sub UnInstallComponent(ByRef unInstallString As String)
        Dim failtoRun As String = String.Empty
        Dim unInstallParameter As String = String.Empty
        Dim idxUninstallString As Integer
        Dim shellAdapt As New Siemens.Automation.Setup.RaSetup.ShellClasses.ShellAdapter
        Try
            idxUninstallString = unInstallString.IndexOf("/X", StringComparison.OrdinalIgnoreCase)
            If idxUninstallString > -1 Then
                CommonFunction.PrintLog(vbCrLf & "------------- b e g i n  U n i n s t a l l Component------------", True)
                failtoRun = PublicVariable.PSystemDir & "MSIExec.exe"
                unInstallParameter = unInstallString.Substring(idxUninstallString)
                CommonFunction.PrintLog("Uninstall File     : " & failtoRun, True)
                CommonFunction.PrintLog("Uninstall Parameter: " & unInstallParameter, True)
                shellAdapt.CallShellExeAndWait(_mainHWnd, failtoRun, unInstallParameter, False, False, "",
                        False, False, True)
                CommonFunction.PrintLog("--------------- e n d  U n i n s t a l l Component------------" & vbCrLf, True)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region
End Class

End Namespace
