' Arranges for the setup to start again after a reboot. It writes a RunOnce registry value that
' relaunches Setup.exe in reboot mode, passing the current automatic-reboot switches and the given
' setup ini path.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports System.IO
Imports System.Security
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools.AS400

Namespace Tools
    Friend NotInheritable Class RegistryCommon

#Region "Methods"
        ''' <summary>
        ''' Write Registry RunOnce for reboot
        ''' </summary>
        ''' <param name="setupsIniPath">Path of setup ini file</param>
        ''' <remarks>First path /setupsini for compatibility with other setups. But load desolation file.</remarks>
        Public Sub RebootWriteRegRunOnce(ByVal setupsIniPath As String)
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim regEntry As String = String.Empty
            Dim cmdLine As String = String.Empty
            Try
                ' Each enabled switch is appended with a leading space; AutoEndReboot and
                ' AutoReboot together give " /AutoEndReboot /AutoReboot".
                If PCommandline.AutoEndReboot Then cmdLine = " /AutoEndReboot"
                If PCommandline.AutoBetweenReboot Then cmdLine &= " /AutoBetweenReboot"
                If PCommandline.AutoReboot Then cmdLine &= " /AutoReboot"
                ' The executable path and the ini path are each wrapped in quotes, so paths
                ' containing spaces stay single arguments.
                regEntry = """" & PublicVariable.PHomePath & "Setup.exe"" /wait=0 /RebootMode" & cmdLine & " /SetupsIniPath=""" & setupsIniPath & """"
                ' path: Software\Microsoft\Windows\CurrentVersion\RunOnce    Name: ZZZ_RahmenSetup

                reg.SetRegView(False)
                reg.SetRegPath(Registry.KnownRegPath.WindowsRunOnce)
                ' Windows runs a RunOnce value once at the next logon and then removes it. Because
                ' the value name is fixed, a later call replaces this entry instead of adding a
                ' second one.
                reg.SetValue(Of String)("ZZZ_RahmenSetup", regEntry)

                PrintLog("Set Runonce: ZZZ_RahmenSetup " & regEntry)

            Catch ex As Exception
                ' Failures are only logged; the caller cannot tell whether the entry was written.
                PrintLogError("RegistryCommon", "RebootWriteRegRunOnce")
            End Try
        End Sub
#End Region
    End Class
End Namespace
