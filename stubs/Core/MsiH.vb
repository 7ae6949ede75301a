' Stands in for Siemens.Automation.Setup.Core.Msi.Interop.MsiH of the maker's outside assembly
' Siemens.Automation.Setup.Core: the Windows Installer query for the products of an upgrade code.
Imports Microsoft.Win32

Namespace Siemens.Automation.Setup.Core.Msi.Interop

    Public NotInheritable Class MsiH

        ''' <summary>
        ''' Where Windows Installer keeps upgrade codes; the value names of a code's key are the
        ''' codes of its installed products. Both are in packed form.
        ''' </summary>
        Private Const UpgradeCodesKey As String = "SOFTWARE\Classes\Installer\UpgradeCodes\"

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The product codes ("{GUID}") of the installed products with this upgrade code; an empty
        ''' list when there is none.
        ''' </summary>
        Public Shared Function GetRelatedProducts(ByVal upgradeCode As String) As List(Of String)
            Dim result As New List(Of String)
            Dim packedUpgradeCode = PackGuid(New Guid(upgradeCode).ToString("N").ToUpperInvariant())
            Using baseKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine,
                                                    If(Environment.Is64BitOperatingSystem, RegistryView.Registry64, RegistryView.Registry32))
                Using key = baseKey.OpenSubKey(UpgradeCodesKey & packedUpgradeCode)
                    If key IsNot Nothing Then
                        For Each packedProductCode In key.GetValueNames()
                            If packedProductCode.Length = 32 Then
                                result.Add(New Guid(PackGuid(packedProductCode)).ToString("B").ToUpperInvariant())
                            End If
                        Next
                    End If
                End Using
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Packs 32 hex digits of a GUID as Windows Installer stores them, or unpacks them (the
        ''' same reordering undoes itself): the first three groups (8, 4, 4 digits) reversed, then
        ''' the digits of each of the last 8 bytes swapped.
        ''' </summary>
        Private Shared Function PackGuid(ByVal digits As String) As String
            Dim chars = digits.ToCharArray()
            Array.Reverse(chars, 0, 8)
            Array.Reverse(chars, 8, 4)
            Array.Reverse(chars, 12, 4)
            For i = 16 To 30 Step 2
                Array.Reverse(chars, i, 2)
            Next
            Return New String(chars)
        End Function

    End Class

End Namespace
