' Pairs an upgrade code with an added parameter, both initially empty.
Namespace ParameterFiles
    Public Class SsfProductUninstallItem
        Property UpgradeCode As String = String.Empty
        Property AddParameter As String = String.Empty
    End Class
End Namespace
