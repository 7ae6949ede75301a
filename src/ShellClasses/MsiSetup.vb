' Decides whether the Windows Installer entry keyed "MSIINSTW" in the product list must be
' installed by comparing the file version of msiexec.exe in the system directory with the release
' that the entry declares. The entry's Selected and AlwaysLocked flags are set in place. A missing
' key leaves the list untouched, and any exception is logged and swallowed.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ShellClasses
    Friend NotInheritable Class MsiSetup

        Public Sub CheckMsi(ByRef ssfProducts As SsfProducts2)
            Dim versionInfo As New VersionInfo
            Dim versionOnSystem As String
            Dim ssxTmp As String = String.Empty
            Try
                ssxTmp = "MSIINSTW"
                If (ssfProducts.ListSsfParams.ContainsKey(ssxTmp)) Then
                    With ssfProducts.ListSsfParams(ssxTmp)
                        Dim strOutput As String
                        If (File.Exists(PublicVariable.PSystemDir & "MSIExec.exe")) Then
                            versionInfo.GetFileVersion(PublicVariable.PSystemDir & "MSIExec.exe")
                            strOutput = String.Empty
                            CommonFunction.PrintLog(strOutput, True)
                            strOutput = "Found MSI Version=" & versionInfo.ProductVersion
                            CommonFunction.PrintLog(strOutput, True)

                            If String.Equals(.VersionSettings.Release, versionInfo.ProductVersion, StringComparison.OrdinalIgnoreCase) Then
                                .Selected = False

                                strOutput = "MSI->Is already installed."
                                CommonFunction.PrintLog(strOutput, True)
                            Else
                                ' check version, if exist an older version   
                                versionOnSystem = versionInfo.ProductVersion
                                ' Selection and locking happen only when CompareVersion reports
                                ' Bigger for this pair. Every other outcome clears Selected and
                                ' leaves AlwaysLocked as it was.
                                If (CommonFunction.CompareVersion(versionOnSystem, .VersionSettings.Release, RsEnums.CompareOperator.Bigger, False)) Then
                                    .Selected = True
                                    .AlwaysLocked = True

                                    strOutput = "MSI->Older version is installed. Install version=" & .VersionSettings.Release
                                    CommonFunction.PrintLog(strOutput, True)
                                Else
                                    .Selected = False
                                End If
                            End If
                        Else
                            ' install program first time
                            .Selected = True
                            ' When there is no msiexec.exe in the system directory there is no
                            ' version to compare, so the entry is both selected and locked to
                            ' force the installation.
                            .AlwaysLocked = True

                            strOutput = "MSI->First installation."
                            CommonFunction.PrintLog(strOutput, True)
                        End If
                    End With
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
    End Class

End Namespace
