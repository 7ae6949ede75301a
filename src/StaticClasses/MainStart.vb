' Starts the setup and hands control to the dialog object chosen for the command line. Main first
' takes a mutex, and only then calls InitializePublicObjects. If that succeeds, it runs
' CallAfterInitializePublicObjects, which checks the RaStarter startup link and then calls
' PDialogMain.Initialize. When that initialization fails, the process is killed with an exit code
' picked from the PFileRenameOperationPending flag.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ShellClasses

Namespace StaticClasses

    Module MainStart

        ''' <summary>
        ''' Start point of the setup application.
        ''' </summary>
        <STAThread()>
        Public Sub Main()
            Try
                ' When CreateMutexHandle returns False, Main ends at once and shows no message.
                If CommonFunction.CreateMutexHandle() Then
                    If InitializePublicObjects() Then
                        CallAfterInitializePublicObjects()
                    Else
                        MsgBox("Can't initalize objects!", MsgBoxStyle.Information, "Setup")
                    End If
                End If
            Catch
                ' Only exceptions that the called routines let through land here, since
                ' InitializePublicObjects and CallAfterInitializePublicObjects each catch their
                ' own.
                MsgBox("Can't initalize setup!", MsgBoxStyle.Information, "Setup")
            End Try
        End Sub

        Public Sub CheckRaStarterAutoStartEntry()
            Dim raStarterLinkFilePath As String = String.Empty
            Try
                ' When the command line is in reboot mode, the startup link is never launched.
                If Not PublicInstances.PCommandline.RebootMode Then
                    ' The link is looked up in the all-users Startup folder under the fixed name
                    ' RaStarter.lnk.
                    raStarterLinkFilePath = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonStartup), "RaStarter.lnk")
                    If File.Exists(raStarterLinkFilePath) Then
                        Dim callfile As New CallFile
                        callfile.CallFileShellExeEx(raStarterLinkFilePath, 0)
                    End If
                End If
            Catch ex As Exception
                ' be silent
                PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub CallAfterInitializePublicObjects()
            Try
                'Fatal Windows error when not started at the end of the setup isrestarted .Exe
                CheckRaStarterAutoStartEntry()
                '-----------------------------
                If Not PublicInstances.PDialogMain.Initialize() Then
                    ' InitializePublicObjects resets this flag to False, so 13010 is used only if
                    ' something set it to True after that.
                    If PublicInstances.PFileRenameOperationPending Then
                        KillApplication(13010)
                    Else
                        KillApplication(0)
                    End If
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub ShowSplash()
            Dim iniFile As New IniFile, setupsIniFilePath As String = String.Empty
            Try
                ' Setups.ini must sit beside the executable; if it is missing, iniFile is left
                ' without a path or section.
                setupsIniFilePath = Path.Combine(My.Application.Info.DirectoryPath, "Setups.ini")
                If File.Exists(setupsIniFilePath) Then
                    iniFile.FullPath = setupsIniFilePath
                    iniFile.SectionName = "SETTINGS"
                End If
            Catch ex As Exception
                ' do nothing, be silent
            End Try
        End Sub

    End Module

End Namespace
