' Wraps the compatibility plug-in. ExistNotAusDll reports whether the plug-in library is present,
' CallNotAusDll asks it for permission, and ErrorDescription exposes the message of the last
' answer. CallNotAusDll keeps that answer in a field, so ErrorDescription reflects a query only
' after a call that reached the plug-in.
Imports Siemens.Automation.Setup.Sia.Engine
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ShellClass
Friend NotInheritable Class NotAus
    Enum NotAusAction
        Install
        DeInstall
    End Enum

    Private _compatibilityResult As Exec.PlugIn.CompatibilityResult
    ''' <summary>
    ''' To check not aus compatibility 
    ''' </summary>
    Public Function CallNotAusDll(ByRef autswName As String, ByRef notAusAction As NotAusAction, ByRef language As Integer) As Boolean
        Try
            ' An empty or missing name skips the query, and the function falls through to its
            ' default result, False, leaving the previous answer in place.
            If String.IsNullOrEmpty(autswName) = False Then
                _compatibilityResult = Exec.PlugIn.CompatibilityDll.GetPermissionForAction(CType(Exec.PlugIn.CompatibilityDll.CompatibilityProductType.NotAus, Exec.PlugIn.CompatibilityDll.CompatibilityProductType), Nothing, autswName, _
                                                                                           CType(Exec.PlugIn.CompatibilityDll.CompatibilityActionType.Install, Exec.PlugIn.CompatibilityDll.CompatibilityActionType), language)
                Return _compatibilityResult.Success
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("NotAus", "ExistNotAusDLL", "", Nothing)
            Return False
        End Try
    End Function

    Public ReadOnly Property ErrorDescription() As String
        Get
            Return _compatibilityResult.Message
        End Get
    End Property

    Public Function ExistNotAusDll() As Boolean
        Try
            Return Exec.PlugIn.CompatibilityDll.DllExists
        Catch ex As Exception
            CommonFunction.PrintLogError("NotAus", "ExistNotAusDLL", "", Nothing)
            Return False
        End Try
    End Function
End Class
End Namespace
