Namespace Controls
''' <summary>
''' The constructor collapses doubled backslashes after any leading network share prefix, so "C:\\Temp" is stored as "C:\Temp".
''' </summary>
Public Class DirectorySelectedEventArgs
    Inherits EventArgs

    Public DirectoryName As String = String.Empty

    Public Sub New(directoryName As String)
        'replace
        Dim prefix As String = If(directoryName.StartsWith("\\"), "\\", String.Empty)
        Me.DirectoryName = prefix & directoryName.Substring(prefix.Length).Replace("\\", "\")
    End Sub
End Class
End Namespace
