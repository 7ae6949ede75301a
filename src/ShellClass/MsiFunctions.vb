' Looks up the products installed under an upgrade code and returns the first product code found,
' or an empty string when there is none or the lookup throws.
Imports Siemens.Automation.Setup.Core.Msi
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ShellClass
Friend Class MsiFunctions
    Public Function RelatedProductCodes(ByVal strUpgradeCode As String) As String
        Try
            For Each key As String In Interop.MsiH.GetRelatedProducts(strUpgradeCode)
                Return key
            Next
            Return String.Empty
        Catch ex As Exception
            CommonFunction.PrintLogError("MsiFunctions", "RelatedProductCodes", "", Nothing)
            Return String.Empty
        End Try
    End Function
End Class
End Namespace
