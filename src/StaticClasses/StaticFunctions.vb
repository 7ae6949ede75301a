Namespace StaticClasses

    Friend Module StaticFunctions

        Private Declare Sub ExitProcess Lib "kernel32" (ByVal exitCode As Integer)

        ''' <summary>
        ''' Calls the exit process and kill the complete application
        ''' </summary>
        ''' <param name="codeNumber">error code number to kill</param>
        Public Sub ExitCodeProcess(ByRef codeNumber As Integer)
            ' The call never returns, so no enclosing Finally block runs; codeNumber becomes the
            ' process exit code.
            ExitProcess(codeNumber)
        End Sub

    End Module

End Namespace
