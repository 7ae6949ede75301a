' Copies the disk structure described by SetupsIni2 to the target given by the CopyAllParametersTo
' command-line value. No dialog is shown, and the process then ends with exit code 0.
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles

Namespace Main
    Friend NotInheritable Class MainCopyAllParametersTo
        Implements IMainDialog

        Private ReadOnly _mainTemplate As MainTemplate = New MainTemplate
        Private _setupsIni As SetupsIni2

        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Try
                Dim disk As New SystemClasses.FileDisk
                ' Only the setups ini is loaded here, not a full template initialization, and it
                ' must be read before Setupsini2 is fetched.
                Me._mainTemplate.InitSetupsIni()
                _setupsIni = Me._mainTemplate.MainTemplateData.Setupsini2
                Me._mainTemplate.WriteCommandlineMsg()

                disk.CopyDiskStructur(_setupsIni, StaticClasses.PublicInstances.PCommandline.CopyAllParametersTo)
                Initialize = True
                ' Exit code 0 is reached only if the copy threw nothing; an exception returns
                ' False instead.
                StaticClasses.StaticFunctions.ExitCodeProcess(0)
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
