' Converts each legacy SSF product file into the newer sectioned INI layout, and records each
' product and its dependency relations as rows in a bundle data set. Start drives everything. For
' each product it reloads the old file into _readIni, clears _iniFile2 and runs the CreateSection*
' builders in a fixed order. It then keeps a .oldformat copy, overwrites the original with
' _iniFile2 and adds the product's SSFCodes row. A second pass over the same products adds
' dependency, uninstall and update rows, which need every product's SSFCodes row to exist first.
' The current product is shared through the _ssfProduct field, and each builder catches and logs
' its own exceptions, so one failing section does not stop the rest.
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Converter

    ''' <summary>
    ''' Per-conversion state lives in fields rather than being passed along: the CreateSection* and
    ''' AddToProductXML* methods take no parameters and read the current product, the loaded legacy
    ''' file and the output document from the fields below, so they only make sense while Start is
    ''' iterating.
    ''' </summary>
    Public Class ConvertProduct
        ''' <summary>
        ''' The output document, reused for every product and emptied with RemoveAllSections at the
        ''' start of each iteration, so sections from one product never end up in the next product's
        ''' file.
        ''' </summary>
        Private _iniFile2 As New IniFile2
        Private _ssfProducts As SsfProducts
        ''' <summary>
        ''' The product being converted. Start uses this field itself as the For Each control
        ''' variable, which is how every helper sees the current product without a parameter.
        ''' </summary>
        Private _ssfProduct As SsfProduct
        ''' <summary>
        ''' Holds the legacy file of the current product, reloaded from SsfFileFullPath in each
        ''' iteration. Builders read it when they need raw keys that SsfProduct does not expose, or
        ''' need to know whether a key or section was present at all.
        ''' </summary>
        Private _readIni As New IniFile2
        ''' <summary>
        ''' Supplies ConvertTerm, used wherever a legacy term string is copied into the new file or
        ''' into a DependencyTerms row.
        ''' </summary>
        Private _convertFunctionTerm As New ConvertFunctionTerms
        ''' <summary>
        ''' Supplies the placeholder, OS, start-app and language helpers shared by several builders.
        ''' </summary>
        Private _convertFunctions As New ConvertFunctions
        ''' <summary>
        ''' Must be assigned before Start is called: AddToProductXMLInfo uses it before the product
        ''' loop begins, and every AddToProductXML* method reads and writes its tables.
        ''' </summary>
        Public Property BundleXmlAdapter As BundleXmlAdapter
        ''' <summary>
        ''' Set by Start before AddToProductXMLInfo runs, which reads it instead of taking a
        ''' parameter; it stays empty when Start gets no bundle name.
        ''' </summary>
        Private _bundleName As String = String.Empty


        ''' <summary>
        ''' Runs the whole conversion, and the order of steps matters. _bundleName is set before
        ''' AddToProductXMLInfo writes it. CreateSectionUnit runs first because it trims ProductCode
        ''' and creates the UNIT section that GetVersionString falls back to. The dependency passes
        ''' run in a second loop so that the SSFCodes rows of all products already exist. An
        ''' exception thrown directly in this method, for example by File.Copy, is logged and ends
        ''' the run for all remaining products, unlike exceptions inside the builders.
        ''' </summary>
        Public Sub Start(ssfProducts As SsfProducts, Optional bundleName As String = "")
            Try
                _bundleName = bundleName
                AddToProductXMLInfo()

                _ssfProducts = ssfProducts

                For Each _ssfProduct In ssfProducts.ListProducts.Values
                    _readIni.Load(_ssfProduct.SsfFileFullPath, False)
                    ' Clearing the output after loading the legacy file starts each product from
                    ' an empty _iniFile2; without it every saved file would also contain the
                    ' sections of all earlier products.
                    _iniFile2.RemoveAllSections()

                    ' Must stay first: it strips any ']-[' suffix from ProductCode and writes the
                    ' UNIT section whose SSFCode GetVersionString uses as a fallback when
                    ' CreateSectionVersion runs two calls later.
                    CreateSectionUnit()
                    CreateSectionVersionSettings()
                    CreateSectionVersion()
                    CreateSectionTermSettings()
                    CreateSectionTerm()
                    CreateSectionTermLogic()
                    CreateSectionDefaultPath()
                    CreateSectionDialogSettings()
                    CreateSectionDuringInstall()
                    CreateSectionMeasurement()
                    CreateSectionOPFile()
                    CreateSectionOPFileEntries()
                    CreateSectionOS()
                    CreateSectionLanguageDependent()
                    CreateSectionOpfileStartOnEndWorkingdir()
                    CreateSectionComponent()
                    CreateSectionLicense()
                    CreateSectionXML()
                    CreateSectionNotStartOnEndExe()
                    CreateSectionRegistry()
                    CreateSectionSecon()
                    CreateSectionSimco()
                    CreateSectionSilentInstall()
                    CreateSectionSQL()
                    CreateSectionStartAppOn()
                    CreateSectionUninstall()
                    CreateSectionUninstallUpgradeCodes()
                    CreateSectionUninstallReg()
                    CreateSectionWaitAppTitle()
                    ' The read-only attribute is cleared so that Save can overwrite the original;
                    ' it is not set again afterwards.
                    If IsFileReadOnly(_ssfProduct.SsfFileFullPath) Then
                        SetFileReadAccess(_ssfProduct.SsfFileFullPath, False)
                    End If

                    ' Keeps the unconverted text next to the original under the same name with the
                    ' extension .oldformat, overwriting an earlier backup. For example, dir\A.ssf
                    ' is copied to dir\A.oldformat before dir\A.ssf is replaced.
                    IO.File.Copy(_ssfProduct.SsfFileFullPath, IO.Path.Combine(IO.Path.GetDirectoryName(_ssfProduct.SsfFileFullPath), IO.Path.GetFileNameWithoutExtension(_ssfProduct.SsfFileFullPath) & ".oldformat"), True)
                    ' Writes _iniFile2 over the original path in Unicode encoding, so after a run
                    ' the original path holds the new layout and only the .oldformat copy holds
                    ' the legacy text.
                    _iniFile2.Save(_ssfProduct.SsfFileFullPath, System.Text.Encoding.Unicode, False, True)

                    ' Registered after saving, so the SSFCodes row uses ProductCode as already
                    ' trimmed by CreateSectionUnit.
                    AddToProductXMLSSFCode()
                Next

                ' Second pass: dependency rows reference the Id of the owning product's SSFCodes
                ' row, so they are added only after the first loop has created rows for every
                ' product. The lists used here come from SsfProduct, not from the rewritten files.
                For Each _ssfProduct In ssfProducts.ListProducts.Values
                    AddToProductXMLDependencies()
                    AddToProductXMLUninstallDependencies()
                    AddToProductXMLUpdateDependencies()
                Next
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Sets or clears the read-only attribute through FileInfo. Failures are only logged, so a
        ''' file that stays read-only can make the later save fail inside Start.
        ''' </summary>
        Private Sub SetFileReadAccess(FileName As String, SetReadOnly As Boolean)
            Try
                ' Create a new FileInfo object.
                Dim fInfo As New IO.FileInfo(FileName)

                ' Set the IsReadOnly property.
                fInfo.IsReadOnly = SetReadOnly
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reports the read-only attribute. Any error while reading it is logged and treated as not
        ''' read-only, so Start then skips clearing the flag.
        ''' </summary>
        Private Function IsFileReadOnly(FileName As String) As Boolean
            Try
                ' Create a new FileInfo object.
                Dim fInfo As New IO.FileInfo(FileName)
                Return fInfo.IsReadOnly
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Adds one UpdateDependencies row per entry of ListUpdateForce, each linked to the current
        ''' product's SSFCodes row through SSFCodeId. Nothing is written when the list is empty or
        ''' the product row cannot be found.
        ''' </summary>
        Private Sub AddToProductXMLUpdateDependencies()
            Try
                If _ssfProduct.ListUpdateForce.Count > 0 Then
                    Dim dataRowUpdateSSFCodeDependencies As DataRow
                    Dim dataRowProduct As DataRow
                    ' The product row is located the same way in all AddToProductXML* methods.
                    ' With no ForOsArchitectur, only SSFCode is matched. For x32 or x64 in any
                    ' letter case, the lowercased code plus Is64Bit 'false' or 'true' is matched.
                    ' Any other architecture value leaves the row Nothing.
                    If String.IsNullOrEmpty(_ssfProduct.ForOsArchitectur) Then
                        dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode, "", "")
                    Else
                        If _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x32" Then
                            dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                  "Is64Bit", "false")
                        ElseIf _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x64" Then
                            dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                          "Is64Bit", "true")
                        Else
                            dataRowProduct = Nothing
                        End If
                    End If
                    ' A product with no matching SSFCodes row, for example one whose
                    ' ForOsArchitectur is neither empty, x32 nor x64, gets no update rows and no
                    ' log entry.
                    If dataRowProduct IsNot Nothing Then
                        For Each itemUpdateForce In _ssfProduct.ListUpdateForce.GetList
                            dataRowUpdateSSFCodeDependencies = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.UpdateDependencies)
                            ' SSFCodeId ties each new row to the product row's Id. The update
                            ' target is stored exactly as it appears in ListUpdateForce.
                            dataRowUpdateSSFCodeDependencies("SSFCodeId") = dataRowProduct("Id")
                            dataRowUpdateSSFCodeDependencies("UpdateSSFCode") = itemUpdateForce
                            BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.UpdateDependencies, dataRowUpdateSSFCodeDependencies)
                        Next
                    End If
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Mirrors AddToProductXMLUpdateDependencies for ListComponentToUninstall. It writes one
        ''' UninstallDependencies row per component code, uses the same product lookup and skips
        ''' everything without logging when the product row is missing.
        ''' </summary>
        Private Sub AddToProductXMLUninstallDependencies()
            Try
                If _ssfProduct.ListComponentToUninstall.Count > 0 Then
                    Dim dataRowDependency As DataRow
                    Dim dataRowProduct As DataRow

                    If String.IsNullOrEmpty(_ssfProduct.ForOsArchitectur) Then
                        dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode, "", "")
                    Else
                        If _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x32" Then
                            dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                  "Is64Bit", "false")
                        ElseIf _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x64" Then
                            dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                          "Is64Bit", "true")
                        Else
                            dataRowProduct = Nothing
                        End If
                    End If
                    If dataRowProduct IsNot Nothing Then
                        For Each itemUninstall In _ssfProduct.ListComponentToUninstall.GetList
                            dataRowDependency = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.UninstallDependencies)
                            dataRowDependency("SSFCodeId") = dataRowProduct("Id")
                            dataRowDependency("UninstallSSFCode") = itemUninstall
                            BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.UninstallDependencies, dataRowDependency)
                        Next
                    End If
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes one Dependencies row per entry of ListSetupDependencies, plus one DependencyTerms
        ''' row per non-empty term of that entry. seq numbers the dependencies from 1 in list order.
        ''' </summary>
        Private Sub AddToProductXMLDependencies()
            Dim seq As Integer = 1
            Dim addReq As String = String.Empty
            Dim term As String = String.Empty
            Try
                If _ssfProduct.ListSetupDependencies.Count > 0 Then
                    Dim dataRowDependency As DataRow
                    Dim dataRowProduct As DataRow

                    If String.IsNullOrEmpty(_ssfProduct.ForOsArchitectur) Then
                        dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode, "", "")
                    Else
                        If _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x32" Then
                            dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                  "Is64Bit", "false")
                        ElseIf _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x64" Then
                            dataRowProduct = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                          "Is64Bit", "true")
                        Else
                            dataRowProduct = Nothing
                        End If
                    End If
                    If dataRowProduct IsNot Nothing Then
                        For Each itemDep In _ssfProduct.ListSetupDependencies
                            dataRowDependency = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.Dependencies)
                            dataRowDependency("SSFCodeId") = dataRowProduct("Id")
                            ' seq advances once per dependency, so the third dependency always
                            ' gets Sequence 3, whether or not earlier ones had terms or additional
                            ' codes.
                            dataRowDependency("Sequence") = seq
                            dataRowDependency("TargetSSFCode") = itemDep.TargetSSFCode
                            ' The three additional lists share one pair of columns. Each non-empty
                            ' list overwrites AdditionalType and AdditionalSSFCode, so when
                            ' several are filled the NoAction list replaces the Or list, which
                            ' replaces the Require list.
                            If itemDep.AdditionalRequirementList.Count <> 0 Then
                                addReq = String.Empty
                                For Each item In itemDep.AdditionalRequirementList.GetList
                                    ' Codes are joined with ';' and the trailing separator is cut
                                    ' just below. For example, ['A', 'B'] gives 'A;B;' and then
                                    ' 'A;B'. The INI form in CreateSectionDependencies joins with
                                    ' ',' instead.
                                    addReq &= item & ";"
                                Next
                                If addReq.Equals(String.Empty) = False Then
                                    dataRowDependency("AdditionalType") = "Require"
                                    dataRowDependency("AdditionalSSFCode") = addReq.Substring(0, addReq.Length - 1)
                                End If
                            End If

                            If itemDep.AdditionalRequirementOrList.Count <> 0 Then
                                addReq = String.Empty
                                For Each item In itemDep.AdditionalRequirementOrList.GetList
                                    addReq &= item & ";"
                                Next
                                If addReq.Equals(String.Empty) = False Then
                                    ' EitherOrNotInst is the type written for codes from
                                    ' AdditionalRequirementOrList; NoActionInst below is written
                                    ' for AdditionalNoActionList.
                                    dataRowDependency("AdditionalType") = "EitherOrNotInst"
                                    dataRowDependency("AdditionalSSFCode") = addReq.Substring(0, addReq.Length - 1)
                                End If
                            End If

                            If itemDep.AdditionalNoActionList.Count <> 0 Then
                                addReq = String.Empty
                                For Each item In itemDep.AdditionalNoActionList.GetList
                                    addReq &= item & ";"
                                Next
                                If addReq.Equals(String.Empty) = False Then
                                    dataRowDependency("AdditionalType") = "NoActionInst"
                                    dataRowDependency("AdditionalSSFCode") = addReq.Substring(0, addReq.Length - 1)
                                End If
                            End If
                            ' Recommend, Force, SetReset, DependendForce3 and
                            ' UncheckGrey keep their own name. Every other type is
                            ' written as Dependend.
                            Select Case itemDep.DependenceType
                                Case RsEnums.DependencyType.Recommend, RsEnums.DependencyType.Force, RsEnums.DependencyType.SetReset,
                                    RsEnums.DependencyType.DependendForce3, RsEnums.DependencyType.UncheckGrey
                                    dataRowDependency("Command") = itemDep.DependenceType.ToString
                                Case Else
                                    dataRowDependency("Command") = RsEnums.DependencyType.Dependend.ToString
                            End Select

                            ' The dependency row is added before its terms, and its Id is read
                            ' only afterwards, so each DependencyTerms row takes whatever Id the
                            ' row holds once it is in the Dependencies table.
                            BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.Dependencies, dataRowDependency)

                            If itemDep.TermList.Count <> 0 Then
                                For Each item In itemDep.TermList.GetList
                                    ' Empty term entries are skipped, so there can be fewer term
                                    ' rows than TermList.Count. Each stored term is first passed
                                    ' through ConvertTerm.
                                    If Not String.IsNullOrEmpty(item) Then
                                        Dim dataRowDependencyTerm As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.DependencyTerms)
                                        dataRowDependencyTerm("DependencyId") = dataRowDependency("Id")
                                        dataRowDependencyTerm("Term") = _convertFunctionTerm.ConvertTerm(item)
                                        BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.DependencyTerms, dataRowDependencyTerm)
                                    End If
                                Next
                            End If
                            seq += 1
                        Next
                    End If

                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Makes sure the current product has an SSFCodes row. An existing row that matches the
        ''' lookup is reused, for example when two products share the same code and architecture,
        ''' and a new row is added only when none matches.
        ''' </summary>
        Private Sub AddToProductXMLSSFCode()
            Try
                Dim dataRow As DataRow
                If String.IsNullOrEmpty(_ssfProduct.ForOsArchitectur) Then
                    dataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode, "", "")
                Else
                    If _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x32" Then
                        dataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                              "Is64Bit", "false")
                    ElseIf _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x64" Then
                        dataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", _ssfProduct.ProductCode.ToLowerInvariant,
                                                      "Is64Bit", "true")
                    Else
                        dataRow = Nothing
                    End If
                End If
                ' A new row stores ProductCode as written, while the x32/x64 lookups above use its
                ' lowercase form. Is64Bit is True only when ForOsArchitectur is 'x64' in any
                ' letter case; 'x32' and other values give False.
                If dataRow Is Nothing Then
                    dataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.SSFCodes)
                    dataRow("SSFCode") = _ssfProduct.ProductCode
                    If _ssfProduct.ForOsArchitectur.ToLowerInvariant = "x64" Then
                        dataRow("Is64Bit") = True
                    Else
                        dataRow("Is64Bit") = False
                    End If
                    BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.SSFCodes, dataRow)
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Adds the Info row for the bundle: the bundle name passed to Start, a fixed XMLVersion of
        ''' '1.0', and a fixed text documenting the dependency key names and their legacy names.
        ''' Start calls it once, before any product is processed.
        ''' </summary>
        Private Sub AddToProductXMLInfo()
            Try
                Dim dataRowInfo As DataRow
                Dim dependencies = String.Empty
                dataRowInfo = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.Info)
                dataRowInfo("BundleName") = _bundleName
                dataRowInfo("XMLVersion") = "1.0"
                dependencies = "Old name: SSFFile->Setup_Dependencies" & Environment.NewLine &
                    "SsfCode_1..n: Valid:{SSF-File->SSFCode}. Old name: Setup_Dependencies-> ProductCode1..n" & Environment.NewLine &
                    "Command_1..n: Valid:{recommend (Default), force, dependend, dependend2, dependendforce, dependendforce2, dependendforce3, setreset, toggle, togglealways, toggleforce, toggleupdate, uncheckgrey}. Old name: Setup_Dependencies->Action" & Environment.NewLine &
                    "AddRequire_1..n: Valid:{SSF-File->SSFCode. Can more than one SSFCode delimiter is ',' between the SSFCodes.}. Old name: Setup_Dependencies-> ProductCode1AdditionalRequirement1..n " & Environment.NewLine &
                    "AddEitherOrNotInst_1..n: Valid:{SSF-File->SSFCode. Can more than one SSFCode delimiter is ',' between the SSFCodes.}. Old name: Setup_Dependencies-> ProductCode1AdditionalOR1..n " & Environment.NewLine &
                    "AddNoActionInst_1..n: Valid:{SSF-File->SSFCode. Can more than one SSFCode delimiter is ',' between the SSFCodes.}. Old name: Setup_Dependencies-> ProductCode1AdditionalNoAction1..n" & Environment.NewLine &
                    "Term1..n_1..n: Valid:{Terms see docu}." & Environment.NewLine &
                    "TermChkBox1..n: Valid:{syntax see docu.}. Old name: Setup_Dependencies-> TermExtension."
                dataRowInfo("CommentDependencies") = dependencies
                BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.Info, dataRowInfo)
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies every entry of ListWaitForApplicationTitle as a bare key with no value into
        ''' WAIT_APP_TITLE. The section is created only when the list has entries.
        ''' </summary>
        Private Sub CreateSectionWaitAppTitle()
            Try
                If _ssfProduct.ListWaitForApplicationTitle.Count > 0 Then
                    Dim section As IniFile2.IniSection = _iniFile2.AddSection("WAIT_APP_TITLE", "Old name: General->WaitForApplicationTitle1..n")
                    For Each item In _ssfProduct.ListWaitForApplicationTitle.GetList
                        section.AddKey(item, "", False, False)
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Picks the legacy layout from General-&gt;SSFVersion. An empty value means one 'Versions'
        ''' section, converted with key suffix 1. '5.2' means numbered sections VERSIONS1,
        ''' VERSIONS2, and so on, read until the first missing number, each producing its own
        ''' VERSION section. Any other SSFVersion writes no VERSION section.
        ''' </summary>
        Private Sub CreateSectionVersion()
            Dim section As IniFile2.IniSection
            Dim version As String = String.Empty
            Dim index As Integer = 1
            Try
                version = _readIni.GetKeyValue("General", "SSFVersion", "")

                If String.IsNullOrEmpty(version) Then
                    section = _iniFile2.AddSection("VERSION", "Valid commands:{PackageSelect (Default),PackageDeselect,NotSelectable,NotDeselectable}. Old names: PackageDeselect=$DoNotInstall$, NotSelectable=$DoGrayChkBox$, NotDeselectable=$DoGrayChkBoxSel$")
                    ReadVersionSection(section, "Versions", 1)
                ElseIf version = "5.2" Then
                    ' For example, with VERSIONS1 and VERSIONS2 present but no VERSIONS3, two
                    ' VERSION sections are added, whose keys end in _1 and _2.
                    Do While _readIni.GetSection("VERSIONS" & index) IsNot Nothing
                        section = _iniFile2.AddSection("VERSION", "Valid commands:{PackageSelect (Default),PackageDeselect,NotSelectable,NotDeselectable}. Old names: PackageDeselect=$DoNotInstall$, NotSelectable=$DoGrayChkBox$, NotDeselectable=$DoGrayChkBoxSel$")
                        ReadVersionSection(section, "VERSIONS" & index, index)
                        index += 1
                    Loop
                End If

            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Converts one legacy version section into sectionItem, with index as the key suffix
        ''' (FirstInstAction_1, VersionAction_1_2, and so on). Each numbered legacy series
        ''' (FirstInstAction1.., Version1.., Version&lt;n&gt;Action1.., DefaultAction1..) is read
        ''' until its first missing or empty number, so a gap ends the series and any later numbers
        ''' are ignored.
        ''' </summary>
        Private Sub ReadVersionSection(sectionItem As IniFile2.IniSection, oldSection As String, index As Integer)
            Dim iValueIndex As Integer = 1
            Dim iVersionIndex As Integer = 1
            Dim value As String = String.Empty
            Dim values As String = String.Empty
            Try
                ' CheckPackageResult is always written, and is empty when the legacy key is
                ' missing.
                sectionItem.AddKey("CheckPackageResult_" & index, "Valid:{string}.", True, True).Value = _readIni.GetKeyValue(oldSection, "CheckPackageValue", "")

                ' Collects FirstInstAction1..n as 'a;b;' and passes the list to GetVersionString
                ' in its no-version form. With no entries, the key is still written as '<UNIT
                ' SSFCode>]-[PackageSelect'.
                Do
                    value = _readIni.GetKeyValue(oldSection, "FirstInstAction" & iValueIndex, "")
                    If String.IsNullOrEmpty(value) Then
                        Exit Do
                    Else
                        values &= value & ";"
                    End If
                    iValueIndex += 1
                Loop
                sectionItem.AddKey("FirstInstAction_" & index, "Valid:{SSFCode]-[Commands}.", True, True).Value = GetVersionString(values, True)

                value = String.Empty
                values = String.Empty
                iValueIndex = 1

                ' Each Version<n> value starts a fresh list, followed by its Version<n>Action<m>
                ' entries. For example, Version1=5.0, Version1Action1=A and
                ' Version1Action2=$DoGrayChkBox$ give '5.0;A;$DoGrayChkBox$;'. This is written as
                ' VersionAction_<index>_1 = '5.0]-[A]-[NotSelectable' after placeholder handling.
                Do
                    value = _readIni.GetKeyValue(oldSection, "Version" & iValueIndex, "")
                    values = String.Empty
                    If Not String.IsNullOrEmpty(value) Then
                        values &= value & ";"
                        iVersionIndex = 1

                        Do
                            value = _readIni.GetKeyValue(oldSection, "Version" & iValueIndex & "Action" & iVersionIndex, "")
                            If String.IsNullOrEmpty(value) Then
                                Exit Do
                            Else
                                values &= value & ";"
                            End If

                            iVersionIndex += 1
                        Loop
                        ' Only the first VersionAction key carries the syntax comment and the
                        ' extra flag; later keys are written with an empty comment.
                        If iValueIndex = 1 Then
                            sectionItem.AddKey("VersionAction_" & index & "_" & iValueIndex, "Valid:{Version]-[SSFCode]-[Commands}.", True, True).Value = _convertFunctions.CheckForPlaceholder(GetVersionString(values, False))
                        Else
                            sectionItem.AddKey("VersionAction_" & index & "_" & iValueIndex, "", True, False).Value = _convertFunctions.CheckForPlaceholder(GetVersionString(values, False))
                        End If

                    Else
                        Exit Do
                    End If
                    iValueIndex += 1
                Loop

                value = String.Empty
                values = String.Empty
                iValueIndex = 1

                ' DefaultAction1..n follow the FirstInstAction rules, including the PackageSelect
                ' fallback to the unit's own code when none are present.
                Do
                    value = _readIni.GetKeyValue(oldSection, "DefaultAction" & iValueIndex, "")
                    If String.IsNullOrEmpty(value) Then
                        Exit Do
                    Else
                        values &= value & ";"
                    End If
                    iValueIndex += 1
                Loop
                sectionItem.AddKey("DefaultAction_" & index, "Valid:{SSFCode]-[Commands}.", True, True).Value = GetVersionString(values, True)
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Turns a ';'-separated legacy action list into the ']-[' form. Markers, compared in any
        ''' case, become attributes: $DoGrayChkBox$ becomes NotSelectable, $DoGrayChkBoxSel$ becomes
        ''' NotDeselectable and $DoNotInstall$ becomes PackageDeselect, while $TryUpdate$ and
        ''' $Warning$ are dropped. Every other item counts as a code. withoutVersion True yields
        ''' 'codes]-[attributes'; False treats the first code as the version and yields
        ''' 'version]-[codes]-[attributes'.
        ''' </summary>
        Private Function GetVersionString(value As String, withoutVersion As Boolean) As String
            Try
                If String.IsNullOrEmpty(value) Then
                    ' On empty input, the no-version form falls back to the unit's own SSFCode
                    ' with PackageSelect, while the version form returns String.Empty.
                    If withoutVersion Then
                        Return _iniFile2.GetKeyValue("Unit", "SSFCode", "") & "]-[" & "PackageSelect"
                    Else
                        Return String.Empty
                    End If
                Else
                    Dim notSelectable As Boolean
                    Dim notDeselectable As Boolean
                    Dim packageDeselect As Boolean
                    Dim ssfCodes As New List(Of String)
                    Dim versions As String() = Nothing
                    Dim ssfCode As String = String.Empty
                    Dim version As String = String.Empty
                    Dim attributes As String = String.Empty

                    ' Removes the one trailing ';' left by the callers' concatenation, so Split
                    ' does not produce an empty last item that would be counted as a code.
                    If value.EndsWith(";") Then
                        value = value.Substring(0, value.Length - 1)
                    End If
                    versions = value.Split(";"c)

                    For Each item In versions
                        Select Case item.ToLowerInvariant
                            Case "$donotinstall$"
                                packageDeselect = True
                            Case "$dograychkbox$"
                                notSelectable = True
                            Case "$dograychkboxsel$"
                                notDeselectable = True
                            Case "$tryupdate$", "$warning$"

                            Case Else
                                ssfCodes.Add(item)
                        End Select
                    Next

                    ' Attributes are appended in a fixed order, regardless of input order, and
                    ' joined with ';'. For example, markers $DoNotInstall$ and $DoGrayChkBox$ give
                    ' 'NotSelectable;PackageDeselect'; no marker at all gives 'PackageSelect'.
                    If notSelectable Then
                        attributes &= "NotSelectable;"
                    End If
                    If notDeselectable Then
                        attributes &= "NotDeselectable;"
                    End If
                    If packageDeselect Then
                        attributes &= "PackageDeselect;"
                    End If
                    If Not String.IsNullOrEmpty(attributes) Then
                        attributes = attributes.Substring(0, attributes.Length - 1)
                    Else
                        attributes = "PackageSelect"
                    End If
                    ' Example of the no-version form: 'A;B;$DoGrayChkBoxSel$;' gives
                    ' 'A,B]-[NotDeselectable'. A list made only of markers falls back to the
                    ' unit's SSFCode.
                    If withoutVersion Then
                        If ssfCodes.Count = 0 Then
                            ssfCode = _iniFile2.GetKeyValue("Unit", "SSFCode", "")
                        Else
                            For Each item In ssfCodes
                                ssfCode &= item & ","
                            Next
                            ssfCode = ssfCode.Substring(0, ssfCode.Length - 1)
                        End If
                        Return ssfCode & "]-[" & attributes
                    Else
                        ' Version form: with only the version present, the unit's own SSFCode is
                        ' the target, so '5.0;' gives '5.0]-[<UNIT SSFCode>]-[PackageSelect'. With
                        ' more items, the rest are joined with ',', skipping any item equal to the
                        ' version text. A list made only of markers leaves ssfCodes empty;
                        ' ssfCodes(0) then throws and the catch returns String.Empty.
                        If ssfCodes.Count = 1 Then
                            version = ssfCodes(0)
                            ssfCode = _iniFile2.GetKeyValue("Unit", "SSFCode", "")
                        Else
                            version = ssfCodes(0)
                            For Each item In ssfCodes
                                If item <> version Then
                                    ssfCode &= item & ","
                                End If
                            Next
                            ssfCode = ssfCode.Substring(0, ssfCode.Length - 1)
                        End If
                        Return version & "]-[" & ssfCode & "]-[" & attributes
                    End If
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Builds VERSION_SETTINGS from SsfProduct flags, the combined package registry check and
        ''' the numbered VersionReg keys. SelectForUpgrade inverts the legacy DontUpgrade flag, so
        ''' DontUpgrade=True is written as False.
        ''' </summary>
        Private Sub CreateSectionVersionSettings()
            Dim section As IniFile2.IniSection
            Dim regPath As String = String.Empty
            Dim regKey As String = String.Empty
            Dim cut As String = String.Empty
            Dim architectur As String = String.Empty
            Dim hasAdditionalValues As Boolean = False
            Dim cmd As String = String.Empty
            Try
                section = _iniFile2.AddSection("VERSION_SETTINGS", "")
                section.AddKey("ActionExistNewInst", "Valid:{NotAllow, Hotfix (Default),ServicePack,MinorVersion,Allow}. Old name: General->ActionExistNewerInstallation", True, True).Value = _ssfProduct.ActionExistNewerInstallation.ToString
                section.AddKey("AlwaysInstall", "Valid:{True, False (Default)}. Old name: General->AlwaysInstall", True, True).Value = _ssfProduct.AlwaysInstall.ToString
                section.AddKey("ChkInstWithPackageAndVersion", "Valid:{string}. Old name: Versions-> CheckInstalledPackageWithVersion", True, True).Value = _ssfProduct.CheckInstalledPackageWithVersion

                ' ChkPackageReg joins CheckPackageKey and CheckPackageName with '\'. It is written
                ' empty unless both are present, so a key path without a value name is not written
                ' half.
                regPath = _readIni.GetKeyValue("Versions", "CheckPackageKey", "")
                If Not String.IsNullOrEmpty(regPath) Then
                    regKey = _readIni.GetKeyValue("Versions", "CheckPackageName", "")
                    If Not String.IsNullOrEmpty(regKey) Then
                        section.AddKey("ChkPackageReg", "Valid:{string}. Old name: Versions-> CheckPackageKey, CheckPackageName", True, True).Value = regPath & "\" & regKey
                    Else
                        section.AddKey("ChkPackageReg", "Valid:{string}. Old name: Versions-> CheckPackageKey, CheckPackageName", True, True).Value = String.Empty
                    End If
                Else
                    section.AddKey("ChkPackageReg", "Valid:{string}. Old name: Versions-> CheckPackageKey, CheckPackageName", True, True).Value = String.Empty
                End If
                section.AddKey("SelectForUpgrade", "Valid:{True (Default), False}. Old name: General->DontUpgrade", True, True).Value = (Not _ssfProduct.DontUpgrade).ToString
                section.AddKey("ShowDowngradeAbleText", "Valid:{True, False (Default)}. Old name: General->IsDowngradeAble", True, True).Value = _ssfProduct.IsDowngradeAble.ToString
                section.AddKey("Release", "Valid:{string}. Old name: General->Build", True, True).Value = _ssfProduct.Build
                section.AddKey("UpdateChkNotDeselectAble", "Valid:{True, False (Default)}. Old name: General->IsUpdateCheckVersion", True, True).Value = _ssfProduct.IsUpdateCheckVersion.ToString

                ' Reads Regpath1, Regpath2, and so on until the first empty one. Each entry
                ' becomes 'path\key]-[Cut|NotCut]-[32Bit|64Bit', where '', '0' or 'false' in any
                ' case mean NotCut or 32Bit. For example, Regpath1=SOFTWARE\X, Regkey1=Ver and
                ' RegValueCutUnderline1=1, with no Reg64Bit1, give
                ' VersionReg1='SOFTWARE\X\Ver]-[Cut]-[32Bit'.
                Dim i = 1
                Do
                    regPath = String.Empty
                    regKey = String.Empty
                    cut = String.Empty
                    architectur = String.Empty
                    regPath = _readIni.GetKeyValue("Versions", "Regpath" & i, "")
                    If String.IsNullOrEmpty(regPath) Then
                        Exit Do
                    End If
                    regKey = _readIni.GetKeyValue("Versions", "Regkey" & i, "")
                    If Not String.IsNullOrEmpty(regPath) Then
                        cut = _readIni.GetKeyValue("Versions", "RegValueCutUnderline" & i, "")
                        architectur = _readIni.GetKeyValue("Versions", "Reg64Bit" & i, "")
                        ' Only VersionReg1 carries the syntax comment and the extra flag; later
                        ' VersionReg keys get neither.
                        If i = 1 Then
                            hasAdditionalValues = True
                            cmd = "RegKeyWithValueName]-[{Cut, NotCut (Default)}]-[{32Bit (Default), 64Bit}"
                        Else
                            hasAdditionalValues = False
                            cmd = String.Empty
                        End If
                        section.AddKey("VersionReg" & i, cmd, True, hasAdditionalValues).Value = regPath & "\" & regKey & "]-[" & IIf(cut = "" Or cut = "0" Or cut.ToLowerInvariant = "false", "NotCut", "Cut") & "]-[" & IIf(architectur = "" Or architectur = "0" Or architectur.ToLowerInvariant = "false", "32Bit", "64Bit")
                    End If
                    i = i + 1
                Loop

            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Lists each code from ListComponentToUninstall as a bare key in UNINSTALL_WITH, creating
        ''' the section only when there is at least one.
        ''' </summary>
        Private Sub CreateSectionUninstallWith()
            Dim section As IniFile2.IniSection
            Try
                If _ssfProduct.ListComponentToUninstall.Count > 0 Then
                    section = _iniFile2.AddSection("UNINSTALL_WITH", "Old name: General->ComponentToDeinstall1..n")
                    For Each itemUninstall In _ssfProduct.ListComponentToUninstall.GetList
                        section.AddKey(itemUninstall, "", False, False)
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Converts the legacy uninstall keys of GENERAL. The plain DeinstallKey becomes
        ''' UninstallName1. A non-empty DeinstallParam is appended after "]-[". When
        ''' DeinstallIgnoreCommandLine is also set and its value is neither "0" nor "false", a
        ''' third part "]-[add" is added.
        ''' </summary>
        Private Sub CreateSectionUninstallReg()
            Dim section As IniFile2.IniSection
            Dim sectionGeneral As IniFile2.IniSection
            Dim regPath As String = String.Empty
            Dim regKey As String = String.Empty
            Dim sWith As String = String.Empty
            Dim command As String = String.Empty
            Try
                section = _iniFile2.AddSection("UNINSTALL_REG", "Old name: General->DeinstallKey, DeinstallParam and DeinstallIgnoreCommandLine")
                sectionGeneral = _readIni.GetSection("GENERAL")
                ' Each GENERAL key is visited once. The plain DeinstallKey produces UninstallName1
                ' as the summary describes. Any other key whose name contains DeinstallKey is
                ' handled in the second block below.
                For Each itemKey In sectionGeneral.Keys.Values
                    regPath = String.Empty
                    regKey = String.Empty
                    If itemKey.KeyName = "DeinstallKey" Then
                        regPath = _readIni.GetKeyValue("GENERAL", "DeinstallParam", "")
                        If Not String.IsNullOrEmpty(regPath) Then
                            regKey = _readIni.GetKeyValue("GENERAL", "DeinstallIgnoreCommandLine", "")
                            If Not String.IsNullOrEmpty(regKey) Then
                                Select Case regKey.ToLowerInvariant
                                    Case "0", "false"
                                        section.AddKey("UninstallName1", command, True, False).Value = itemKey.Value & "]-[" & regPath
                                    Case "1", "true"
                                        section.AddKey("UninstallName1", command, True, False).Value = itemKey.Value & "]-[" & regPath & "]-[add"
                                    Case Else
                                        section.AddKey("UninstallName1", command, True, False).Value = itemKey.Value & "]-[" & regPath & "]-[add"
                                End Select
                            Else
                                section.AddKey("UninstallName1", command, True, False).Value = itemKey.Value & "]-[" & regPath
                            End If
                        Else
                            section.AddKey("UninstallName1", command, True, False).Value = itemKey.Value
                        End If
                    End If
                    regPath = String.Empty
                    regKey = String.Empty

                    ' Keys such as DeinstallKey2 are renamed by replacing DeinstallKey with
                    ' UninstallName, giving UninstallName2. The text after the prefix, here '2',
                    ' then selects DeinstallRegPath2_1, DeinstallRegKey2_1 and
                    ' DeinstallExpectedValue2_1. When the path and key both exist,
                    ' UninstallNameTerm2 becomes
                    ' 'Registry]-[path\key]-[=]-[expected]-[TermMsg1]-[MustExist]-[32Bit'.
                    If itemKey.KeyName <> "DeinstallKey" Then
                        If itemKey.KeyName.IndexOf("DeinstallKey") <> -1 Then
                            sWith = itemKey.KeyName.Substring("DeinstallKey".Length)
                            section.AddKey(itemKey.KeyName.Replace("DeinstallKey", "UninstallName"), "", True, False).Value = itemKey.Value
                            If Not String.IsNullOrEmpty(sWith) Then
                                regPath = _readIni.GetKeyValue("GENERAL", "DeinstallRegPath" & sWith & "_1", "")
                                If Not String.IsNullOrEmpty(regPath) Then
                                    regKey = _readIni.GetKeyValue("GENERAL", "DeinstallRegKey" & sWith & "_1", "")
                                    If Not String.IsNullOrEmpty(regKey) Then
                                        command = "Old name: General-> DeinstallRegPath, DeinstallRegKey and DeinstallExpectedValue"
                                        section.AddKey("UninstallNameTerm" & sWith, command, True, False).Value = "Registry]-[" & regPath & "\" & regKey & "]-[=]-[" & _readIni.GetKeyValue("GENERAL", "DeinstallExpectedValue" & sWith & "_1", "") & "]-[TermMsg1]-[MustExist]-[32Bit"
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
                ' UNINSTALL_REG is created up front and removed again when no GENERAL key matched,
                ' so files without uninstall keys get no empty section.
                If section.Keys.Count = 0 Then
                    _iniFile2.RemoveSection(section)
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies LIST_OF_PRODUCTS_TO_UNINSTALL key by key, with names and values unchanged, into
        ''' UNINSTALL_UPGRADECODES. A missing or empty legacy section produces no new section.
        ''' </summary>
        Private Sub CreateSectionUninstallUpgradeCodes()
            Try
                Dim oldSection As IniFile2.IniSection
                Dim newSection As IniFile2.IniSection
                oldSection = _readIni.GetSection("LIST_OF_PRODUCTS_TO_UNINSTALL")
                If oldSection IsNot Nothing AndAlso oldSection.Keys.Count > 0 Then
                    newSection = _iniFile2.AddSection("UNINSTALL_UPGRADECODES", "Old name: LIST_OF_PRODUCTS_TO_UNINSTALL")
                    For Each itemKey In oldSection.Keys.Values
                        newSection.AddKey(itemKey.KeyName, "", True, False).Value = itemKey.Value
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Written only when the legacy file has an Uninstall section; the values come from
        ''' SsfProduct, not from _readIni. AutoDeinstall maps to two flags: '1' sets UninstExist,
        ''' '3' sets both UninstExist and UninstExistReboot, and any other value leaves both False.
        ''' </summary>
        Private Sub CreateSectionUninstall()
            Try
                If _readIni.GetSection("Uninstall") IsNot Nothing Then
                    Dim section As IniFile2.IniSection
                    section = _iniFile2.AddSection("UNINSTALL", "")
                    section.AddKey("AddParameter", "Valid:{string}.", True, True).Value = _ssfProduct.UninstallAddParameter
                    section.AddKey("CompentRegkeyName", "Valid:{string}.", True, True).Value = _ssfProduct.UninstallComponentRegKeyName
                    section.AddKey("DelOldUninstInfo", "Valid:{string}.", True, True).Value = _ssfProduct.UninstallDelOldUninstInfo
                    section.AddKey("IgnoreCommandline", "Valid:{True, False (Default)}.", True, True).Value = _ssfProduct.UninstallIgnoreCommandline.ToString
                    section.AddKey("OnlyUninstall", "Valid:{True, False (Default)}.", True, True).Value = _ssfProduct.UninstallOnlyUninstall.ToString
                    section.AddKey("OverUpgradeCode", "Valid:{True, False (Default)}.", True, True).Value = _ssfProduct.UninstallOverUpgradeCode.ToString
                    section.AddKey("UninstExist", "Valid:{True, False (Default)}. Old parameter name: General-> AutoDeinstall=1", True, True).Value = CStr(IIf(_ssfProduct.AutoDeinstall = "1" Or _ssfProduct.AutoDeinstall = "3", True, False))
                    section.AddKey("UninstExistReboot", "Valid:{True, False (Default)}. Old parameter name: General-> AutoDeinstall=3", True, True).Value = CStr(IIf(_ssfProduct.AutoDeinstall = "3", True, False))
                    section.AddKey("UseUnInstallString", "Valid:{True, False (Default)}.", True, True).Value = _ssfProduct.UninstallUseUninstallstring.ToString
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try

        End Sub

        ''' <summary>
        ''' TERM_LOGIC exists only when Terms-&gt;Logic1 is present; 'NotExist' is a sentinel that
        ''' tells a missing key apart from an empty one. Every TERMS key whose name contains 'Logic'
        ''' in any case is converted with ConvertTerm. A name containing 'TermLogic' passes both
        ''' tests, so it is added a second time, with TermMessage renamed to TermMsg and '%%'
        ''' replaced by ']-['.
        ''' </summary>
        Private Sub CreateSectionTermLogic()
            Dim sectionLogic As IniFile2.IniSection
            Dim sectionOldTerms As IniFile2.IniSection
            Try
                If _readIni.GetKeyValue("Terms", "Logic1", "NotExist") <> "NotExist" Then
                    sectionLogic = _iniFile2.AddSection("TERM_LOGIC", "")
                    sectionOldTerms = _readIni.GetSection("TERMS")
                    For Each itemKey In sectionOldTerms.Keys.Values
                        If (itemKey.KeyName.IndexOf("Logic", StringComparison.OrdinalIgnoreCase) <> -1) Then
                            sectionLogic.AddKey(itemKey.KeyName, "", True, False).Value = _convertFunctionTerm.ConvertTerm(itemKey.Value)
                        End If
                        If (itemKey.KeyName.IndexOf("TermLogic", StringComparison.OrdinalIgnoreCase) <> -1) Then
                            sectionLogic.AddKey(itemKey.KeyName, "", True, False).Value = itemKey.Value.Replace("TermMessage", "TermMsg").Replace("%%", "]-[")
                        End If
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes each entry of ListTerms, converted by ConvertTerm, as a bare key of TERMS. The
        ''' example text becomes the section comment; each line after the first begins with ';', and
        ''' the first line carries none in the string itself.
        ''' </summary>
        Private Sub CreateSectionTerm()
            Dim section As IniFile2.IniSection
            Dim example As String = String.Empty
            Try
                If _ssfProduct.ListTerms.Count > 0 Then
                    example = "Term examples:" & Environment.NewLine
                    example &= ";  COMMANDLINE]-[undersmccontrol]-[Exist" & Environment.NewLine
                    example &= ";  FILE]-[[SystemFolder]dbmslpcn.dll]-[=>]-[2000.80.760.0]-[TermMsg1]-[MustNotExist" & Environment.NewLine
                    example &= ";  OSALLOW]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1" & Environment.NewLine
                    example &= ";  OSALLOWCODEPAGE]-[zh-TW,de]-[TermMsg1" & Environment.NewLine
                    example &= ";  OSARCHITECTUR]-[32Bit]-[TermMsg1" & Environment.NewLine
                    example &= ";  OSEXCLUDE]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1" & Environment.NewLine
                    example &= ";  OSFORBIDCODEPAGE]-[zh-TW,de]-[TermMsg1" & Environment.NewLine
                    example &= ";  OSRANGE]-[>]-[6]-[1]-[TermMsg1" & Environment.NewLine
                    example &= ";  PLACEHOLDER]-[Step7]-[=]-[ Professional]-[MustExist]-[TermMsg1" & Environment.NewLine
                    example &= ";  PROCESS]-[Forbidden]-[<ProcessName without extension>]-[TermMsg1" & Environment.NewLine
                    example &= ";  REGISTRY]-[\HKEY_...MSSQLServer\CurrentVersion]-[=>]-[8.00.194]-[TermMsg2]-[MustNotExist]-[32Bit" & Environment.NewLine
                    example &= ";  WMIHOTFIX]-[NotExist]-[KB932404]-[TermMsg2" & Environment.NewLine
                    example &= ";  WARNING]-[OSEXCLUDE]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1" & Environment.NewLine
                    example &= ";  IF]-[OSALLOW]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1]-[THEN]-[REGISTRY]-[\HKEY_LOCAL_...\KB319740\Description]-[EXIST]-[_]-[TermMsg1]-[MustNotExist]-[32Bit" & Environment.NewLine
                    example &= ";  FILE]-[[SystemFolder]dbmslpcn.dll]-[=>]-[2000.80.760.0]-[TermMsg1]-[0 OR OSEXCLUDE]-[5]-[1]-[Service Pack 2]-[256]-[TermMsg1"

                    section = _iniFile2.AddSection("TERMS", example)
                    For Each item In _ssfProduct.ListTerms.GetList
                        section.AddKey(_convertFunctionTerm.ConvertTerm(item), "", False, False)
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' TERM_SETTINGS is written only when DontCheckTermIfProdExist is non-empty, and its single
        ''' key carries that string unchanged.
        ''' </summary>
        Private Sub CreateSectionTermSettings()
            Try
                If Not String.IsNullOrEmpty(_ssfProduct.DontCheckTermIfProdExist) Then
                    Dim section As IniFile2.IniSection
                    section = _iniFile2.AddSection("TERM_SETTINGS", "")
                    section.AddKey("NotChkTermAlreadyInstalled", "Valid:{string}. Old name: General->DontCheckTermIfProdExist", True, True).Value = _ssfProduct.DontCheckTermIfProdExist.ToString
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' STARTAPP_ONBEGIN and STARTAPP_ONEND are each created only when the matching legacy
        ''' section exists, and are filled by ReadStartAppOn from _readIni.
        ''' </summary>
        Private Sub CreateSectionStartAppOn()
            Dim section As IniFile2.IniSection
            Try
                If _readIni.GetSection("STARTAPPONBEGIN") IsNot Nothing Then
                    section = _iniFile2.AddSection("STARTAPP_ONBEGIN", "")
                    _convertFunctions.ReadStartAppOn(_readIni, section, "STARTAPPONBEGIN")
                End If
                If _readIni.GetSection("STARTAPPONEND") IsNot Nothing Then
                    section = _iniFile2.AddSection("STARTAPP_ONEND", "")
                    _convertFunctions.ReadStartAppOn(_readIni, section, "STARTAPPONEND")
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Whether SQL is written depends on the legacy section being present, not on its content;
        ''' the three values come from SsfProduct.
        ''' </summary>
        Private Sub CreateSectionSQL()
            Try
                If _readIni.GetSection("SQL") IsNot Nothing Then
                    Dim section As IniFile2.IniSection
                    section = _iniFile2.AddSection("SQL", "")
                    section.AddKey("DefaultInstanceName", "Valid:{string}.", True, True).Value = _ssfProduct.SqlDefaultInstanceName
                    section.AddKey("ShowSQLDialog", "Valid:{True, False (Default)}.", True, True).Value = _ssfProduct.SqlIsSQLDialogVisible.ToString
                    section.AddKey("ProductName", "Valid:{string}.", True, True).Value = _ssfProduct.SqlProductName
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' SIMCO likewise depends only on the legacy section being present, and takes its one value
        ''' from SsfProduct.
        ''' </summary>
        Private Sub CreateSectionSimco()
            Try
                If _readIni.GetSection("SIMCO") IsNot Nothing Then
                    Dim section As IniFile2.IniSection
                    section = _iniFile2.AddSection("SIMCO", "")
                    section.AddKey("MsgAgentServiceDown", "Valid:{True, False (Default)}.", True, True).Value = _ssfProduct.SimcoMsgAgentServiceDown.ToString
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' SILENT_INSTALL appears only when SilentModeCheckInstallPath is True, so its one key
        ''' reads 'True' whenever the section is written.
        ''' </summary>
        Private Sub CreateSectionSilentInstall()
            Try
                If _ssfProduct.SilentModeCheckInstallPath Then
                    Dim section As IniFile2.IniSection
                    section = _iniFile2.AddSection("SILENT_INSTALL", "")
                    section.AddKey("ChkAlreadyInstPath", "Valid:{True, False (Default)}. Old name: General->SilentModeCheckInstallPath", True, True).Value = _ssfProduct.SilentModeCheckInstallPath.ToString
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub


        ''' <summary>
        ''' Converts SECON. The Handling digit maps to a name: 0 None, 1 OnlyRS, 2 OnlyProduct, 3
        ''' ProductShowXML. Any other value writes no Handling key. The legacy value is read using
        ''' the new section's name, which is also 'SECON'.
        ''' </summary>
        Private Sub CreateSectionSecon()
            Dim section As IniFile2.IniSection
            Dim sectionReadIni As IniFile2.IniSection
            Dim handling As String = String.Empty
            Try
                If _readIni.GetSection("SECON") IsNot Nothing Then
                    section = _iniFile2.AddSection("SECON", "")
                    sectionReadIni = _readIni.GetSection("SECON")
                    If _readIni.GetKeyValue(section.SectionName, "Handling", "") <> "" Then
                        Select Case _readIni.GetKeyValue(section.SectionName, "Handling", "")
                            Case "0"
                                handling = "None"
                            Case "1"
                                handling = "OnlyRS"
                            Case "2"
                                handling = "OnlyProduct"
                            Case "3"
                                handling = "ProductShowXML"
                            Case Else
                                handling = String.Empty
                        End Select
                        If Not String.IsNullOrEmpty(handling) Then
                            section.AddKey("Handling", "Valid:{None, OnlyRS, OnlyProduct, ProductShowXML}", True, True).Value = handling
                        End If
                    End If
                    For Each itemIni In sectionReadIni.Keys.Values
                        ' Names that also contain 'Term' become XMLTerm_ keys with ConvertTerm
                        ' values, so SecurityXML_Term1 becomes XMLTerm_1. Other names become XML_
                        ' keys, so SecurityXML1 becomes XML_1. For those, 'file' becomes
                        ' 'file]-[PS', 'file;0' becomes 'file]-[RS', and 'file;1' or any other
                        ' second part becomes 'file]-[PS'. Values with three or more parts are not
                        ' written.
                        If itemIni.KeyName.IndexOf("SecurityXML", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            If itemIni.KeyName.IndexOf("Term", StringComparison.OrdinalIgnoreCase) <> -1 Then
                                section.AddKey(itemIni.KeyName.Replace("SecurityXML_Term", "XMLTerm_"), "", True, False).Value = _convertFunctionTerm.ConvertTerm(itemIni.Value)
                            Else
                                Dim values As String()
                                values = itemIni.Value.Split(";"c)
                                If values.Length = 1 Then
                                    section.AddKey(itemIni.KeyName.Replace("SecurityXML", "XML_"), "", True, False).Value = itemIni.Value & "]-[PS"
                                ElseIf values.Length = 2 Then
                                    If values(1) = "0" Then
                                        section.AddKey(itemIni.KeyName.Replace("SecurityXML", "XML_"), "", True, False).Value = values(0) & "]-[" & "RS"
                                    Else
                                        section.AddKey(itemIni.KeyName.Replace("SecurityXML", "XML_"), "", True, False).Value = values(0) & "]-[" & "PS"
                                    End If
                                End If
                            End If
                        End If
                        ' PlaceHolderReg keys become XMLPlaceHolder_ keys, and ';' separators turn
                        ' into ']-[' before placeholder handling, so 'a;b' becomes 'a]-[b'.
                        If itemIni.KeyName.IndexOf("PlaceHolderReg", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            section.AddKey(itemIni.KeyName.Replace("PlaceHolderReg", "XMLPlaceHolder_"), "", True, False).Value = _convertFunctions.CheckForPlaceholder(itemIni.Value.Replace(";", "]-["))
                        End If
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' REGISTRY is written only for a non-empty AutSwName, and carries it unchanged.
        ''' </summary>
        Private Sub CreateSectionRegistry()
            Try
                If Not String.IsNullOrEmpty(_ssfProduct.AutSwName) Then
                    Dim section As IniFile2.IniSection
                    section = _iniFile2.AddSection("REGISTRY", "")
                    section.AddKey("AutSwName", "Valid:{string}. Old name: General->AuthorSWName", True, True).Value = _ssfProduct.AutSwName
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' OS is created when the legacy Os section exists. Default and WarningGeneral are read
        ''' with the sentinel default 'False'. Any value other than exactly 'False' or '0' writes
        ''' the key as True, so '1' writes it and a missing key does not. Each ReadOSSettings call
        ''' passes two names. They differ only for Win2008R2, Win2012 and Win2012R2, whose second
        ''' name adds x64.
        ''' </summary>
        Private Sub CreateSectionOS()
            Dim section As IniFile2.IniSection
            Dim Comment As String = String.Empty
            Dim value As String = String.Empty
            Try
                If _readIni.GetSection("Os") IsNot Nothing Then

                    Comment = "~Excluded {0;1..n;SKU;Build<}" & Environment.NewLine
                    Comment &= ";~Allowed   {0;1..n;SKU;SP>;SP<}" & Environment.NewLine
                    Comment &= ";~Warning {0;1..n;SKU;Build<}" & Environment.NewLine
                    Comment &= ";SKU see documentation. SP (Service Pack). Build< is only for Win10 and Win2016"

                    section = _iniFile2.AddSection("OS", Comment)
                    value = _readIni.GetKeyValue(section.SectionName, "Default", "False")
                    If value <> "False" And value <> "0" Then
                        section.AddKey("DefaultValue", "Valid:{True, False (Default)}", True, True).Value = "True"
                    End If
                    value = _readIni.GetKeyValue(section.SectionName, "WarningGeneral", "False")
                    If value <> "False" And value <> "0" Then
                        section.AddKey("WarningGeneral", "Valid:{True, False (Default)}", True, True).Value = "True"
                    End If

                    _convertFunctions.ReadOSSettings(_readIni, section, "Win2008", "Win2008")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win2008x64", "Win2008x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win7", "Win7")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win7x64", "Win7x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win7Embedded", "Win7Embedded")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win7EmbeddedX64", "Win7EmbeddedX64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win8", "Win8")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win8x64", "Win8x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win81", "Win81")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win81x64", "Win81x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win2008R2", "Win2008R2x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win2012", "Win2012x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win2012R2", "Win2012R2x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win10", "Win10")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win10x64", "Win10x64")
                    _convertFunctions.ReadOSSettings(_readIni, section, "Win2016", "Win2016")
                    ' Removed again when neither flag nor any OS entry produced a key.
                    If section.Keys.Count = 0 Then
                        _iniFile2.RemoveSection(section)
                    End If
                End If

            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' OPFILEENTRIES_BEGIN is copied unchanged into OPFILE_ENTRIES, and only when it has keys.
        ''' </summary>
        Private Sub CreateSectionOPFileEntries()
            Dim section As IniFile2.IniSection
            Dim sectionOpfileEntries As IniFile2.IniSection

            Try
                sectionOpfileEntries = _readIni.GetSection("OPFILEENTRIES_BEGIN")
                If sectionOpfileEntries IsNot Nothing AndAlso sectionOpfileEntries.Keys.Count > 0 Then
                    section = _iniFile2.AddSection("OPFILE_ENTRIES", "Old name: OPFILEENTRIES_BEGIN")
                    For Each itemKey In sectionOpfileEntries.Keys.Values
                        section.AddKey(itemKey.KeyName, "", True, False).Value = itemKey.Value
                    Next
                End If


            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' OPFILE collects four optional values, each written only when it is non-empty in
        ''' SsfProduct. The section is dropped when none is set.
        ''' </summary>
        Private Sub CreateSectionOPFile()
            Dim section As IniFile2.IniSection
            Dim comment As String = String.Empty
            Try
                section = _iniFile2.AddSection("OPFILE", "")
                If Not String.IsNullOrEmpty(_ssfProduct.AddLanguageInstall) Then
                    comment = "Valid:{ABCDEJKQP}. E.g.: AddInstLang=ABC. Old name: General->AddLanguageInstall"
                    comment &= ";Description: A (German) B (English) C (French) D (Spanish) E (Italian) J (Japanese) K (Chinese) Q (Korean) P (Taiwanese)"
                    section.AddKey("AddInstLang", comment, True, True).Value = _ssfProduct.AddLanguageInstall
                End If

                If Not String.IsNullOrEmpty(_ssfProduct.OpFileFullPath) Then
                    section.AddKey("OPFileFullPath", "Valid:{string}. Old name: General->OPFileFullPath", True, True).Value = _ssfProduct.OpFileFullPath
                End If

                If Not String.IsNullOrEmpty(_ssfProduct.RsInstallVersion) Then
                    section.AddKey("RSInstallVersion", "Valid:{string}. Old name: General->RSInstallVersion", True, True).Value = _ssfProduct.RsInstallVersion
                End If

                If Not String.IsNullOrEmpty(_ssfProduct.SetupMode) Then
                    section.AddKey("SetupMode", "Valid:{string}. Old name: General->SetupMode", True, True).Value = _ssfProduct.SetupMode
                End If
                If section.Keys.Count = 0 Then
                    _iniFile2.RemoveSection(section)
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each entry of ListNotStartOnEndPrograms becomes a bare key; without entries there is no
        ''' section.
        ''' </summary>
        Private Sub CreateSectionNotStartOnEndExe()
            Dim section As IniFile2.IniSection
            Try
                If _ssfProduct.ListNotStartOnEndPrograms.Count > 0 Then
                    section = _iniFile2.AddSection("NOT_START_ON_END_EXE", "Valid:{List of exe file names}. Old name: General->NotStartOnEndProgram1..n")
                    For Each itemProgram In _ssfProduct.ListNotStartOnEndPrograms.GetList
                        section.AddKey(itemProgram, "", False, False)
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' MEASUREMENT is always written, holding the ToString text of DiskSpaceDestDrv and
        ''' EstimatedTime.
        ''' </summary>
        Private Sub CreateSectionMeasurement()
            Dim section As IniFile2.IniSection
            Try
                section = _iniFile2.AddSection("MEASUREMENT", "")
                section.AddKey("ProgramDiskspace", "Valid:{integer}. Old name: General->DiskSpaceDestDrv", True, True).Value = _ssfProduct.DiskSpaceDestDrv.ToString
                section.AddKey("EstimatedTime", "Valid:{integer}. Old name: General->EstimatedTime", True, True).Value = _ssfProduct.EstimatedTime.ToString
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' LICENSE_XML holds the whole LicenseXmlString as a single bare key, and is written only
        ''' when that string is non-empty.
        ''' </summary>
        Private Sub CreateSectionXML()
            Dim section As IniFile2.IniSection
            Try
                If Not String.IsNullOrEmpty(_ssfProduct.LicenseXmlString) Then
                    section = _iniFile2.AddSection("LICENSE_XML", "Valid:{string}.Old name: LicenseStart")
                    section.AddKey(_ssfProduct.LicenseXmlString, "", False, False)
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each LICENSE key is written only when the matching General key exists in the legacy
        ''' file, but its value comes from SsfProduct (LicenseManagerHandling as its ToString). With
        ''' none present, the section is removed.
        ''' </summary>
        Private Sub CreateSectionLicense()
            Dim section As IniFile2.IniSection
            Try
                section = _iniFile2.AddSection("LICENSE", "")
                If _readIni.GetKeyValue("General", "IgnoreLicenseMsg", "") <> "" Then
                    section.AddKey("IgnoreShowMsgNewLicense", "Valid:{True, False (Default)}. Old name: General->IgnoreLicenseMsg", True, True).Value = _ssfProduct.IgnoreLicenseMsg.ToString
                End If
                If _readIni.GetKeyValue("General", "LicenseManagerHandling", "") <> "" Then
                    section.AddKey("Handling", "Valid:{None (Default), OnlyRS, RSAndProduct, OnlyProduct}. Old name: General-> LicenseManagerHandling", True, True).Value = _ssfProduct.LicenseManagerHandling.ToString
                End If
                If _readIni.GetKeyValue("General", "AuthorName", "") <> "" Then
                    section.AddKey("LicenseKeyName", "Valid:{string}. Old name: General->AuthorName", True, True).Value = _ssfProduct.AuthorName
                End If
                If section.Keys.Count = 0 Then
                    _iniFile2.RemoveSection(section)
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Language sections are produced in this fixed order, with one ReadLanguageDependent call
        ''' for each legacy section of that name that exists.
        ''' </summary>
        Private Sub CreateSectionLanguageDependent()
            Try
                If _readIni.Sections.ContainsKey("GERMAN") Then
                    ReadLanguageDependent("GERMAN")
                End If
                If _readIni.Sections.ContainsKey("ENGLISH") Then
                    ReadLanguageDependent("ENGLISH")
                End If
                If _readIni.Sections.ContainsKey("FRENCH") Then
                    ReadLanguageDependent("FRENCH")
                End If
                If _readIni.Sections.ContainsKey("SPANISH") Then
                    ReadLanguageDependent("SPANISH")
                End If
                If _readIni.Sections.ContainsKey("ITALIAN") Then
                    ReadLanguageDependent("ITALIAN")
                End If
                If _readIni.Sections.ContainsKey("JAPANESE") Then
                    ReadLanguageDependent("JAPANESE")
                End If
                If _readIni.Sections.ContainsKey("CHINESE") Then
                    ReadLanguageDependent("CHINESE")
                End If
                If _readIni.Sections.ContainsKey("TAIWANESE") Then
                    ReadLanguageDependent("TAIWANESE")
                End If
                If _readIni.Sections.ContainsKey("KOREAN") Then
                    ReadLanguageDependent("KOREAN")
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' DURING_INSTALL is always written. TermToInstall is translated by
        ''' GetTermFromTermToInstall, and is empty when the legacy value is not in the four-part
        ''' form.
        ''' </summary>
        Private Sub CreateSectionDuringInstall()
            Try
                Dim section As IniFile2.IniSection
                section = _iniFile2.AddSection("DURING_INSTALL", "")
                section.AddKey("ChkEnviromentVariableOrder", "Valid:{True, False (Default)}. Old name: DuringInstallation->EnviromentVariableOrder", True, True).Value = _ssfProduct.EnviromentVariableOrder.ToString
                section.AddKey("HideWindow", "Valid:{True, False (Default)}. Old name: General->HideWindow", True, True).Value = _ssfProduct.HideWindow.ToString
                section.AddKey("HideWindowInvisibleMode", "Valid:{True (Default), False}.", True, True).Value = _ssfProduct.HideWindowInvisibleMode.ToString
                section.AddKey("HideInstallList", "Valid:{True, False (Default)}. Old name: General->HideInstall", True, True).Value = _ssfProduct.HideInstall.ToString
                section.AddKey("IgnoreErrorFastSetups", "Valid:{True, False (Default)}. Old name: DuringInstallation->IgnoreErrorFastSetups", True, True).Value = _ssfProduct.DuringInstallIgnoreErrorFastSetups.ToString
                section.AddKey("IsCriticalUnit", "Valid:{True, False (Default)}. Old name: General->IsCriticalComponent", True, True).Value = _ssfProduct.IsCriticalComponent.ToString
                section.AddKey("RebootAfterInstall", "Valid:{True, False (Default)}. Old name: General->RebootAfterInstall", True, True).Value = _ssfProduct.RebootAfterInstall.ToString
                section.AddKey("TermToInstall", "Valid:{see terms description in docu}. Old name: General->TermToInstall", True, True).Value = GetTermFromTermToInstall(_ssfProduct.TermToInstall)
                section.AddKey("ShowDialogWait", "Valid:{True, False (Default)}. Old name: General->ShowDialogWait", True, True).Value = _ssfProduct.ShowDialogWait.ToString
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Rewrites a four-part legacy value 'root;path;name;expected' into a registry term. For
        ''' example, 'HKLM;SOFTWARE\X;Ver;1' gives
        ''' 'REGISTRY]-[\HKLM\SOFTWARE\X\Ver]-[=]-[1]-[TermMsg1]-[MustExist]-[32Bit'. Any other
        ''' number of parts, or an empty input, returns String.Empty.
        ''' </summary>
        Private Function GetTermFromTermToInstall(oldTerm As String) As String
            Dim terms As String()
            Dim term As String = String.Empty
            Try
                If Not String.IsNullOrEmpty(oldTerm) Then
                    terms = oldTerm.Split(";"c)
                    If terms.Length = 4 Then
                        term = "REGISTRY]-[\" & terms(0) & "\" & terms(1) & "\" & terms(2) & "]-[=]-[" & terms(3) &
                                    "]-[TermMsg1]-[MustExist]-[32Bit"
                    End If
                    Return term
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' DIALOG_SETTINGS: AllowPackageGrayChkBox inverts NoGreyCheckBoxPackage. InstallTyp 1 and
        ''' 2 map to OnlyInstall and OnlyUpdate, and any other value writes an empty InstallType.
        ''' LanguageDefault passes Languages-&gt;LanguageX through GetLanguages, using 'en' when the
        ''' key is missing.
        ''' </summary>
        Private Sub CreateSectionDialogSettings()
            Dim section As IniFile2.IniSection
            Dim installType As String = String.Empty
            Try
                section = _iniFile2.AddSection("DIALOG_SETTINGS", "")
                section.AddKey("AllowPackageGrayChkBox", "Valid:{True (Default), False}. Old name: General->NoGreyCheckBoxPackage", True, True).Value = (Not _ssfProduct.NoGreyCheckBoxPackage).ToString
                Select Case _ssfProduct.InstallTyp
                    Case 1
                        installType = "OnlyInstall"
                    Case 2
                        installType = "OnlyUpdate"
                End Select
                section.AddKey("InstallType", "Valid:{Empty (Default), OnlyInstall, OnlyUpdate}. Old name: General->InstallTyp", True, True).Value = installType
                section.AddKey("LanguageDefault", "Valid:{de;en;fr;es;it;jp;zh-CN;zh-TW;ko}. Old name: LANGUAGES->LanguageX", True, True).Value =
                    _convertFunctions.GetLanguages("", _readIni.GetKeyValue("Languages", "LanguageX", "en"))
                section.AddKey("ShowDriveSelectionButton", "Valid:{True (Default), False}. Old name: General->ShowDriveSelectionInComponentDialog", True, True).Value = _ssfProduct.ShowDriveSelectionInComponentDialog.ToString
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Lists the entries of ListUpdateForce as bare keys in DIALOG_UPDATE_SSFCODE_FORCE when
        ''' there is at least one.
        ''' </summary>
        Private Sub CreateSectionDialogUpdateSSFCodeForce()
            Dim section As IniFile2.IniSection
            Try
                If _ssfProduct.ListUpdateForce.Count > 0 Then
                    section = _iniFile2.AddSection("DIALOG_UPDATE_SSFCODE_FORCE", "Old name: Update")
                    For Each itemUpdateForce In _ssfProduct.ListUpdateForce.GetList
                        section.AddKey(itemUpdateForce, "", False, False)
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' INI form of the dependency data. For each dependency n, counting from 1, it writes
        ''' SsfCode_n; the optional AddRequire_n, AddEitherOrNotInst_n and AddNoActionInst_n lists
        ''' joined with ','; Command_n with the same mapping as the bundle rows; and Term_n_m per
        ''' term, with m restarting at 1. For example, a second dependency with two terms gives
        ''' Term_2_1 and Term_2_2. Unlike the bundle rows, empty terms are not skipped here.
        ''' </summary>
        Private Sub CreateSectionDependencies()
            Dim section As IniFile2.IniSection
            Dim index As Integer = 1
            Dim termIndex As Integer = 1
            Dim addReq As String = String.Empty
            Dim newComment As String = String.Empty
            Try
                If _ssfProduct.ListSetupDependencies.Count > 0 Then
                    newComment = " Old name: Setup_Dependencies" & Environment.NewLine &
                    "; SsfCode_1..n: Valid:{SSF-File->SSFCode}. Old name: Setup_Dependencies-> ProductCode1..n" & Environment.NewLine &
                    "; Command_1..n: Valid:{recommend (Default), force, dependend, dependend2, dependendforce, dependendforce2, dependendforce3, setreset, toggle, togglealways, toggleforce, toggleupdate, uncheckgrey}. Old name: Setup_Dependencies->Action" & Environment.NewLine &
                    "; AddRequire_1..n: Valid:{SSF-File->SSFCode. Can more than one SSFCode delimiter is ',' between the SSFCodes.}. Old name: Setup_Dependencies-> ProductCode1AdditionalRequirement1..n " & Environment.NewLine &
                    "; AddEitherOrNotInst_1..n: Valid:{SSF-File->SSFCode. Can more than one SSFCode delimiter is ',' between the SSFCodes.}. Old name: Setup_Dependencies-> ProductCode1AdditionalOR1..n " & Environment.NewLine &
                    "; AddNoActionInst_1..n: Valid:{SSF-File->SSFCode. Can more than one SSFCode delimiter is ',' between the SSFCodes.}. Old name: Setup_Dependencies-> ProductCode1AdditionalNoAction1..n" & Environment.NewLine &
                    "; Term1..n_1..n: Valid:{Terms see docu}." & Environment.NewLine &
                    "; TermChkBox1..n: Valid:{syntax see docu.}. Old name: Setup_Dependencies-> TermExtension."
                    section = _iniFile2.AddSection("DEPENDENCIES", newComment)
                    For Each itemDep In _ssfProduct.ListSetupDependencies
                        ' Only SsfCode_n is written with the extra flag set to True; the other
                        ' keys of the dependency pass False.
                        section.AddKey("SsfCode_" & index, "", True, True).Value = itemDep.TargetSSFCode
                        If itemDep.AdditionalRequirementList.Count <> 0 Then
                            addReq = String.Empty
                            For Each item In itemDep.AdditionalRequirementList.GetList
                                addReq &= item & ","
                            Next
                            section.AddKey("AddRequire_" & index, "", True, False).Value = addReq.Substring(0, addReq.Length - 1)
                        End If

                        If itemDep.AdditionalRequirementOrList.Count <> 0 Then
                            addReq = String.Empty
                            For Each item In itemDep.AdditionalRequirementOrList.GetList
                                addReq &= item & ","
                            Next
                            section.AddKey("AddEitherOrNotInst_" & index, "", True, False).Value = addReq.Substring(0, addReq.Length - 1)
                        End If

                        If itemDep.AdditionalNoActionList.Count <> 0 Then
                            addReq = String.Empty
                            For Each item In itemDep.AdditionalNoActionList.GetList
                                addReq &= item & ","
                            Next
                            section.AddKey("AddNoActionInst_" & index, "", True, False).Value = addReq.Substring(0, addReq.Length - 1)
                        End If
                        Select Case itemDep.DependenceType
                            Case RsEnums.DependencyType.Recommend, RsEnums.DependencyType.Force, RsEnums.DependencyType.SetReset,
                                 RsEnums.DependencyType.DependendForce3, RsEnums.DependencyType.UncheckGrey
                                section.AddKey("Command_" & index, "", True, False).Value = itemDep.DependenceType.ToString
                            Case Else
                                section.AddKey("Command_" & index, "", True, False).Value = RsEnums.DependencyType.Dependend.ToString
                        End Select

                        If itemDep.TermList.Count <> 0 Then
                            termIndex = 1
                            For Each item In itemDep.TermList.GetList
                                section.AddKey("Term_" & index & "_" & termIndex, "", True, False).Value =
                                    _convertFunctionTerm.ConvertTerm(item)
                                termIndex += 1
                            Next
                        End If
                        index += 1
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each DEFAULT_PATH key depends on its legacy General key being present. ChangeExistPath
        ''' inverts DontChangeExistPath. DefaultPath is read straight from the legacy file and
        ''' passed through CheckForPlaceholder. The section is removed when nothing was written.
        ''' </summary>
        Private Sub CreateSectionDefaultPath()
            Dim section As IniFile2.IniSection
            Try
                section = _iniFile2.AddSection("DEFAULT_PATH", "")
                If _readIni.GetKeyValue("General", "DontChangeExistPath", "") <> String.Empty Then
                    section.AddKey("ChangeExistPath", "Valid:{True, False (Default)}. Old name: General-> DontChangeExistPath", True, True).Value = (Not _ssfProduct.DontChangeExistPath).ToString
                End If
                If _readIni.GetKeyValue("General", "DefaultPath", "") <> String.Empty Then
                    section.AddKey("DefaultPath", "Valid:{string}. Old name: General-> DefaultPath", True, True).Value = _convertFunctions.CheckForPlaceholder(_readIni.GetKeyValue("General", "DefaultPath", ""))
                End If
                ' RegInstallationPath needs both the legacy key and a non-empty
                ' DefaultPathRegPath. For example, path SOFTWARE\X and key Dir with the 64-bit
                ' flag set give 'SOFTWARE\X\Dir]-[64Bit'.
                If _readIni.GetKeyValue("General", "DefaultPathRegPath", "") <> String.Empty Then
                    If Not String.IsNullOrEmpty(_ssfProduct.DefaultPathRegPath) Then
                        section.AddKey("RegInstallationPath", "Valid:{RegKeyWithValueName]-[(32Bit, 64Bit)}. Old name: General-> DefaultPathRegPath, DefaultPathRegKey and DefaultPathReg64Bit", True, True).Value =
                            _ssfProduct.DefaultPathRegPath & "\" & _ssfProduct.DefaultPathRegKey & "]-[" & IIf(_ssfProduct.DefaultPathReg64Bit, "64Bit", "32Bit")
                    End If
                End If
                If _readIni.GetKeyValue("General", "DefaultPathExtension", "") <> String.Empty Then
                    section.AddKey("DefaultPathSuffix", "Valid:{string}. Old name: General-> DefaultPathExtension", True, True).Value = _ssfProduct.DefaultPathExtension
                End If
                If section.Keys.Count = 0 Then
                    _iniFile2.RemoveSection(section)
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' COMPONENT is written only for FileType Component, and OSPlatform is turned into text by
        ''' GetComponentOsPlatformString.
        ''' </summary>
        Private Sub CreateSectionComponent()
            Dim section As IniFile2.IniSection
            Try
                If _ssfProduct.FileType = SsfProduct.FileTypes.Component Then
                    section = _iniFile2.AddSection("COMPONENT", "Only for FileType=component")
                    section.AddKey("OSPlatform", "Valid:{All, 32Bit, 64Bit, Wow32}.", True, True).Value = GetComponentOsPlatformString(_ssfProduct.ComponentOsPlatform)
                    section.AddKey("HasNoClientUninstall", "Valid:{True (Default), False}", True, True).Value = _ssfProduct.ComponentHasNoClientUninstall.ToString
                    section.AddKey("InstallDirect", "Valid:{True, False (Default)}", True, True).Value = _ssfProduct.ComponentInstallDirect.ToString
                    section.AddKey("RegKeyName", "Valid:{string}", True, True).Value = _ssfProduct.ComponentRegKeyName
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each entry of ListStartOnEndWorkDir becomes one key exactly as stored, in the
        ''' '&lt;exe&gt;]-[&lt;working directory&gt;' form that the section comment describes.
        ''' </summary>
        Private Sub CreateSectionOpfileStartOnEndWorkingdir()
            Dim section As IniFile2.IniSection
            Dim sequence As Integer = 1
            Try
                If _ssfProduct.ListStartOnEndWorkDir.Count > 0 Then
                    section = _iniFile2.AddSection("OPFILE_STARTONEND_WORKINGDIR", "Syntax: <check for executed file in OPFile->Result->StartOnEnd>]-[<working directory path for this exe>. Old Section Name: StartOnEndExe")
                    For Each itemExe In _ssfProduct.ListStartOnEndWorkDir.GetList
                        section.AddKey(itemExe, "", True, False)
                        sequence += 1
                    Next
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' UNIT identifies the converted file. ForOsArchitectur, when set, is compared
        ''' case-sensitively here: exactly 'x64' writes 64Bit and any other value writes 32Bit.
        ''' SsfVersion is always '8.0', whatever the legacy SSFVersion was.
        ''' </summary>
        Private Sub CreateSectionUnit()
            Dim section As IniFile2.IniSection
            Try
                section = _iniFile2.AddSection("UNIT", "Old Section Name: General")
                section.AddKey("FileType", "(Required) Valid:{product , component, package}. Old name: General-> FileType", True, True).Value = _ssfProduct.FileType.ToString
                If Not String.IsNullOrEmpty(_ssfProduct.ForOsArchitectur) Then
                    section.AddKey("ForOsArchitectur", "(Optional) Valid:{Empty (Default), 32Bit, 64Bit}. Old name: General-> ForOsArchitectur", True, True).Value = CStr(IIf(_ssfProduct.ForOsArchitectur = "x64", "64Bit", "32Bit"))
                End If
                ' A ProductCode containing ']-[' keeps only the part before the first separator,
                ' so 'A]-[B' becomes 'A'. This changes the SsfProduct object itself, so the later
                ' SSFCodes row and the dependency lookups use the trimmed code.
                If Not _ssfProduct.ProductCode.IndexOf("]-[") = -1 Then
                    _ssfProduct.ProductCode = Split(_ssfProduct.ProductCode, "]-[")(0)
                End If
                section.AddKey("SsfCode", "(Required) Valid:{string}. Old name: General-> ProductCode", True, True).Value = _ssfProduct.ProductCode
                section.AddKey("SsfVersion", "(Required) Valid:{string}. Old name: General-> SsfVersion", True, True).Value = "8.0"
                section.AddKey("VersionIniPath", "(Optional) Valid:{string}. Old name: General-> VersionIniPath", True, True).Value = _ssfProduct.VersionIniPath
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub


        ''' <summary>
        ''' Writes the bundle data set to bundle.xml inside the bundle path taken from the shared
        ''' command-line instance.
        ''' </summary>
        Private Sub SaveProductXML()
            Try
                BundleXmlAdapter.WriteXML(IO.Path.Combine(PublicInstances.PCommandline.BundlePath, "bundle.xml"))
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub

        ''' <summary>
        ''' Searches myTable row by row. When both second arguments are non-empty, a row matches
        ''' when both cells, lowercased, equal the search values as given, so callers must pass
        ''' lowercase values. Otherwise only the first column is compared, with both sides
        ''' lowercased. Returns the first match, or Nothing when none matches or an error was
        ''' logged.
        ''' </summary>
        Private Function FindRow(myTable As DataTable, columnName As String, searchValue As String, Optional columnName2 As String = "",
                          Optional searchValue2 As String = "") As DataRow
            Try
                Dim searchForTwo As Boolean
                If Not String.IsNullOrEmpty(columnName2) AndAlso Not String.IsNullOrEmpty(searchValue2) Then
                    searchForTwo = True
                End If
                For Each row As DataRow In myTable.Rows
                    If searchForTwo Then
                        If row(columnName).ToString.ToLowerInvariant = searchValue AndAlso row(columnName2).ToString.ToLowerInvariant = searchValue2 Then
                            Return row
                        End If
                    Else
                        If row(columnName).ToString.ToLowerInvariant = searchValue.ToLowerInvariant Then
                            Return row
                        End If
                    End If
                Next
                Return Nothing
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Maps the enum to the text used in COMPONENT-&gt;OSPlatform; any value outside the four
        ''' known members gives an empty string.
        ''' </summary>
        Private Function GetComponentOsPlatformString(componentOsPlatform As SsfProduct.SsfComponentOsPlatform) As String
            Try
                Select Case componentOsPlatform
                    Case SsfProduct.SsfComponentOsPlatform.All
                        Return "All"
                    Case SsfProduct.SsfComponentOsPlatform.Bit32
                        Return "32Bit"
                    Case SsfProduct.SsfComponentOsPlatform.Bit64
                        Return "64Bit"
                    Case SsfProduct.SsfComponentOsPlatform.Wow32
                        Return "Wow32"
                    Case Else
                        Return ""
                End Select
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Builds one language section from the legacy section of the same name. Title,
        ''' Description, SetupFile and the other always-written keys are empty when missing; MediaID
        ''' and the x64 variants appear only when present. SetupFile values pass through
        ''' CheckForPlaceholder, and SetupFileParameters is trimmed first.
        ''' </summary>
        Private Sub ReadLanguageDependent(language As String)
            Dim section As IniFile2.IniSection
            Dim index As Integer = 1
            Dim value As String
            Dim hasComment As Boolean
            Try
                section = _iniFile2.AddSection(language, "")
                section.AddKey("Title", "(Required) Valid:{string}. Old name: Language-dependent->Description", True, False).Value = _readIni.GetKeyValue(language, "Description", "")
                section.AddKey("TitleDialogInstall", "(Optional) Valid:{string}. Old name: Language-dependent->AlternativeDescription", True, False).Value = _readIni.GetKeyValue(language, "AlternativeDescription", "")
                section.AddKey("Description", "(Required) Valid:{string}. Old name: Language-dependent->LongDescription", True, False).Value = _readIni.GetKeyValue(language, "LongDescription", "")
                section.AddKey("LicenseFile", "(Optional) Valid:{string}", True, False).Value = _readIni.GetKeyValue(language, "LicenseFile", "")
                section.AddKey("ReadMeFile", "(Optional) Valid:{string}. Old name: Language-dependent->ShowReadMe", True, False).Value = _readIni.GetKeyValue(language, "ShowReadMe", "")
                value = _readIni.GetKeyValue(language, "SetupDiscId", "")
                If Not String.IsNullOrEmpty(value) Then
                    section.AddKey("MediaID", "(Optional) Valid:{string}. E.g.: DVD_1", True, False).Value = value

                End If
                section.AddKey("SetupFile", "(Required) Valid:{string}.", True, False).Value = _convertFunctions.CheckForPlaceholder(_readIni.GetKeyValue(language, "SetupFile", ""))
                value = _readIni.GetKeyValue(language, "SetupFilex64", "")
                If Not String.IsNullOrEmpty(value) Then
                    section.AddKey("SetupFile64Bit", "(Optional) Valid:{string}. Old name: Language-dependent->SetupFilex64", True, False).Value = _convertFunctions.CheckForPlaceholder(value)
                End If
                section.AddKey("SetupFileParameters", "(Optional) Valid:{string}.", True, False).Value = _convertFunctions.CheckForPlaceholder(_readIni.GetKeyValue(language, "SetupFileParameters", "").Trim)
                value = _readIni.GetKeyValue(language, "SetupFileParametersx64", "")
                If Not String.IsNullOrEmpty(value) Then
                    section.AddKey("SetupFileParameters64Bit", "(Optional) Valid:{string}. Old name: Language-dependent->SetupFileParametersx64", True, False).Value = _convertFunctions.CheckForPlaceholder(value)
                End If

                ' SetupFileTerm1..n are read until the first empty number. Before the first one, a
                ' comment line is added once as a bare key. ';' separators in each term become
                ' ']-[', so 'a;b' gives 'a]-[b'.
                index = 1
                Do
                    value = _readIni.GetKeyValue(language, "SetupFileTerm" & index, "")
                    If String.IsNullOrEmpty(value) Then
                        Exit Do
                    End If
                    If Not hasComment Then
                        section.AddKey(";(Optional) Valid:{syntax see docu}.", "", False, True)
                        hasComment = True
                    End If
                    section.AddKey("SetupFileTerm" & index, "", True, False).Value = value.Replace(";", "]-[")
                    index += 1
                Loop

                ' Resetting the flag gives the TermMsg block its own comment line.
                hasComment = False
                index = 1

                ' TermMessage1..n are copied unchanged as TermMsg1..n, again stopping at the first
                ' gap.
                Do
                    value = _readIni.GetKeyValue(language, "TermMessage" & index, "")
                    If String.IsNullOrEmpty(value) Then
                        Exit Do
                    End If
                    If Not hasComment Then
                        section.AddKey(";(Optional) Valid:{string}. Old name: Language-dependent->TermMessage",
                                       "", False, True)
                        hasComment = True
                    End If
                    section.AddKey("TermMsg" & index, "", True, False).Value = value
                    index += 1
                Loop

                value = _readIni.GetKeyValue(language, "TermMessageOS", "")
                If Not String.IsNullOrEmpty(value) Then
                    section.AddKey("TermMsgOS", "(Optional) Valid:{string}. Old name: Language-dependent->TermMessageOS", True, False).Value = value
                End If
                value = _readIni.GetKeyValue(language, "TermMessageWarningOS", "")
                If Not String.IsNullOrEmpty(value) Then
                    section.AddKey("TermMsgWarningOS", "(Optional) Valid:{string}. Old name: Language-dependent->TermMessageWarningOS", True, False).Value = value
                End If
            Catch e As Exception
                CommonFunction.PrintLogError(e, "")
            End Try
        End Sub
    End Class

End Namespace
