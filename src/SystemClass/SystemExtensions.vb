Imports System.Runtime.InteropServices

Namespace SystemClass
    Friend NotInheritable Class SystemExtensions

        ''' <summary>
        ''' Acts only when the setup ini asks for the check. Without admin rights it shows the
        ''' message and ends the application.
        ''' </summary>
        Public Sub CheckIfUserIsAdmin(ByRef mainTemplateData As Main.MainTemplateData)

            If mainTemplateData.Setupsini.CheckForAdmin Then

                ' Handles pending window messages before the check and the message box.
                Application.DoEvents()

                If Not IsAdmin() Then
                    StaticClasses.CommonFunction.PrintLog("Abort: User has no Admin rights.")
                    StaticClasses.MessageFunction.Msg(StaticClasses.CommonFunction.MakeMultipleLine(mainTemplateData.Resources.GetResource(ParameterFiles.Resources.ResourceId.AdminCheck)), MsgBoxStyle.Exclamation, mainTemplateData.Setupsini.AppTitle)
                    StaticClasses.CommonFunction.KillApplication()
                End If
            End If
        End Sub

        Public Function ComputerName() As String
            Return Environment.MachineName
        End Function

        Public Function GetScreenResolutionX() As Integer
            Return Screen.PrimaryScreen.Bounds.Width
        End Function

        Public Function GetScreenResolutionY() As Integer
            Return Screen.PrimaryScreen.Bounds.Height
        End Function

        ''' <summary>
        ''' Sets the reboot flag first and deletes the given file if it exists. It then starts a
        ''' forced restart, but only while VirtualInstIni is not initialized; otherwise nothing
        ''' restarts.
        ''' </summary>
        Public Sub RebootSystem(ByRef deleteFileWhenReboot As String)

            StaticClasses.PublicVariable.PIsAlreadyReboot = True
            If Not String.IsNullOrEmpty(deleteFileWhenReboot) Then
                If System.IO.File.Exists(deleteFileWhenReboot) Then FileDisk.KillFile(deleteFileWhenReboot)
            End If

            If StaticClasses.PublicVariable.PIsTest Then
                StaticClasses.CommonFunction.PrintLogTest("SystemExtensions", "RebootSystem", "InitiateSystemShutdown")
            End If

            If Not StaticClasses.PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then

                If StaticClasses.PublicInstances.PCommandline.RebootDelay = 0 Then
                    ' /r restarts and /f closes running applications without asking. /t sets the
                    ' delay in seconds, so a delay of 0 becomes 5 seconds here.
                    Process.Start("ShutDown", "/r /f /t 05")
                Else
                    ' "D2" pads the delay to at least two digits: 7 gives "07", while 120 stays
                    ' "120". Process.Start returns without waiting for the shutdown.
                    Process.Start("ShutDown", "/r /f /t " & StaticClasses.PublicInstances.PCommandline.RebootDelay.ToString("D2"))
                End If

            End If

        End Sub

        ''' <summary>
        ''' These flags combine with Or. The call below passes &amp;H8001.
        ''' </summary>
        <Flags>
        Enum ErrorModes As UInt32
            SystemDefault = &H0

            ''' <summary>
            ''' The system does not display the critical-error-handler message box. Instead, the 
            ''' system sends the error to the calling process.
            ''' Best practice is that all applications call the process-wide SetErrorMode function
            ''' with a parameter of SEM_FAILCRITICALERRORS at startup. This is to prevent error mode 
            ''' dialogs from hanging the application.
            ''' </summary>
            SemFailcriticalerrors = &H1

            ''' <summary>
            ''' The system automatically fixes memory alignment faults and makes them invisible to the 
            ''' application. It also disables this error reporting for the process to which the calling
            ''' thread belongs.
            ''' </summary>
            SemNoalignmentfaultexcept = &H4

            ''' <summary>
            ''' Prevents the system from displaying the general-protection-fault message box. This flag 
            ''' should only be set by debugging applications that handle general protection (GP) faults 
            ''' themselves with an exception handler.
            ''' </summary>
            SemNogpfaultErrorbox = &H2

            ''' <summary>
            ''' Prevents the system from displaying a message box when it cannot locate a file. Instead, 
            ''' the system sends the error to the calling process.
            ''' </summary>
            SemNoopenfileErrorbox = &H8000
        End Enum

        <DllImport("kernel32.dll", EntryPoint:="SetErrorMode")>
        Private Shared Sub SetErrorMode(uMode As ErrorModes)
        End Sub

        Public Sub SetSystemErrorDisable()
            If StaticClasses.PublicVariable.PIsTest Then
                StaticClasses.CommonFunction.PrintLogTest("SystemExtensions", "SetSystemErrorDisable", "SetErrorMode")
            End If
            ' SetErrorMode replaces the whole error mode of the process, so only these two flags
            ' stay set.
            SetErrorMode(ErrorModes.SemFailcriticalerrors Or ErrorModes.SemNoopenfileErrorbox)
        End Sub

        Private Function IsAdmin() As Boolean

            ' Debug runs always count as administrator, so the check never blocks them.
            If StaticClasses.CommonFunction.IsInDebugMode Then
                Return True
            Else
                Return Siemens.Automation.Setup.Core.Tools.General.UserIsAdministrator()
            End If

        End Function

    End Class
End Namespace
