' Determines which Windows version, edition (SKU), service pack and build the setup runs on, and
' decides from configured term lists whether that system is allowed, excluded or only warned
' about. The constructor reads the version data once through ReadSystemVersion, which fills the
' public properties and then lets SetOsProperties classify them into OsSystem; every later check
' reads only those cached values. CheckOsVersionEx is the entry point: it logs the system, calls
' CheckOsVersion and, when that fails, uses CheckOsWarning to choose between a continue prompt and
' a hard stop. The per-version checks share helpers: IsOsAllowedOk for allow lists,
' CheckIsExcludeDontExist for semicolon-separated exclusion and warning lists, and
' EvaluateLogicalExp with EvaluateBoolean for boolean exclusion expressions.
Imports System.Text.RegularExpressions
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.Sia.Engine
Imports Siemens.Automation.Setup.Sia.Engine.Environ
Namespace SystemClasses
    ''' <summary>
    ''' Holds a snapshot of the running system taken in the constructor; the checks never query the
    ''' system again, so a property a caller changes after construction changes every later
    ''' decision.
    ''' </summary>
    Public NotInheritable Class OsExtensions

#Region "Declaration"

#Region "Fields"

        ''' <summary>
        ''' Backing value for OsSku; the getter masks it to Undefined when OsMajorVersion is below
        ''' 6, so reading this field directly bypasses that rule.
        ''' </summary>
        Private _osSku As OsEnums.OsSku
        Private _siaOs As OS ' reference to the class supporting Aps specific Sia
        ''' <summary>
        ''' Cache for OSSystemDefaultLanguageLCID; 0 means not read yet, so if the system call
        ''' itself yields 0 it is repeated on every read.
        ''' </summary>
        Private _osSystemDefaultLanguageLCID As Short

#End Region

#Region "Properties"

        ''' <summary>
        ''' Only ever set to True, in ReadSystemVersion when OsArchitectur is X64; otherwise it
        ''' keeps its default False, including when reading the version fails before that point.
        ''' </summary>
        Public Property Is64BitOs As Boolean
        Public Property Is64BitOsHost As Boolean
        ''' <summary>
        ''' Drives the x64 variants chosen in SetOsProperties, for example Win7 versus Win7X64 or
        ''' Win10 versus Win10X64.
        ''' </summary>
        Public Property OsArchitectur As OsEnums.OsArchitectur
        Public Property OsCharacter As OsEnums.OsCharacter
        ''' <summary>
        ''' CheckOsVersion only tests this text for empty, while CheckOsWarning takes its last
        ''' character as the service pack number and CheckOsVersionEx puts it into the message when
        ''' it is not "0".
        ''' </summary>
        Public Property OsCsdVersion As String
        ''' <summary>
        ''' Classification computed by SetOsProperties from version, server flag and architecture;
        ''' it keeps its default when no branch there matches, for example for a 6.0 client or for
        ''' major versions other than 6 and 10.
        ''' </summary>
        Public Property OsSystem As OsEnums.OsSystem
        Public Property OsIsMui As Boolean
        ''' <summary>
        ''' Together with OsMinorVersion it selects the branch in CheckOsVersion, CheckOsWarning and
        ''' SetOsProperties; both come from Environment.OSVersion.
        ''' </summary>
        Public Property OsMajorVersion As Integer
        ''' <summary>
        ''' Compared against build&lt;, build&gt; and build entries in exclusion and warning lists,
        ''' and used by SetOsProperties to split 10.0 into the client and server families.
        ''' </summary>
        Public Property OsBuild As Integer
        ''' <summary>
        ''' Update revision read from the registry value UBR, filled only for 10.0 and 0 otherwise.
        ''' Checks treat OsBuild and OsBuildSub as a two-part version: build 19045 with sub-build
        ''' 3803 is below an entry 19045.4000.
        ''' </summary>
        Public Property OsBuildSub As Integer
        Public Property OsMajorVersionHost As Integer
        Public Property OsMinorVersion As Integer
        Public Property OsName As String
        ''' <summary>
        ''' Decides IsOsServer; the server and domain controller product types both count as server,
        ''' every other value as client.
        ''' </summary>
        Public Property OsProductType As ApiNativeFunctions.ProductType
        Public Property OsSuiteMask As Integer
        ''' <summary>
        ''' Matched against configured lists as the text SKU followed by its integer value, for
        ''' example SKU48.
        ''' </summary>
        Public Property OsSku As OsEnums.OsSku
            Get
                ' SKU values are only used from major version 6 on, so older systems report
                ' Undefined whatever was stored.
                If OsMajorVersion >= 6 Then Return _osSku
                Return OsEnums.OsSku.Undefined
            End Get
            Set
                _osSku = Value
            End Set
        End Property
        Public ReadOnly Property OsSkuName As String
            Get
                ' Returns the numeric value as text, for example "48" for an enum value of 48, not
                ' the enum member's name.
                Return CStr(CInt(OsSku))
            End Get
        End Property
        Public Property ServicePackMajor As Integer
        Public Property ServicePackMinor As Integer

        Public ReadOnly Property OSSystemDefaultLanguageLCID As Short
            Get
                ' Read once and cached; the default 0 doubles as the not-yet-read marker.
                If _osSystemDefaultLanguageLCID = 0 Then
                    _osSystemDefaultLanguageLCID = GetSystemDefaultLangID()
                    ' A language ID above 10000 is treated as implausible and replaced by the
                    ' GetSystemDefaultLCID result, with a log line so the switch shows up in the
                    ' setup log.
                    If _osSystemDefaultLanguageLCID > 10000 Then
                        Dim msg As String = "Change from GetSystemDefaultLangID to GetSystemDefaultLCID"
                        CommonFunction.PrintLog(msg, True)
                        _osSystemDefaultLanguageLCID = GetSystemDefaultLCID()
                    End If
                End If
                Return _osSystemDefaultLanguageLCID
            End Get
        End Property

        Public ReadOnly Property OSDisplayName() As String
            Get
                ' Reads from the instance created at the end of the constructor; it is Nothing
                ' while ReadSystemVersion runs, so nothing called from there may use this
                ' property.
                Return _siaOs.DisplayName
            End Get
        End Property

#End Region

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Construction order matters: the strings are set first, then the version is read and
        ''' classified, and only then is the display-name source created.
        ''' </summary>
        Public Sub New()
            ' The strings are set before ReadSystemVersion so they are never Nothing when reading
            ' fails partway; ReadSystemVersion logs and swallows its own exceptions, so
            ' construction completes even with partly filled properties.
            OsCsdVersion = String.Empty
            OsName = String.Empty

            ' Must run before anything reads the version properties, because it fills them and
            ' then derives OsSystem from them.
            ReadSystemVersion()

            _siaOs = New OS
            ' Initialized with a new, empty dictionary, so this class passes it no extra values.
            _siaOs.Initialize(New Dictionary(Of String, String))
        End Sub

#End Region

#Region "API functions"

        ''' <summary>
        ''' Declared returning Short, so the result goes straight into the Short cache without
        ''' conversion.
        ''' </summary>
        Private Declare Function GetSystemDefaultLangID Lib "kernel32" () As Short

        Private Declare Function GetSystemDefaultLCID Lib "kernel32" () As Short

#End Region

