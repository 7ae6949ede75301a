' Wraps a compatibility check done by CompatibilityDll. CallNotAusDll asks it for permission for a
' named product and keeps the returned result, and ErrorDescription reads the message of the
' latest result stored that way. ExistNotAusDll reports whether the DLL is present, logging errors
' as False.
Imports Siemens.Automation.Setup.Sia.Engine.Exec.PlugIn
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ShellClasses
    Friend NotInheritable Class NotAus
        Private _compatibilityResult As CompatibilityResult

        Public Enum NotAusAction
            Install
            DeInstall
        End Enum

        Public Function CallNotAusDll(ByRef autswName As String, ByRef notAusAction As NotAusAction, ByRef language As Integer) As Boolean
            Try
                ' An empty or null name skips the check, and the function ends without a Return,
                ' which yields the Boolean default False.
                If Not String.IsNullOrEmpty(autswName) Then
                    _compatibilityResult = CompatibilityDll.GetPermissionForAction(CompatibilityDll.CompatibilityProductType.None, Nothing, autswName, CompatibilityDll.CompatibilityActionType.None, language)
                    Return _compatibilityResult.Success
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        Public Function ExistNotAusDll() As Boolean
            Try
                Return CompatibilityDll.DllExists()
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        Public ReadOnly Property ErrorDescription() As String
            Get
                Return _compatibilityResult.Message
            End Get
        End Property
    End Class
End Namespace
