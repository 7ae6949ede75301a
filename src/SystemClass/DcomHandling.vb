' Keeps two DCOM legacy levels under the MicrosoftOle registry path at 2, and can later undo that
' change. DcomCheckValues reads both levels. If either is not 2, it first copies them into the
' matching "Old" values and then writes 2 to both. DcomChangeBack copies the "Old" values back and
' deletes them, so it only acts after a DcomCheckValues call that changed something. Both methods
' do nothing while in debug mode, and return True only when they wrote to the registry.
Namespace SystemClass
''' <summary>
''' Modify DCOM settings
''' </summary>
Friend Class DcomHandling

    ''' <summary>
    ''' Both names appear only in log text; the registry itself is reached through KnownRegIntValue
    ''' entries.
    ''' </summary>
    Const RegistryLegacyAuthenticationLevelName As String = "LegacyAuthenticationLevel"
    Const RegistryLegacyImpresinationLevelName As String = "LegacyImpersonationLevel"

    ''' <summary>
    ''' Restores both levels from their saved "Old" copies and returns True only when both were
    ''' restored.
    ''' </summary>
    Public Function DcomChangeBack() As Boolean
        Dim regHKLM As New Tools.Registry(Tools.Registry.RegView.ModeSameAsApplication)
        Try

            If StaticClasses.CommonFunction.IsInDebugMode = False Then
                regHKLM.SetRegView(False)

                regHKLM.SetRegPath(Tools.Registry.KnownRegPath.MicrosoftOle)

                ' Both saved values must exist, so a half-saved pair is never restored.
                If regHKLM.ValueExists(regHKLM.RegIntValuesMap(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevelOld)) AndAlso regHKLM.ValueExists(regHKLM.RegIntValuesMap(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevelOld)) Then
                    Dim LegacyAuthenticationLevel As Integer = regHKLM.GetValue(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevelOld, 0)
                    Dim LegacyImpersonationLevel As Integer = regHKLM.GetValue(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevelOld, 0)
                    ' A saved 0 blocks restoring and leaves the "Old" values in place, so the
                    ' result is False.
                    If LegacyAuthenticationLevel > 0 AndAlso LegacyImpersonationLevel > 0 Then
                        StaticClasses.CommonFunction.PrintLogHeader("DCOM")
                        StaticClasses.CommonFunction.PrintLog("Change back " & RegistryLegacyAuthenticationLevelName & LegacyAuthenticationLevel.ToString)
                        StaticClasses.CommonFunction.PrintLog("Change back " & RegistryLegacyImpresinationLevelName & LegacyImpersonationLevel.ToString)
                        regHKLM.SetValue(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevel, CType(LegacyAuthenticationLevel, Integer))
                        regHKLM.SetValue(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevel, CType(LegacyImpersonationLevel, Integer))

                        ' Removing the saved copies makes a second call return False instead of
                        ' restoring again.
                        regHKLM.DeleteValue(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevelOld)
                        regHKLM.DeleteValue(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevelOld)

                        Return True
                    End If
                End If

            End If
            Return False

        Catch ex As Exception
            ' Any registry failure is logged without the exception details and reported as False.
            StaticClasses.CommonFunction.PrintLogError("DcomHandling", "DCOMChangeBack", "", Nothing)
            Return False
        End Try
    End Function


    Public Function DcomCheckValues() As Boolean
        ' Builds the registry object from the path directly, unlike DcomChangeBack.
        Dim regHKLM As New Tools.Registry(Tools.Registry.KnownRegPath.MicrosoftOle)
        Try
            StaticClasses.CommonFunction.PrintLogHeader("DCOM")
            If StaticClasses.CommonFunction.IsInDebugMode = False Then

                Dim LegacyAuthenticationLevel As Integer = regHKLM.GetValue(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevel, 0)
                Dim LegacyImpersonationLevel As Integer = regHKLM.GetValue(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevel, 0)

                StaticClasses.CommonFunction.PrintLog(" Read LegacyAuthenticationLevel=" & LegacyAuthenticationLevel)
                StaticClasses.CommonFunction.PrintLog(" Read LegacyImpersonationLevel=" & LegacyImpersonationLevel)

                'getting empty DCOM values 

                If LegacyAuthenticationLevel = Nothing Then LegacyAuthenticationLevel = 2
                ' For an Integer, "= Nothing" means 0, so a missing value (read as the default 0)
                ' or a stored 0 is treated as 2 and not changed.
                If LegacyImpersonationLevel = Nothing Then LegacyImpersonationLevel = 2

                ' For example, levels read as 1 and 0 become 1 and 2. The "Old" values then hold 1
                ' and 2, and both levels are set to 2.
                If LegacyAuthenticationLevel <> 2 OrElse LegacyImpersonationLevel <> 2 Then
                    StaticClasses.CommonFunction.PrintLog("LegacyAuthenticationLevel=" & LegacyAuthenticationLevel.ToString)
                    StaticClasses.CommonFunction.PrintLog("LegacyImpersonationLevel=" & LegacyImpersonationLevel.ToString)
                    StaticClasses.CommonFunction.PrintLog("Changed to " & RegistryLegacyAuthenticationLevelName & "=2")
                    StaticClasses.CommonFunction.PrintLog("Changed to " & RegistryLegacyImpresinationLevelName & "=2")

                    regHKLM.SetRegView(False)
                    ' The originals are saved before they are overwritten, so DcomChangeBack can
                    ' restore them.
                    regHKLM.SetValue(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevelOld, CType(LegacyAuthenticationLevel, Integer))
                    regHKLM.SetValue(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevelOld, CType(LegacyImpersonationLevel, Integer))

                    regHKLM.SetValue(Tools.Registry.KnownRegIntValue.LegacyAuthenticationLevel, CType(2, Integer))
                    regHKLM.SetValue(Tools.Registry.KnownRegIntValue.LegacyImpersonationLevel, CType(2, Integer))

                    Return True
                End If

            End If
            Return False

        Catch ex As Exception
            ' The log names this method "DCOMStartCheck".
            StaticClasses.CommonFunction.PrintLogError("DcomHandling", "DCOMStartCheck", "", Nothing)
            Return False
        End Try
    End Function

End Class

End Namespace
