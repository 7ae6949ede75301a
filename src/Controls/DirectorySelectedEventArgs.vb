Namespace Controls
''' <summary>
''' The constructor collapses doubled backslashes, so "C:\\Temp" is stored as "C:\Temp".
''' </summary>
Public Class DirectorySelectedEventArgs
    Inherits EventArgs

    Public DirectoryName As String = String.Empty

    Public Sub New(directoryName As String)
        'replace
        Me.DirectoryName = directoryName.Replace("\\", "\")
    End Sub
End Class
End Namespace
