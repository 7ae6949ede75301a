' Gives each instance one registry key to work on. The key is set either as a raw path or through
' enum-to-string maps of known key paths and value names. The constructor stores a rooted path and
' resolves the requested view against the OS bitness. Every read or write then passes a private
' worker delegate to Worker, which sets the shared Is64Mode and ReadOnlyAccess flags on RegistryEx
' just before invoking it. In ModeFirst32Then64, Worker tries the 32-bit view first. It retries in
' the 64-bit view when a read comes back empty, and it repeats every write there. A Nothing path
' turns every operation into a no-op.
Option Explicit On
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.Core.Tools.ApiNativeFunctions

Namespace SystemClasses
Friend NotInheritable Class Registry
    ''' <summary>
    ''' ModeSameAsApplication is never kept as the stored mode, because SetRegView turns it into
    ''' Mode32 or Mode64. On a 64-bit OS, ModeFirst32Then64 is stored as it is, and Worker handles
    ''' it.
    ''' </summary>
    Friend Enum RegView
        ModeSameAsApplication
        ModeFirst32Then64
        Mode32
        Mode64
    End Enum

    Friend Enum RegValueKind
        [Sz]
        [Int]
    End Enum

    ''' <summary>
    ''' Every member has an entry in RegPathsMap. A member added without a map entry makes the
    ''' lookup in the constructors and SetRegPath throw KeyNotFoundException.
    ''' </summary>
    Friend Enum KnownRegPath
        [SiemensAutSw]
        [SiemensAutSwGlobal]
        [Siemens]
        [SiemensSharedTools]
        [WindowsUninstall]
        [WindowsCurrentVersion]
        [WindowsRunOnce]
        [SystemSessionManager]
        [SystemEnvironment]
        [WindowsInternetExplorer]
        [WindowsInstaller]
        [WindowsNtCurrentVersion]
        [Step7S7Bin]
        [SqlServerData]
        [RaSetupSaveRun]
        [RaSetupSaveOther]
        [SiemensSharedToolsCompSetup]
        [MicrosoftOle]
        [WindowsRun]
        [WordPad]
        [WindowsControl]
    End Enum

    Friend Enum KnownRegStringValue
        [WindowsInternetExplorerBuild]
        [UninstallString]
        [DisplayName]
        [Release]
        [EditionType]
        [InstanceName]
        [ComponentEntry]
        [LogFile]
        [SetupSucceeded]
        [Client]
        [Language]
        [SetupLanguage]
        [Version]
        [Sp]
        [QuietUninstallString]
        [InstallerLocation]
        [Restart]
        [RegisteredOrganization]
        [RegisteredOwner]
        [SharedPath]
        [S7BinSDir]
        [Step7Dir]
        [SystemStartOptions]
        [PendingFileRenameOperations]
    End Enum

    Friend Enum KnownRegIntValue
        [LegacyAuthenticationLevel]
        [LegacyImpersonationLevel]
        [LegacyAuthenticationLevelOld]
        [LegacyImpersonationLevelOld]
    End Enum

    ''' <summary>
    ''' The paths carry no hive. SetRegPath prefixes them with the name of the chosen root key; the
    ''' KnownRegPath overload of SetRegPath always uses HKEY_LOCAL_MACHINE.
    ''' </summary>
    Private Shared ReadOnly RegPathsMap As New Dictionary(Of KnownRegPath, String)() From { _
        {KnownRegPath.SiemensAutSw, "SOFTWARE\Siemens\AUTSW"}, _
        {KnownRegPath.SiemensAutSwGlobal, "SOFTWARE\Siemens\AUTSW\Global"}, _
        {KnownRegPath.Siemens, "SOFTWARE\Siemens"}, _
        {KnownRegPath.WindowsControl, "SYSTEM\CurrentControlSet\Control"}, _
        {KnownRegPath.MicrosoftOle, "SOFTWARE\Microsoft\OLE"}, _
        {KnownRegPath.SiemensSharedTools, "SOFTWARE\SIEMENS\Shared Tools"}, _
        {KnownRegPath.SiemensSharedToolsCompSetup, "SOFTWARE\SIEMENS\Shared Tools\CompSetup"}, _
        {KnownRegPath.WindowsUninstall, "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"}, _
        {KnownRegPath.WindowsCurrentVersion, "SOFTWARE\Microsoft\Windows\CurrentVersion"}, _
        {KnownRegPath.WordPad, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\WORDPAD.EXE"}, _
        {KnownRegPath.WindowsRunOnce, "SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce"}, _
        {KnownRegPath.SystemSessionManager, "SYSTEM\CurrentControlSet\Control\Session Manager"}, _
        {KnownRegPath.SystemEnvironment, "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"}, _
        {KnownRegPath.WindowsInternetExplorer, "SOFTWARE\Microsoft\Internet Explorer"}, _
        {KnownRegPath.WindowsRun, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"}, _
        {KnownRegPath.SqlServerData, "SOFTWARE\SIEMENS\SQLServerData"}, _
        {KnownRegPath.WindowsInstaller, "SOFTWARE\Microsoft\Windows\CurrentVersion\Installer"}, _
        {KnownRegPath.WindowsNtCurrentVersion, "Software\Microsoft\Windows NT\CurrentVersion"}, _
        {KnownRegPath.RaSetupSaveRun, "SOFTWARE\Siemens\Rahmensetup\SaveRun"}, _
        {KnownRegPath.RaSetupSaveOther, "SOFTWARE\Siemens\Rahmensetup\SaveOther"}, _
        {KnownRegPath.Step7S7Bin, "SOFTWARE\Siemens\STEP7\2.0\General\Paths"} _
    }

    ''' <summary>
    ''' The map supplies the exact stored names, which do not always match the enum names, for
    ''' example "Instance Name" for InstanceName and "SP" for Sp.
    ''' </summary>
    Private Shared ReadOnly RegStringValuesMap As New Dictionary(Of KnownRegStringValue, String)() From { _
        {KnownRegStringValue.WindowsInternetExplorerBuild, "Build"}, _
        {KnownRegStringValue.DisplayName, "DisplayName"}, _
        {KnownRegStringValue.PendingFileRenameOperations, "PendingFileRenameOperations"}, _
        {KnownRegStringValue.InstanceName, "Instance Name"}, _
        {KnownRegStringValue.EditionType, "EditionType"}, _
        {KnownRegStringValue.Release, "Release"}, _
        {KnownRegStringValue.SharedPath, "SharedPath"}, _
        {KnownRegStringValue.InstallerLocation, "InstallerLocation"}, _
        {KnownRegStringValue.RegisteredOrganization, "RegisteredOrganization"}, _
        {KnownRegStringValue.RegisteredOwner, "RegisteredOwner"}, _
        {KnownRegStringValue.LogFile, "LogFile"}, _
        {KnownRegStringValue.ComponentEntry, "ComponentEntry"}, _
        {KnownRegStringValue.Client, "Client"}, _
        {KnownRegStringValue.S7BinSDir, "S7bin_SDir"}, _
        {KnownRegStringValue.Step7Dir, "Step7_Dir"}, _
        {KnownRegStringValue.Version, "Version"}, _
        {KnownRegStringValue.SystemStartOptions, "SystemStartOptions"}, _
        {KnownRegStringValue.Sp, "SP"}, _
        {KnownRegStringValue.Language, "Language"}, _
        {KnownRegStringValue.SetupSucceeded, "SetupSucceeded"}, _
        {KnownRegStringValue.Restart, "Restart"}, _
        {KnownRegStringValue.SetupLanguage, "SetupLanguage"}, _
        {KnownRegStringValue.QuietUninstallString, "QuietUninstallString"}, _
        {KnownRegStringValue.UninstallString, "UninstallString"} _
    }

    ''' <summary>
    ''' The Integer overloads of GetValue, SetValue and DeleteValue use this map to turn the enum
    ''' into the stored value name.
    ''' </summary>
    Public ReadOnly RegIntValuesMap As New Dictionary(Of KnownRegIntValue, String)() From { _
        {KnownRegIntValue.LegacyAuthenticationLevel, "LegacyAuthenticationLevel"}, _
        {KnownRegIntValue.LegacyImpersonationLevel, "LegacyImpersonationLevel"}, _
        {KnownRegIntValue.LegacyAuthenticationLevelOld, "LegacyAuthenticationLevelOld"}, _
        {KnownRegIntValue.LegacyImpersonationLevelOld, "LegacyImpersonationLevelOld"} _
    }

    ''' <summary>
    ''' Holds the resolved view. Every constructor ends by calling SetRegView, so the zero default
    ''' is always replaced.
    ''' </summary>
    Private _regMode As RegView
    ''' <summary>
    ''' Nothing means no key is set; Worker then returns Nothing for every operation.
    ''' </summary>
    Private _regPath As String = String.Empty

    ''' <summary>
    ''' True only for Amd64 and Ia64; any other platform reported makes SetRegView force Mode32.
    ''' </summary>
    Private ReadOnly _isOs64Bit As Boolean

    ''' <summary>
    ''' SetRegView reads _isOs64Bit, so the bitness check must run before it. SetRegPath does not
    ''' depend on bitness.
    ''' </summary>
    Friend Sub New(ByVal regPath As String, Optional ByVal regRoot As RegistryEx.MsiRootKey = RegistryEx.MsiRootKey.[HKEY_LOCAL_MACHINE], _
                   Optional ByVal regView As RegView = RegView.ModeSameAsApplication)
        SetRegPath(regPath, regRoot)

        Select Case OsNativeFunc.GetPlatform()
            Case ProcessorArchitecture.Amd64, ProcessorArchitecture.Ia64
                _isOs64Bit = True
        End Select

        SetRegView(regView)
    End Sub

    ''' <summary>
    ''' With no path, _regPath stays Nothing, and every operation does nothing until SetRegPath is
    ''' called.
    ''' </summary>
    Friend Sub New(Optional ByVal regView As RegView = RegView.ModeSameAsApplication)
        Me.New(Nothing, RegistryEx.MsiRootKey.[HKEY_LOCAL_MACHINE], regView)
    End Sub

    Friend Sub New(ByVal knownRegPath As KnownRegPath, ByVal regView As RegView)
        Me.New(RegPathsMap(knownRegPath), regView:=regView)
    End Sub

    Friend Sub New(ByVal knownRegPath As KnownRegPath, ByVal is64Mode As Boolean)
        Me.New(RegPathsMap(knownRegPath), regView:=If(is64Mode, RegView.Mode64, RegView.Mode32))
    End Sub

    ''' <summary>
    ''' Example: Siemens with "A" and "B" gives "SOFTWARE\Siemens\A\B". With no sub-keys the result
    ''' ends in "\", which SetRegPath trims.
    ''' </summary>
    Friend Sub New(ByVal knownRegPath As KnownRegPath, ByVal ParamArray subKeyNames As String())
        Me.New(String.Format("{0}\{1}", RegPathsMap(knownRegPath), String.Join(Path.DirectorySeparatorChar, subKeyNames)))
    End Sub

    Friend ReadOnly Property CurrentRegPath() As String
        Get
            Return _regPath
        End Get
    End Property

    Friend Sub SetRegView(ByVal is64Mode As Boolean)
        SetRegView(If(is64Mode, RegView.Mode64, RegView.Mode32))
    End Sub

    ''' <summary>
    ''' The comparison is against the stored mode, which starts as ModeSameAsApplication, the enum's
    ''' zero value. Passing that value is always resolved, so it never stays stored unresolved.
    ''' </summary>
    Friend Sub SetRegView(ByVal regView As RegView)
        ' ModeFirst32Then64 passes through the branches below unchanged on a 64-bit OS, but
        ' becomes Mode32 on a 32-bit OS.
        If _regMode = regView AndAlso regView <> RegView.ModeSameAsApplication Then
            Return
        End If

        If Not _isOs64Bit Then
            _regMode = RegView.Mode32
            ' The OS is Windows "for real" 64bit.
        ElseIf regView = RegView.ModeSameAsApplication Then
            ' IntPtr.Size is 4 in a 32-bit process, so the view follows the bitness of the running
            ' process.
            _regMode = If(IntPtr.Size = 4, RegView.Mode32, RegView.Mode64)
        Else
            _regMode = regView
        End If
    End Sub

    Friend Sub SetRegPath(ByVal regPath As String, Optional ByVal regRoot As RegistryEx.MsiRootKey = RegistryEx.MsiRootKey.[HKEY_LOCAL_MACHINE])
        ' An empty path clears the key instead of keeping the old one.
        If String.IsNullOrEmpty(regPath) Then
            _regPath = Nothing
            Return
        End If

        ' Trailing separators are removed, so "A\B\" and "A\B" are treated as the same key.
        regPath = regPath.TrimEnd(Path.DirectorySeparatorChar)

        ' This is a case-insensitive compare against the stored form, which is rooted. Only a
        ' rooted argument can return early here. A relative one is rebuilt below to the same
        ' value.
        If String.Compare(_regPath, regPath, True) = 0 Then
            Return
        End If

        ' A path that is already rooted is kept as given, and regRoot is ignored. Otherwise the
        ' root-key name from RegistryEx, a "\" and the relative part are joined.
        _regPath = If(RegistryEx.IsRooted(regPath), regPath, String.Format("{0}\{1}", RegistryEx.GetRootKeyName(regRoot), _
            RegistryEx.GetRelativePath(regPath)))
    End Sub

    Friend Sub SetRegPath(ByVal knownRegPath As KnownRegPath, ByVal ParamArray subKeyNames As String())
        ' Unlike the string overload, this one does not trim or compare. It always overwrites the
        ' path under HKEY_LOCAL_MACHINE.
        _regPath = String.Format("{0}\{1}", RegistryEx.GetRootKeyName(RegistryEx.MsiRootKey.[HKEY_LOCAL_MACHINE]), RegPathsMap(knownRegPath))

        Dim subKey = String.Join(Path.DirectorySeparatorChar, subKeyNames)

        ' With no sub-keys, or only empty ones, no separator is appended, so the path does not end
        ' in "\".
        If Not String.IsNullOrEmpty(subKey) Then
            _regPath &= "\" & String.Join(Path.DirectorySeparatorChar, subKeyNames)
        End If
    End Sub

    Friend Sub SetRegPath(ByVal ParamArray regPaths As String())
        ' Joining the pieces and sending them through the string overload applies its trimming,
        ' rooting and empty check.
        SetRegPath(String.Join(Path.DirectorySeparatorChar, regPaths))
    End Sub

#Region "Keys operations"
    ''' <summary>
    ''' These delegate types let Worker call any of the private workers through DynamicInvoke with a
    ''' parameter array.
    ''' </summary>
    Private Delegate Function BoolGetter() As Boolean

    Private Delegate Function StringsGetter() As List(Of String)

    Friend Function KeyExists() As Boolean
        ' When _regPath is Nothing, Worker returns Nothing and CBool(Nothing) is False, so a key
        ' that is not set reads as missing.
        Dim result = CBool(Worker(DirectCast(AddressOf KeyExistsWorker, BoolGetter), True))
        Return result
    End Function

    Private Function KeyExistsWorker() As Boolean
        Return RegistryEx.KeyExists(_regPath)
    End Function

    Friend Function HasValues() As Boolean
        Dim result = Worker(DirectCast(AddressOf HasValuesWorker, BoolGetter), True)
        Return Not IsNothing(result) AndAlso CBool(result)
    End Function

    Private Function HasValuesWorker() As Boolean
        Return RegistryEx.GetValueNames(_regPath).Count > 0
    End Function

    Friend Function GetValueNames() As List(Of String)
        ' A Nothing result, which means no path is set, becomes an empty list, so callers never
        ' get Nothing.
        Dim result = DirectCast(Worker(DirectCast(AddressOf GetValueNamesWorker, StringsGetter), True), List(Of String))
        Return If(IsNothing(result), New List(Of String)(), result)
    End Function

    Private Function GetValueNamesWorker() As List(Of String)
        Return RegistryEx.GetValueNames(_regPath)
    End Function

    Friend Function GetSubKeyNames() As List(Of String)
        ' This is the only read that catches exceptions, so any failure of the lookup becomes an
        ' empty list. The other reads let exceptions propagate.
        Try
            Dim result = Worker(DirectCast(AddressOf GetSubKeyNamesWorker, StringsGetter), True)
            Return If(IsNothing(result), New List(Of String)(), DirectCast(result, List(Of String)))
        Catch ex As Exception
            Return New List(Of String)()
        End Try
    End Function

    Private Function GetSubKeyNamesWorker() As List(Of String)
        Return RegistryEx.GetSubKeyNames(_regPath)
    End Function
#End Region

#Region "Get registry value"
    Private Delegate Function AnyGetter(Of T)(ByVal valueName As String, ByVal defaultValue As T) As T

    ''' <summary>
    ''' Example: GetValue(Of Integer)("Count", 5) with no path set returns 0, because CType(Nothing,
    ''' Integer) is 0, not the default. In ModeFirst32Then64, a 32-bit result of 5 is treated as
    ''' empty and is read again in the 64-bit view.
    ''' </summary>
    Friend Function GetValue(Of T)(Optional ByVal valueName As String = Nothing, Optional ByVal defaultValue As T = Nothing) As T
        Return CType(Worker(DirectCast(AddressOf GetValueWorker, AnyGetter(Of T)), True, valueName, defaultValue), T)
    End Function

    Friend Function GetBoolValue(Optional ByVal valueName As String = Nothing, Optional ByVal defaultValue As Boolean = Nothing) As Boolean
        ' The read passes Nothing as its default, and the caller's default is applied only by
        ' ConvertString. A missing value therefore comes back as Nothing and is retried in
        ' ModeFirst32Then64.
        Return General.ConvertString(Of Boolean)(CStr(Worker(DirectCast(AddressOf GetValueWorker, AnyGetter(Of String)), True, valueName, Nothing)), _
                                                 defaultValue)
    End Function

    Friend Function GetValue(ByVal knownValueName As KnownRegStringValue, Optional ByVal defaultValue As String = Nothing) As String
        Return CStr(Worker(DirectCast(AddressOf GetValueWorker, AnyGetter(Of String)), True, RegStringValuesMap(knownValueName), defaultValue))
    End Function

    Friend Function GetValue(ByVal knownValueName As KnownRegIntValue, Optional ByVal defaultValue As Integer = Nothing) As Integer
        Return CInt(Worker(DirectCast(AddressOf GetValueWorker, AnyGetter(Of Integer)), True, RegIntValuesMap(knownValueName), defaultValue))
    End Function

    Private Function GetValueWorker(Of T)(ByVal valueName As String, ByVal defaultValue As T) As T
        ' The value is addressed as the key path, "\" and the value name. A Nothing name produces
        ' the key path followed by a trailing "\".
        Return RegistryEx.GetValue(Of T)(String.Format("{0}\{1}", _regPath, valueName), defaultValue)
    End Function
