' Stands in for Siemens.Automation.Setup.Core.Tools.ApiNativeFunctions of the maker's outside
' assembly Siemens.Automation.Setup.Core: Windows product types and the processor architecture of
' the running system.
Imports System.Runtime.InteropServices

Namespace Siemens.Automation.Setup.Core.Tools

    Public NotInheritable Class ApiNativeFunctions

        Private Sub New()
        End Sub

        ''' <summary>
        ''' wProductType of OSVERSIONINFOEX (VER_NT_*).
        ''' </summary>
        Public Enum ProductType As Byte
            VerNtWorkstation = 1
            VerNtDomainController = 2
            VerNtServer = 3
        End Enum

        ''' <summary>
        ''' wProcessorArchitecture of SYSTEM_INFO (PROCESSOR_ARCHITECTURE_*).
        ''' </summary>
        Public Enum ProcessorArchitecture As UShort
            Intel = 0
            Arm = 5
            Ia64 = 6
            Amd64 = 9
            Arm64 = 12
            Unknown = &HFFFF
        End Enum

        Public NotInheritable Class OsNativeFunc

            Private Sub New()
            End Sub

            ''' <summary>
            ''' The architecture of the operating system, not of this process (a 32-bit process on
            ''' 64-bit Windows gets Amd64).
            ''' </summary>
            Public Shared Function GetPlatform() As ProcessorArchitecture
                Select Case RuntimeInformation.OSArchitecture
                    Case Architecture.X86
                        Return ProcessorArchitecture.Intel
                    Case Architecture.X64
                        Return ProcessorArchitecture.Amd64
                    Case Architecture.Arm
                        Return ProcessorArchitecture.Arm
                    Case Architecture.Arm64
                        Return ProcessorArchitecture.Arm64
                    Case Else
                        Return ProcessorArchitecture.Unknown
                End Select
            End Function

        End Class

    End Class

End Namespace
