' Looks up a key=value entry in a list of text lines and returns the text after the "=", or a
' default supplied by the caller.
Namespace ParameterFiles.SSFFiles
    <Serializable()> _
    Public Class SsfBaseFunctions

        Public Function GetParameterValueInList(ByVal parameter As String, ByVal list As List(Of String), _
            Optional ByVal defaultValue As String = "") As String
            Dim pos As Integer = 0

            Try
                For Each item In list
                    pos = item.IndexOf(parameter, 0, StringComparison.OrdinalIgnoreCase)
                    If pos = -1 Then
                        Continue For
                    End If
                    ' The key must start the line, ignoring case, and must be the whole text
                    ' before the first "=", so key "Lang" does not match "Language=de".
                    If pos <> 0 Then
                        Continue For
                    End If

                    pos = item.IndexOf("=")
                    If pos = -1 Then
                        Continue For
                    End If
                    ' For example, parameter "Language" against the line "Language = de" gives a
                    ' left side of "Language ", which is trimmed to "Language", so it matches and
                    ' " de" is returned with its leading space. A trailing "=" on the parameter is
                    ' also trimmed here.
                    If Not String.Equals(item.Substring(0, pos).TrimEnd(), parameter.TrimEnd("="c, " "c), StringComparison.OrdinalIgnoreCase) Then
                        Continue For
                    End If

                    Return item.Substring(pos + 1)
                Next
                ' No line matched, which includes an empty list.
                Return defaultValue
            Catch ex As Exception
                Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction.PrintLogError(ex, "")
                ' Any exception, such as a Nothing list or item, is logged and returns an empty
                ' string rather than defaultValue.
                Return String.Empty
            End Try

        End Function

    End Class
End Namespace
