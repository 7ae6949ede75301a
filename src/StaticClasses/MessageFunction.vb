' Wraps MsgBox so callers get an OK-only box with an empty title by default.
Namespace StaticClasses

    Module MessageFunction

        Public Function Msg(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = vbOKOnly, Optional ByVal title As String = "") As MsgBoxResult
            Return MsgBox(prompt, buttons, title)
        End Function

    End Module

End Namespace
