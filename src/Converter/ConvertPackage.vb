' Converts each SSF package file in a SsfPackages collection into rows of the bundle data tables
' held by BundleXmlAdapter, then moves the source file aside. Start walks the packages, sets
' _ssfPackage and loads the file into _readIni; every AddToProductXML method reads those two
' fields as shared state. AddToProductXMLSSFCode runs first and creates the package row in
' SSFCodes when none exists. Each later step looks up that row by the lowercased product code with
' IsPackage true, uses its Id as the foreign key, and does nothing when the lookup finds no row.
' Each method passes its exceptions to CommonFunction.PrintLogError instead of rethrowing, so one
' failing step does not stop the others.
Option Explicit On
Option Strict On

Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Namespace Converter

    Public Class ConvertPackage

#Region "Variables"
        ''' <summary>
        ''' Target of ReadLanguageDependent, which adds one section of language strings per call;
        ''' Start never reads or writes it.
        ''' </summary>
        Private _iniFile2 As New IniFile2
        ''' <summary>
        ''' Collection handed to Start; only its ListPackages values are walked.
        ''' </summary>
        Private _ssfPackages As SsfPackages
        ''' <summary>
        ''' Package being converted; set by Start before the AddToProductXML calls, which all read
        ''' ProductCode or a list from it.
        ''' </summary>
        Private _ssfPackage As SsfPackage
        ''' <summary>
        ''' Holds the current package's SSF file, reloaded by Start for each package; the language,
        ''' OS, package unit and language-dependent steps read their keys from it.
        ''' </summary>
        Private _readIni As New IniFile2
        ''' <summary>
        ''' Rewrites term strings through ConvertTerm before they are stored in the Terms and
        ''' DependencyTerms tables.
        ''' </summary>
        Private _convertFunctionTerms As New ConvertFunctionTerms
        ''' <summary>
        ''' Supplies GetLanguages, which turns the file's LanguageX value into the package unit's
        ''' SetupLanguageDefault.
        ''' </summary>
        Private _convertFunctions As New ConvertFunctions
#End Region

#Region "Properties"
        ''' <summary>
        ''' Must be assigned before Start. Every step reads and writes tables through it, so a
        ''' Nothing here makes each step throw and log an error, and no rows are written.
        ''' </summary>
        Public Property BundleXmlAdapter As BundleXmlAdapter
#End Region

#Region "Functions"

        ''' <summary>
        ''' The order of the AddToProductXML calls matters: the SSFCodes row must be created first
        ''' because every later step looks it up for its foreign key. The outer Try wraps the whole
        ''' loop, so an exception from the copy or delete ends the run and leaves the remaining
        ''' packages unconverted.
        ''' </summary>
        Public Sub Start(ByVal ssfPackages As SsfPackages, Optional saveFolder As String = "")
            Try
                _ssfPackages = ssfPackages

                'Write package section to ProductXML
                For Each ssfPackage As SsfPackage In _ssfPackages.ListPackages.Values
                    _ssfPackage = ssfPackage
                    ' Loaded before the Add calls because they read sections and keys of this
                    ' package's file from _readIni.
                    _readIni.Load(_ssfPackage.SsfFileFullPath, False)

                    AddToProductXMLSSFCode()
                    AddToProductXMLPackageUnit()
                    AddToProductXMLDependencies()
                    AddToProductXMLLanguageDependent()
                    AddToProductXMLPackageIncludeSSFCode()
                    AddToProductXMLTerms()
                    AddToProductXMLTreeView()
                    AddToProductXMLUninstallOrder()
                    AddToProductXMLOS()

                    ' File.Delete throws UnauthorizedAccessException on a read-only file, so the
                    ' attribute is cleared first. If IsFileReadOnly fails, it returns False, this
                    ' step is skipped, and the delete may then fail.
                    If IsFileReadOnly(_ssfPackage.SsfFileFullPath) = True Then
                        SetFileReadAccess(_ssfPackage.SsfFileFullPath, False)
                    End If
                    ' The old file is kept beside the original under the same base name, so
                    ' pkg.ssf becomes pkg.oldformat in the same folder, replacing any earlier
                    ' copy. This runs even when an Add step logged an error, because those steps
                    ' never rethrow.
                    IO.File.Copy(_ssfPackage.SsfFileFullPath, Path.Combine(Path.GetDirectoryName(_ssfPackage.SsfFileFullPath),
                        Path.GetFileNameWithoutExtension(_ssfPackage.SsfFileFullPath) & ".oldformat"), True)
                    File.Delete(_ssfPackage.SsfFileFullPath)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Sets or clears the read-only attribute through FileInfo; any failure is logged and the
        ''' file is left as it was.
        ''' </summary>
        Private Sub SetFileReadAccess(ByVal FileName As String, ByVal SetReadOnly As Boolean)
            Try
                Dim fAtt As New System.IO.FileInfo(FileName)
                fAtt.IsReadOnly = SetReadOnly
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")

            End Try
        End Sub

        ''' <summary>
        ''' Reports the file's read-only attribute. On any exception it logs the error and returns
        ''' False, so the caller does not try to change the attribute.
        ''' </summary>
        Private Function IsFileReadOnly(ByVal FileName As String) As Boolean
            Try
                Dim fAtt As New System.IO.FileInfo(FileName)
                Return fAtt.IsReadOnly
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks a fixed list of nine section names in this order and writes one
        ''' language-dependent row for each one the file contains; sections with any other name are
        ''' ignored.
        ''' </summary>
        Private Sub AddToProductXMLLanguageDependent()
            Try
                If _readIni.Sections.ContainsKey("GERMAN") Then SetLanguageDependent("GERMAN")
                If _readIni.Sections.ContainsKey("ENGLISH") Then SetLanguageDependent("ENGLISH")
                If _readIni.Sections.ContainsKey("FRENCH") Then SetLanguageDependent("FRENCH")
                If _readIni.Sections.ContainsKey("SPANISH") Then SetLanguageDependent("SPANISH")
                If _readIni.Sections.ContainsKey("ITALIAN") Then SetLanguageDependent("ITALIAN")
                If _readIni.Sections.ContainsKey("JAPANESE") Then SetLanguageDependent("JAPANESE")
                If _readIni.Sections.ContainsKey("CHINESE") Then SetLanguageDependent("CHINESE")
                If _readIni.Sections.ContainsKey("TAIWANESE") Then SetLanguageDependent("TAIWANESE")
                If _readIni.Sections.ContainsKey("KOREAN") Then SetLanguageDependent("KOREAN")
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Maps the section's Description key to Title, LongDescription to Description and
        ''' TermMessageOS to TermMsgOS. A missing key is stored as an empty string.
        ''' </summary>
        Private Sub SetLanguageDependent(ByVal language As String)
            Dim number As Integer = 1
            Dim termMsg As String = String.Empty
            Dim pldId As String = String.Empty
            Try
                Dim ssfCodeRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                                "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                If Not ssfCodeRow Is Nothing Then
                    Dim packageLanguageDependentRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependent)
                    packageLanguageDependentRow("SSFCodeId") = ssfCodeRow("Id")
                    packageLanguageDependentRow("Language") = language
                    packageLanguageDependentRow("Title") = _readIni.GetKeyValue(language, "Description", String.Empty)
                    packageLanguageDependentRow("Description") = _readIni.GetKeyValue(language, "LongDescription", String.Empty)
                    packageLanguageDependentRow("TermMsgOS") = _readIni.GetKeyValue(language, "TermMessageOS", String.Empty)
                    BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependent, packageLanguageDependentRow)
                    ' Read after AddDataRow and used as the PLDId link on every term message row
                    ' of this language.
                    pldId = packageLanguageDependentRow("Id").ToString()
                    ' Reads TermMessage1, TermMessage2 and so on, and stops at the first missing
                    ' or empty key. If only TermMessage1 and TermMessage3 exist, one row is
                    ' written with TermMsgId 1, and TermMessage3 is never read.
                    Do While (True)
                        termMsg = _readIni.GetKeyValue(language, "TermMessage" & number, String.Empty)
                        If String.IsNullOrEmpty(termMsg) Then Exit Do
                        Dim packageLanguageDependentTermMsgRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg)
                        packageLanguageDependentTermMsgRow("PLDId") = pldId
                        packageLanguageDependentTermMsgRow("TermMsgId") = number
                        packageLanguageDependentTermMsgRow("TermMsg") = termMsg
                        BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg, packageLanguageDependentTermMsgRow)
                        number += 1
                    Loop
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes nothing unless the file has an OS section. When it does, one OS row holds the
        ''' general flags, and SetOSSettings adds an OsItem row for each listed system whose key has
        ''' a recognised value.
        ''' </summary>
        Private Sub AddToProductXMLOS()
            Try
                If _readIni.GetSection("OS") Is Nothing = False Then
                    Dim ssfCodeRow As DataRow
                    ssfCodeRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                    "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                    If Not ssfCodeRow Is Nothing Then
                        Dim osRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.OS)
                        osRow("SSFCodeId") = ssfCodeRow("Id")
                        ' Both flags default to the text False when their keys are absent.
                        osRow("WarningGeneral") = _readIni.GetKeyValue("OS", "WarningGeneral", "False")
                        osRow("DefaultValue") = _readIni.GetKeyValue("OS", "Default", "False")
                        BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.OS, osRow)

                        ' The third argument is the OSName stored and the fourth is the key read.
                        ' They match except for three server entries: for example, the row named
                        ' Win2008R2 takes its value from the Win2008R2x64 key. Rows are added in
                        ' the order of these calls.
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win2008", "Win2008")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win2008x64", "Win2008x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win7", "Win7")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win7x64", "Win7x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win7Embedded", "Win7Embedded")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win7EmbeddedX64", "Win7EmbeddedX64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win8", "Win8")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win8x64", "Win8x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win81", "Win81")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win81x64", "Win81x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win2008R2", "Win2008R2x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win2012", "Win2012x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win2012R2", "Win2012R2x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win10", "Win10")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win10x64", "Win10x64")
                        SetOSSettings(_readIni, osRow("Id").ToString(), "Win2016", "Win2016")
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try

        End Sub

        ''' <summary>
        ''' The _readIni parameter hides the field of the same name; callers pass the field, so the
        ''' same file is read either way.
        ''' </summary>
        Private Sub SetOSSettings(_readIni As IniFile2, ByVal osId As String, ByVal PrefixOS As String, ByVal ReadOS As String)
            Dim readValue As String
            Dim switch As String = String.Empty
            Try
                readValue = _readIni.GetKeyValue("OS", ReadOS, "")
                ' Only four values are recognised: true or false in any letter case, or 1 or 0.
                ' Anything else, including a missing key (read as an empty string), leaves switch
                ' empty, so no row is written for that system.
                If readValue.ToLower = "false" Or readValue = "0" Then
                    switch = "False"
                ElseIf readValue.ToLower = "true" Or readValue = "1" Then
                    switch = "True"
                End If

                ' For example, Win7x64=1 gives Switch True, and Excluded, Allowed and Warning are
                ' then read from the keys Win7x64Exclude, Win7x64Allowed and Win7x64Warning, each
                ' empty when absent.
                If Not String.IsNullOrEmpty(switch) Then
                    Dim osItemRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.OsItem)
                    osItemRow("OSId") = osId
                    osItemRow("OSName") = PrefixOS
                    osItemRow("Switch") = switch
                    osItemRow("Excluded") = _readIni.GetKeyValue("OS", ReadOS & "Exclude", "")
                    osItemRow("Allowed") = _readIni.GetKeyValue("OS", ReadOS & "Allowed", "")
                    osItemRow("Warning") = _readIni.GetKeyValue("OS", ReadOS & "Warning", "")
                    BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.OsItem, osItemRow)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes one Terms row per entry in the package's term list, in list order, converting
        ''' each term through ConvertTerm; the table has no sequence column.
        ''' </summary>
        Private Sub AddToProductXMLTerms()

            Try
                If _ssfPackage.ListTerms.Count > 0 Then

                    Dim ssfCodeRow As DataRow
                    ssfCodeRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                        "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                    If Not ssfCodeRow Is Nothing Then
                        For Each knowTerm As String In _ssfPackage.ListTerms.GetList
                            Dim termsRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.Terms)
                            termsRow("SSFCodeId") = ssfCodeRow("Id")
                            termsRow("Term") = _convertFunctionTerms.ConvertTerm(knowTerm)
                            BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.Terms, termsRow)
                        Next

                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try

        End Sub

        ''' <summary>
        ''' Writes one TreeView row per arrangement entry. Sequence counts from 1 in list order, so
        ''' three entries get 1, 2 and 3.
        ''' </summary>
        Private Sub AddToProductXMLTreeView()
            Try
                Dim number As Integer = 1
                Dim packageRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                    "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                If Not packageRow Is Nothing Then

                    For Each treeView As StringItem In _ssfPackage.ListArrangement
                        Dim treeViewRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.TreeView)
                        treeViewRow("SSFCodeId") = packageRow("Id")
                        treeViewRow("Sequence") = number
                        treeViewRow("Hierarchy") = treeView.Value
                        BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.TreeView, treeViewRow)
                        number += 1
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes the package's uninstall list in order, numbering Sequence from 1. Each entry is
        ''' stored as given, without the lowercasing used for the lookup.
        ''' </summary>
        Private Sub AddToProductXMLUninstallOrder()
            Try
                Dim number As Integer = 1
                If _ssfPackage.ListUnInstallOrder.Count > 0 Then
                    Dim packageRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                                         "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                    If Not packageRow Is Nothing Then
                        For Each uninstallOrder As String In _ssfPackage.ListUnInstallOrder.GetList
                            Dim uninstallOrderRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.UninstallOrder)
                            uninstallOrderRow("SSFCodeId") = packageRow("Id")
                            uninstallOrderRow("Sequence") = number
                            uninstallOrderRow("SSFCode") = uninstallOrder
                            BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.UninstallOrder, uninstallOrderRow)
                            number += 1
                        Next
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes one row linking the package to each product code it includes, with the code
        ''' stored as listed.
        ''' </summary>
        Private Sub AddToProductXMLPackageIncludeSSFCode()
            Try
                Dim packageRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                                     "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                If Not packageRow Is Nothing Then

                    For Each packageIncludeSSFCode As StringItem In _ssfPackage.ListProductCodes
                        Dim packageIncludeSSFCodeRow As DataRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.PackageIncludeSSFCode)
                        packageIncludeSSFCodeRow("SSFCodeId") = packageRow("Id")
                        packageIncludeSSFCodeRow("SSFCode") = packageIncludeSSFCode.Value
                        BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.PackageIncludeSSFCode, packageIncludeSSFCodeRow)
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes a single PackageUnit row holding preselection, an optional registry select term
        ''' and the default setup language.
        ''' </summary>
        Private Sub AddToProductXMLPackageUnit()
            Try
                Dim packageUnitRow As DataRow
                Dim ssfCodeRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                                     "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                If Not ssfCodeRow Is Nothing Then
                    packageUnitRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.PackageUnit)
                    packageUnitRow("SSFCodeId") = ssfCodeRow("Id")
                    ' The None preselection is stored as an empty string; any other value is
                    ' stored under its enum name.
                    packageUnitRow("PreSelect") = IIf(_ssfPackage.PreSelect = RsEnums.SsfPreselect.None, "", _ssfPackage.PreSelect.ToString()).ToString
                    ' The term is built only when both RegPath and RegKey are set, and its fields
                    ' are joined by ]-[. RegPath SOFTWARE\A, RegKey Ver and RegValue 1 give
                    ' REGISTRY]-[SOFTWARE\A\Ver]-[=]-[1]-[TermMsg1]-[MustExist]-[32Bit. An empty
                    ' RegValue leaves that field empty.
                    If Not String.IsNullOrEmpty(_ssfPackage.RegPath) AndAlso Not String.IsNullOrEmpty(_ssfPackage.RegKey) Then
                        packageUnitRow("SelectTerm") = "REGISTRY]-[" & _ssfPackage.RegPath & "\" & _ssfPackage.RegKey & "]-[=]-[" & _ssfPackage.RegValue & "]-[TermMsg1]-[MustExist]-[32Bit"
                    End If
                    ' When the Languages section has no LanguageX key, en is passed to
                    ' GetLanguages.
                    packageUnitRow("SetupLanguageDefault") = _convertFunctions.GetLanguages("", _readIni.GetKeyValue("Languages", "LanguageX", "en"))
                    BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.PackageUnit, packageUnitRow)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Writes one Dependencies row per setup dependency, numbering Sequence from 1 in list
        ''' order, plus one DependencyTerms row for each non-empty term of that dependency.
        ''' </summary>
        Private Sub AddToProductXMLDependencies()
            Dim number As Integer = 1
            Dim item As String = String.Empty
            Dim sItem As String = String.Empty

            Dim dependenceRow As DataRow
            Dim additionalReq As DataRow
            Try
                If _ssfPackage.ListSetupDependencies.Count > 0 Then
                    Dim packageRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                                         "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                    If Not packageRow Is Nothing Then
                        For Each setupDependens As SsfSetupDependenciesItem In _ssfPackage.ListSetupDependencies
                            dependenceRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.Dependencies)
                            dependenceRow("SSFCodeId") = packageRow("Id")
                            dependenceRow("Sequence") = number
                            dependenceRow("TargetSSFCode") = setupDependens.TargetSSFCode
                            ' Each extra-code list is joined with commas and the trailing comma is
                            ' cut off, so entries a and b become a,b. All three lists write the
                            ' same two columns. When several are non-empty, the last one wins:
                            ' NoActionInst overrides EitherOrNotInst, which overrides Require.
                            If setupDependens.AdditionalRequirementList.Count > 0 Then
                                item = String.Empty
                                For Each additionalRequirement As String In setupDependens.AdditionalRequirementList.GetList
                                    item &= additionalRequirement & ","
                                Next
                                If Not String.IsNullOrEmpty(item) Then
                                    dependenceRow("AdditionalType") = "Require"
                                    dependenceRow("AdditionalSSFCode") = item.Substring(0, item.Length - 1)
                                End If
                            End If
                            If setupDependens.AdditionalRequirementOrList.Count > 0 Then
                                item = String.Empty
                                For Each additionalRequirement As String In setupDependens.AdditionalRequirementOrList.GetList
                                    item &= additionalRequirement & ","
                                Next
                                If Not String.IsNullOrEmpty(item) Then
                                    dependenceRow("AdditionalType") = "EitherOrNotInst"
                                    dependenceRow("AdditionalSSFCode") = item.Substring(0, item.Length - 1)
                                End If
                            End If
                            If setupDependens.AdditionalNoActionList.Count > 0 Then
                                item = String.Empty
                                For Each additionalRequirement As String In setupDependens.AdditionalNoActionList.GetList
                                    item &= additionalRequirement & ","
                                Next
                                If Not String.IsNullOrEmpty(item) Then
                                    dependenceRow("AdditionalType") = "NoActionInst"
                                    dependenceRow("AdditionalSSFCode") = item.Substring(0, item.Length - 1)
                                End If
                            End If
                            ' Five dependency types are stored under their own enum names; every
                            ' other type, including any value added to the enum later, is stored
                            ' as Dependend.
                            Select Case setupDependens.DependenceType
                                Case RsEnums.DependencyType.Recommend, RsEnums.DependencyType.Force, RsEnums.DependencyType.SetReset,
                                     RsEnums.DependencyType.DependendForce3, RsEnums.DependencyType.UncheckGrey
                                    dependenceRow("Command") = setupDependens.DependenceType.ToString()
                                Case Else
                                    dependenceRow("Command") = RsEnums.DependencyType.Dependend.ToString()
                            End Select

                            BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.Dependencies, dependenceRow)
                            ' The Id is read from dependenceRow after it has been added, so every
                            ' term row points at this dependency. Empty terms are skipped, and the
                            ' rest pass through ConvertTerm.
                            If setupDependens.TermList.Count > 0 Then
                                For Each term As String In setupDependens.TermList.GetList
                                    If Not String.IsNullOrEmpty(term) Then
                                        additionalReq = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.DependencyTerms)
                                        additionalReq("DependencyId") = dependenceRow("Id")
                                        additionalReq("Term") = _convertFunctionTerms.ConvertTerm(term)
                                        BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.DependencyTerms, additionalReq)
                                    End If
                                Next
                            End If
                            ' Incremented for every dependency, whether or not it has terms or
                            ' extra codes, so Sequence has no gaps.
                            number += 1
                        Next
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Creates the package's SSFCodes row when the lookup finds none, so running it again for
        ''' the same product code adds no duplicate. The new row stores the product code as given,
        ''' is flagged as a package, and is not 64-bit.
        ''' </summary>
        Private Sub AddToProductXMLSSFCode()
            Try
                Dim packageRow As DataRow = BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes,
                                                "SSFCode", _ssfPackage.ProductCode.ToLowerInvariant, "IsPackage", "true")
                If packageRow Is Nothing Then
                    packageRow = BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.SSFCodes)
                    packageRow("SSFCode") = _ssfPackage.ProductCode
                    packageRow("Is64Bit") = False
                    packageRow("IsPackage") = True
                    BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.SSFCodes, packageRow)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies one language section of the current file into _iniFile2 under the names Title,
        ''' Description, TermMsgOS and TermMsg1 upward. It uses the same stop-at-first-gap numbering
        ''' as SetLanguageDependent. Unlike that method, it adds TermMsgOS only when the value is
        ''' non-empty.
        ''' </summary>
        Private Sub ReadLanguageDependent(ByVal language As String)
            Dim number As Integer = 1
            Dim readTerm As String
            Dim lang As IniFile2.IniSection

            Try
                ' AddSection receives the section name and a comment line. Title and Description
                ' are always added, even when their source keys are empty.
                lang = _iniFile2.AddSection(language, "Language dependent strings.")
                lang.AddKey("Title", "", True, False).Value = _readIni.GetKeyValue(language, "Description", String.Empty)
                lang.AddKey("Description", "", True, False).Value = _readIni.GetKeyValue(language, "LongDescription", String.Empty)
                readTerm = _readIni.GetKeyValue(language, "TermMessageOS", String.Empty)
                If Not String.IsNullOrEmpty(readTerm) Then
                    lang.AddKey("TermMsgOS", "", True, False).Value = readTerm
                End If

                Do While (True)
                    readTerm = _readIni.GetKeyValue(language, "TermMessage" & number, String.Empty)
                    If String.IsNullOrEmpty(readTerm) Then Exit Do
                    lang.AddKey("TermMsg" & number, "", True, False).Value = readTerm
                    number += 1
                Loop
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try

        End Sub

#End Region

    End Class
End Namespace
