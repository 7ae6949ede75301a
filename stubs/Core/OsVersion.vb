' Stands in for Siemens.Automation.Setup.Core.Tools.OsVersion of the maker's outside assembly
' Siemens.Automation.Setup.Core: version data of the running operating system (GetVersionEx,
' GetProductInfo).
Imports System.Runtime.InteropServices

Namespace Siemens.Automation.Setup.Core.Tools

    Public NotInheritable Class OsVersion

#Region "Declarations for Win32 calls"

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Private Structure OsVersionInfoEx
            Public OsVersionInfoSize As Integer
            Public MajorVersion As Integer
            Public MinorVersion As Integer
            Public BuildNumber As Integer
            Public PlatformId As Integer
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
            Public CsdVersion As String
            Public ServicePackMajor As UShort
            Public ServicePackMinor As UShort
            Public SuiteMask As UShort
            Public ProductType As Byte
            Public Reserved As Byte
        End Structure

        <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, EntryPoint:="GetVersionExW")>
        Private Shared Function GetVersionEx(ByRef versionInfo As OsVersionInfoEx) As Boolean
        End Function

        <DllImport("kernel32.dll")>
        Private Shared Function GetProductInfo(ByVal osMajorVersion As Integer, ByVal osMinorVersion As Integer, ByVal spMajorVersion As Integer,
                                               ByVal spMinorVersion As Integer, ByRef returnedProductType As Integer) As Boolean
        End Function

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Reads the data of the running system. Where the system is not Windows, the Windows
        ''' values keep their neutral defaults: service pack 0, no suite, workstation, SKU 0.
        ''' </summary>
        Public Sub New()
            Product = ApiNativeFunctions.ProductType.VerNtWorkstation
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Dim info As New OsVersionInfoEx
                info.OsVersionInfoSize = Marshal.SizeOf(GetType(OsVersionInfoEx))
                If GetVersionEx(info) Then
                    ServicePack = info.ServicePackMajor
                    Mask = info.SuiteMask
                    Product = CType(info.ProductType, ApiNativeFunctions.ProductType)
                    Dim productInfo As Integer
                    If GetProductInfo(info.MajorVersion, info.MinorVersion, info.ServicePackMajor, info.ServicePackMinor, productInfo) Then
                        SKU = productInfo
                    End If
                End If
            End If

            Select Case ApiNativeFunctions.OsNativeFunc.GetPlatform()
                Case ApiNativeFunctions.ProcessorArchitecture.Intel
                    Platform = 0
                Case ApiNativeFunctions.ProcessorArchitecture.Amd64, ApiNativeFunctions.ProcessorArchitecture.Ia64, ApiNativeFunctions.ProcessorArchitecture.Arm64
                    Platform = 1
                Case Else
                    Platform = 2
            End Select

            Description = GetDescription()
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Major number of the installed service pack, 0 for none.
        ''' </summary>
        Public ReadOnly Property ServicePack As Integer

        ''' <summary>
        ''' Suite mask (VER_SUITE_* bits).
        ''' </summary>
        Public ReadOnly Property Mask As Integer

        Public ReadOnly Property Product As ApiNativeFunctions.ProductType

        ''' <summary>
        ''' Product type number of GetProductInfo (PRODUCT_*), 0 when unknown.
        ''' </summary>
        Public ReadOnly Property SKU As Integer

        ''' <summary>
        ''' 0 for a 32-bit x86 system, 1 for a 64-bit one, 2 for any other.
        ''' </summary>
        Public ReadOnly Property Platform As Integer

        ''' <summary>
        ''' The system's name, e.g. "Windows 10 Pro".
        ''' </summary>
        Public ReadOnly Property Description As String

#End Region

#Region "Methods"

        ''' <summary>
        ''' The product name Windows keeps in the registry, else the runtime's version text.
        ''' </summary>
        Friend Shared Function GetDescription() As String
            Dim productName = TryCast(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductName", Nothing), String)
            Return If(String.IsNullOrEmpty(productName), Environment.OSVersion.VersionString, productName)
        End Function

#End Region

    End Class

End Namespace