#End Region

#Region "Get values"
    Private Delegate Function MapGetter(Of T)() As IDictionary(Of String, T)

    ''' <summary>
    ''' A dictionary is never a Boolean, and this call passes no parameters, so IsEmptyRead is
    ''' False. In ModeFirst32Then64 the 32-bit result is returned even when it is empty.
    ''' </summary>
    Friend Function GetValues(Of T)() As IDictionary(Of String, T)
        Dim result = DirectCast(Worker(DirectCast(AddressOf GetValuesWorker, MapGetter(Of T)), True), Object)
        ' The empty dictionary returned when no path is set uses the same case-insensitive
        ' comparer as the worker.
        Return If(IsNothing(result), New Dictionary(Of String, T)(StringComparer.OrdinalIgnoreCase), DirectCast(result, IDictionary(Of String, T)))
    End Function

    Private Function GetValuesWorker(Of T)() As IDictionary(Of String, T)
        ' Registry value names are case-insensitive, so the dictionary uses the same rule for its
        ' keys.
        Dim result As New Dictionary(Of String, T)(StringComparer.OrdinalIgnoreCase)

        ' Default(T) is passed for every value, so a value that cannot be read as T takes the
        ' default of T.
        Dim defaultValue As T

        For Each item In RegistryEx.GetValueNames(_regPath)
            result.Add(item, RegistryEx.GetValue(Of T)(String.Format("{0}\{1}", _regPath, item), defaultValue))
        Next

        Return result
    End Function
