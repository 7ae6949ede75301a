Imports System.Runtime.InteropServices
Imports Siemens.Core.Tools
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Tools

Namespace SystemClasses
Friend NotInheritable Class SystemExtensions

#Region "User Handling"

    ''' <summary>
    ''' This only acts when the check is enabled in the settings. A user without admin rights sees
    ''' the message and then the application is ended.
    ''' </summary>
    Public Sub CheckIfUserIsAdmin(ByRef mainTemplateData As MainTemplateData)

        With mainTemplateData
            If .Setupsini2.Params.Checks.ChkAdmin Then 'may be changed by SetupsIni kommandZeile for example. 
                ' Pending window messages are handled before the check and before the modal box is
                ' shown.
                Application.DoEvents()
                If Not IsAdmin() Then
                    PrintLog("Abort: User has no Admin rights.")
                    CustomMessageBox.Show(MakeMultipleLine(mainTemplateData.Resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.AdminCheck)), .Setupsini2.Params.ActualLanguageDepent.AppTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.Exclamation)
                    KillApplication()
                End If
            End If
        End With
    End Sub

    Private Function IsAdmin() As Boolean
        ' In debug mode the check always passes.
        If IsInDebugMode Then
            Return True
        Else
            Return General.UserIsAdministrator()
        End If
    End Function

#End Region

#Region "System Information/Handling"

    Public Function ComputerName() As String
        Return Environment.MachineName
    End Function

    Public Function GetScreenResolutionX() As Integer
        Return Screen.PrimaryScreen.Bounds.Width
    End Function

    Public Function GetScreenResolutionY() As Integer
        Return Screen.PrimaryScreen.Bounds.Height
    End Function

#End Region

#Region "Missing Header"

    Public Sub SetSystemErrorDisable()
        If PublicVariable.PIsTest Then PrintLogTest(NameOf(SystemExtensions), NameOf(SetSystemErrorDisable), NameOf(SetErrorMode))
        ' SetErrorMode replaces the whole process error mode rather than adding to it, so flags
        ' set earlier are dropped. Child processes inherit this mode by default.
        SetErrorMode(ErrorModes.SemNoopenfileErrorbox Or ErrorModes.SemFailcriticalerrors)
    End Sub

    ''' <summary>
    ''' Declared as Sub, so the previous mode that the API returns is discarded.
    ''' </summary>
    <DllImport("kernel32.dll")> _
    Private Shared Sub SetErrorMode(ByVal uMode As ErrorModes)
    End Sub

    <Flags()> _
    Public Enum ErrorModes As UInteger
        ''' <summary>
        ''' Use the system default, which is to display all error dialog boxes.
        ''' </summary>
        SystemDefault = &H0

        ''' <summary>
        ''' The system does not display the critical-error-handler message box. Instead, the system sends the error to the calling process.  Best practice is that all applications call the process-wide SetErrorMode function with a parameter of SEM_FAILCRITICALERRORS at startup. This is to prevent error mode dialogs from hanging the application. 
        ''' </summary>
        SemFailcriticalerrors = &H1

        ''' <summary>
        ''' The system automatically fixes memory alignment faults and makes them invisible to the application. It does this for the calling process and any descendant processes. This feature is only supported by certain processor architectures. For more information, see the Remarks section.  After this value is set for a process, subsequent attempts to clear the value are ignored. 
        ''' </summary>
        SemNoalignmentfaultexcept = &H4

        ''' <summary>
        ''' The system does not display the general-protection-fault message box. This flag should only be set by debugging applications that handle general protection (GP) faults themselves with an exception handler.  
        ''' </summary>
        SemNogpfaultErrorbox = &H2

        ''' <summary>
        ''' Suppresses the message box shown when a file cannot be found.
        ''' </summary>
        SemNoopenfileErrorbox = &H8000
    End Enum

    Public Sub RebootSystem(ByRef deleteFileWhenReboot As String)
        ' The flag is set first, so it is true even when no restart is started below.
        PublicVariable.PIsAlreadyReboot = True

        If Not String.IsNullOrEmpty(deleteFileWhenReboot) Then
            If IO.File.Exists(deleteFileWhenReboot) Then
                FileDisk.KillFile(deleteFileWhenReboot)
            End If
        End If

        ' No restart is started when VirtualInstIni is initialized.
        If PublicVariable.PIsTest Then PrintLogTest(NameOf(SystemExtensions), NameOf(RebootSystem), "InitiateSystemShutdown")
        If Not PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
            'windows 7,8,2008...
            '/f Forces running applications to close without warning the user. The use of this parameter is equivalent to using the ExitWindowsEx function.
            '/t xx Sets the time-out period before shutdown to xx seconds. The valid range is 0-315360000 (10 years), with a default of 30. If the timeout period is greater than 0, the /f parameter is implied.
            If PublicInstances.PCommandline.RebootDelay = 0 Then
                ' A delay of 0 falls back to 5 seconds. Any other value is padded to at least two
                ' digits, so 7 becomes "07" and 120 stays "120".
                System.Diagnostics.Process.Start("ShutDown", "/r /f /t 05")
            Else
                ' Process.Start returns at once, and the shutdown counts down on its own.
                Process.Start("ShutDown", "/r /f /t " & PublicInstances.PCommandline.RebootDelay.ToString("D2"))
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