#Region "Private, public methods"
        ''' <summary>
        ''' Returns True when the running system passes the term for its version: the version's
        ''' enable flag must be set; a non-empty Allowed list then decides alone; otherwise a
        ''' non-empty Excluded list fails the check when it names the current SKU or service pack;
        ''' with neither list the system passes. A version no branch matches, including any major
        ''' version below 6, leaves the result False, and an exception is logged and also gives
        ''' False.
        ''' </summary>
        Public Function CheckOsVersion(iosTerm As IOsTerm) As Boolean
            ' Starts False and is only ever set to True or to a helper's result, so a disabled
            ' enable flag means not supported.
            Dim osPassed As Boolean
            Dim servicePackNumber As String = String.Empty
            Dim templateSku As String

            Try
                ' Global switch that skips all checks and accepts any system.
                If PublicVariable.PIsNoOsCheck = True Then
                    Return True
                End If
                ''Get Service Pack number
                If String.IsNullOrEmpty(OsCsdVersion) Then
                    ' No service pack text means service pack 0, so an Excluded entry "0" excludes
                    ' such systems.
                    servicePackNumber = "0"
                Else
                    ' The Integer ServicePackMajor is converted to text here, for example 1
                    ' becomes "1", to be compared with the plain tokens of the Excluded lists.
                    servicePackNumber = ServicePackMajor
                End If
                ''Check OS
                If OsMajorVersion = 6 And _OsMinorVersion = 0 Then
                    ' Version 6.0 is only checked for servers; a 6.0 client falls through with the
                    ' result still False. The _OsMinorVersion read in these conditions is the
                    ' generated backing field of the OsMinorVersion auto-property and holds the
                    ' same value.
                    If IsOsServer() Then
                        ' A 6.0 server that SetOsProperties classified as WinServer2008X64 takes
                        ' the Win2008x64 keys in the Else branch instead.
                        If OsSystem = OsEnums.OsSystem.WinServer2008 Then
                            If iosTerm.Item.Win2008 Then
                                ' The Allowed list takes precedence: when it is non-empty the
                                ' Excluded list for the same version is ignored.
                                If String.IsNullOrEmpty(iosTerm.Item.Win2008Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win2008Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2008Excluded) = False Then
                                        ' Excluded entries are compared as whole tokens ignoring
                                        ' case, so the SKU is built as SKU plus its number, for
                                        ' example SKU48, and the service pack is passed as its
                                        ' bare number.
                                        templateSku = "SKU" & CInt(OsSku)
                                        ' Both lookups must report the value as absent; a listed
                                        ' SKU or a listed service pack leaves osPassed False.
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win2008Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win2008Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        ' Version enabled and no lists configured: accepted.
                                        osPassed = True
                                    End If
                                End If
                            End If
                        Else
                            If iosTerm.Item.Win2008x64 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win2008x64Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win2008x64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2008x64Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win2008x64Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win2008x64Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 1 Then
                    ' For 6.1 every server uses the Win2008R2 keys, without looking at OsSystem.
                    If IsOsServer() Then
                        If iosTerm.Item.Win2008R2 Then
                            If String.IsNullOrEmpty(iosTerm.Item.Win2008R2Allowed) = False Then
                                osPassed = IsOsAllowedOk(iosTerm.Item.Win2008R2Allowed)
                            Else
                                If String.IsNullOrEmpty(iosTerm.Item.Win2008R2Excluded) = False Then
                                    templateSku = "SKU" & CInt(OsSku)
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Excluded, templateSku) Then
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Excluded, servicePackNumber) Then
                                            osPassed = True
                                        End If
                                    End If
                                Else
                                    osPassed = True
                                End If
                            End If
                        End If
                    Else
                        ' SetOsProperties sets Win7 for a 32-bit 6.1 client and Win7X64 for X64,
                        ' so the Else branch below covers the 64-bit system.
                        If OsSystem = OsEnums.OsSystem.Win7 Then
                            ' The embedded SKU is split out: the Win7 flag does not cover an
                            ' embedded system, which only the Win7Embedded keys can accept. When
                            ' neither flag applies the result stays False.
                            If iosTerm.Item.Win7 And Not OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win7Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win7Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win7Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win7Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            ElseIf iosTerm.Item.Win7Embedded And OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedAllowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win7EmbeddedAllowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedExcluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedExcluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedExcluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        Else
                            ' Same split between standard and embedded SKU, applied to the 64-bit
                            ' keys.
                            If iosTerm.Item.Win7X64 And Not OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win7X64Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win7X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7x64Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win7x64Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win7x64Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            ElseIf iosTerm.Item.Win7EmbeddedX64 And OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedX64Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win7EmbeddedX64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedX64Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedX64Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedX64Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 2 Then
                    If IsOsServer() Then
                        ' SetOsProperties assigns Win2012X64 to every 6.2 server, so this test
                        ' holds unless OsSystem was changed after construction.
                        If OsSystem = OsEnums.OsSystem.Win2012X64 Then
                            If iosTerm.Item.Win2012 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win2012Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win2012Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2012Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win2012Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win2012Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' The Else branch is the X64 client, which SetOsProperties classified as
                        ' Win8X64.
                        If OsSystem = OsEnums.OsSystem.Win8 Then
                            If iosTerm.Item.Win8 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win8Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win8Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win8Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win8Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win8Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        Else
                            If iosTerm.Item.Win8X64 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win8X64Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win8X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win8x64Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win8x64Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win8x64Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 3 Then
                    If IsOsServer() Then
                        ' SetOsProperties assigns Win2012R2X64 to every 6.3 server.
                        If OsSystem = OsEnums.OsSystem.Win2012R2X64 Then
                            If iosTerm.Item.Win2012R2 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win2012R2Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win2012R2Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2012R2Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win2012R2Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win2012R2Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' 6.3 clients are Win81 for 32-bit and Win81X64 for X64, handled in the
                        ' Else branch.
                        If OsSystem = OsEnums.OsSystem.Win81 Then
                            If iosTerm.Item.Win81 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win81Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win81Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win81Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win81Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win81Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        Else
                            If iosTerm.Item.Win81X64 Then
                                If String.IsNullOrEmpty(iosTerm.Item.Win81X64Allowed) = False Then
                                    osPassed = IsOsAllowedOk(iosTerm.Item.Win81X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win81x64Excluded) = False Then
                                        templateSku = "SKU" & CInt(OsSku)
                                        If CheckIsExcludeDontExist(iosTerm.Item.Win81x64Excluded, templateSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win81x64Excluded, servicePackNumber) Then
                                                osPassed = True
                                            End If
                                        End If
                                    Else
                                        osPassed = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 10 And _OsMinorVersion = 0 Then
                    If IsOsServer() Then
                        ' 10.0 is split by OsSystem inside these helpers, which additionally honor
                        ' build< entries and logical exclusion expressions.
                        osPassed = WinMajor10Minor0ServerCheck(iosTerm, servicePackNumber)
                    Else
                        osPassed = WinMajor10Minor0Check(iosTerm, servicePackNumber)
                    End If
                ElseIf (OsMajorVersion = 10 AndAlso _OsMinorVersion > 0) OrElse OsMajorVersion > 10 Then
                    ' Any version after 10.0 is accepted without consulting the term.
                    osPassed = True
                End If
            Catch ex As Exception
                ' Errors, for example from reading the term object, are logged and treated as not
                ' supported.
                CommonFunction.PrintLogError(ex, "")
                osPassed = False
            End Try
            Return osPassed
        End Function
        ''' <summary>
        ''' Dispatches a 10.0 client by its OsSystem value; the family's enable flag must also be
        ''' set, otherwise the result stays False. Win11 has no X64 variant because SetOsProperties
        ''' assigns it for any architecture.
        ''' </summary>
        Private Function WinMajor10Minor0Check(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If OsSystem = OsEnums.OsSystem.Win10 AndAlso iosTerm.Item.Win10 Then
                osPassed = Win1032bitCheck(iosTerm, servicePackNumber)
            ElseIf OsSystem = OsEnums.OsSystem.Win10X64 AndAlso iosTerm.Item.Win10X64 Then
                osPassed = Win106bitCheck(iosTerm, servicePackNumber)
            ElseIf OsSystem = OsEnums.OsSystem.Win11 AndAlso iosTerm.Item.Win11 Then
                osPassed = Win11Check(iosTerm, servicePackNumber)
            End If
            Return osPassed
        End Function

        ''' <summary>
        ''' Checks Windows 11 in this order: a non-empty Allowed list decides alone; else a
        ''' non-empty Excluded list fails on a listed SKU, a listed service pack or a build&lt;
        ''' threshold above the current build; else a logical exclusion expression decides; with
        ''' nothing configured the system passes.
        ''' </summary>
        Private Function Win11Check(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If String.IsNullOrEmpty(iosTerm.Item.Win11Allowed) = False Then
                osPassed = IsOsAllowedOk(iosTerm.Item.Win11Allowed)
            ElseIf (Not String.IsNullOrEmpty(iosTerm.Item.Win11Excluded) Or Not String.IsNullOrEmpty(iosTerm.Item.Win11ExcludedLogicalOp)) Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win11Excluded) Then
                    Dim templateSku As String = "SKU" & CInt(OsSku)
                    If CheckIsExcludeDontExist(iosTerm.Item.Win11Excluded, templateSku) Then
                        If CheckIsExcludeDontExist(iosTerm.Item.Win11Excluded, servicePackNumber) Then
                            ' Passing "build<" makes CheckIsExcludeDontExist compare OsBuild with
                            ' the first build< entry; for example build<22621 with OsBuild 22000
                            ' counts as listed, so the check fails.
                            If CheckIsExcludeDontExist(iosTerm.Item.Win11Excluded, "build<") Then
                                osPassed = True
                            End If
                        End If
                    End If
                ElseIf Not String.IsNullOrEmpty(iosTerm.Item.Win11ExcludedLogicalOp) And String.IsNullOrEmpty(iosTerm.Item.Win11Excluded) Then
                    ' EvaluateLogicalExp returns True when the exclusion expression is false for
                    ' this system, so its result is already the pass value.
                    osPassed = EvaluateLogicalExp(iosTerm.Item.Win11ExcludedLogicalOp)
                End If
            Else
                osPassed = True
            End If
            Return osPassed
        End Function

        ''' <summary>
        ''' Same order of rules as Win11Check, applied to the Win10X64 keys.
        ''' </summary>
        Private Function Win106bitCheck(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If String.IsNullOrEmpty(iosTerm.Item.Win10X64Allowed) = False Then
                osPassed = IsOsAllowedOk(iosTerm.Item.Win10X64Allowed)
            ElseIf (Not String.IsNullOrEmpty(iosTerm.Item.Win10x64Excluded) Or Not String.IsNullOrEmpty(iosTerm.Item.Win10X64ExcludedLogicalOp)) Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win10x64Excluded) Then
                    Dim templateSku As String = "SKU" & CInt(OsSku)
                    If CheckIsExcludeDontExist(iosTerm.Item.Win10x64Excluded, templateSku) Then
                        If CheckIsExcludeDontExist(iosTerm.Item.Win10x64Excluded, servicePackNumber) Then
                            If CheckIsExcludeDontExist(iosTerm.Item.Win10x64Excluded, "build<") Then
                                osPassed = True
                            End If
                        End If
                    End If
                ElseIf Not String.IsNullOrEmpty(iosTerm.Item.Win10X64ExcludedLogicalOp) And String.IsNullOrEmpty(iosTerm.Item.Win10x64Excluded) Then
                    osPassed = EvaluateLogicalExp(iosTerm.Item.Win10X64ExcludedLogicalOp)
                End If
            Else
                osPassed = True
            End If
            Return osPassed
        End Function

        ''' <summary>
        ''' Same order of rules as Win11Check, applied to the 32-bit Win10 keys.
        ''' </summary>
        Private Function Win1032bitCheck(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If String.IsNullOrEmpty(iosTerm.Item.Win10Allowed) = False Then
                osPassed = IsOsAllowedOk(iosTerm.Item.Win10Allowed)
            ElseIf (Not String.IsNullOrEmpty(iosTerm.Item.Win10Excluded) Or Not String.IsNullOrEmpty(iosTerm.Item.Win10ExcludedLogicalOp)) Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win10Excluded) Then
                    Dim templateSku As String = "SKU" & CInt(OsSku)
                    If CheckIsExcludeDontExist(iosTerm.Item.Win10Excluded, templateSku) Then
                        If CheckIsExcludeDontExist(iosTerm.Item.Win10Excluded, servicePackNumber) Then
                            If CheckIsExcludeDontExist(iosTerm.Item.Win10Excluded, "build<") Then
                                osPassed = True
                            End If
                        End If
                    End If
                ElseIf Not String.IsNullOrEmpty(iosTerm.Item.Win10ExcludedLogicalOp) And String.IsNullOrEmpty(iosTerm.Item.Win10Excluded) Then
                    osPassed = EvaluateLogicalExp(iosTerm.Item.Win10ExcludedLogicalOp)
                End If
            Else
                osPassed = True
            End If
            Return osPassed
        End Function
        ''' <summary>
        ''' Dispatches a 10.0 server by the OsSystem value SetOsProperties derived from the build
        ''' number. Win2016 is checked inline and, unlike Win2019 and Win2022, has no
        ''' logical-expression form.
        ''' </summary>
        Private Function WinMajor10Minor0ServerCheck(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If OsSystem = OsEnums.OsSystem.Win2016 AndAlso iosTerm.Item.Win2016 Then
                If String.IsNullOrEmpty(iosTerm.Item.Win2016Allowed) = False Then
                    osPassed = IsOsAllowedOk(iosTerm.Item.Win2016Allowed)
                Else
                    If String.IsNullOrEmpty(iosTerm.Item.Win2016Excluded) = False Then
                        Dim win2016Sku As String = "SKU" & CInt(OsSku)
                        If CheckIsExcludeDontExist(iosTerm.Item.Win2016Excluded, win2016Sku) Then
                            If CheckIsExcludeDontExist(iosTerm.Item.Win2016Excluded, servicePackNumber) Then
                                ' Besides SKU and service pack, a build< threshold above the
                                ' current build also excludes Win2016.
                                If CheckIsExcludeDontExist(iosTerm.Item.Win2016Excluded, "build<") Then
                                    osPassed = True
                                End If
                            End If
                        End If
                    Else
                        osPassed = True
                    End If
                End If
            ElseIf OsSystem = OsEnums.OsSystem.Win2019 AndAlso iosTerm.Item.Win2019 Then
                osPassed = Win2019Check(iosTerm, servicePackNumber)

            ElseIf OsSystem = OsEnums.OsSystem.Win2022 AndAlso iosTerm.Item.Win2022 Then
                osPassed = Win2022Check(iosTerm, servicePackNumber)
            End If

            Return osPassed
        End Function

        ''' <summary>
        ''' Same order of rules as Win11Check, applied to the Win2022 keys.
        ''' </summary>
        Private Function Win2022Check(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If String.IsNullOrEmpty(iosTerm.Item.Win2022Allowed) = False Then
                osPassed = IsOsAllowedOk(iosTerm.Item.Win2022Allowed)
            ElseIf (Not String.IsNullOrEmpty(iosTerm.Item.Win2022Excluded) Or Not String.IsNullOrEmpty(iosTerm.Item.Win2022ExcludedLogicalOp)) Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win2022Excluded) Then
                    Dim templateSku As String = "SKU" & CInt(OsSku)
                    If CheckIsExcludeDontExist(iosTerm.Item.Win2022Excluded, templateSku) Then
                        If CheckIsExcludeDontExist(iosTerm.Item.Win2022Excluded, servicePackNumber) Then
                            If CheckIsExcludeDontExist(iosTerm.Item.Win2022Excluded, "build<") Then
                                osPassed = True
                            End If
                        End If
                    End If
                ElseIf Not String.IsNullOrEmpty(iosTerm.Item.Win2022ExcludedLogicalOp) And String.IsNullOrEmpty(iosTerm.Item.Win2022Excluded) Then
                    osPassed = EvaluateLogicalExp(iosTerm.Item.Win2022ExcludedLogicalOp)
                End If
            Else
                osPassed = True
            End If

            Return osPassed
        End Function

        ''' <summary>
        ''' Same order of rules as Win11Check, applied to the Win2019 keys.
        ''' </summary>
        Private Function Win2019Check(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osPassed As Boolean

            If String.IsNullOrEmpty(iosTerm.Item.Win2019Allowed) = False Then
                osPassed = IsOsAllowedOk(iosTerm.Item.Win2019Allowed)
            ElseIf (Not String.IsNullOrEmpty(iosTerm.Item.Win2019Excluded) Or Not String.IsNullOrEmpty(iosTerm.Item.Win2019ExcludedLogicalOp)) Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win2019Excluded) Then
                    Dim templateSku As String = "SKU" & CInt(OsSku)
                    If CheckIsExcludeDontExist(iosTerm.Item.Win2019Excluded, templateSku) Then
                        If CheckIsExcludeDontExist(iosTerm.Item.Win2019Excluded, servicePackNumber) Then
                            If CheckIsExcludeDontExist(iosTerm.Item.Win2019Excluded, "build<") Then
                                osPassed = True
                            End If
                        End If
                    End If
                ElseIf Not String.IsNullOrEmpty(iosTerm.Item.Win2019ExcludedLogicalOp) And String.IsNullOrEmpty(iosTerm.Item.Win2019Excluded) Then
                    osPassed = EvaluateLogicalExp(iosTerm.Item.Win2019ExcludedLogicalOp)
                End If
            Else
                osPassed = True
            End If

            Return osPassed
        End Function

        ''' <summary>
        ''' Evaluates a boolean exclusion expression of tokens such as SKUnn, build&lt;n, build&gt;n
        ''' and buildn joined by &amp;&amp;, || and !, with parentheses, and with ; separating
        ''' independent parts. It collects the distinct tokens, marks each one True when it
        ''' describes the running system, substitutes True or False into the original text and lets
        ''' EvaluateBoolean reduce it. The result is True when no part is true, meaning the system
        ''' is not excluded.
        ''' </summary>
        Private Function EvaluateLogicalExp(ByVal OriginalLogicalExp As String) As Boolean
            Dim logicalExp As String = String.Empty
            Dim customSplitArray() As String
            Dim derivedSplitArray As New SortedDictionary(Of String, Boolean)
            ' Split Logical Condition on basis of delimeters ;

            logicalExp = OriginalLogicalExp.Replace("&&", ";").Replace("||", ";").Replace("(", "").Replace(")", "").Replace(" ", "").Replace("!", "").ToLower
            ' The copy had operators, parentheses, spaces and ! removed and was lowercased, so
            ' splitting on ; yields bare tokens; for example "(SKU48 && build<19041) || SKU4"
            ' gives sku48, build<19041 and sku4.
            customSplitArray = Split(logicalExp, ";", , CompareMethod.Text)

            For Each element In customSplitArray
                ' Duplicates and the empty pieces between adjacent separators are skipped; every
                ' token starts as False.
                If Not derivedSplitArray.ContainsKey(element) And Not String.IsNullOrEmpty(element) Then
                    derivedSplitArray.Add(element, False)
                End If
            Next
            ' Only the token for the current SKU becomes True; other SKU tokens, service pack
            ' tokens and unknown tokens stay False. In the example, with OsSku 48, sku48 is True
            ' and sku4 False.
            If derivedSplitArray.ContainsKey("sku" & CInt(OsSku)) Then
                derivedSplitArray("sku" & CInt(OsSku)) = True
            End If
            ' The loop walks this copy so that values can be assigned in derivedSplitArray without
            ' enumerating the collection being changed.
            Dim dictionarySkuservicePack = New Dictionary(Of String, Boolean)(derivedSplitArray)
            For Each entry In dictionarySkuservicePack
                ' The specific forms are tested before plain build because build< and build>
                ' tokens also contain build. CheckIsExcludeDontExist returns False when the build
                ' condition holds, so the token gets the negation; in the example build<19041 with
                ' OsBuild 19000 becomes True.
                If entry.Key.Contains("build<") Then
                    Dim exclude As Boolean = CheckIsExcludeDontExist(entry.Key, "build<")
                    If derivedSplitArray.ContainsKey(entry.Key) Then derivedSplitArray(entry.Key) = Not exclude
                ElseIf entry.Key.Contains("build>") Then
                    Dim exclude As Boolean = CheckIsExcludeDontExist(entry.Key, "build>")
                    If derivedSplitArray.ContainsKey(entry.Key) Then derivedSplitArray(entry.Key) = Not exclude
                ElseIf entry.Key.Contains("build") Then
                    Dim exclude As Boolean = CheckIsExcludeDontExist(entry.Key, "build")
                    If derivedSplitArray.ContainsKey(entry.Key) Then derivedSplitArray(entry.Key) = Not exclude
                End If
            Next

            ' Substitution works on the original text, so !, &&, || and parentheses survive; only
            ' spaces are removed and case is lowered to match the lowercase tokens.
            logicalExp = OriginalLogicalExp.ToLower.Replace(" ", "")
            ' define list to set order
            Dim orderedAssetNames As New List(Of String)()

            For Each pair In derivedSplitArray
                orderedAssetNames.Add(pair.Key)
            Next

            ' SortedDictionary yields keys in ascending order; reversing puts a longer key before
            ' its prefix, for example sku48 before sku4, so replacing sku4 cannot cut into sku48.
            orderedAssetNames.Reverse()
            For Each key In orderedAssetNames
                ' Each key becomes "True" or "False" via Boolean.ToString; in the example the text
                ' becomes (True&&True)||False.
                If logicalExp.Contains(key) Then logicalExp = logicalExp.Replace(key, derivedSplitArray(key).ToString())
            Next
            ' In the example EvaluateBoolean reduces (1&&1)||0 to 1 and returns False, so the
            ' system counts as excluded.
            Return EvaluateBoolean(logicalExp)
        End Function

        ''' <summary>
        ''' Reduces a text of 1, 0, !, &amp;&amp;, || and parentheses by repeated string rewriting,
        ''' applying the first matching pattern in a fixed order each round. It returns False as
        ''' soon as any ;-separated part reduces to exactly 1, and True otherwise, matching the
        ''' exclusion meaning EvaluateLogicalExp needs.
        ''' </summary>
        Private Function EvaluateBoolean(ByVal logicalExp As String) As Boolean
            Dim BooltoStringSplitArr() As String
            ' The case-sensitive True and False match the capitalized output of Boolean.ToString
            ' used during substitution.
            logicalExp = logicalExp.Replace("True", "1").Replace("False", "0").Replace(" ", "")
            CommonFunction.PrintLog("Final Logical statement with boolean Value : " & logicalExp, True)
            ' Strips every recognized symbol; anything left, such as a token that was never
            ' substituted, makes the method return True (not excluded) without evaluating.
            Dim temp As String = logicalExp.Replace("&&", "").Replace("||", "").Replace("!", "").Replace("(", "").Replace(")", "").Replace(";", "").Replace("1", "").Replace("0", "")
            If Not String.IsNullOrEmpty(temp) Then
                Return True
            End If
            BooltoStringSplitArr = Split(logicalExp, ";", , CompareMethod.Text)
            ' Evaluate Each String in Array
            Try
                For Each item In BooltoStringSplitArr
                    ' Loops until one character remains or no pattern matches; every rewrite
                    ' shortens the text, so the loop ends. Worked steps: (1&&1)||0 becomes (1)||0,
                    ' then 1||0 through the (1) rule, then 1.
                    While item.Length > 1

                        If item.Contains("!1") Then
                            item = item.Replace("!1", "0")
                        ElseIf item.Contains("!0") Then
                            item = item.Replace("!0", "1")
                        ElseIf item.Contains("1&&1") Then
                            item = item.Replace("1&&1", "1")
                        ElseIf item.Contains("1&&0") Then
                            item = item.Replace("1&&0", "0")
                        ElseIf item.Contains("0&&1") Then
                            item = item.Replace("0&&1", "0")
                        ElseIf item.Contains("0&&0") Then
                            item = item.Replace("0&&0", "0")
                        ElseIf item.Contains("1||1") Then
                            item = item.Replace("1||1", "1")
                        ElseIf item.Contains("1||0") Then
                            item = item.Replace("1||0", "1")
                        ElseIf item.Contains("0||1") Then
                            item = item.Replace("0||1", "1")
                        ElseIf item.Contains("0||0") Then
                            item = item.Replace("0||0", "0")
                        ElseIf item.Contains("(1)") Then
                            item = item.Replace("(1)", "1")
                        ElseIf item.Contains("(0)") Then
                            item = item.Replace("(0)", "0")
                        Else
                            ' No pattern applies, for example with unbalanced parentheses; the
                            ' leftover text is not "1", so this part does not count as true.
                            Exit While
                        End If
                    End While
                    If item = "1" Then 'if Condition result is 1 then return false
                        Return False
                    End If
                Next
                Return True 'if Condition result is 0 then then return true
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Logs the system, runs CheckOsVersion against the term in the setup parameters and
        ''' returns True when it passes. On failure it builds a not-supported message; in
        ''' interactive mode with a warning configured the user may choose to continue, which
        ''' returns True; otherwise the message is shown or written for the controlling process and
        ''' the result is False. Exceptions are logged and give False.
        ''' </summary>
        Public Function CheckOsVersionEx(ByRef mainTemplateData As MainTemplateData) As Boolean
            Dim msgBoxText As String = String.Empty
            Dim continueRequestResult As Boolean
            Dim templateString As String
            Try
                ' setupsIniFile2
                Dim setupsIniFile2 As SetupsIni2 = mainTemplateData.Setupsini2
                ' resources
                Dim setupResources As Resources = mainTemplateData.Resources
                ' Function-name assignment; every exit path below ends in an explicit Return,
                ' which supplies the value the caller sees.
                CheckOsVersionEx = True

                ' Print Header and Information of current OS
                PrintOsInfos()
                ' Here we check for minimum OS request
                If CheckOsVersion(setupsIniFile2.Params) = False Then

                    'MessageBox-Text: "This Operating System is not supported. The following Operating Systems with [OS] are supported:"
                    msgBoxText = setupResources.GetResource(Resources.ResourceId.Msgnotsupportos)

                    ' The [OS] placeholder gets the OS name alone when there is no service pack
                    ' text or it is "0", otherwise the name followed by the service pack text.
                    If OsCsdVersion.Trim = "0" OrElse String.IsNullOrEmpty(OsCsdVersion) Then
                        templateString = msgBoxText.Replace("[OS]", _OsName.Trim & " ")
                        msgBoxText = CommonFunction.MakeMultipleLine(templateString) & Environment.NewLine
                    Else
                        templateString = msgBoxText.Replace("[OS]", _OsName.Trim & " " & OsCsdVersion.Trim & " ")
                        msgBoxText = CommonFunction.MakeMultipleLine(templateString) & Environment.NewLine
                    End If

                    templateString = msgBoxText.Replace("[OS]", _OsName.Trim & " " & OsCsdVersion.Trim & " ")
                    msgBoxText = CommonFunction.MakeMultipleLine(templateString) & Environment.NewLine

                    'MessageBox-Text: support OS
                    msgBoxText = msgBoxText & AllowedOs(setupsIniFile2.Params.ActualLanguageDepent.MsgSupportOs)


                    ' The continue prompt appears only when not silent and CheckOsWarning reports
                    ' a warning; the not-supported text built above is then replaced by the
                    ' warning resource.
                    If PublicInstances.PCommandline.SilentMode = False _
                       AndAlso CheckOsWarning(setupsIniFile2.Params) = True Then
                        msgBoxText = setupResources.GetResource(Resources.ResourceId.Osmsgwarning)

                        If OsCsdVersion.Trim = "0" OrElse String.IsNullOrEmpty(OsCsdVersion) Then
                            templateString = msgBoxText.Replace("[OS]", _OsName.Trim & " ")
                            msgBoxText = CommonFunction.MakeMultipleLine(templateString) & Environment.NewLine
                        Else
                            templateString = msgBoxText.Replace("[OS]", _OsName.Trim & " " & OsCsdVersion.Trim & " ")
                            msgBoxText = CommonFunction.MakeMultipleLine(templateString) & Environment.NewLine
                        End If

                        'MessageBox-Text: more text
                        msgBoxText = msgBoxText & Environment.NewLine & _
                                    setupResources.GetResource(Resources.ResourceId.Osmsgallowed) & Environment.NewLine & _
                                    AllowedOs(setupsIniFile2.Params.ActualLanguageDepent.MsgSupportOs)

                        'MessageBox-Text: continue question
                        msgBoxText = msgBoxText & Environment.NewLine & Environment.NewLine & _
                                    setupResources.GetResource(Resources.ResourceId.ContinueQuestion)

                        ' The second button (No) is the default, so pressing Enter declines; only
                        ' an explicit Yes sets continueRequestResult.
                        If CustomMessageBox.Show(msgBoxText, "Setup", MsgBoxStyle.YesNo, _
                                           System.Windows.Forms.MessageBoxIcon.Exclamation, MsgBoxStyle.DefaultButton2) _
                        = MsgBoxResult.Yes Then
                            continueRequestResult = True
                        End If

                    Else
                        'Silent mode or UnderSmcControlControl
                        If PublicInstances.PCommandline.UnderSmcControl Then
                            'Messagebox in UnicodeMessageWrite
                            SilentModeUnicode.WriteErrorGeneral(msgBoxText, True)
                        ElseIf PublicInstances.PCommandline.SilentMode = False Then
                            ' Interactive without a warning: an OK-only dialog. In silent mode
                            ' without UnderSmcControl nothing is shown, and only the log line
                            ' below records the outcome.
                            CustomMessageBox.Show(msgBoxText, "Setup", MsgBoxStyle.OkOnly, System.Windows.Forms.MessageBoxIcon.Hand, _
                            MsgBoxStyle.OkOnly)

                        End If

                    End If

                    ' Only a Yes answer lets setup continue; every other path logs and returns
                    ' False.
                    If continueRequestResult Then
                        CommonFunction.PrintLog("Version of Operating System not supported. The user want to proceed", True)
                    Else
                        CommonFunction.PrintLog("Version of Operating System not supported.", True)
                        Return False
                    End If

                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try


            Return True
        End Function
        ''' <summary>
        ''' Returns True when the running system appears in the warning list of its version, which
        ''' lets CheckOsVersionEx offer to continue. WarningGeneral forces True, versions after 10.0
        ''' always warn, and a version whose enable flag is off gives False. Within a version, a
        ''' listed service pack or a listed SKU each set the warning.
        ''' </summary>
        Public Function CheckOsWarning(iosTerm As IOsTerm) As Boolean
            Dim osWarning As Boolean
            Dim servicePackNumber As String = String.Empty
            Dim templateSku As String

            Try
                osWarning = False
                If iosTerm.Item.WarningGeneral = True Then
                    Return True
                End If

                ''Get Service Pack number
                If String.IsNullOrEmpty(OsCsdVersion) Then
                    servicePackNumber = "0"
                Else
                    ' Unlike CheckOsVersion, the service pack number here is the last character of
                    ' OsCsdVersion, for example "1" for text ending in 1.
                    servicePackNumber = Me.OsCsdVersion.Substring(Me.OsCsdVersion.Length - 1)
                End If
                ''Check OS Warning
                If OsMajorVersion = 6 AndAlso _OsMinorVersion = 0 Then
                    If IsOsServer() Then
                        If OsSystem = OsEnums.OsSystem.WinServer2008 Then
                            If iosTerm.Item.Win2008 Then
                                ' CheckIsExcludeDontExist returns False when the value is listed,
                                ' so the negation means listed; an empty warning list lists
                                ' nothing.
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008Warning, templateSku) Then
                                    osWarning = True
                                End If
                            End If
                        Else
                            If iosTerm.Item.Win2008x64 Then
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008x64Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008x64Warning, templateSku) Then
                                    osWarning = True
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 1 Then
                    If IsOsServer() Then
                        If iosTerm.Item.Win2008R2 Then
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Warning, servicePackNumber) Then
                                osWarning = True
                            End If
                            templateSku = "SKU" & CInt(OsSku)
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Warning, templateSku) Then
                                osWarning = True
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win7 Then
                            If iosTerm.Item.Win7Embedded AndAlso OsSku = OsEnums.OsSku.SkuEmbedded Then
                                ' Embedded systems use a substring search instead of whole-token
                                ' matching, and only the service pack is checked: the digit counts
                                ' as listed wherever it appears in the text.
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedWarning) AndAlso _
                                       iosTerm.Item.Win7EmbeddedWarning.IndexOf(servicePackNumber, StringComparison.OrdinalIgnoreCase) <> -1 Then
                                    osWarning = True
                                End If
                            ElseIf iosTerm.Item.Win7 AndAlso Not OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win7Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win7Warning, templateSku) Then
                                    osWarning = True
                                End If
                            ElseIf iosTerm.Item.Win7Embedded = False AndAlso OsSku = OsEnums.OsSku.SkuEmbedded Then
                                ' An embedded system whose embedded flag is off gets no warning.
                                osWarning = False
                            End If
                        Else
                            If iosTerm.Item.Win7EmbeddedX64 AndAlso OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedX64Warning) AndAlso _
                                       iosTerm.Item.Win7EmbeddedX64Warning.IndexOf(servicePackNumber, StringComparison.OrdinalIgnoreCase) <> -1 Then
                                    osWarning = True
                                End If
                            ElseIf iosTerm.Item.Win7X64 AndAlso Not OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win7X64Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win7X64Warning, templateSku) Then
                                    osWarning = True
                                End If
                            ElseIf iosTerm.Item.Win7EmbeddedX64 = False AndAlso OsSku = OsEnums.OsSku.SkuEmbedded Then
                                osWarning = False
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 2 Then
                    If IsOsServer() Then
                        If OsSystem = OsEnums.OsSystem.Win2012X64 AndAlso iosTerm.Item.Win2012 Then
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012Warning, servicePackNumber) Then
                                osWarning = True
                            End If
                            templateSku = "SKU" & CInt(OsSku)
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012Warning, templateSku) Then
                                osWarning = True
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win8 Then
                            If iosTerm.Item.Win8 Then
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8Warning, templateSku) Then
                                    osWarning = True
                                End If
                            End If
                        Else
                            If iosTerm.Item.Win8X64 Then
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8X64Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8X64Warning, templateSku) Then
                                    osWarning = True
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 3 Then
                    If IsOsServer() Then
                        If OsSystem = OsEnums.OsSystem.Win2012R2X64 AndAlso iosTerm.Item.Win2012R2 Then
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012R2Warning, servicePackNumber) Then
                                osWarning = True
                            End If
                            templateSku = "SKU" & CInt(OsSku)
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012R2Warning, templateSku) Then
                                osWarning = True
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win81 Then
                            If iosTerm.Item.Win81 Then
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win81Warning, servicePackNumber) Then
                                    osWarning = True
                                End If
                                templateSku = "SKU" & CInt(OsSku)
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win81Warning, templateSku) Then
                                    osWarning = True
                                End If
                            End If
                        ElseIf iosTerm.Item.Win81X64 Then
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win81X64Warning, servicePackNumber) Then
                                osWarning = True
                            End If
                            templateSku = "SKU" & CInt(OsSku)
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win81X64Warning, templateSku) Then
                                osWarning = True
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 10 And _OsMinorVersion = 0 Then
                    If IsOsServer() Then
                        ' 10.0 systems go to the helpers, which also take build ranges and logical
                        ' warning expressions into account.
                        osWarning = WinServerMajor10Minor0WarningCheck(iosTerm, servicePackNumber)
                    Else
                        osWarning = WinMajor10Minor0WarningCheck(iosTerm, servicePackNumber)
                    End If
                ElseIf (OsMajorVersion = 10 AndAlso _OsMinorVersion > 0) OrElse OsMajorVersion > 10 Then
                    ' Any version after 10.0 always warns.
                    osWarning = True
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Errors are logged and give no warning.
                osWarning = False
            End Try
            Return osWarning
        End Function
        ''' <summary>
        ''' For each 10.0 client family: with a non-empty plain warning list, a listed service pack,
        ''' a listed SKU or a matching build range from CheckIsBuildNumberHasWarning sets the
        ''' warning. With only a logical warning expression, the warning is set when
        ''' EvaluateLogicalExp returns False, meaning the expression is true for this system. A
        ''' disabled family gives False.
        ''' </summary>
        Private Function WinMajor10Minor0WarningCheck(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osWarning As Boolean = False

            If OsSystem = OsEnums.OsSystem.Win10 AndAlso iosTerm.Item.Win10 Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win10Warning) Then
                    If CheckIsExcludeDontExist(iosTerm.Item.Win10Warning, servicePackNumber) = False Then
                        osWarning = True
                    End If
                    If CheckIsExcludeDontExist(iosTerm.Item.Win10Warning, "SKU" & CInt(OsSku)) = False Then
                        osWarning = True
                    End If
                    ' The build range uses the family's warning list together with its Excluded
                    ' list; see CheckIsBuildNumberHasWarning.
                    If CheckIsBuildNumberHasWarning(iosTerm.Item.Win10Warning, iosTerm.Item.Win10Excluded) Then
                        osWarning = True
                    End If
                ElseIf String.IsNullOrEmpty(iosTerm.Item.Win10Warning) And Not String.IsNullOrEmpty(iosTerm.Item.Win10WarningLogicalOp) Then
                    ' EvaluateLogicalExp reports True for "expression false", so the negation
                    ' yields a warning exactly when the expression holds.
                    If Not EvaluateLogicalExp(iosTerm.Item.Win10WarningLogicalOp) Then
                        osWarning = True
                    End If
                End If
            ElseIf OsSystem = OsEnums.OsSystem.Win10X64 AndAlso iosTerm.Item.Win10X64 Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win10X64Warning) Then
                    If CheckIsExcludeDontExist(iosTerm.Item.Win10X64Warning, servicePackNumber) = False Then
                        osWarning = True
                    End If
                    If CheckIsExcludeDontExist(iosTerm.Item.Win10X64Warning, "SKU" & CInt(OsSku)) = False Then
                        osWarning = True
                    End If
                    If CheckIsBuildNumberHasWarning(iosTerm.Item.Win10X64Warning, iosTerm.Item.Win10x64Excluded) Then
                        osWarning = True
                    End If
                ElseIf String.IsNullOrEmpty(iosTerm.Item.Win10X64Warning) And Not String.IsNullOrEmpty(iosTerm.Item.Win10X64WarningLogicalOp) Then
                    If Not EvaluateLogicalExp(iosTerm.Item.Win10X64WarningLogicalOp) Then
                        osWarning = True
                    End If
                End If
            ElseIf OsSystem = OsEnums.OsSystem.Win11 AndAlso iosTerm.Item.Win11 Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win11Warning) Then
                    If CheckIsExcludeDontExist(iosTerm.Item.Win11Warning, servicePackNumber) = False Then
                        osWarning = True
                    End If
                    If CheckIsExcludeDontExist(iosTerm.Item.Win11Warning, "SKU" & CInt(OsSku)) = False Then
                        osWarning = True
                    End If
                    If CheckIsBuildNumberHasWarning(iosTerm.Item.Win11Warning, iosTerm.Item.Win11Excluded) Then
                        osWarning = True
                    End If
                ElseIf String.IsNullOrEmpty(iosTerm.Item.Win11Warning) And Not String.IsNullOrEmpty(iosTerm.Item.Win11WarningLogicalOp) Then
                    If Not EvaluateLogicalExp(iosTerm.Item.Win11WarningLogicalOp) Then
                        osWarning = True
                    End If
                End If
            End If
            Return osWarning
        End Function
        ''' <summary>
        ''' Same rules for the 10.0 server families; Win2016 has no empty-list test, which works
        ''' because an empty list reports nothing as listed, and no logical-expression form.
        ''' </summary>
        Private Function WinServerMajor10Minor0WarningCheck(iosTerm As IOsTerm, servicePackNumber As String) As Boolean
            Dim osWarning As Boolean = False

            If OsSystem = OsEnums.OsSystem.Win2016 AndAlso iosTerm.Item.Win2016 Then
                If CheckIsExcludeDontExist(iosTerm.Item.Win2016Warning, servicePackNumber) = False Then
                    osWarning = True
                End If
                If CheckIsExcludeDontExist(iosTerm.Item.Win2016Warning, "SKU" & CInt(OsSku)) = False Then
                    osWarning = True
                End If
                If CheckIsBuildNumberHasWarning(iosTerm.Item.Win2016Warning, iosTerm.Item.Win2016Excluded) Then
                    osWarning = True
                End If
            ElseIf OsSystem = OsEnums.OsSystem.Win2019 AndAlso iosTerm.Item.Win2019 Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win2019Warning) Then
                    If CheckIsExcludeDontExist(iosTerm.Item.Win2019Warning, servicePackNumber) = False Then
                        osWarning = True
                    End If
                    If CheckIsExcludeDontExist(iosTerm.Item.Win2019Warning, "SKU" & CInt(OsSku)) = False Then
                        osWarning = True
                    End If
                    If CheckIsBuildNumberHasWarning(iosTerm.Item.Win2019Warning, iosTerm.Item.Win2019Excluded) Then
                        osWarning = True
                    End If
                ElseIf String.IsNullOrEmpty(iosTerm.Item.Win2019Warning) And Not String.IsNullOrEmpty(iosTerm.Item.Win2019WarningLogicalOp) Then
                    If Not EvaluateLogicalExp(iosTerm.Item.Win2019WarningLogicalOp) Then
                        osWarning = True
                    End If
                End If
            ElseIf OsSystem = OsEnums.OsSystem.Win2022 AndAlso iosTerm.Item.Win2022 Then
                If Not String.IsNullOrEmpty(iosTerm.Item.Win2022Warning) Then
                    If CheckIsExcludeDontExist(iosTerm.Item.Win2022Warning, servicePackNumber) = False Then
                        osWarning = True
                    End If
                    If CheckIsExcludeDontExist(iosTerm.Item.Win2022Warning, "SKU" & CInt(OsSku)) = False Then
                        osWarning = True
                    End If
                    If CheckIsBuildNumberHasWarning(iosTerm.Item.Win2022Warning, iosTerm.Item.Win2022Excluded) Then
                        osWarning = True
                    End If
                ElseIf String.IsNullOrEmpty(iosTerm.Item.Win2022Warning) And Not String.IsNullOrEmpty(iosTerm.Item.Win2022WarningLogicalOp) Then
                    If Not EvaluateLogicalExp(iosTerm.Item.Win2022WarningLogicalOp) Then
                        osWarning = True
                    End If
                End If
            End If
            Return osWarning
        End Function
        ''' <summary>
        ''' Writes the cached system values to the setup log under a header; it only reads
        ''' properties set during construction and changes no state. The build is logged only for
        ''' 10.0.
        ''' </summary>
        Public Sub PrintOsInfos()
            ' Note: this function must be in use once at every setup startup
            Dim msg As String
            msg = "Current OS"
            CommonFunction.PrintLogHeader(msg, False)

            msg = "OS Name       : " & _OsName
            CommonFunction.PrintLog(msg, True)

            msg = "OS Major      : " & OsMajorVersion
            CommonFunction.PrintLog(msg, True)

            msg = "OS Minor      : " & _OsMinorVersion
            CommonFunction.PrintLog(msg, True)

            msg = "CSD Version   : " & OsCsdVersion
            CommonFunction.PrintLog(msg, True)

            msg = "Suite Mask    : " & _OsSuiteMask
            CommonFunction.PrintLog(msg, True)

            msg = "OS SP Major   : " & ServicePackMajor
            CommonFunction.PrintLog(msg, True)

            msg = "OS SP Minor   : " & _ServicePackMinor
            CommonFunction.PrintLog(msg, True)

            ' ProductType is logged as its numeric byte value.
            msg = "ProductType   : " & CStr(CByte(_OsProductType))
            CommonFunction.PrintLog(msg, True)

            msg = "SKU           : " & CInt(OsSku)
            CommonFunction.PrintLog(msg, True)

            ' Shows the same number as the SKU line, since OsSkuName is the numeric text.
            msg = "SKU Name      : " & OsSkuName
            CommonFunction.PrintLog(msg, True)

            ' Session of the current process, read at logging time rather than cached.
            msg = "SessionId     : " & Process.GetCurrentProcess.SessionId.ToString()
            CommonFunction.PrintLog(msg, True)

            If OsMajorVersion = 10 AndAlso _OsMinorVersion = 0 Then
                msg = "Build         : " & OsBuild
                CommonFunction.PrintLog(msg, True)
            End If
        End Sub

        ''' <summary>
        ''' Depends on OsProductType being set, which is why ReadSystemVersion assigns it before
        ''' calling SetOsProperties.
        ''' </summary>
        Private Function IsOsServer() As Boolean

            Dim isServer As Boolean
            If OsProductType = ApiNativeFunctions.ProductType.VerNtServer OrElse OsProductType = ApiNativeFunctions.ProductType.VerNtDomainController Then
                isServer = True
            Else
                isServer = False
            End If

            Return isServer
        End Function

        ''' <summary>
        ''' Formats the configured supported-OS text for the message box via MakeMultipleLine.
        ''' </summary>
        Private Shared Function AllowedOs(ByRef messageSupportedOs As String) As String
            Return CommonFunction.MakeMultipleLine(messageSupportedOs)
        End Function

        ''' <summary>
        ''' Derives a build-range warning from two lists: the build&gt; and build&lt; thresholds in
        ''' the warning list and the build&lt; threshold in the exclusion list, each read as 0 when
        ''' missing. Returns False when either list is empty, and on any error.
        ''' </summary>
        Public Function CheckIsBuildNumberHasWarning(warningValue As String, excludeValue As String) As Boolean
            Dim IsWarning As Boolean

            Try
                If Not String.IsNullOrEmpty(warningValue) AndAlso Not String.IsNullOrEmpty(excludeValue) Then
                    Dim buildNumbergreater As Double
                    Dim buildNumberless As Double
                    Dim buildNumberexclude As Double

                    buildNumbergreater = GetBuildNumber(warningValue, "build>")
                    buildNumberless = GetBuildNumber(warningValue, "build<")
                    buildNumberexclude = GetBuildNumber(excludeValue, "build<")
                    Dim buildNumber As String
                    buildNumber = OsBuild.ToString()
                    Dim bd As String
                    ' When the build> threshold has a fractional part, the current build is formed
                    ' as OsBuild.OsBuildSub so the update revision takes part; for example 19045
                    ' and 3803 give 19045.3803.
                    bd = buildNumbergreater.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    If Not bd.IndexOf(".") = -1 Then
                        buildNumber = OsBuild & "." & OsBuildSub
                    End If
                    Dim currentBuildNumber As Double
                    currentBuildNumber = Double.Parse(buildNumber, System.Globalization.CultureInfo.InvariantCulture)

                    ' A build< entry in both lists sets the warning without comparing the current
                    ' build.
                    If buildNumberexclude <> 0 AndAlso buildNumberless <> 0 Then
                        IsWarning = True
                    ElseIf buildNumbergreater <> 0 AndAlso buildNumberexclude <> 0 AndAlso currentBuildNumber < buildNumberexclude AndAlso _
                        currentBuildNumber > buildNumbergreater Then
                        ' Otherwise the warning needs build> in the warning list and build< in the
                        ' exclusion list, with the current build strictly between them; for
                        ' example build>19041 and build<22000 warn for build 19045 but not for
                        ' 19041.
                        IsWarning = True
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                IsWarning = False
            End Try
            Return IsWarning
        End Function

        ''' <summary>
        ''' Finds the first matchString followed by a number with an optional decimal part, ignoring
        ''' spaces and case; &lt; and &gt; have no special meaning in the pattern. For example
        ''' "SKU4; build&gt; 19041.5" with build&gt; gives 19041.5. No match returns Nothing, which
        ''' is 0 for Double, and callers treat 0 as absent.
        ''' </summary>
        Private Function GetBuildNumber(oSRelatedValues As String, matchString As String) As Double
            Dim fullText As String = oSRelatedValues.Replace(" ", "")
            Dim buildMatch As Match = Regex.Match(fullText, matchString & "(\d+(\.\d+)?)", RegexOptions.IgnoreCase)

            If buildMatch.Success Then
                Dim buildNumber As Double = Double.Parse(buildMatch.Groups(1).Value, System.Globalization.CultureInfo.InvariantCulture)
                Return buildNumber
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns False when the ;-separated excludeValue contains the searched value and True
        ''' otherwise; a Nothing or empty list returns True. The values build&lt;, build&gt; and
        ''' build switch to build comparisons against the first entry containing them: present when
        ''' the current build is below, above or equal to the entry's number. Any other searchString
        ''' must equal a whole entry, ignoring case.
        ''' </summary>
        Private Function CheckIsExcludeDontExist(ByRef excludeValue As String, ByRef searchString As String) As Boolean
            Dim excludeArray() As String
            Dim excludeEntry() As String
            Dim excludeVersionNumber() As String

            Try
                If Not String.IsNullOrEmpty(excludeValue) Then
                    excludeArray = Split(excludeValue, ";", , CompareMethod.Text)
                    ' Only the first entry containing build< is used, because the method returns
                    ' after it. Example: build<19041.1000 with OsBuild 19041 and OsBuildSub 500
                    ' has an equal main build and 500 below 1000, so False.
                    If String.Equals(searchString, "build<", StringComparison.OrdinalIgnoreCase) Then
                        For i As Integer = 0 To excludeArray.Length - 1
                            If Not String.IsNullOrEmpty(excludeArray(i)) AndAlso Not excludeArray(i).IndexOf(searchString, StringComparison.OrdinalIgnoreCase) = -1 Then
                                excludeEntry = Split(excludeArray(i), "<", , CompareMethod.Text)
                                If excludeEntry.Length > 1 Then
                                    If excludeEntry(1).IndexOf(".") = -1 Then
                                        If OsBuild < CInt(excludeEntry(1)) Then
                                            Return False
                                        End If
                                    Else
                                        excludeVersionNumber = excludeEntry(1).Split("."c)
                                        If OsBuild < CInt(excludeVersionNumber(0)) Then
                                            Return False
                                        ElseIf OsBuild = CInt(excludeVersionNumber(0)) AndAlso OsBuildSub < CInt(excludeVersionNumber(1)) Then
                                            Return False
                                        End If
                                    End If
                                End If
                                ' The entry did not apply to this build, or had nothing after <;
                                ' later build< entries are not examined.
                                Return True
                            End If
                        Next
                    ElseIf String.Equals(searchString, "build>", StringComparison.OrdinalIgnoreCase) Then
                        For i As Integer = 0 To excludeArray.Length - 1
                            If Not String.IsNullOrEmpty(excludeArray(i)) AndAlso Not excludeArray(i).IndexOf(searchString, StringComparison.OrdinalIgnoreCase) = -1 Then
                                excludeEntry = Split(excludeArray(i), ">", , CompareMethod.Text)
                                If excludeEntry.Length > 1 Then
                                    If excludeEntry(1).IndexOf(".") = -1 Then
                                        If OsBuild > CInt(excludeEntry(1)) Then
                                            Return False
                                        End If
                                    Else
                                        excludeVersionNumber = excludeEntry(1).Split("."c)
                                        If OsBuild > CInt(excludeVersionNumber(0)) Then
                                            Return False
                                        ElseIf OsBuild = CInt(excludeVersionNumber(0)) AndAlso OsBuildSub > CInt(excludeVersionNumber(1)) Then
                                            Return False
                                        End If
                                    End If
                                End If
                                ' Mirror of the build< case: the first build> entry applies when
                                ' the current build, with sub-build for dotted numbers, is above
                                ' it.
                                Return True
                            End If
                        Next
                    ElseIf String.Equals(searchString, "build", StringComparison.OrdinalIgnoreCase) Then
                        Dim item As String
                        For i As Integer = 0 To excludeArray.Length - 1
                            If Not String.IsNullOrEmpty(excludeArray(i)) AndAlso Not excludeArray(i).IndexOf(searchString, StringComparison.OrdinalIgnoreCase) = -1 Then
                                ' Removes the word so the remainder is the number, for example
                                ' build19045.3803 becomes 19045.3803, compared for equality with
                                ' OsBuild and OsBuildSub.
                                item = excludeArray(i).Replace("build", "")
                                If Not item.IndexOf(".") = -1 Then
                                    excludeVersionNumber = item.Split("."c)
                                    If OsBuild = CInt(excludeVersionNumber(0)) AndAlso OsBuildSub = CInt(excludeVersionNumber(1)) Then
                                        Return False
                                    End If
                                Else
                                    If OsBuild = CInt(item) Then
                                        Return False
                                    End If
                                End If

                                Return True
                            End If
                        Next
                    Else
                        For i As Integer = 0 To excludeArray.Length - 1
                            ' Plain values such as SKU48 or a service pack number must equal a
                            ' whole entry; a substring of an entry does not count.
                            If String.Equals(excludeArray(i), searchString, StringComparison.OrdinalIgnoreCase) Then
                                Return False
                            End If
                        Next
                    End If
                End If
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Errors, such as a non-numeric build number in CInt, are logged and reported as
                ' not listed.
                Return True
            End Try
        End Function

        ''' <summary>
        ''' Decides an Allowed list: tokens containing SKU go to a SKU list, SP&gt;n and SP&lt;n set
        ''' service pack bounds, tokens naming embedded, home or n-edition are set aside as
        ''' editions, and every other token is a plain service pack number. The system passes when
        ''' ServicePackMajor is a listed number or lies beyond a bound; SKU tokens then override
        ''' that when no bound is present. Errors give False.
        ''' </summary>
        Private Function IsOsAllowedOk(ByRef allowed As String) As Boolean
            Dim arrayString As New ArrayString
            Dim arrayStringAllowOs As New ArrayString
            Dim arrayStringSku As New ArrayString
            Dim arrayStringEditions As New ArrayString
            Dim ResultAllowedVer As Boolean
            ' -1 marks a bound that is not configured.
            Dim ServicePackValueGreater As Integer = -1
            Dim ServicePackValueLess As Integer = -1
            Try
                arrayString.Add(allowed, ";")
                For i As Integer = 0 To arrayString.Count - 1
                    If arrayString.Item(i).IndexOf("SKU", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        arrayStringSku.AddWithExistTest(arrayString.Item(i))
                    ElseIf arrayString.Item(i).IndexOf("SP>", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        ' Substring(3) takes everything after the first three characters, so the
                        ' token must start with SP>; for example SP>1 yields 1.
                        ServicePackValueGreater = CShort(arrayString.Item(i).Substring(3))
                    ElseIf arrayString.Item(i).IndexOf("SP<", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        ServicePackValueLess = CShort(arrayString.Item(i).Substring(3))
                    ElseIf Not arrayString.Item(i).IndexOf("embedded", StringComparison.OrdinalIgnoreCase) = -1 Then
                        arrayStringEditions.AddWithExistTest(arrayString.Item(i))
                    ElseIf Not arrayString.Item(i).IndexOf("home", StringComparison.OrdinalIgnoreCase) = -1 Then
                        ' Windows 10 Home Edition
                        arrayStringEditions.AddWithExistTest(arrayString.Item(i))
                    ElseIf Not arrayString.Item(i).IndexOf("n-edition", StringComparison.OrdinalIgnoreCase) = -1 Then
                        ' Windows 10 N Edition
                        arrayStringEditions.AddWithExistTest(arrayString.Item(i))
                    Else
                        arrayStringAllowOs.AddWithExistTest(arrayString.Item(i))
                    End If
                Next

                ' ServicePackMajor is looked up among the plain tokens; a result other than -1
                ' means it is listed.
                If arrayStringAllowOs.FindString(ServicePackMajor) <> -1 Then
                    ResultAllowedVer = True
                End If

                ' Exist Greater found
                If ResultAllowedVer = False Then
                    If ServicePackValueGreater <> -1 Then
                        ' Strict comparison: SP>1 accepts service pack 2 and above, not 1.
                        If ServicePackValueGreater < ServicePackMajor Then
                            ResultAllowedVer = True
                        End If
                    End If
                End If

                ' Exist Less found
                If ResultAllowedVer = False Then
                    If ServicePackValueLess <> -1 Then
                        ' Strict comparison: SP<2 accepts service packs 0 and 1.
                        If ServicePackValueLess > ServicePackMajor Then
                            ResultAllowedVer = True
                        End If
                    End If
                End If

                ''SKU version checks for Win7 For Win 8 and Win8.1 SKU version Checks are done in PerMachineCheck
                If OsMajorVersion >= 6 Then
                    'Check if SKU-Entries are existing
                    If arrayStringSku.Count > 0 AndAlso ServicePackValueGreater = -1 AndAlso ServicePackValueLess = -1 Then
                        ' With SKU tokens and no SP bound, the SKU alone decides and overrides a
                        ' service pack match; for example "0;SKU48" with SKU 4 gives False even on
                        ' service pack 0.
                        If arrayStringSku.FindString("SKU" & CInt(OsSku)) <> -1 Then
                            ResultAllowedVer = True
                        Else
                            ResultAllowedVer = False
                        End If
                    End If
                End If

                Return ResultAllowedVer
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Fills the version properties from Environment.OSVersion and an OsVersion instance, then
        ''' calls SetOsProperties, which needs the version numbers, OsBuild, OsProductType and
        ''' OsArchitectur set first. Any exception is logged and leaves the remaining properties at
        ''' their defaults.
        ''' </summary>
        Private Sub ReadSystemVersion()
            Dim osv As New OsVersion
            Dim osDescription As String = String.Empty
            Try
                ' from .Net, in detail from System.Environment.Osversion
                OsMajorVersion = Environment.OSVersion.Version.Major
                OsMinorVersion = Environment.OSVersion.Version.Minor
                OsBuild = Environment.OSVersion.Version.Build
                OsCsdVersion = osv.ServicePack
                OsSuiteMask = CInt(osv.Mask)
                OsProductType = osv.Product
                ServicePackMajor = osv.ServicePack
                OsSku = osv.SKU
                OsArchitectur = osv.Platform
                CommonFunction.PrintLog("Architectur=" & OsArchitectur.ToString(), True)
                If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                    Is64BitOs = True
                End If
                ' Collapses edition words doubled with two spaces, so "Windows 7 Professional
                ' Professional" becomes "Windows 7 Professional"; this text is the OsName shown in
                ' logs and messages.
                osDescription = osv.Description.Replace("Professional  Professional", "Professional")
                osDescription = osDescription.Replace("Ultimate  Ultimate", "Ultimate")
                osDescription = osDescription.Replace("Enterprise  Enterprise", "Enterprise")

                OsName = osDescription
                ' Must come last, after all fields it classifies from are assigned.
                SetOsProperties()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Classifies the version into OsSystem from major and minor version, IsOsServer and
        ''' OsArchitectur; for 10.0 it also reads the update revision into OsBuildSub, appends it to
        ''' OsName and splits by build number. Versions outside 6.0 to 6.3 and 10.0 leave OsSystem
        ''' unchanged. Errors are logged.
        ''' </summary>
        Private Sub SetOsProperties()
            Try
                ' A 6.0 client gets no OsSystem value, and CheckOsVersion has no client path for
                ' 6.0.
                If OsMajorVersion = 6 AndAlso OsMinorVersion = 0 Then
                    If IsOsServer() Then
                        OsSystem = OsEnums.OsSystem.WinServer2008
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                            OsSystem = OsEnums.OsSystem.WinServer2008X64
                        End If
                    End If

                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 1 Then
                    If IsOsServer() Then
                        OsSystem = OsEnums.OsSystem.WinServer2008R2X64
                    Else
                        OsSystem = OsEnums.OsSystem.Win7
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                            OsSystem = OsEnums.OsSystem.Win7X64
                        End If
                    End If
                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 2 Then
                    If IsOsServer() Then
                        OsSystem = OsEnums.OsSystem.Win2012X64
                    Else
                        OsSystem = OsEnums.OsSystem.Win8
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                            OsSystem = OsEnums.OsSystem.Win8X64
                        End If
                    End If
                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 3 Then
                    If IsOsServer() Then
                        OsSystem = OsEnums.OsSystem.Win2012R2X64
                    Else
                        OsSystem = OsEnums.OsSystem.Win81
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                            OsSystem = OsEnums.OsSystem.Win81X64
                        End If
                    End If
                ElseIf OsMajorVersion = 10 AndAlso _OsMinorVersion = 0 Then
                    ' For example OsName "Windows 10 Pro" with UBR 3803 becomes "Windows 10
                    ' Pro.3803".
                    OsBuildSub = GetSubBuild()
                    OsName = OsName & "." & OsBuildSub
                    If IsOsServer() Then
                        ' Server builds 20348 and above map to Win2022, 17623 to 20347 to Win2019,
                        ' anything lower to Win2016; the server checks dispatch on these values.
                        If OsBuild >= 20348 Then
                            OsSystem = OsEnums.OsSystem.Win2022
                        ElseIf OsBuild >= 17623 AndAlso OsBuild < 20348 Then
                            OsSystem = OsEnums.OsSystem.Win2019
                        Else
                            OsSystem = OsEnums.OsSystem.Win2016
                        End If
                    Else
                        ' Clients from build 22000 map to Win11 regardless of architecture; lower
                        ' builds map to Win10 or, on X64, Win10X64.
                        If OsBuild >= 22000 Then
                            OsSystem = OsEnums.OsSystem.Win11
                        Else
                            OsSystem = OsEnums.OsSystem.Win10
                            If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                                OsSystem = OsEnums.OsSystem.Win10X64
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the UBR value under CurrentVersion, first after SetRegView(False) and, if that
        ''' yields nothing, again after SetRegView(True). A missing value returns 0, and any error,
        ''' including CInt on non-numeric text, is logged and also returns 0.
        ''' </summary>
        Private Function GetSubBuild() As Integer
            Dim regAccess = New Registry(Registry.RegView.ModeSameAsApplication)
            Try
                regAccess.SetRegPath("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", _
                    RegistryEx.MsiRootKey.LocalMachine)
                regAccess.SetRegView(False)
                Dim valueSub = regAccess.GetValue(Of String)("UBR", Nothing)
                If String.IsNullOrEmpty(valueSub) Then
                    ' The path is set again before switching the view, so the second read uses the
                    ' same key under the other view.
                    regAccess.SetRegPath("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", _
                        RegistryEx.MsiRootKey.LocalMachine)
                    regAccess.SetRegView(True)
                    valueSub = regAccess.GetValue(Of String)("UBR", Nothing)
                End If
                If String.IsNullOrEmpty(valueSub) Then
                    Return 0
                End If
                Return CInt(valueSub)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return 0
            End Try
        End Function
#End Region
    End Class
End Namespace
