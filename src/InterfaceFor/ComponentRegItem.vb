' Holds the registry data for one shared-tools component, meaning its name, release, uninstall
' command, 32/64-bit view and client flags, which ComponentenPool reads when deciding on
' uninstalls.
Namespace InterfaceFor
Friend NotInheritable Class ComponentRegItem

#Region "Properties"
    Property CanUninstall As Boolean = True
    Property ComponentName As String = String.Empty
    Property HasClient() As Boolean
    Property HasNoClient() As Boolean
    Property InstalledFromRs() As Boolean
    Property InstallIt() As Boolean
    Property Is64Bit() As Boolean
    Property RegKeyName() As String = String.Empty
    Property Release() As String = String.Empty
    Property UninstallString() As String = String.Empty

#End Region


End Class

End Namespace
