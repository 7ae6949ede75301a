' Decides whether the installer product listed under the key MSIINSTW is selected by comparing its
' Build string with the product version of MSIExec.exe in the system directory. An equal version
' deselects it. A missing MSIExec.exe, or a true result from CompareVersion, selects and locks it,
' and any other result deselects it. A second lookup of the same key then sets Selected to False,
' and errors are logged and swallowed.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClass

Namespace ShellClass
Friend NotInheritable Class MsiSetup
    Public Sub CheckMsi(ByRef ssfProducts As SsfProducts)
        Dim versionInfo As New VersionInfo
        Dim key As String = String.Empty

        Try
            key = "MSIINSTW"
            If ssfProducts.ExistKey(key) Then
                Dim p As SsfProduct = ssfProducts.Key(key)
                If File.Exists(PSystemDir & "MSIExec.exe") Then
                    Call versionInfo.GetFileVersion(PSystemDir & "MSIExec.exe")
                    Dim str As String = String.Empty
                    PrintLog(str)
                    str = "Found MSI Version=" & versionInfo.ProductVersion
                    PrintLog(str)

                    ' This is an exact text match that ignores case, so 5.0 and 5.0.0 count as
                    ' different and go on to CompareVersion.
                    If String.Equals(p.Build, versionInfo.ProductVersion, StringComparison.OrdinalIgnoreCase) Then
                        p.Selected = False
                        str = "MSI same version like install version."
                        PrintLog(str)
                    Else
                        If CompareVersion(versionInfo.ProductVersion, p.Build, Tools.RsEnums.CompareOperator.Bigger, False) Then
                            p.Selected = True
                            ' AlwaysLocked is not reset anywhere in this method, so it survives
                            ' the later change to Selected.
                            p.AlwaysLocked = True
                            str = "MSI older version like install version=" & p.Build
                            PrintLog(str)
                        Else
                            ' higher version
                            p.Selected = False
                        End If
                    End If
                Else
                    'First Installation
                    p.Selected = True
                    p.AlwaysLocked = True
                    Dim str As String = "MSI first installation."
                    PrintLog(str)
                End If
            End If

            key = "MSIINSTW"
            If ssfProducts.ExistKey(key) Then
                ssfProducts.Key(key).Selected = False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("MSISetup", "CheckMSI", "", Nothing)
        End Try
    End Sub
End Class
End Namespace
