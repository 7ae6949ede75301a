' Data holder for one SQL instance found by SqlDialogInfos. The constructor starts every string as
' empty instead of Nothing.
Namespace ShellClass
Friend NotInheritable Class SqlInstanceNameItem
    Public Sub New()
        InstanceRegKeyRoot = String.Empty
        InstanceRegKeyName = String.Empty
        InstanceName = String.Empty
        Release = String.Empty
        Sql64Bit = False
        Version = String.Empty
        EditionType = String.Empty
    End Sub
    Public Property InstanceRegKeyRoot As String
    Public Property InstanceRegKeyName As String
    Public Property InstanceName As String
    Public Property Release As String
    ''' <summary>
    ''' True only for instances found in the 64-bit registry view. It chooses the view used for
    ''' reading details and decides x86.
    ''' </summary>
    Public Property Sql64Bit As Boolean
    Public Property Version As String
    Public Property EditionType As String
End Class
End Namespace
