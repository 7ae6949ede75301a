' Detects the running Windows version when the object is created and decides whether setup may run
' on it. The constructor reads the version numbers, service pack, product type, SKU and
' architecture, then maps the major and minor version, the server product type and an X64
' architecture to one OsSystem value; on 10.0 it also adds a sub-build read from the registry.
' CheckOsVersionEx ties the checks together: it logs the detected values, runs CheckOsVersion
' against the per-OS settings and, if that fails, uses CheckOsWarning to choose between a hard
' stop and a Yes/No question. Both checks read semicolon-separated allowed, exclude and warning
' lists through the shared helpers at the end of the class, so the version fields must be filled
' before any check runs.
#Region "Imports"

Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.Sia.Engine
Imports Siemens.Automation.Setup.Sia.Engine.Environ
#End Region

Namespace SystemClass
    ''' <summary>
    ''' Extension for OS Functions
    ''' </summary>
    ''' <remarks></remarks>
    Friend NotInheritable Class OsExtensions

        ''' <summary>
        ''' OS SKU
        ''' </summary>
        ''' <remarks></remarks>
        Private _osSku As OsEnums.OsSku
        Private _siaOs As OS

        ''' <summary>
        ''' Set to True only when the architecture reported by the version helper is X64; it stays
        ''' False otherwise, including when reading the version fails part way.
        ''' </summary>
        Public Property Is64BitOs As Boolean
        Public Property Is64BitOsHost As Boolean
        ''' <summary>
        ''' Also picks the 64-bit variant of OsSystem in SetOsProperties, so ReadSystemVersion fills
        ''' it before that call.
        ''' </summary>
        Public Property OsArchitectur As OsEnums.OsArchitectur
        Public Property OsCharacter As OsEnums.OsCharacter
        ''' <summary>
        ''' Filled from the service pack value as text. Empty counts as service pack "0" in both
        ''' checks. CheckOsWarning takes its last character as the service pack, and
        ''' CheckOsVersionEx leaves it out of the message when it equals "0".
        ''' </summary>
        Public Property OsCsdVersion As String = String.Empty
        ''' <summary>
        ''' SetOsProperties assigns this only for versions 6.0 to 6.3 and 10.0; for any other
        ''' version it keeps its default, and the checks do not read it in those cases.
        ''' </summary>
        Public Property OsSystem As OsEnums.OsSystem
        Public Property OsIsMui As Boolean
        ''' <summary>
        ''' Read from Environment.OSVersion. Together with OsMinorVersion it selects the branch in
        ''' SetOsProperties, CheckOsVersion and CheckOsWarning, and a value below 6 makes OsSku
        ''' report Undefined.
        ''' </summary>
        Public Property OsMajorVersion As Integer
        ''' <summary>
        ''' Compared against build&lt; limits in exclude lists and, together with OsBuildSub,
        ''' against build ranges in warning lists.
        ''' </summary>
        Public Property OsBuild As Integer
        ''' <summary>
        ''' Filled only on version 10.0, from the registry value read by GetSubBuild. It stays 0 on
        ''' other versions or when that value can't be parsed, so a dotted build limit then compares
        ''' the sub-build only when the main builds are equal.
        ''' </summary>
        Public Property OsBuildSub As Integer
        Public Property OsMajorVersionHost As Integer
        Public Property OsMinorVersion As Integer
        Public Property OsName As String = String.Empty
        ''' <summary>
        ''' IsOsServer treats both the server and the domain controller product types as server, and
        ''' that choice selects the server branches in SetOsProperties and in both checks.
        ''' </summary>
        Public Property OsProductType As ApiNativeFunctions.ProductType
        ''' <summary>
        ''' Filled from the version helper's mask and written to the log by PrintOsInfos.
        ''' </summary>
        Public Property OsSuiteMask As Integer

        ''' <summary>
        ''' Return OS SKU
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OsSku() As OsEnums.OsSku
            Get
                ' SKU data is only reported for major version 6 and later. Older systems always
                ' get Undefined, whatever the setter stored, so every SKU token built from it on
                ' such systems is the same.
                If OsMajorVersion < 6 Then
                    Return OsEnums.OsSku.Undefined
                Else
                    Return _osSku
                End If
            End Get
            Set(ByVal value As OsEnums.OsSku)
                _osSku = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the enum through VB's implicit conversion to String, which gives the underlying
        ''' number and not the member name. The "SKU" &amp; OsSku tokens used by the checks are
        ''' built the same way, e.g. "SKU" followed by that number.
        ''' </summary>
        Public ReadOnly Property OsSkuName() As String
            Get
                Return OsSku
            End Get
        End Property

        ''' <summary>
        ''' Filled from the same service pack value as OsCsdVersion, converted to Integer.
        ''' CheckOsVersion and IsOsAllowedOk compare against it, while CheckOsWarning uses the last
        ''' character of OsCsdVersion instead.
        ''' </summary>
        Public Property ServicePackMajor() As Integer

        Public Property ServicePackMinor() As Integer
        ''' <summary>
        ''' Check OS
        ''' </summary>
        ''' <param name="iosTerm">Interface</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckOsVersion(ByVal iosTerm As IOsTerm) As Boolean

            ' Starts False, so any path that never sets it rejects the OS. That covers an OS whose
            ' enabling flag is off, an excluded SKU or service pack, and a version that no branch
            ' handles.
            Dim isCheckOsOkFalg As Boolean
            Dim servicePack As String = String.Empty

            Try
                ' A global switch skips every rule and accepts the OS as it is.
                If PublicVariable.PIsNoOsCheck Then
                    Return True
                End If

                ' An empty CSD version counts as service pack 0. Otherwise the integer
                ' ServicePackMajor is turned into text, e.g. 2 becomes "2", so it can be matched
                ' against a whole entry of an exclude list.
                If String.IsNullOrEmpty(OsCsdVersion) Then
                    servicePack = "0"
                Else
                    servicePack = ServicePackMajor
                End If

                ' Every version branch follows the same rule. The OS must first be enabled by its
                ' flag. A non-empty Allowed list then decides on its own through IsOsAllowedOk.
                ' Otherwise the OS passes when the Exclude list is empty, or when it contains
                ' neither the SKU token nor the service pack text. Example: Exclude "SKU4;1"
                ' rejects an OS whose SKU number is 4, and also any OS on service pack 1.
                If OsMajorVersion = 6 And _OsMinorVersion = 0 Then
                    ' Server and domain controller product types use the Server 2008 settings. The
                    ' split between the 32-bit and 64-bit settings then follows the OsSystem value
                    ' set by SetOsProperties.
                    If IsOsServer() Then
                        ' WinServer2008 to which sku
                        If OsSystem = OsEnums.OsSystem.WinServer2008 Then

                            If iosTerm.Item.Win2008 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win2008Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win2008Allowed)
                                Else
                                    ' OrElse short-circuits, so an empty Exclude list accepts the
                                    ' OS without any lookup. With a non-empty list, both the SKU
                                    ' token and the service pack must be absent for the OS to
                                    ' pass.
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2008Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win2008Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2008Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' WinServer2008X64 to which sku
                            If iosTerm.Item.Win200864 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win200864Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win200864Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win200864Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win200864Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win200864Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' WinVista to which sku
                        If OsSystem = OsEnums.OsSystem.WinVista Then
                            If iosTerm.Item.WinVista Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.WinVistaAllowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.WinVistaAllowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.WinVistaExclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.WinVistaExclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.WinVistaExclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' WinVista64 to which sku
                            If iosTerm.Item.WinVista64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.WinVista64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.WinVista64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.WinVista64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.WinVista64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.WinVista64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If

                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 1 Then
                    ' Same pattern as the 6.0 group, using the Server 2008 R2 settings for servers
                    ' and the Win7 settings for clients.
                    If IsOsServer() Then
                        If OsSystem = OsEnums.OsSystem.WinServer2008R2 Then
                            If iosTerm.Item.Win2008R2 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win2008R2Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win2008R2Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2008R2Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' WinServer2008R2X64 to which sku
                            If iosTerm.Item.Win2008R2X64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win2008R2X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win2008R2X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2008R2X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win2008R2X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2008R2X64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win7 Then
                            ' The plain Win7 settings apply only to non-embedded SKUs. An embedded
                            ' SKU falls through to the Win7Embedded settings, and if those are off
                            ' the OS stays rejected. Both operands of And are plain reads.
                            If iosTerm.Item.Win7 And OsSku <> OsEnums.OsSku.SkuEmbedded Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win7Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win7Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win7Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win7Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            ElseIf iosTerm.Item.Win7Embedded And OsSku = OsEnums.OsSku.SkuEmbedded Then
                                ' Reached only for an embedded SKU whose embedded flag is set, so
                                ' its own Allowed and Exclude lists decide.
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedAllowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win7EmbeddedAllowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedExclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedExclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedExclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' Win7X64
                            If iosTerm.Item.Win7X64 And OsSku <> OsEnums.OsSku.SkuEmbedded Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win7X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win7X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win7X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win7X64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            ElseIf iosTerm.Item.Win7EmbeddedX64 And OsSku = OsEnums.OsSku.SkuEmbedded Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedX64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win7EmbeddedX64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedX64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedX64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win7EmbeddedX64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 2 Then
                    If IsOsServer() Then
                        ' SetOsProperties always maps a 6.2 server to Win2012X64, so servers
                        ' normally pass this test. This version group has no 32-bit server entry.
                        If OsSystem = OsEnums.OsSystem.Win2012X64 Then
                            ' Win2012X64
                            If iosTerm.Item.Win2012X64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win2012X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win2012X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2012X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win2012X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2012X64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win8 Then
                            ' Win8
                            If iosTerm.Item.Win8 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win8Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win8Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win8Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win8Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win8Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' Win8X64
                            If iosTerm.Item.Win8X64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win8X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win8X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win8X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win8X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win8X64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If

                        End If
                    End If
                ElseIf OsMajorVersion = 6 And _OsMinorVersion = 3 Then
                    If IsOsServer() Then
                        ' As with 6.2, a 6.3 server always gets the single 64-bit Win2012R2X64
                        ' value from SetOsProperties.
                        If OsSystem = OsEnums.OsSystem.Win2012R2X64 Then
                            ' Win2012R2X64
                            If iosTerm.Item.Win2012R2X64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win2012R2X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win2012R2X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win2012R2X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win2012R2X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2012R2X64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win81 Then
                            ' Win81
                            If iosTerm.Item.Win81 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win81Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win81Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win81Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win81Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win81Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' Win81X64
                            If iosTerm.Item.Win81X64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win81X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win81X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win81X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win81X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win81X64Exclude, servicePack)) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If

                        End If
                    End If

                ElseIf OsMajorVersion = 10 And _OsMinorVersion = 0 Then
                    If IsOsServer() Then
                        ' The Win2016 flag is tested in the same condition, so a disabled flag
                        ' leaves the result False just as a different OsSystem value would.
                        If OsSystem = OsEnums.OsSystem.Win2016 AndAlso iosTerm.Item.Win2016 Then
                            ' Win2016
                            If Not String.IsNullOrEmpty(iosTerm.Item.Win2016Allowed) Then
                                isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win2016Allowed)
                            Else
                                ' Version 10.0 adds a build rule. CheckIsExcludeDontExist with
                                ' "build<" rejects the OS when the first build< entry in the
                                ' Exclude list is above the running build, e.g. build<17763
                                ' rejects build 17134.
                                If String.IsNullOrEmpty(iosTerm.Item.Win2016Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win2016Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2016Exclude, servicePack) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win2016Exclude, "build<")) Then
                                    isCheckOsOkFalg = True
                                End If
                            End If
                        End If
                    Else
                        If OsSystem = OsEnums.OsSystem.Win10 Then
                            ' Win10
                            If iosTerm.Item.Win10 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win10Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win10Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win10Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win10Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win10Exclude, servicePack) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win10Exclude, "build<")) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If
                        Else
                            ' Win10X64
                            If iosTerm.Item.Win10X64 Then
                                If Not String.IsNullOrEmpty(iosTerm.Item.Win10X64Allowed) Then
                                    isCheckOsOkFalg = IsOsAllowedOk(iosTerm.Item.Win10X64Allowed)
                                Else
                                    If String.IsNullOrEmpty(iosTerm.Item.Win10X64Exclude) OrElse (CheckIsExcludeDontExist(iosTerm.Item.Win10X64Exclude, "SKU" & OsSku) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win10X64Exclude, servicePack) AndAlso CheckIsExcludeDontExist(iosTerm.Item.Win10X64Exclude, "build<")) Then
                                        isCheckOsOkFalg = True
                                    End If
                                End If
                            End If

                        End If
                    End If

                Else
                    ' Versions newer than 10.0 are accepted without reading any setting. Every
                    ' other version that reaches this point, e.g. 5.x or 6.4, keeps False.
                    If (OsMajorVersion = 10 AndAlso _OsMinorVersion > 0) OrElse OsMajorVersion > 10 Then
                        isCheckOsOkFalg = True
                    End If
                End If
            Catch ex As Exception
                ' Any exception is logged and the OS is treated as unsupported.
                Call PrintLogError("OsExtensions", "CheckOSVersion", "", Nothing)
                isCheckOsOkFalg = False
            End Try

            Return isCheckOsOkFalg
        End Function
        ''' <summary>
        ''' Check OS
        ''' </summary>
        ''' <param name="mainTemplateData"></param>
        ''' <returns>result</returns>
        ''' <remarks></remarks>
        Public Function CheckOsVersionEx(ByRef mainTemplateData As MainTemplateData) As Boolean

            Dim resultOsCheck As Boolean
            Dim show As String = String.Empty
            Dim messageOsCheck As String = String.Empty
            Dim msgTmpPos As Integer
            Dim msgTmpPosEnd As Integer
            Dim userDecision As Boolean

            Try
                ' Setupsini serves as the IOsTerm settings for CheckOsVersion and CheckOsWarning,
                ' and it also supplies the supported-OS text for the message.
                Dim setupsini = mainTemplateData.Setupsini
                Dim localResources = mainTemplateData.Resources

                ' Starts True so a passing check returns without showing any message. It is reset
                ' below only when the check fails and the user did not choose to continue.
                resultOsCheck = True
                ' Logs the detected values before the check runs, so they appear in the log even
                ' when the check fails.
                PrintOsInfos()

                If Not CheckOsVersion(setupsini) Then

                    ' The not-supported text is expected to contain a pair of '%' signs marking
                    ' where the OS name goes.
                    show = localResources.GetResource(Resources.ResourceId.Msgnotsupportos)

                    ' The message is built from the text before the first '%' (dropping the
                    ' character just before it), then the trimmed OS name and, unless the CSD text
                    ' is "0", the CSD text. The text after the second '%' follows. Example: "Setup
                    ' on %OS% stops" contributes "Setup on" and " stops". With no '%',
                    ' messageOsCheck stays empty. A '%' as the first character makes Substring
                    ' throw, and the catch then returns False.
                    msgTmpPos = show.IndexOf("%", StringComparison.OrdinalIgnoreCase)
                    If Not msgTmpPos = -1 Then
                        msgTmpPosEnd = show.IndexOf("%", msgTmpPos + 1, StringComparison.OrdinalIgnoreCase)
                        messageOsCheck = show.Substring(0, msgTmpPos - 1)

                        If OsCsdVersion = "0" Then
                            messageOsCheck = messageOsCheck & _OsName.Trim() & " "
                        Else
                            messageOsCheck = messageOsCheck & _OsName.Trim() & " " & OsCsdVersion.Trim() & " "
                        End If

                        ' MakeMultipleLine wraps the joined text, and the trailing newline
                        ' separates it from the supported-OS list. On 10.0 the name already ends
                        ' with the sub-build that SetOsProperties appended.
                        messageOsCheck = MakeMultipleLine(messageOsCheck & show.Substring(msgTmpPosEnd + 1)) & Environment.NewLine
                    End If
                    ' If the resource had no '%' pair, only the supported-OS list is shown.
                    show = messageOsCheck & AllowedOs(setupsini.MsgSupportedOs)
                    ' The continue question is offered only in interactive mode and only when
                    ' CheckOsWarning finds a warning rule for this OS. Silent runs and OSes
                    ' without a warning rule get the hard stop in the Else branch.
                    If Not PublicInstances.PCommandline.SilentMode AndAlso CheckOsWarning(setupsini) Then

                        ' Same substitution as above, using the warning text. If this text has no
                        ' '%', the message built from the not-supported text is kept.
                        show = localResources.GetResource(Resources.ResourceId.Osmsgwarning)

                        msgTmpPos = show.IndexOf("%", StringComparison.OrdinalIgnoreCase)
                        If Not msgTmpPos = -1 Then
                            msgTmpPosEnd = show.IndexOf("%", msgTmpPos + 1, StringComparison.OrdinalIgnoreCase)
                            messageOsCheck = show.Substring(0, msgTmpPos - 1)

                            If OsCsdVersion = "0" Then
                                messageOsCheck = messageOsCheck & _OsName.Trim() & " "
                            Else
                                messageOsCheck = messageOsCheck & _OsName.Trim() & " " & OsCsdVersion.Trim() & " "
                            End If

                            messageOsCheck = MakeMultipleLine(messageOsCheck & show.Substring(msgTmpPosEnd + 1)) & Environment.NewLine
                        End If
                        ' The layout is the OS line, a blank line, the allowed-OS heading, the
                        ' supported-OS list, and then the continue question added below.
                        show = $"{messageOsCheck}{Environment.NewLine}{localResources.GetResource(Resources.ResourceId.Osmsgallowed)}{Environment.NewLine}{AllowedOs(setupsini.MsgSupportedOs)}"

                        show &= Environment.NewLine & Environment.NewLine & localResources.GetResource(Resources.ResourceId.ContinueQuestion)
                        ' DefaultButton2 makes No the default, so pressing Enter refuses to
                        ' continue; only an explicit Yes sets userDecision.
                        If MessageFunction.Msg(show, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Setup", "", 0, -1, False) = MsgBoxResult.Yes Then
                            userDecision = True
                        End If
                    Else
                        ' Under SMC control the text goes to the silent-mode error output instead
                        ' of a dialog. With no user decision, the result then becomes False.
                        If PublicInstances.PCommandline.UnderSmcControl Then
                            PublicInstances.PSilentMode.WriteErrorGeneral(show)
                        Else
                            MessageFunction.Msg(show, MsgBoxStyle.Critical, "Setup", "", 0, -1, False)
                        End If

                    End If
                    ' Only an explicit Yes keeps the result True. The hard-stop paths and a No
                    ' answer both end with False.
                    If userDecision Then
                        PrintLog("Version of Operating System not supported. The user want to proceed")
                    Else
                        PrintLog("Version of Operating System not supported.")

                        resultOsCheck = False
                    End If
                End If
            Catch ex As Exception
                ' Any exception, for example from the message substitution, is logged and setup is
                ' treated as not allowed to continue.
                Call PrintLogError("OsExtensions", "CheckOSVersionEx", "", Nothing)
                resultOsCheck = False
            End Try

            Return resultOsCheck
        End Function



        ''' <summary>
        ''' Decides whether an OS that failed CheckOsVersion may be offered the continue question.
        ''' It returns True when the general warning switch is set, when the OS's Warning list names
        ''' its service pack or SKU, when a 10.0 build falls in a warning build range, or for
        ''' versions above 10.0. Unlike CheckOsVersion it ignores the enabling flags. From 6.1 on, a
        ''' SKU match in the Warning list usually counts only when the service pack is not in the
        ''' Exclude list.
        ''' </summary>
        Public Function CheckOsWarning(ByVal iosTerm As IOsTerm) As Boolean
            Dim result As Boolean
            Dim servicePack As String = String.Empty


            Try

                result = False

                If iosTerm.Item.OsWarningGeneral Then
                    result = True
                Else

                    ' Here the service pack is the last character of the CSD text, e.g. "Service
                    ' Pack 1" gives "1". A two-digit number gives only its last digit, and an
                    ' empty text gives "0".
                    If String.IsNullOrEmpty(OsCsdVersion) Then
                        servicePack = "0"
                    Else
                        servicePack = OsCsdVersion.Substring(OsCsdVersion.Length - 1)
                    End If

                    ' For 6.0, a Warning entry equal to the service pack or to the SKU token gives
                    ' a warning. CheckIsExcludeDontExist returns True for an empty list, so an
                    ' unset Warning list never warns.
                    If OsMajorVersion = 6 AndAlso _OsMinorVersion = 0 Then

                        If IsOsServer() Then
                            If OsSystem = OsEnums.OsSystem.WinServer2008 Then

                                '  WinServer2008 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008Warning, servicePack) Then
                                    result = True
                                End If
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008Warning, "SKU" & OsSku) Then
                                    result = True
                                End If


                            Else
                                '  Win2008X64  to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win200864Warning, servicePack) Then
                                    result = True
                                End If
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win200864Warning, "SKU" & OsSku) Then
                                    result = True
                                End If

                            End If
                        Else
                            If OsSystem = OsEnums.OsSystem.WinVista Then
                                '  WinVista to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.WinVistaWarning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.WinVistaWarning, "SKU" & OsSku) Then result = True
                            Else
                                ' WinVista64  to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.WinVista64Warning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.WinVista64Warning, "SKU" & OsSku) Then result = True
                            End If
                        End If
                    ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 1 Then
                        If IsOsServer() Then
                            If OsSystem = OsEnums.OsSystem.WinServer2008R2 Then
                                ' WinServer2008R2 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Warning, servicePack) Then result = True
                                ' A SKU entry in the Warning list warns only when the service pack
                                ' is not in the Exclude list. Example: Warning "SKU4" and Exclude
                                ' "1" give no warning for SKU number 4 on service pack 1.
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win2008R2Exclude, servicePack) Then result = True
                                End If
                            Else
                                ' Win2008R2x64  to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008R2X64Warning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win2008R2X64Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win2008R2X64Exclude, servicePack) Then result = True
                                End If
                            End If
                        Else
                            If OsSystem = OsEnums.OsSystem.Win7 Then
                                ' Win7 to which sku and if the servicepack excluded, than to .warning
                                If iosTerm.Item.Win7Embedded AndAlso OsSku = OsEnums.OsSku.SkuEmbedded Then
                                    ' For an enabled embedded SKU, the service pack is searched
                                    ' anywhere in the raw Warning text rather than entry by entry.
                                    ' An empty Warning text gives no warning.
                                    If (Not String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedWarning)) AndAlso (Not iosTerm.Item.Win7EmbeddedWarning.IndexOf(servicePack, StringComparison.OrdinalIgnoreCase) = -1) Then
                                        result = True
                                    End If
                                Else
                                    ' An embedded SKU whose embedded settings are off never gets a
                                    ' warning, so setup stops without offering the question.
                                    If (Not iosTerm.Item.Win7Embedded) AndAlso (OsSku = OsEnums.OsSku.SkuEmbedded) Then
                                        result = False
                                    Else
                                        If Not CheckIsExcludeDontExist(iosTerm.Item.Win7Warning, servicePack) Then
                                            result = True
                                        End If
                                        If Not CheckIsExcludeDontExist(iosTerm.Item.Win7Warning, "SKU" & OsSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win7Exclude, servicePack) Then
                                                result = True
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' Win7X64 to which sku and if the servicepack excluded, than to .warning
                                If iosTerm.Item.Win7EmbeddedX64 AndAlso OsSku = OsEnums.OsSku.SkuEmbedded Then
                                    If (Not String.IsNullOrEmpty(iosTerm.Item.Win7EmbeddedX64Warning)) AndAlso (Not iosTerm.Item.Win7EmbeddedX64Warning.IndexOf(servicePack, StringComparison.OrdinalIgnoreCase) = -1) Then
                                        result = True
                                    End If
                                Else
                                    If (Not iosTerm.Item.Win7EmbeddedX64) AndAlso (OsSku = OsEnums.OsSku.SkuEmbedded) Then
                                        result = False
                                    Else
                                        If Not CheckIsExcludeDontExist(iosTerm.Item.Win7X64Warning, servicePack) Then result = True
                                        If Not CheckIsExcludeDontExist(iosTerm.Item.Win7X64Warning, "SKU" & OsSku) Then
                                            If CheckIsExcludeDontExist(iosTerm.Item.Win7X64Exclude, servicePack) Then result = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 2 Then
                        ' The 6.2 server branch does not test OsSystem, so the Win2012X64 lists
                        ' apply to any server here.
                        If IsOsServer() Then
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012X64Warning, servicePack) Then result = True
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012X64Warning, "SKU" & OsSku) Then
                                If CheckIsExcludeDontExist(iosTerm.Item.Win2012X64Exclude, servicePack) Then result = True
                            End If
                        Else

                            If OsSystem = OsEnums.OsSystem.Win8 Then
                                ' Win8 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8Warning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win8Exclude, servicePack) Then result = True
                                End If
                            Else
                                ' Win8X64 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8X64Warning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win8X64Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win8X64Exclude, servicePack) Then result = True
                                End If
                            End If
                        End If
                    ElseIf OsMajorVersion = 6 And _OsMinorVersion = 3 Then
                        If IsOsServer() Then
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012R2X64Warning, servicePack) Then result = True
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2012R2X64Warning, "SKU" & OsSku) Then
                                If CheckIsExcludeDontExist(iosTerm.Item.Win2012R2X64Exclude, servicePack) Then result = True
                            End If
                        Else
                            If OsSystem = OsEnums.OsSystem.Win81 Then
                                ' Win81 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win81Warning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win81Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win81Exclude, servicePack) Then result = True
                                End If
                            Else
                                ' Win81X64 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win81X64Warning, servicePack) Then result = True
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win81X64Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win81X64Exclude, servicePack) Then result = True
                                End If
                            End If
                        End If
                    ElseIf OsMajorVersion = 10 And _OsMinorVersion = 0 Then
                        If IsOsServer() Then
                            ' Win2016 to which sku and if the servicepack excluded, than to .warning
                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2016Warning, servicePack) Then result = True

                            ' A build range in the Warning list also warns.
                            ' CheckIsBuildNumberHasWarning shows how that range combines with the
                            ' build< limit in the Exclude list.
                            If CheckIsBuildNumberHasWarning(iosTerm.Item.Win2016Warning, iosTerm.Item.Win2016Exclude) Then
                                result = True
                            End If

                            If Not CheckIsExcludeDontExist(iosTerm.Item.Win2016Warning, "SKU" & OsSku) Then
                                If CheckIsExcludeDontExist(iosTerm.Item.Win2016Exclude, servicePack) Then result = True
                            End If
                        Else
                            If OsSystem = OsEnums.OsSystem.Win10 Then
                                ' Win10 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win10Warning, servicePack) Then result = True

                                If CheckIsBuildNumberHasWarning(iosTerm.Item.Win10Warning, iosTerm.Item.Win10Exclude) Then
                                    result = True
                                End If
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win10Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win10Exclude, servicePack) Then result = True
                                End If
                            Else
                                ' Win10X64 to which sku and if the servicepack excluded, than to .warning
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win10X64Warning, servicePack) Then result = True
                                If CheckIsBuildNumberHasWarning(iosTerm.Item.Win10X64Warning, iosTerm.Item.Win10X64Exclude) Then
                                    result = True
                                End If
                                If Not CheckIsExcludeDontExist(iosTerm.Item.Win10X64Warning, "SKU" & OsSku) Then
                                    If CheckIsExcludeDontExist(iosTerm.Item.Win10X64Exclude, servicePack) Then result = True
                                End If
                            End If
                        End If
                    Else
                        ' Versions above 10.0 always get the question. Any other version not
                        ' handled above gets none.
                        If (OsMajorVersion = 10 AndAlso _OsMinorVersion > 0) OrElse OsMajorVersion > 10 Then
                            result = True
                        End If
                    End If
                End If
            Catch ex As Exception
                ' A failure is logged and counts as no warning, which leads to the hard stop in
                ' CheckOsVersionEx.
                Call PrintLogError("OsExtensions", "CheckOSWarning", "", Nothing)
                result = False
            End Try

            Return result
        End Function


        ''' <summary>
        ''' Print to log
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub PrintOsInfos()

            ' Writes the detected values under a header; CheckOsVersionEx calls this before
            ' checking. SKU and SKU name are both written as the enum's number. The build is
            ' written only for 10.0, the only version where build rules apply.
            PrintLogHeader("Current OS")
            PrintLog("OS Name       : " & _OsName)
            PrintLog("OS Major      : " & OsMajorVersion)
            PrintLog("OS Minor      : " & _OsMinorVersion)
            PrintLog("CSD Version   : " & OsCsdVersion)
            PrintLog("Suite Mask    : " & _OsSuiteMask)
            PrintLog("OS SP Major   : " & ServicePackMajor)
            PrintLog("OS SP Minor   : " & ServicePackMinor)
            PrintLog("ProductType   : " & _OsProductType)
            PrintLog("SKU           : " & OsSku)
            PrintLog("SKU Name      : " & OsSkuName)
            If OsMajorVersion = 10 AndAlso _OsMinorVersion = 0 Then
                PrintLog("Build         : " & OsBuild)
            End If
        End Sub

        ''' <summary>
        ''' Check if the operating system is a server or domain controller
        ''' </summary>
        ''' <remarks></remarks>
        Private Function IsOsServer() As Boolean
            ' Used wherever the code picks between server and client settings, so a domain
            ' controller is checked against the server lists.
            Return OsProductType = ApiNativeFunctions.ProductType.Server OrElse OsProductType = ApiNativeFunctions.ProductType.DomainController
        End Function

        ''' <summary>
        ''' Only wraps the supported-OS text from the settings with MakeMultipleLine; the ByRef
        ''' argument is not changed.
        ''' </summary>
        Private Shared Function AllowedOs(ByRef messageSupportedOs As String) As String
            Return MakeMultipleLine(messageSupportedOs)
        End Function

        ''' <summary>
        ''' Returns True when both lists are set and one of two cases holds. Either both the Warning
        ''' list and the Exclude list name a build&lt; limit, or the running build lies strictly
        ''' between the Warning list's build&gt; value and the Exclude list's build&lt; value.
        ''' Example: Warning "build&gt;17763.300", Exclude "build&lt;17763.379", OsBuild 17763 and
        ''' OsBuildSub 350 give 17763.35. That is above 17763.3 and below 17763.379, so the result
        ''' is True.
        ''' </summary>
        Public Function CheckIsBuildNumberHasWarning(ByVal warningValue As String, ByVal excludeValue As String) As Boolean
            Dim result As Boolean

            Try
                If (Not String.IsNullOrEmpty(warningValue)) AndAlso (Not String.IsNullOrEmpty(excludeValue)) Then

                    ' warning range: build>m, build<n
                    Dim warningBuildAbove As Double = GetBuildNumber(warningValue, "build>")
                    ' GetBuildNumber returns 0 when a marker is missing, and the tests below read
                    ' 0 as "not set".
                    Dim warningBuildBelow As Double = GetBuildNumber(warningValue, "build<")

                    ' exclude: build<n (eg; build<17763 or build<17763.379)
                    Dim excludeBuildAbove As Double = GetBuildNumber(excludeValue, "build<")

                    '17763.380
                    Dim strOsBuild As String = OsBuild.ToString()
                    ' The sub-build is added only when the lower warning limit has a fraction; a
                    ' whole-number limit is compared against the plain build. A limit such as
                    ' 17763.0 prints as "17763", so it also counts as whole.
                    If warningBuildAbove.ToString(CultureInfo.InvariantCulture).IndexOf(".") <> -1 Then
                        strOsBuild = OsBuild & "." & OsBuildSub
                    End If
                    Dim osBuildNumber As Double = Double.Parse(strOsBuild, CultureInfo.InvariantCulture)

                    ' When both lists name a build< limit the method warns whatever the running
                    ' build is. The Warning list's own build< value is only tested for being
                    ' non-zero.
                    If excludeBuildAbove <> 0 AndAlso warningBuildBelow <> 0 Then
                        Return True
                    End If

                    ' All three values must be set, and the comparison is strict at both ends, so
                    ' a build equal to either limit does not warn.
                    If warningBuildAbove <> 0 AndAlso excludeBuildAbove <> 0 AndAlso osBuildNumber < excludeBuildAbove AndAlso osBuildNumber > warningBuildAbove Then
                        Return True
                    End If

                End If
                Return False

            Catch ex As Exception
                ' A parse failure is logged and counts as no build warning.
                Call PrintLogError("OsExtensions", "CheckIsExcludeExistBuild", "", Nothing)
                result = False
            End Try

            Return result
        End Function


        ''' <summary>
        ''' Finds the first occurrence of the marker followed by a number, ignoring case and all
        ''' spaces, and returns that number; it returns 0 when nothing matches. Example: "SP1; Build
        ''' &gt; 17763.5" with "build&gt;" becomes "SP1;Build&gt;17763.5" and gives 17763.5.
        ''' </summary>
        Private Function GetBuildNumber(oSRelatedValues As String, matchString As String) As Double
            Dim output As Double

            ' '<' and '>' have no special meaning in a .NET regular expression, so the marker
            ' matches literally. The optional group also accepts a fractional part such as .379.
            Dim m As Match = Regex.Match(oSRelatedValues.Replace(" ", ""), matchString & "(\d+(\.\d+)?)", RegexOptions.IgnoreCase)

            If m.Success Then
                output = Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
            Else
                ' matchString is not found
            End If

            Return output
        End Function

        ''' <summary>
        ''' Returns False when the search item is found in the semicolon-separated list (meaning it
        ''' is excluded) and True otherwise, including for an empty list. Plain items must equal a
        ''' whole entry; case is ignored, but surrounding spaces are not trimmed. For "build&lt;",
        ''' the first entry containing that marker decides: the OS is excluded when its build is
        ''' below the limit.
        ''' </summary>
        Private Function CheckIsExcludeDontExist(ByRef excludeValue As String, ByRef searchString As String) As Boolean
            Dim result As Boolean

            Dim arrayExcludeElement As String()
            Dim arraybuildOsAndServiceElement As String()

            Try
                If Not String.IsNullOrEmpty(excludeValue) Then
                    Dim arrayExclude() As String = Split(excludeValue, ";", , CompareMethod.Text)

                    ' The "build<" search string switches to a numeric comparison instead of exact
                    ' entry matching.
                    If String.Equals(searchString, "build<", StringComparison.OrdinalIgnoreCase) Then
                        ' OS Build exclude
                        For iElem As Integer = 0 To arrayExclude.Length - 1

                            If Not String.IsNullOrEmpty(arrayExclude(iElem)) AndAlso arrayExclude(iElem).IndexOf(searchString, StringComparison.OrdinalIgnoreCase) <> -1 Then

                                ' Splitting at '<' leaves the limit in the second part, e.g.
                                ' "build<17763.379" gives "build" and "17763.379".
                                arrayExcludeElement = Split(arrayExclude(iElem), "<", , CompareMethod.Text)
                                If (arrayExcludeElement.Length > 1) Then
                                    If (arrayExcludeElement(1).IndexOf(".") = -1) Then
                                        ' Whole-number limit: e.g. limit 17763 excludes build
                                        ' 17134 but not build 17763 itself.
                                        If (OsBuild < CType(arrayExcludeElement(1), Integer)) Then
                                            'exclude is found
                                            Return False
                                        End If
                                    Else
                                        ' Dotted limit: the main build is compared first and the
                                        ' sub-build only on a tie. E.g. limit 17763.379 excludes
                                        ' 17763.300, but not 17763.379 or 17764.1.
                                        arraybuildOsAndServiceElement = arrayExcludeElement(1).Split(New [Char]() {"."c})
                                        If (OsBuild < CType(arraybuildOsAndServiceElement(0), Integer)) Then
                                            'exclude is found
                                            Return False
                                        ElseIf (OsBuild = CType(arraybuildOsAndServiceElement(0), Integer)) Then
                                            If (OsBuildSub < CType(arraybuildOsAndServiceElement(1), Integer)) Then
                                                'exclude is found
                                                Return False
                                            End If
                                        End If
                                    End If
                                End If
                                ' The first build< entry decides even when it does not exclude, so
                                ' any later build< entries are never examined.
                                Return True
                            End If
                        Next
                    Else
                        For iElem As Integer = 0 To arrayExclude.Length - 1
                            ' Exact, case-insensitive match against a whole entry, e.g. "sku4"
                            ' matches the token "SKU4" but "SKU40" does not.
                            If String.Equals(arrayExclude(iElem), searchString, StringComparison.OrdinalIgnoreCase) Then
                                'exclude is found
                                Return False
                            End If
                        Next
                    End If

                End If
                ' Reached when the list is empty, when no entry matched, or when no entry contains
                ' a build< limit.
                Return True
            Catch ex As Exception
                ' A failure, e.g. a non-numeric build limit, is logged and the item counts as not
                ' excluded.
                Call PrintLogError("OsExtensions", "CheckIsExcludeExist", "", Nothing)
                result = True
            End Try

            Return result
        End Function



        ''' <summary>
        ''' Check if the operation System allowed value is Ok
        ''' </summary>
        ''' <remarks>W2000SP4;winXp<1.1;winXp>1.1;winVista>1.0</remarks>
        Private Function IsOsAllowedOk(ByRef allowed As String) As Boolean

            ' Sorts the entries of the Allowed list into five kinds: SKU tokens, an SP> lower
            ' bound, an SP< upper bound, edition words (embedded, home, n-edition) kept apart, and
            ' everything else as exact service pack values. The result is True when the service
            ' pack satisfies one of the service pack rules. If SKU entries exist and no SP bound
            ' was given, the SKU token alone then decides.
            Dim isOsOk As Boolean
            Dim checkSp As Boolean
            Dim arrayAllowedOs As New ArrayString
            Dim arraySpEqual As New ArrayString
            Dim arraySku As New ArrayString
            Dim arrayWin8Emb As New ArrayString
            ' -1 marks an unset bound; if several SP> or SP< entries appear, the last one seen
            ' wins.
            Dim allowedSPAbove As Int32 = -1
            Dim allowedSPBelow As Int32 = -1

            Try
                ' The Allowed text is added with ';' as separator, and the loop below then walks
                ' the resulting entries.
                arrayAllowedOs.Add(allowed, ";")

                ' build max service Pack / Sku / SKU for Win8 Emb
                For cntAllowedOs As Integer = 0 To arrayAllowedOs.Count - 1

                    ' Any entry that contains SKU anywhere counts as a SKU entry. This test runs
                    ' before the service pack markers are looked at.
                    If arrayAllowedOs(cntAllowedOs).IndexOf("SKU", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        '37.OS ist an bestimmte Laufzeitumgebung gebunden(SKU)
                        arraySku.AddWithExistTest(arrayAllowedOs(cntAllowedOs))
                    Else
                        '20., Erweitern win8sp0 um win8sp>0 und win8sp<0
                        If arrayAllowedOs(cntAllowedOs).IndexOf("SP>", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            ' The number is read from the fourth character on, so the entry must
                            ' start with the three-character marker: "SP>1" gives 1. Text before
                            ' the marker makes the conversion throw, and the whole check then
                            ' returns False; values outside the Short range throw as well.
                            allowedSPAbove = CType(arrayAllowedOs(cntAllowedOs).Substring(3), Short)
                        ElseIf arrayAllowedOs(cntAllowedOs).IndexOf("SP<", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            ' Same rule for the upper bound: "SP<2" gives 2, and the entry must
                            ' start with the marker.
                            allowedSPBelow = CType(arrayAllowedOs(cntAllowedOs).Substring(3), Short)

                        ElseIf arrayAllowedOs(cntAllowedOs).IndexOf("embedded", StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                                arrayAllowedOs(cntAllowedOs).IndexOf("home", StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                            arrayAllowedOs(cntAllowedOs).IndexOf("n-edition", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            '37.OS ist an bestimmte Laufzeitumgebung gebunden(SKU)
                            arrayWin8Emb.AddWithExistTest(arrayAllowedOs(cntAllowedOs))
                        Else
                            ' check Service Pack
                            arraySpEqual.AddWithExistTest(arrayAllowedOs(cntAllowedOs))
                        End If
                    End If
                Next

                ' FindString is given the integer ServicePackMajor, so an exact entry such as "1"
                ' accepts service pack 1.
                If arraySpEqual.FindString(ServicePackMajor) <> -1 Then
                    '7, Sonderfall: Service Pack
                    ' allowed SPx
                    checkSp = True
                    ' Ok
                    isOsOk = True
                End If
                If Not checkSp Then
                    If allowedSPAbove <> -1 Then
                        ' The lower bound is exclusive: "SP>0" accepts service pack 1 and above,
                        ' but not 0.
                        If allowedSPAbove < ServicePackMajor Then
                            '9.Sonderfall: Sp>0
                            ' allowed SP>X
                            checkSp = True
                            ' Ok
                            isOsOk = True
                        End If
                    End If
                End If
                If Not checkSp Then
                    If allowedSPBelow <> -1 Then
                        ' The upper bound is also exclusive: "SP<2" accepts service packs 0 and 1.
                        If allowedSPBelow > ServicePackMajor Then
                            ' allowed SP<X
                            checkSp = True
                            ' Ok
                            isOsOk = True
                        End If
                    End If
                End If

                ' CheckOsVersion calls this method only for major versions 6 and 10, so in
                ' practice this test always holds.
                If OsMajorVersion >= 6 Then

                    ' SKU entries count only when no SP bound is present; the SKU token then
                    ' decides alone and overrides any service pack match. Example: "1;SKU4" on
                    ' service pack 1 is accepted only when the SKU number is 4. With "SP>0;SKU4",
                    ' the SKU entry is ignored.
                    If arraySku.Count > 0 AndAlso allowedSPAbove = -1 AndAlso allowedSPBelow = -1 Then
                        '37.OS ist an bestimmte Laufzeitumgebung gebunden(SKU)
                        If arraySku.FindString("SKU" & OsSku) <> -1 Then
                            ' Ok
                            isOsOk = True
                        Else
                            isOsOk = False
                        End If
                    End If
                End If

                Return isOsOk

            Catch ex As Exception
                ' Any failure, including an unparsable SP bound, is logged and rejects the OS.
                Call PrintLogError("OsExtensions", "GetOperatingSystemSKU", "", Nothing)
                Return False
            End Try

        End Function


        '**********************************************************************
        ' Purpose    : Read system version information
        ' Parameters :
        ' Returns    : Nothing
        '**********************************************************************
        Private Sub ReadSystemVersion()
            ' The version numbers come from Environment.OSVersion. Service pack, mask, product
            ' type, SKU, platform and description come from this helper object.
            Dim osVersion As New OsVersion

            Try
                ' Environment.OSVersion can report a lower version than the one installed when the
                ' application is not declared compatible with it. All branches below use whatever
                ' value it returns.
                OsMajorVersion = System.Environment.OSVersion.Version.Major
                OsMinorVersion = System.Environment.OSVersion.Version.Minor
                OsBuild = System.Environment.OSVersion.Version.Build
                ' The same service pack value feeds both the CSD text and, converted to Integer,
                ' ServicePackMajor below.
                OsCsdVersion = CType(osVersion.ServicePack, String)

                OsSuiteMask = CType(osVersion.Mask, Integer)
                OsProductType = osVersion.Product
                ServicePackMajor = CType(osVersion.ServicePack, Integer)
                OsSku = osVersion.SKU
                OsArchitectur = osVersion.Platform

                Call PrintLog("Architectur=" & OsArchitectur.ToString())
                ' Only X64 sets the 64-bit flag; any other platform value leaves it False.
                If OsArchitectur = OsEnums.OsArchitectur.X64 Then
                    Is64BitOs = True
                End If
                ' The description is set before SetOsProperties because that call appends the
                ' sub-build to it on 10.0.
                OsName = osVersion.Description

                ' Must run last, because it reads the version, product type, architecture and
                ' name, all of which are set above.
                SetOsProperties()

            Catch ex As Exception
                ' On failure the remaining fields keep their defaults and SetOsProperties is
                ' skipped, so OsSystem stays unset.
                Call PrintLogError("OsExtensions", "ReadSystemVersion", "", Nothing)
            End Try
        End Sub

        '**********************************************************************
        ' Purpose    : Set operating system
        ' Parameters : Nothing
        ' Returns    : Nothing
        '**********************************************************************

        Private Sub SetOsProperties()

            ' Maps the version, the server product type and an X64 architecture to a single
            ' OsSystem value. E.g. 6.1 on a 64-bit client becomes Win7X64, and 6.3 on a server
            ' becomes Win2012R2X64 whatever the architecture.
            Try
                '-----------------------------------------
                ' Determine OS System
                '-----------------------------------------
                If OsMajorVersion = 6 AndAlso OsMinorVersion = 0 Then
                    If IsOsServer() Then
                        'vista/server2008 class
                        OsSystem = OsEnums.OsSystem.WinServer2008               'Server

                        'check for 64 bit
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.WinServer2008X64
                    Else
                        ' Client OS Vista
                        OsSystem = OsEnums.OsSystem.WinVista                    'Client
                        'check for 64 bit
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.WinVistaX64
                    End If

                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 1 Then
                    'win7/server2008 r2 class
                    If IsOsServer() Then
                        ' On 6.1, servers are split by architecture just like clients.
                        OsSystem = OsEnums.OsSystem.WinServer2008R2
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.WinServer2008R2X64
                    Else
                        OsSystem = OsEnums.OsSystem.Win7
                        ' Client OS System Windows7
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.Win7X64
                    End If

                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 2 Then
                    'win8/server2012
                    If IsOsServer() Then
                        ' 6.2 and 6.3 servers have only a 64-bit value, so architecture is not
                        ' checked here.
                        OsSystem = OsEnums.OsSystem.Win2012X64
                    Else
                        OsSystem = OsEnums.OsSystem.Win8
                        ' Client OS System Windows8
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.Win8X64
                    End If
                ElseIf OsMajorVersion = 6 AndAlso _OsMinorVersion = 3 Then
                    'win8.1/server2012 r2
                    If IsOsServer() Then
                        OsSystem = OsEnums.OsSystem.Win2012R2X64
                    Else
                        OsSystem = OsEnums.OsSystem.Win81
                        ' Client OS System Windows8.1
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.Win81X64
                    End If
                ElseIf OsMajorVersion = 10 AndAlso _OsMinorVersion = 0 Then
                    ' Windows10/server2016
                    OsBuildSub = GetSubBuild()
                    ' On 10.0 the sub-build is appended to the name, e.g. a name "X" with
                    ' sub-build 379 becomes "X.379"; CheckOsVersionEx shows this name. If the
                    ' registry read fails, ".0" is appended.
                    OsName = OsName & "." & OsBuildSub
                    If IsOsServer() Then
                        ' Server 2016 has a single value regardless of architecture; only clients
                        ' are split into Win10 and Win10X64.
                        OsSystem = OsEnums.OsSystem.Win2016
                    Else
                        OsSystem = OsEnums.OsSystem.Win10
                        ' Client OS System Windows10
                        If OsArchitectur = OsEnums.OsArchitectur.X64 Then OsSystem = OsEnums.OsSystem.Win10X64
                    End If
                End If

            Catch ex As Exception
                Call PrintLogError("OsExtensions", "SetOSProperties", "", Nothing)
            End Try

        End Sub

        ''' <summary>
        ''' Reads BuildLabEx from the WOW6432Node CurrentVersion key and returns the part after the
        ''' first dot as an integer.
        ''' </summary>
        Private Function GetSubBuild() As Integer
            Dim regAccess As New Registry(Registry.RegView.ModeSameAsApplication)
            'HKLM Software\Microsoft\Windows NT\CurrentVersion\ BuildLabEx          REG_SZ    14393.rs1_release.160715-1616

            Try
                regAccess.SetRegPath("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows NT\CurrentVersion", RegistryEx.MsiRootKey.LocalMachine)
                regAccess.SetRegView(False)
                Dim buildReg As String = regAccess.GetValue(Of String)("BuildLabEx", Nothing)
                ' Any failure is caught, logged and returns 0, so OsBuildSub becomes 0. That
                ' includes a missing value, text without a dot, or a non-numeric second part.
                Dim buildArray() As String = buildReg.Split(New [Char]() {"."c})
                Return CType(buildArray(1), Integer)
            Catch ex As Exception
                Call PrintLogError("OsExtensions", "GetSubBuild", "", Nothing)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' All detection happens here, once. ReadSystemVersion is private and called nowhere else,
        ''' so the properties reflect the system as it was when the object was created.
        ''' </summary>
        Public Sub New()
            ReadSystemVersion()
            _siaOs = New OS
            _siaOs.Initialize(New Dictionary(Of String, String))
        End Sub

        Private Declare Function GetSystemDefaultLangID Lib "kernel32" () As Short

        Private Declare Function GetSystemDefaultLCID Lib "kernel32" () As Short

        ''' <summary>
        ''' 0, which is Nothing for Short, marks a value that has not been read yet.
        ''' </summary>
        Private _osSystemDefaultLanguageLCID As Short

        Public ReadOnly Property OSSystemDefaultLanguageLCID() As Short
            Get
                ' Queried lazily on first access. A result of 0 is not cached, so it is asked for
                ' again on the next read.
                If Me._osSystemDefaultLanguageLCID = Nothing Then

                    Me._osSystemDefaultLanguageLCID = GetSystemDefaultLangID()
                    ' Values above 10000 make it query GetSystemDefaultLCID instead, and whatever
                    ' that returns is kept.
                    If Me._osSystemDefaultLanguageLCID > 10000 Then
                        PrintLog("Change from GetSystemDefaultLangID to GetSystemDefaultLCID")
                        Me._osSystemDefaultLanguageLCID = GetSystemDefaultLCID()
                    End If
                End If
                Return Me._osSystemDefaultLanguageLCID
            End Get
        End Property
    End Class
End Namespace
