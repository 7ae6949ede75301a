' Registers this program in the Windows RunOnce key so that it starts again after a reboot. The
' command line is rebuilt from the current switches. Failures are only logged.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClasses
Friend NotInheritable Class RegistryCommon

#Region "Missing Header"

    Public Sub RebootWriteRegRunOnce(ByVal setupsIniPath As String)

        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim value As String = String.Empty
        Dim autoExit As String = String.Empty
        Try

            ' Each set switch adds a leading space. With AutoEndReboot and AutoReboot set, the
            ' suffix is " /AutoEndReboot /AutoReboot".
            If PCommandline.AutoEndReboot Then autoExit = " /AutoEndReboot"
            If PCommandline.AutoBetweenReboot Then autoExit = autoExit & " /AutoBetweenReboot"
            If PCommandline.AutoReboot Then autoExit = autoExit & " /AutoReboot"
            If PCommandline.SilentMode Then autoExit = autoExit & " /silent=""" & PCommandline.RaAutoFullPath & """"

            ' The executable and ini paths are wrapped in quotes so that spaces in them survive.
            value = """" & My.Application.Info.DirectoryPath & "\Setup.exe"" /wait=0 /RebootMode" & autoExit & " /SetupsIniPath=""" & setupsIniPath & """"
            reg.SetRegView(False)
            reg.SetRegPath(Registry.KnownRegPath.WindowsRunOnce)
            reg.SetValue("ZZZ_RahmenSetup", value)

            PrintLog("Set Runonce: " & "ZZZ_RahmenSetup " & value)
        Catch ex As Exception
            PrintLogError(ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
