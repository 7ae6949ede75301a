' Works out which products are selected, which language they use, how they are arranged in the
' tree, and in what order they go into the install or uninstall list of SsfProducts. The Select
' and Set methods set Selected, CheckBox, Languages and ArrangementStructur on the SsfProduct
' entries in ListProducts. SelectItemsToInstall then builds _listInstallAction from that selection
' and finishes by calling one of the Sort methods, each of which builds a new ArrayString and
' replaces the field. Every method catches its own exceptions and logs them through
' CommonFunction.PrintLogError, so a failure stops only the current loop.
Imports System.math
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Console
Imports Siemens.Automation.Setup.RaSetup.IoTools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports System.ComponentModel
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces

Namespace ParameterFiles
Partial Public NotInheritable Class SsfProducts
    Implements ISsfFiles

    Public Sub SelectComponentsForUpdate()
        Dim versionAction As String = String.Empty
        Try
            If Not ListProducts Is Nothing Then
                For Each sProduct As SsfProduct In ListProducts.Values
                    ' Only products with an installed version or a display name are looked at for
                    ' selection; every other product is deselected unless AlwaysInstall holds it.
                    If Not String.IsNullOrEmpty(sProduct.InstalledVersion) OrElse Not String.IsNullOrEmpty(sProduct.DisplayName) Then
                        versionAction = String.Empty
                        ' The loop keeps only the last action in ListVersionActions, and an empty
                        ' list leaves versionAction empty, which does not match DoNotInstall and
                        ' so selects the product.
                        For Each actionValue As String In sProduct.ListVersionActions.GetList
                            versionAction = actionValue.ToLowerInvariant
                        Next
                        ' A DoNotInstall result leaves Selected as it was, so an earlier selection
                        ' is never cleared here.
                        If String.Equals(versionAction, PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoNotInstall), StringComparison.OrdinalIgnoreCase) = False Then
                            sProduct.Selected = True
                        End If
                    Else
                        If sProduct.AlwaysInstall = False Then
                            sProduct.Selected = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub SelectComponentsForUpdateAndInstall()
        Dim iCount As Integer = 0
        Dim sVersionAction As String = String.Empty
        Try
            If Not ListProducts Is Nothing Then
                For Each sProduct As SsfProduct In ListProducts.Values
                    ' Unlike SelectComponentsForUpdate, this method needs an installed version,
                    ' skips products with no version actions, and never clears Selected.
                    If Not String.IsNullOrEmpty(sProduct.InstalledVersion) Then
                        iCount = sProduct.ListVersionActions.Count
                        If iCount > 0 Then
                            ' The last version action is read by index Count - 1; for example,
                            ' with three actions this reads item 2.
                            sVersionAction = sProduct.ListVersionActions(iCount - 1).ToLowerInvariant
                            ' A product is selected only if DontUpgrade is off and its last action
                            ' is neither DoNotInstall nor DoGrayChkBox.
                            If sProduct.DontUpgrade = False Then
                                If String.Equals(sVersionAction, PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoNotInstall), StringComparison.OrdinalIgnoreCase) = False Then
                                    If String.Equals(sVersionAction, PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBox), StringComparison.OrdinalIgnoreCase) = False Then
                                        sProduct.Selected = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub SelectDefaultLanguage()
        Dim sDefaultLanguage As String = String.Empty
        Dim tmpLanguageType As RsEnums.LanguageReturnTypes
        Try
            tmpLanguageType = RsEnums.LanguageReturnTypes.Character
            ' The default language is fetched in character form so that it can be compared with
            ' each product's AvailableLanguages string.
            sDefaultLanguage = CommonFunction.GetLanguageKey(tmpLanguageType, RsEnums.LanguageAvailableId.None)
            If Not ListProducts Is Nothing Then
                For Each sProduct As SsfProduct In ListProducts.Values
                    Dim tmptring As String = (sProduct.AvailableLanguages)
                    If CommonFunction.HaveCommonLanguages(sDefaultLanguage, tmptring) = True Then
                        sProduct.Languages = sDefaultLanguage
                    Else
                        ' With no shared language, the first character of AvailableLanguages is
                        ' used; if that string is empty, Substring throws, the catch logs it, and
                        ' the products after it keep their languages.
                        sProduct.Languages = sProduct.AvailableLanguages.Substring(0, 1)
                    End If
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub


    Public Function SelectItemsToInstall(Optional isCheckStartOnBeginTerm As Boolean = False) As ArrayString
        Try
            Dim sContent As String = String.Empty
            Dim iGlob As Integer
            Dim iMax As Integer
            ' The list is rebuilt from scratch on each call, so entries from an earlier call never
            ' carry over.
            _listInstallAction.Clear()
            If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
                Dim tmpStartAppOnBegin As StartAppOnItem
                ' add necessary start on begin programs
                iGlob = 0
                ' Global start-on-begin programs are added only when the install type is not
                ' OnlyUninstall, and they are added before any product entry.
                For Each tmpStartAppOnBegin In _setupsIni.Params.ListStartAppOnBegin
                    If tmpStartAppOnBegin.AllowedToInstall Then
                        ' An item counts when its install type is All or equals the current
                        ' install type.
                        If PublicVariable.PInstallType = tmpStartAppOnBegin.InstallType OrElse tmpStartAppOnBegin.InstallType = RsEnums.InstallType.All Then
                            'Calling in sub-template
                            If _listInstallAction.FindString("GlobalStartOnEndBegin".ToUpperInvariant() & iGlob) = -1 Then
                                ' iGlob goes up only when an entry is added, so the names run
                                ' GLOBALSTARTONENDBEGIN0, GLOBALSTARTONENDBEGIN1 and so on with no
                                ' gaps, whatever items were skipped.
                                sContent = CreateNewSsfProgram2(tmpStartAppOnBegin.SetupFile, tmpStartAppOnBegin.SetupFileParameters, "GlobalStartOnEndBegin".ToUpperInvariant() & iGlob, "", "", False, False, "", "", "", "", "", "", True, _mainTemplateData, False)
                                _listInstallAction.Add(sContent)
                                If isCheckStartOnBeginTerm Then
                                    ' The term check receives the item's position in
                                    ' ListStartAppOnBegin and not iGlob.
                                    CommonFunction.CheckStartOnBeginTerms(_setupsIni.Params.ListStartAppOnBegin, _setupsIni.Params.ListStartAppOnBegin.IndexOf(tmpStartAppOnBegin))
                                End If
                                iGlob = iGlob + 1
                            End If
                        End If
                    End If
                Next
            End If
            For Each sProduct As SsfProduct In ListProducts.Values
                If sProduct.Selected Then
                    ' ListStartOnBegin is indexed from 1 to Count here, and each entry's number
                    ' iMax is passed to CreateNewSsfProgram together with the product code.
                    For iMax = 1 To sProduct.ListStartOnBegin.Count
                        sContent = CreateNewSsfProgram(sProduct.ListStartOnBegin(iMax).Value, sProduct.ListStartOnBegin(iMax).Value2, sProduct.ProductCode, iMax, "", _mainTemplateData)
                        _listInstallAction.Add(sContent)
                    Next
                End If
            Next
            ' The component pool is cleared before it is refilled, so it holds only the components
            ' chosen in this call.
            PublicInstances.PComponentenPool.ListInstall.Clear()
            For Each sProduct As SsfProduct In ListProducts.Values
                If sProduct.Selected Then
                    If sProduct.IsCheckTerm Then
                        ' Selected products with IsCheckTerm set are split: components that are
                        ' neither uninstall-only nor marked for direct install go into the
                        ' component pool, and every other product is added to the list by its
                        ' product code.
                        If sProduct.FileType = SsfProduct.FileTypes.Component AndAlso sProduct.UninstallOnlyUninstall = False AndAlso sProduct.ComponentInstallDirect = False Then
                            PublicInstances.PComponentenPool.AddToListInstall(sProduct.ProductCode)
                        Else
                            _listInstallAction.AddWithExistTest(sProduct.ProductCode)
                        End If
                    End If
                End If
            Next
            ' However many components are in the pool, they stand in the list as a single
            ' COMPONENTPOOL entry, added after the product codes and sorted by
            ' ListComponentPoolOrder from the setups.ini parameters.
            If PublicInstances.PComponentenPool.ListInstall.Count > 0 Then
                'The programs are put at first in the InstallOrder list
                PublicInstances.PComponentenPool.SortInstallPool(_setupsIni.Params.ListComponentPoolOrder)
                sContent = CreateNewSsfProgram2("ComponentPool", "", "ComponentPool".ToUpperInvariant, "", "", False, False, "", "", "", "", "", "", False, Nothing, True)
                _listInstallAction.Add(sContent)
            End If

            If isCheckStartOnBeginTerm Then
                sContent = "Selected Products"
                CommonFunction.PrintLogHeader(sContent)
                For Each sPrintValue As String In _listInstallAction.GetList
                    CommonFunction.PrintLog(sPrintValue)
                Next
            End If
            ' The sorting step decides the final order; with OnlyUninstall, the new list holds
            ' only product codes, so any entry that does not equal a product's code is left out.
            If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                If _setupsIni.Params.ListUnInstallOrder.Count > 0 Then
                    SortItemInDeinstallOrder(_setupsIni.Params.ListUnInstallOrder, False)
                Else
                    ' If the setups.ini list is empty and there is no actual package, no sort runs
                    ' and the list stays in build order.
                    If _mainTemplateData.SsfMain.SsfPackages.ActualPackage IsNot Nothing Then
                        With _mainTemplateData.SsfMain.SsfPackages.ActualPackage
                            SortItemInDeinstallOrder(.ListUnInstallOrder, False)
                        End With
                    End If
                End If
            ElseIf _setupsIni.Params.Package.ProductCodeListIsInstallOrder Then
                SortItemsInPacketOrder()
            Else
                SortItemsInGlobalOrder()
            End If
            ' The field is returned after the sort has replaced it, so the caller gets the sorted
            ' list; on an exception the caller gets Nothing.
            Return _listInstallAction
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return Nothing
        End Try
    End Function

    Public Sub SelectOnlyUpgradeProducts()
        Try
            For Each sProduct As SsfProduct In ListProducts.Values
                ' Products whose icon is Ug or Sp are selected only if IsCheckTerm is set, while
                ' AlwaysInstall selects a product whatever its icon; this method never deselects.
                If sProduct.Icons = TreeViewListIcons.Ug OrElse sProduct.Icons = TreeViewListIcons.Sp Then
                    If sProduct.IsCheckTerm Then
                        sProduct.Selected = True
                    End If
                End If
                If sProduct.AlwaysInstall Then
                    sProduct.Selected = True
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub SetArrangementStructur()
        Dim count As Integer = 0
        Dim flagProductTree As Boolean = False
        Dim uPkg As SsfPackage = New SsfPackage
        Dim sPath As String = String.Empty
        Dim products As String()
        Dim index As Integer = 0
        Try
            ' Tree paths come from the setups.ini ListProductTreeView when it has entries;
            ' otherwise they come from the arrangements of the actual package, or of a new
            ' SsfPackage when there is none.
            If _setupsIni.Params.ListProductTreeView.Count > 0 Then
                count = _setupsIni.Params.ListProductTreeView.Count
                flagProductTree = True
            Else
                If Not _ssfPackages.ActualPackage Is Nothing Then
                    uPkg = _ssfPackages.ActualPackage
                End If
                count = uPkg.ArrangementCount
            End If
            For i As Integer = 0 To count - 1
                If flagProductTree Then
                    sPath = _setupsIni.Params.ListProductTreeView(i)
                Else
                    sPath = uPkg.GetArrangement(i)
                End If
                ' Paths that end in a backslash are skipped; any other path names a product by its
                ' last segment.
                If sPath.EndsWith("\" _
                , StringComparison.OrdinalIgnoreCase) = False Then
                    products = Split(sPath, "\")
                    index = products.Length - 1
                    ' For example, "Tools\Editors\ED01" splits into three parts, and if
                    ' ListProducts has the key "ED01", that product's ArrangementStructur gets the
                    ' full path.
                    If ListProducts.ContainsKey(products(index)) Then
                        Key(products(index)).ArrangementStructur = sPath
                    End If
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Set the selected values. If on start of programm the value is yet true. Do not change it.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetCollectionComponents(Optional ByRef isOnlyCheckBox As Boolean = False)
        Dim iMax As Integer = 0
        Dim count As Integer = 0
        Dim versionAction As String = String.Empty
        Dim ssfProd As SsfProduct
        Dim ssfPromName As String = String.Empty
        Dim iGlob As Integer = 0
        Dim sLogText As String
        Try
            ' Checkbox logging is written only when the command line turns on LogCheckBoxStatus.
            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then sLogText = "Class 'SsfProducts' Function 'SetCollectionComponents' is executed." : CommonFunction.PrintLogHeader(sLogText)
            ' The term flag and every IsPackageItem mark are reset first, so only the packages
            ' selected now set them again.
            PublicVariable.PIsShowTermInstallation = False
            For Each ssfProd In ListProducts.Values
                ssfProd.IsPackageItem = False
            Next
            'Zuerst setzen wir isselected aus dem Paket her (Greyed)
            For Each pck As SsfPackage In _ssfPackages.ListPackages.Values
                If pck.Selected = True Then
                    For iMax = 0 To pck.Count - 1
                        ssfPromName = pck.ProdCode(iMax)
                        If ListProducts.ContainsKey(ssfPromName) Then
                            ssfProd = Key(ssfPromName)
                            ssfProd.IsPackageItem = True
                            ' The term installation is shown when a package product has
                            ' IsCheckTerm unset and a TermMessage with non-blank text.
                            If Not ssfProd.IsCheckTerm AndAlso Not String.IsNullOrEmpty(ssfProd.TermMessage) AndAlso Not String.IsNullOrEmpty(ssfProd.TermMessage.Trim) Then
                                PublicVariable.PIsShowTermInstallation = True
                            End If
                            count = ssfProd.ListVersionActions.Count
                            ' A product with no version actions is treated as DoNotInstall;
                            ' otherwise the loop keeps the last action.
                            If count = 0 Then versionAction = PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoNotInstall)
                            For iGlob = 0 To count - 1
                                versionAction = ssfProd.ListVersionActions.Item(iGlob).ToLowerInvariant
                            Next iGlob
                            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                sLogText = "If String.Compare(versionAction, P_ACTION_DONOTINSTALL, True) <> 0 Then"
                                CommonFunction.PrintLog(sLogText)
                            End If
                            ' Products whose last action is DoNotInstall keep their current
                            ' Selected value and checkbox, which keeps the rule in the summary
                            ' above.
                            If String.Equals(versionAction, PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoNotInstall), StringComparison.OrdinalIgnoreCase) = False Then
                                ssfProd.Selected = True
                                ' In checkbox-only mode, the DoGrayChkBoxSel action decides
                                ' between a grey-checked and a plainly checked box, and the
                                ' product is not locked.
                                If isOnlyCheckBox Then
                                    If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                        sLogText = "-If String.Equals(versionAction, ListVersionActionsConstNames(VersionActionsConstNames.DoGrayChkBoxSel), StringComparison.OrdinalIgnoreCase) Then"
                                        CommonFunction.PrintLog(sLogText)
                                    End If
                                    If String.Equals(versionAction, PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBoxSel), StringComparison.OrdinalIgnoreCase) Then
                                        ssfProd.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                        If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                            sLogText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus((ssfProd.CheckBox))
                                            CommonFunction.PrintLog(sLogText)
                                        End If
                                    Else
                                        ssfProd.CheckBox = RsEnums.CheckBoxStatus.Checked
                                        If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                            sLogText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus((ssfProd.CheckBox))
                                            CommonFunction.PrintLog(sLogText)
                                        End If
                                    End If
                                Else
                                    ' Outside checkbox-only mode, only IsCheckTerm products are
                                    ' locked, and NoGreyCheckBoxPackage decides whether the locked
                                    ' box shows as checked or grey-checked; other products get
                                    ' Selected and nothing else.
                                    If ssfProd.IsCheckTerm Then
                                        If ssfProd.NoGreyCheckBoxPackage Then
                                            ssfProd.AlwaysLocked = True
                                            ssfProd.CheckBox = RsEnums.CheckBoxStatus.Checked
                                            ssfProd.AlwaysLockedPackage = True
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                sLogText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(ssfProd.CheckBox)
                                                CommonFunction.PrintLog(sLogText)
                                            End If
                                        Else
                                            ssfProd.AlwaysLocked = True
                                            ssfProd.AlwaysLockedPackage = True
                                            ssfProd.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                            If PublicInstances.PCommandline.LogCheckBoxStatus = True Then
                                                sLogText = "If SSFProduct.IsCheckTerm <> 0 Then"
                                                CommonFunction.PrintLog(sLogText)
                                                sLogText = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus((ssfProd.CheckBox))
                                                CommonFunction.PrintLog(sLogText)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next iMax
                End If
            Next
            If _setupsIni.Params.Package.OnlyProductCodeListIsVisible Then
                ' The keys are copied into a new list first, so entries can be removed from
                ' ListProducts without changing the collection being looped over.
                Dim aProdList As List(Of String) = New List(Of String)(ListProducts.Keys)
                For Each sPrName As String In aProdList
                    ssfProd = ListProducts(sPrName)
                    ' Removal is permanent: products outside the selected packages are gone from
                    ' ListProducts for every later call.
                    If Not ssfProd.IsPackageItem Then
                        ListProducts.Remove(sPrName)
                    End If
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub SetInstLangToAll(ByRef language As String)
        Try
            For Each sProduct As SsfProduct In ListProducts.Values
                ' Unlike SetSelectAllApp, this sets the language on every product, including
                ' locked and always-installed ones.
                sProduct.Languages = language
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Function SetSelectAllApp(ByRef isSelected As Boolean) As Boolean
        Try
            For Each product As SsfProduct In ListProducts.Values
                ' AlwaysInstall and AlwaysLocked products keep their selection, so deselecting all
                ' never clears them.
                If product.AlwaysInstall = False And product.AlwaysLocked = False Then
                    product.Selected = isSelected
                End If
            Next
            ' True means the loop finished; False means an exception was caught and logged, and
            ' the products after it may be unchanged.
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Re-sort the install list according to the deinstall order parameters in the setups.ini
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SortItemInDeinstallOrder(ByRef listUnInstallOrder As ArrayString, ByRef isAllProducts As Boolean)
        ' The new list is built here and replaces _listInstallAction at the end, even when no
        ' order list is given, which leaves an empty list.
        Dim dictProducts As New ArrayString
        Dim temporaryString As String
        Try
            If listUnInstallOrder Is Nothing Then
                temporaryString = "No uninstallorder is parametrized"
                CommonFunction.PrintLog(temporaryString)
            Else
                ' The parameter order sets the output order, and products that the order list does
                ' not name are left out; for example, the order B, A with A, B and C in the list
                ' gives B, A.
                For Each tmpUninstallOrderName As String In listUnInstallOrder.GetList
                    For Each sProduct As SsfProduct In ListProducts.Values
                        If String.Equals(sProduct.ProductCode, tmpUninstallOrderName, StringComparison.OrdinalIgnoreCase) Then
                            ' With isAllProducts, any matching product with a description is
                            ' taken, whether or not it is in the current list.
                            If isAllProducts Then 'Set the uninstall order from the parameters to all SsfProducts
                                If String.IsNullOrEmpty(sProduct.Description) = False Then
                                    dictProducts.AddWithExistTest(sProduct.ProductCode)
                                End If
                            Else
                                ' Otherwise a product must have a description and already be in
                                ' the install list; if not, it is still taken, with its code as
                                ' its description, once the VirtualInstIni is initialized.
                                If String.IsNullOrEmpty(sProduct.Description) = False AndAlso _listInstallAction.FindString(sProduct.ProductCode) <> -1 Then
                                    dictProducts.AddWithExistTest(sProduct.ProductCode)
                                Else
                                    If PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
                                        sProduct.Description = sProduct.ProductCode
                                        dictProducts.AddWithExistTest(sProduct.ProductCode)
                                    End If
                                End If
                            End If
                            ' Only the first product whose code matches each order name is used.
                            Exit For
                        End If
                    Next
                Next
            End If
            _listInstallAction = dictProducts
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-sort the install list according to the deinstall order parameters in the setups.ini
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SortItemInDeinstallOrder(ByRef listUnInstallOrder As List(Of String), ByRef isAllProducts As Boolean)
        ' Works like the ArrayString overload, but over a plain list of names, such as a package's
        ' ListUnInstallOrder.
        Dim dictProducts As New ArrayString
        Dim temporaryString As String
        Try
            If listUnInstallOrder Is Nothing Then
                temporaryString = "No uninstallorder is parametrized"
                CommonFunction.PrintLog(temporaryString)
            Else
                For Each tmpUninstallOrderName As String In listUnInstallOrder
                    For Each sProduct As SsfProduct In ListProducts.Values
                        If String.Equals(sProduct.ProductCode, tmpUninstallOrderName, StringComparison.OrdinalIgnoreCase) Then
                            If isAllProducts Then 'Set the uninstall order from the parameters to all SsfProducts
                                If String.IsNullOrEmpty(sProduct.Description) = False Then
                                    dictProducts.AddWithExistTest(sProduct.ProductCode)
                                End If
                            Else
                                If String.IsNullOrEmpty(sProduct.Description) = False AndAlso _listInstallAction.FindString(sProduct.ProductCode) <> -1 Then
                                    dictProducts.AddWithExistTest(sProduct.ProductCode)
                                Else
                                    If PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
                                        sProduct.Description = sProduct.ProductCode
                                        dictProducts.AddWithExistTest(sProduct.ProductCode)
                                    End If
                                End If
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If
            _listInstallAction = dictProducts
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    Public Sub SortItemsInPacketOrder()
        Dim dictProducts As New ArrayString
        Dim uPkg As SsfPackage
        Try
            ' With no packages, the list keeps the order it was built in.
            If _ssfPackages.Count() > 0 Then
                uPkg = _ssfPackages.ActualPackage
                ' Each pass over the list ends at the entry that matches package product i;
                ' start-on-begin entries not yet taken are added on the way.
                For i As Integer = 0 To uPkg.Count - 1
                    For Each productName As String In _listInstallAction.GetList
                        ' An entry is added here when its text contains the AppStartOnEndBegin
                        ' name or "GlobalStartOnEndBegin" and it is not yet in the new list.
                        If Not (productName.IndexOf(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.AppStartOnEndBegin), StringComparison.OrdinalIgnoreCase) = -1 _
                        OrElse dictProducts.FindString(productName) <> -1) OrElse _
                        (productName.IndexOf("GlobalStartOnEndBegin", StringComparison.OrdinalIgnoreCase) <> -1 AndAlso dictProducts.FindString(productName) = -1) Then
                            dictProducts.AddWithExistTest(productName)
                        End If
                        ' Products are taken in package order, with ProdCode indexed from 0 to
                        ' Count - 1. Any other entry, such as COMPONENTPOOL, is dropped unless the
                        ' package names it.
                        If String.Equals(productName, uPkg.ProdCode(i), StringComparison.OrdinalIgnoreCase) Then
                            ' For example, the list GLOBALSTARTONENDBEGIN0, P2, P1 with package
                            ' order P1, P2 gives GLOBALSTARTONENDBEGIN0, P1, P2.
                            dictProducts.AddWithExistTest(productName)
                            Exit For
                        End If
                    Next
                Next
                ' The new list replaces the field only when packages exist; if an exception is
                ' caught first, the list is left unchanged.
                _listInstallAction = dictProducts
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

End Class
End Namespace