#End Region

#Region "Value operations"
    Private Delegate Function SimpleValueGetter(ByVal valueName As String) As Boolean

    Friend Function ValueExists(ByVal valueName As String) As Boolean
        ' With one parameter and a Boolean result, IsEmptyRead treats False as empty, so
        ' ModeFirst32Then64 checks the 64-bit view for a value missing from the 32-bit view.
        Dim result = Worker(DirectCast(AddressOf ValueExistsWorker, SimpleValueGetter), True, valueName)
        Return Not IsNothing(result) AndAlso CBool(result)
    End Function

    Private Function ValueExistsWorker(ByVal valueName As String) As Boolean
        Return RegistryEx.ValueExists(String.Format("{0}\{1}", _regPath, valueName))
    End Function

    Private Delegate Function ValueDeleter(ByVal valueName As String) As Boolean

    ''' <summary>
    ''' An exception during deletion is caught, and False is returned in that case.
    ''' </summary>
    Friend Function DeleteValue(ByVal valueName As String) As Boolean
        Try
            ' The write path returns Nothing only when no key is set, so False means either no
            ' path or an exception.
            Dim result = Worker(DirectCast(AddressOf DeleteValueWorker, ValueDeleter), False, valueName)
            Return Not IsNothing(result)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function DeleteValue(ByVal knownValueName As KnownRegIntValue) As Boolean
        ' Unlike the string overload, this one does not catch exceptions, so a failure propagates
        ' to the caller.
        Dim result = Worker(DirectCast(AddressOf DeleteValueWorker, ValueDeleter), False, RegIntValuesMap(knownValueName))
        Return Not IsNothing(result)
    End Function

    Private Function DeleteValueWorker(ByVal valueName As String) As Boolean
        Dim valuePath = String.Format("{0}\{1}", _regPath, valueName)

        ' Checking first makes deleting a missing value succeed, so the worker returns True.
        If RegistryEx.ValueExists(valuePath) Then
            RegistryEx.DeleteValue(valuePath)
        End If

        Return True
    End Function

    Private Delegate Function MapSetter(ByVal values As IDictionary(Of String, [Object])) As Boolean

    Friend Function SetValues(ByVal values As IDictionary(Of String, [Object])) As Boolean
        Dim result = Worker(DirectCast(AddressOf SetValuesWorker, MapSetter), False, values)
        Return Not IsNothing(result)
    End Function

    Private Function SetValuesWorker(ByVal values As IDictionary(Of String, [Object])) As Boolean
        Dim success As Boolean

        Return success
    End Function

    Private Delegate Function ValueSetter(ByVal valueName As String, ByVal value As [Object]) As Boolean

    ''' <summary>
    ''' The value is boxed into Object. SetValueWorker then decides from its runtime type how it is
    ''' stored.
    ''' </summary>
    Friend Function SetValue(Of T)(ByVal valueName As String, ByVal value As T) As Boolean
        Dim result = Worker(DirectCast(AddressOf SetValueWorker, ValueSetter), False, valueName, value)
        Return Not IsNothing(result)
    End Function

    Friend Function SetValue(ByVal knownValueName As KnownRegStringValue, ByVal value As String) As Boolean
        Dim result = Worker(DirectCast(AddressOf SetValueWorker, ValueSetter), False, RegStringValuesMap(knownValueName), value)
        Return Not IsNothing(result)
    End Function

    Friend Function SetValue(ByVal knownValueName As KnownRegIntValue, ByVal value As Integer) As Boolean
        Dim result = Worker(DirectCast(AddressOf SetValueWorker, ValueSetter), False, RegIntValuesMap(knownValueName), value)
        Return Not IsNothing(result)
    End Function

    Private Function SetValueWorker(ByVal valueName As String, ByVal value As [Object]) As Boolean
        ' Only a boxed Integer is written as a number. Anything else is written through ToString.
        ' For example 5L is stored as the string "5", and True as "True".
        If TypeOf value Is Integer Then
            RegistryEx.WriteValue(_regPath, valueName, CInt(value))
        Else
            RegistryEx.WriteValue(_regPath, valueName, value.ToString())
        End If

        Return True
    End Function
#End Region

#Region "Working internal methods"
    ''' <summary>
    ''' These flags are set on RegistryEx and not kept per instance, so Worker sets them again right
    ''' before each invocation.
    ''' </summary>
    Private Sub SetOpenMode(ByVal isAccessReadOnly As Boolean, ByVal is64Mode As Boolean)
        RegistryEx.Is64Mode = is64Mode
        RegistryEx.ReadOnlyAccess = isAccessReadOnly
    End Sub

    ''' <summary>
    ''' Returns Nothing without invoking anything when no path is set. Callers rely on this to tell
    ''' "no key" apart from a real result.
    ''' </summary>
    Private Function Worker(ByVal func As [Delegate], ByVal isAccessReadOnly As Boolean, ByVal ParamArray parameters As [Object]()) As Object
        If IsNothing(_regPath) Then
            Return Nothing
        End If

        Dim localParameters(parameters.Length - 1) As [Object]

        parameters.CopyTo(localParameters, 0)

        ' Only Mode64 opens the 64-bit view here. Mode32 and the first attempt of
        ' ModeFirst32Then64 use the 32-bit view.
        SetOpenMode(isAccessReadOnly, _regMode = RegView.Mode64)

        ' DynamicInvoke wraps an exception thrown by the worker in a TargetInvocationException.
        Dim result = func.DynamicInvoke(localParameters)

        ' A read that returns a non-Nothing value ends here with no second attempt, except in
        ' ModeFirst32Then64 when it is a boxed False or the passed default value.
        If Not IsNothing(result) AndAlso isAccessReadOnly AndAlso _
            (_regMode <> RegView.ModeFirst32Then64 OrElse Not IsEmptyRead(result, localParameters)) Then
            Return result
        End If

        ' In this mode a read that got Nothing, False or the default is retried in the 64-bit view. Every write is
        ' repeated in the 64-bit view, and the second result is the one returned.
        If _regMode = RegView.ModeFirst32Then64 Then
            ' The write flag stays as it was, so a write is repeated in the 64-bit view with the
            ' same arguments.
            SetOpenMode(isAccessReadOnly, True)
            Return func.DynamicInvoke(localParameters)
        End If

        ' In Mode32 and Mode64, writes and Nothing reads come back from the single attempt
        ' unchanged.
        Return result
    End Function

    ''' <summary>
    ''' A Boolean counts as empty when it is False. Otherwise a result counts as empty only when
    ''' exactly two parameters were passed, as a GetValue call passes, and the result equals the
    ''' second one, the default. Example: GetValue(Of String)("X", "none") that returns "none" is
    ''' empty.
    ''' </summary>
    Private Shared Function IsEmptyRead(ByVal result As Object, ByVal parameters As [Object]()) As Boolean
        If TypeOf result Is Boolean Then
            Return Not CBool(result)
        End If
        Return parameters.Length = 2 AndAlso Equals(result, parameters(1))
    End Function
#End Region
End Class
End Namespace
