' Sets the legacy DCOM authentication and impersonation levels in the registry's Ole key to 2 and
' later restores them. ChkDcomSettings reads both values, treats 0 (the default when missing) as
' 2, and when either differs it saves the originals into the "Old" values before writing 2.
' DcomChangeBack copies the Old values back into the live ones and deletes them, but only when
' both exist and are positive. The Old values are the state linking the two calls, so
' ChkDcomSettings must run first. Both methods skip registry work in debug mode and return True
' only when they changed something.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClasses
Class DcomHandling

    Private Const RegistryLegacyAuthenticationLevelName As String = "LegacyAuthenticationLevel"
    Private Const RegistryLegacyImpresinationLevelName As String = "LegacyImpersonationLevel"

    Public Function DcomChangeBack() As Boolean
        Dim oRegistry As New Registry(Registry.RegView.ModeSameAsApplication)
        Try
            'in Debugmode nix machen
            If IsInDebugMode = False Then
                oRegistry.SetRegView(False)

                oRegistry.SetRegPath(Registry.KnownRegPath.MicrosoftOle)
                ' Both backups must exist; if only one is present, nothing changes and False is
                ' returned.
                If oRegistry.ValueExists(oRegistry.RegIntValuesMap(Registry.KnownRegIntValue.LegacyAuthenticationLevelOld)) _
                    AndAlso oRegistry.ValueExists(oRegistry.RegIntValuesMap(Registry.KnownRegIntValue.LegacyImpersonationLevelOld)) Then


                    Dim authLevel As Integer = oRegistry.GetValue(Registry.KnownRegIntValue.LegacyAuthenticationLevelOld, 0)
                    Dim impLevel As Integer = oRegistry.GetValue(Registry.KnownRegIntValue.LegacyImpersonationLevelOld, 0)
                    ' ChkDcomSettings never stores 0, because it maps 0 to 2 first. For example,
                    ' stored backups of 4 and 3 are written back as they are.
                    If authLevel > 0 AndAlso impLevel > 0 Then
                        CommonFunction.PrintLogHeader("DCOM")
                        CommonFunction.PrintLog("Change back LegacyAuthenticationLevel" & authLevel)
                        CommonFunction.PrintLog("Change back LegacyImpersonationLevel" & impLevel)
                        oRegistry.SetValue(Registry.KnownRegIntValue.LegacyAuthenticationLevel, authLevel)
                        oRegistry.SetValue(Registry.KnownRegIntValue.LegacyImpersonationLevel, impLevel)

                        ' Deleting the backups means a second restore call finds nothing and
                        ' returns False.
                        oRegistry.DeleteValue(Registry.KnownRegIntValue.LegacyAuthenticationLevelOld)
                        oRegistry.DeleteValue(Registry.KnownRegIntValue.LegacyImpersonationLevelOld)
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
        ' Reached in debug mode, or when the backups are missing or not positive.
        Return False
    End Function

    Public Function ChkDcomSettings() As Boolean
        Dim oRegistry As New Registry(Registry.KnownRegPath.MicrosoftOle)

        Try
            'in Debugmode nix machen
            Dim authLevel As Integer
            Dim impLevel As Integer
            ' The header is logged even in debug mode.
            CommonFunction.PrintLogHeader("DCOM")
            If IsInDebugMode = False Then
                authLevel = oRegistry.GetValue(Registry.KnownRegIntValue.LegacyAuthenticationLevel, 0)
                impLevel = oRegistry.GetValue(Registry.KnownRegIntValue.LegacyImpersonationLevel, 0)
                PrintLog(" Read LegacyAuthenticationLevel=" & authLevel)
                PrintLog(" Read LegacyImpersonationLevel=" & impLevel)
                ' A missing value counts as 2. For example, auth 0 and imp 3 become 2 and 3; imp
                ' differs, so backups of 2 and 3 are stored. A later restore then writes auth 2
                ' rather than leaving it absent.
                If authLevel = 0 Then authLevel = 2
                If impLevel = 0 Then impLevel = 2
                If authLevel <> 2 OrElse impLevel <> 2 Then
                    PrintLog("LegacyAuthenticationLevel=" & authLevel)
                    PrintLog("LegacyImpersonationLevel=" & impLevel)
                    PrintLog("Changed to LegacyAuthenticationLevel=2")
                    PrintLog("Changed to LegacyImpersonationLevel=2")
                    oRegistry.SetRegView(False)
                    ' The backups are written before the new values, so DcomChangeBack can restore
                    ' the originals.
                    oRegistry.SetValue(Registry.KnownRegIntValue.LegacyAuthenticationLevelOld, authLevel)
                    oRegistry.SetValue(Registry.KnownRegIntValue.LegacyImpersonationLevelOld, impLevel)
                    oRegistry.SetValue(Registry.KnownRegIntValue.LegacyAuthenticationLevel, 2)
                    oRegistry.SetValue(Registry.KnownRegIntValue.LegacyImpersonationLevel, 2)
                    Return True
                End If
            End If
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
        ' Reached in debug mode, or when both levels are already 2.
        Return False
    End Function

End Class
End Namespace
