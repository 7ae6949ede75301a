' Writes a status report of the setup's products and packages to the file named by the command
' line's AutoSystemTest path. WriteStatus takes the product and package lists from the given
' template data and creates a Status root through an XmlMs instance. It then fills a Products
' branch and a Packages branch, each holding a Count and a ListProducts list of Item elements.
' Every leaf goes through the private CreateElement helper, and order indexes come from tree view
' lists in the same template data. Any existing output file is deleted before the document is
' saved.
Imports System
Imports System.IO
Imports System.Xml
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles

Namespace Tools
Friend NotInheritable Class XmlWriteProductStatus

    ''' <summary>
    ''' Kept from WriteStatus so the order index helpers can reach the tree view lists in its
    ''' Setupsini2 parameters.
    ''' </summary>
    Private _mainTemplateData As MainTemplateData
    ''' <summary>
    ''' The document lives as long as this instance and is never cleared, so each WriteStatus call
    ''' adds to what earlier calls built.
    ''' </summary>
    Private _xmlms As XmlMs = New XmlMs()
    Private _ssfProducts As SsfProducts2
    Private _ssfPackages As SsfPackages2


    Private _xmlRoot As System.Xml.XmlElement

    Private Const XmlRootStatus As String = "Status"
    Private Const XmlRootProducts As String = "Products"
    Private Const XmlRootPackages As String = "Packages"
    Private Const XmlRootItems As String = "ListProducts"
    Private Const XmlCount As String = "Count"
    Private Const XmlItem As String = "Item"
    Private Const XmlProductcode As String = "ProductCode"
    Private Const XmlSelected As String = "Selected"
    Private Const XmlDescription As String = "Description"
    Private Const XmlOrderindex As String = "OrderIndex"
    Private Const XmlCanbeinstalled As String = "CanBeInstalled"
    Private Const XmlTermmessage As String = "TermMessage"
    Private Const XmlUpdate As String = "Update"
    Private Const XmlOlderversion As String = "OlderVersion"
    Private Const XmlSameversion As String = "SameVersion"


    Public Function WriteStatus(ByRef mainTemplateData As MainTemplateData) As Boolean
        Try
            _mainTemplateData = mainTemplateData
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            _ssfPackages = mainTemplateData.SsfMain.SsfPackages2

            'XML processing instruction
            _xmlms.WriteProcessingInstruction()

            ' The root must exist before the two writers run, since both attach their branch to
            ' _xmlRoot; products are written before packages, which fixes their order in the file.
            _xmlRoot = _xmlms.CreateElement(XmlRootStatus)
            _xmlms.AppendToDocDom(_xmlRoot)


            ' Each writer catches and logs its own errors, so a failure part way through leaves a
            ' partial branch and the file is still saved.
            WriteProductStatus()
            WritePackageStatus()
            ' An existing report is deleted first; SaveXml logs its own errors and its result is
            ' not used, so the return value reflects only exceptions raised in this method.
            If File.Exists(staticclasses.PublicInstances.PCommandline.AutoSystemTest) Then
                Kill(staticclasses.PublicInstances.PCommandline.AutoSystemTest)
            End If
            _xmlms.SaveXml(staticclasses.PublicInstances.PCommandline.AutoSystemTest)
            Return True
        Catch ex As Exception
            staticclasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Private Sub WritePackageStatus()
        Try
            Dim ssfPackage As SsfPackages2.SsfPackageParams
            ' Produces Status/Packages/Count followed by Status/Packages/ListProducts with one
            ' Item per package; the Integer count becomes its decimal text, e.g. three packages
            ' give a Count of 3.
            Dim xmlPackageRoot As XmlElement = _xmlms.CreateElement(XmlRootPackages)
            _xmlms.AppendChild(_xmlRoot) = xmlPackageRoot

            'Packages/Count
            CreateElement(XmlCount, _ssfPackages.ListSsfParams.Count, xmlPackageRoot)

            'Products/ListProducts
            Dim xmlItemRoot As XmlElement = _xmlms.CreateElement(XmlRootItems)
            _xmlms.AppendChild(xmlPackageRoot) = xmlItemRoot

            'Processing each Item in the List
            For Each ssfPackage In _ssfPackages.ListSsfParams.Values
                'Launch each product in list
                Dim tmp As XmlElement = _xmlms.CreateElement(XmlItem)

                ' Each Item holds ProductCode, Selected, Description, OrderIndex, CanBeInstalled
                ' and TermMessage in that order; an empty or null value gives an empty element
                ' rather than a missing one.
                _xmlms.AppendChild(xmlItemRoot) = tmp
                'Product
                CreateElement(XmlProductcode, ssfPackage.SSFCode, tmp)

                'Selected
                CreateElement(XmlSelected, ssfPackage.Selected, tmp)

                'Description
                CreateElement(XmlDescription, ssfPackage.ActualLanguageDepent.Title, tmp)

                'OrderIndex
                CreateElement(XmlOrderindex, GetPackageTreeOrderIndex(ssfPackage.SSFCode), tmp)

                'IsCheckTerm
                If ssfPackage.IsCheckTerm Then
                    ' CanBeInstalled is written as the literal text True or False taken from
                    ' IsCheckTerm.
                    CreateElement(XmlCanbeinstalled, "True", tmp)
                Else
                    CreateElement(XmlCanbeinstalled, "False", tmp)
                End If

                'TermMessage
                CreateElement(XmlTermmessage, ssfPackage.TermMessage, tmp)

            Next

        Catch ex As Exception
            staticclasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub WriteProductStatus()
        Try
            Dim ssfProduct As SsfProducts2.SsfProductParams
            ' Same layout as the package branch, under Status/Products, with three version flags
            ' added to each Item.
            Dim xmlProductRoot As XmlElement = _xmlms.CreateElement(XmlRootProducts)

            _xmlms.AppendChild(_xmlRoot) = xmlProductRoot

            'Products/Count
            CreateElement(XmlCount, _ssfProducts.ListSsfParams.Count, xmlProductRoot)

            'Products/ListProducts
            Dim xmlItemRoot As XmlElement = _xmlms.CreateElement(XmlRootItems)
            _xmlms.AppendChild(xmlProductRoot) = xmlItemRoot

            'Processing each Item in the List
            For Each ssfProduct In _ssfProducts.ListSsfParams.Values
                'Launch each product in list
                Dim tmp As XmlElement = _xmlms.CreateElement(XmlItem)

                ' The product code comes from the product's Unit, and that same code is used to
                ' look up its order index.
                _xmlms.AppendChild(xmlItemRoot) = tmp
                'Product
                CreateElement(XmlProductcode, ssfProduct.Unit.SsfCode, tmp)

                'Selected
                CreateElement(XmlSelected, ssfProduct.Selected, tmp)

                'Description
                CreateElement(XmlDescription, ssfProduct.ActualLanguageDepent.Title, tmp)

                'OrderIndex
                CreateElement(XmlOrderindex, GetTreeOrderIndex(ssfProduct.Unit.SsfCode), tmp)

                'IsCheckTerm
                If ssfProduct.IsCheckTerm Then
                    CreateElement(XmlCanbeinstalled, "True", tmp)
                Else
                    CreateElement(XmlCanbeinstalled, "False", tmp)
                End If

                'TermMessage
                CreateElement(XmlTermmessage, ssfProduct.TermMessage, tmp)

                'VersionType Bigger
                If ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger Then
                    ' The three version flags are tested separately. For example, VersionType
                    ' Bigger gives Update True with OlderVersion and SameVersion False, and a
                    ' status matching none of the three gives all three False.
                    CreateElement(XmlUpdate, "True", tmp)
                Else
                    CreateElement(XmlUpdate, "False", tmp)

                End If

                'VersionType Smaller
                If ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller Then
                    CreateElement(XmlOlderversion, "True", tmp)
                Else
                    CreateElement(XmlOlderversion, "False", tmp)

                End If

                'VersionType Same
                If ssfProduct.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                    CreateElement(XmlSameversion, "True", tmp)
                Else
                    CreateElement(XmlSameversion, "False", tmp)

                End If
            Next
        Catch ex As Exception
            staticclasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order index is the package code's position in the package tree view list, e.g. the third
    ''' entry gives 2.
    ''' </summary>
    Private Function GetPackageTreeOrderIndex(ByRef productCode As String) As Integer
        Return _mainTemplateData.Setupsini2.Params.ListPackageTreeView.IndexOf(productCode)

    End Function

    ''' <summary>
    ''' Same lookup against the product tree view list, keyed by the product's Unit code.
    ''' </summary>
    Private Function GetTreeOrderIndex(ByRef productCode As String) As Integer
        Return _mainTemplateData.Setupsini2.Params.ListProductTreeView.IndexOf(productCode)

    End Function

    ''' <summary>
    ''' Creates elementName under xmlRoot and sets its text only when elementValue is non-empty, so
    ''' Nothing or an empty string leaves an empty element. Integer counts and order indexes are
    ''' converted to String for this parameter. Returns Nothing after logging if creation or
    ''' attachment throws.
    ''' </summary>
    Private Function CreateElement(ByRef elementName As String, ByRef elementValue As String, ByRef xmlRoot As XmlElement) As XmlElement
        Try
            Dim tmp As XmlElement
            'elementValue is null when selected: Nothing
            tmp = _xmlms.CreateElement(elementName)
            _xmlms.AppendChild(xmlRoot) = tmp
            If Not String.IsNullOrEmpty(elementValue) Then
                _xmlms.ElementText(tmp) = elementValue
            End If
            Return tmp
        Catch ex As Exception
            staticclasses.CommonFunction.PrintLogError(ex, "")
            Return Nothing
        End Try

    End Function
End Class
End Namespace
