' Looks up the products installed under an upgrade code and reduces the result to a single product
' code, logging any failure and returning an empty string instead of throwing.
Imports Siemens.Automation.Setup.Core.Msi.Interop
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace ShellClasses
    Friend Class MsiFunctions

        ''' <summary>
        ''' Get only one productcode, if exist
        ''' </summary>
        Public Function RelatedProductCodes(ByVal upgradeCode As String) As String
            Try
                Dim productCodes As List(Of String) = MsiH.GetRelatedProducts(upgradeCode)
                For Each productCode As String In productCodes
                    ' Returns on the first element, so when several related products exist only
                    ' the first one in list order is kept.
                    Return productCode
                Next
                Return String.Empty
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function
    End Class
End Namespace
