' Stands in for Siemens.Automation.Setup.Sia.Engine.Exec.PlugIn (CompatibilityDll,
' CompatibilityResult, LicenseDll) of the maker's outside assembly
' Siemens.Automation.Setup.Sia.Engine: the calls into the native compatibility and licence plug-ins.
' Neither plug-in exists here: the compatibility check reports it is not there, and the licence
' service refuses every request, so the licence check stays in force.

Namespace Siemens.Automation.Setup.Sia.Engine.Exec.PlugIn

    Public NotInheritable Class CompatibilityResult

        Public Sub New(ByVal success As Boolean, ByVal message As String)
            Me.Success = success
            Me.Message = message
        End Sub

        Public ReadOnly Property Success As Boolean

        Public ReadOnly Property Message As String

    End Class

    Public NotInheritable Class CompatibilityDll

        Public Enum CompatibilityProductType
            None
            NotAus
        End Enum

        Public Enum CompatibilityActionType
            None
            Install
        End Enum

        Private Sub New()
        End Sub

        ''' <summary>
        ''' False: the native compatibility plug-in is not part of this system.
        ''' </summary>
        Public Shared Function DllExists() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Asks the plug-in whether the action is allowed for the product. Without the plug-in
        ''' no permission can be given.
        ''' </summary>
        Public Shared Function GetPermissionForAction(ByVal productType As CompatibilityProductType, ByVal reserved As Object,
                                                      ByVal autSwName As String, ByVal actionType As CompatibilityActionType,
                                                      ByVal language As Integer) As CompatibilityResult
            Return New CompatibilityResult(False, "The compatibility plug-in is not available; no permission for " & actionType.ToString() & " of " & autSwName & ".")
        End Function

    End Class

    Public NotInheritable Class LicenseDll

        ''' <summary>
        ''' Result code of a refused request; 0 would be success.
        ''' </summary>
        Private Const Refused As Integer = 1

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Refused: there is no licence service here.
        ''' </summary>
        Public Shared Function DoSetupUpdateRepository(ByVal libraryPath As String) As Integer
            Return Refused
        End Function

        ''' <summary>
        ''' Refused: there is no licence service here; no licence is transferred.
        ''' </summary>
        Public Shared Function DoSetupLicensing(ByVal libraryPath As String, ByVal licenseXml As String, ByVal logFilePath As String, ByVal windowHandle As Integer) As Integer
            Return Refused
        End Function

    End Class

End Namespace
