Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Main
    Friend NotInheritable Class MainSetContinueAfterReboot
        Implements IMainDialog

        ''' <summary>
        ''' This remote function will be started as actual module, when commandline "setcontinueafterreboot" is given.
        ''' Before a reboot under SMC control the setup writes ContinueAfterReboot=False into the
        ''' RESULT section of Ra_Auto.ini; this mode sets it to True in the file named by /SilentMode=,
        ''' the same entry the resumed setup writes, and ends without a dialog. The rest of the file
        ''' is kept as it is.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                Dim raAutoIni As New Tools.IniFile
                CommonFunction.PrintLog(PublicInstances.PCommandline.LogMessages, False)
                If Not File.Exists(PublicInstances.PCommandline.RaAutoFullPath) Then
                    CommonFunction.PrintLog("Not exist Ra_Auto.ini file fullpath=" & PublicInstances.PCommandline.RaAutoFullPath)
                    Return False
                End If
                raAutoIni.FullPath = PublicInstances.PCommandline.RaAutoFullPath
                raAutoIni.SectionName = SilentModeUnicode.ListSilentModeString(SilentModeUnicode.SilentModeString.Section_Result)
                raAutoIni.PutString(SilentModeUnicode.ListSilentModeString(SilentModeUnicode.SilentModeString.Result_ContinueAfterReboot), True.ToString)
                CommonFunction.PrintLog("Ra-Auto.ini -> Result -> ContinueAfterReboot=" & True.ToString)
                Initialize = True
                StaticFunctions.ExitCodeProcess(0)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
