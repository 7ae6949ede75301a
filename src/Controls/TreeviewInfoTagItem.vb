' Holds a product code together with a checkbox state; both are set by the constructor and stay
' writable afterwards, and the code defaults to an empty string.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Controls
Friend NotInheritable Class TreeviewInfoTagItem
    Public Property ProductCode As String = String.Empty

    Public Property CheckBox As RsEnums.CheckBoxStatus

    Public Sub New(productCode As String, checkBox As RsEnums.CheckBoxStatus)
        Me.ProductCode = productCode
        Me.CheckBox = checkBox
    End Sub
End Class
End Namespace
