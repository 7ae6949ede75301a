' Loads the setup packages described by a bundle's XML tables into memory, computes each package's
' OS and term conditions, and exposes the results through the ISsfFiles lookup members. Initialize
' walks the SSFCodes table, and for every row flagged as a package it points the shared cursor
' fields at a new SsfPackageParams and runs AddPackage. AddPackage calls the section loaders in a
' fixed order, evaluates terms and OS rules, and files the package under its upper-case code in
' two parallel case-insensitive dictionaries. MainTemplateData must be assigned first, because its
' setter supplies the adapter and Initialize reads the global defaults from it.
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.UI.Controls

Namespace ParameterFiles.SSFFiles
''' <summary>
''' Holds the package catalog for one bundle. Call ClearAllList before running Initialize again;
''' otherwise every re-added code hits a duplicate key and the entry already stored is kept.
''' </summary>
Public Class SsfPackages2
    Implements ISsfFiles

    ''' <summary>
    ''' Backing field for MainTemplateData. Initialize reads Setupsini2 from it, and every term
    ''' evaluation in this class receives it as context.
    ''' </summary>
    Private _mainTemplateData As MainTemplateData
    Public Property MainTemplateData() As MainTemplateData
        Get
            Return _mainTemplateData
        End Get
        Set(ByVal mainTempladeDataValue As MainTemplateData)
            _mainTemplateData = mainTempladeDataValue
            ' Assigning the template data is what connects this object to the bundle tables. If
            ' the value is Nothing, or its SsfMain is Nothing, this line throws after the field
            ' has already been replaced.
            BundleXmlAdapter = _mainTemplateData.SsfMain.BundleXmlAdapter
        End Set
    End Property
    ''' <summary>
    ''' Main store of packages, keyed by upper-case SSF code. The OrdinalIgnoreCase comparer makes
    ''' lookups through Exist and Item case-insensitive as well.
    ''' </summary>
    Public Property ListSsfParams As Dictionary(Of String, SsfPackageParams) = New Dictionary(Of String, SsfPackageParams)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Holds the same objects as ListSsfParams, typed as ISsfFile so Items can return it. A
    ''' Dictionary of SsfPackageParams cannot be handed out as IDictionary of ISsfFile because
    ''' generic dictionaries are not covariant, so AddToListSSFParams and ClearAllList keep the two
    ''' dictionaries in step.
    ''' </summary>
    Public Property ListSsfParamsISsf As Dictionary(Of String, ISsfFile) = New Dictionary(Of String, ISsfFile)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Auto-property. Its compiler-generated backing field _BundleXmlAdapter is the same storage
    ''' that Initialize reads directly.
    ''' </summary>
    Public Property BundleXmlAdapter As BundleXmlAdapter

    ''' <summary>
    ''' Cursor for the package under construction. The Ini and Check methods read and write it
    ''' instead of taking a parameter, so they are only meaningful when AddPackage calls them in its
    ''' order.
    ''' </summary>
    Private _actualPackage As SsfPackageParams
    ''' <summary>
    ''' SSFCodes row of the current package; only IniUnit reads it, for Id and SSFCode.
    ''' </summary>
    Private _actualDataRow As DataRow
    ''' <summary>
    ''' OS item rows that IniOSSection loads for the current package and GetOSItem scans. The field
    ''' is overwritten only when a package has OS rows, and GetOSItem is only called in that case.
    ''' </summary>
    Private _actualDataRows() As DataRow
    ''' <summary>
    ''' Global defaults that IniOSSection copies whenever a package leaves an OS value unspecified.
    ''' </summary>
    Private _setupsIni2 As SetupsIni2

    ''' <summary>
    ''' Returns the first package with Selected set, in dictionary enumeration order, or Nothing if
    ''' no package is selected or the scan throws.
    ''' </summary>
    Public ReadOnly Property ActualPackage As SsfPackageParams
        Get
            Try
                For Each mSsfPackageParams As SsfPackageParams In ListSsfParams.Values
                    If mSsfPackageParams.Selected Then
                        Return mSsfPackageParams
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Precondition: MainTemplateData, and with it BundleXmlAdapter, must already be set. The
    ''' result is True even when individual packages fail to load, because AddPackage logs its own
    ''' errors. It is False only when reading the template data or the SSFCodes table throws.
    ''' </summary>
    Public Function Initialize() As Boolean
        Try
            _setupsIni2 = MainTemplateData.Setupsini2
            For Each mDataRow As DataRow In _BundleXmlAdapter.GetDataTable(BundleXmlAdapter.DataTableNames.SSFCodes).Rows
                ' Only rows whose IsPackage value converts to the text "True" become packages; all
                ' other SSFCodes rows are skipped here.
                If mDataRow.Item("IsPackage").ToString = "True" Then
                    ' The cursor fields are replaced before each AddPackage call, so every package
                    ' gets a fresh SsfPackageParams and never inherits lists from the previous
                    ' row.
                    _actualDataRow = mDataRow
                    _actualPackage = New SsfPackageParams
                    AddPackage()
                End If
            Next
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Convenience overload that wires up the template data and then runs the parameterless
    ''' Initialize. A throwing setter is caught here and yields False.
    ''' </summary>
    Public Function Initialize(MainData As MainTemplateData) As Boolean
        Try
            ' Assigning through the property, not the field, so that the setter also captures
            ' BundleXmlAdapter.
            MainTemplateData = MainData
            Return Initialize()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Restores the default selection from each package's PreSelect value. Recommend gives a
    ''' checked box, Force gives a grey checked box, and None gives an unchecked box.
    ''' </summary>
    Public Sub ResetPackageSelect()
        Try
            For Each act As SsfPackageParams In ListSsfParams.Values
                ' Packages whose terms failed are skipped, so they keep the GreyUnchecked state
                ' and the lock set by SetIconsTermFailed.
                If act.IsCheckTerm Then
                    If act.Unit.PreSelect = SsfPackageParams.Preselect.Recommend Then
                        act.Selected = True
                        act.CheckBox = CheckBoxStatus.Checked
                    ElseIf act.Unit.PreSelect = SsfPackageParams.Preselect.Force Then
                        act.Selected = True
                        act.CheckBox = CheckBoxStatus.GreyChecked
                    Else
                        act.Selected = False
                        act.CheckBox = CheckBoxStatus.Unchecked
                    End If

                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Empties both dictionaries together, keeping them aligned and making room for a fresh
    ''' Initialize without duplicate-key rejections.
    ''' </summary>
    Public Sub ClearAllList()
        Try
            ListSsfParams.Clear()
            listSsfParamsISsf.Clear()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#Region "Ini File"

    ''' <summary>
    ''' Builds one package from the cursor fields. The order of the calls matters; each loader
    ''' catches and logs its own errors, so a failing section leaves that part empty while the
    ''' package is still stored.
    ''' </summary>
    Private Sub AddPackage()
        Try
            ' Must run first. It sets Unit.SsfCode, which every later loader uses as its lookup
            ' key, and it also sets SelectTerm and SetupLanguageDefault.
            IniUnit()
            IniDependenciesSection()
            IniIncludeSSFCodeSection()
            ' Must come before CheckSelectTerm and CheckTermsAndOsTerms, which read
            ' ActualLanguageDepent for term messages and the OS message.
            IniLanguageDepentSection()
            ' The select term is evaluated only when one is configured. Otherwise SelectTermResult
            ' keeps its Boolean default of False.
            If Not String.IsNullOrEmpty(_actualPackage.Unit.SelectTerm) Then
                CheckSelectTerm()
            End If
            ' Sets Item.Initialized and the per-OS flags, which CheckOsTerms relies on, so it must
            ' run before the term checks.
            IniOSSection()
            IniTreeview()
            IniTerms()
            IniUninstallOrder()
            ' Runs after IniTerms has filled ListTerms and IniOSSection has filled Item, so both
            ' inputs are complete.
            CheckTermsAndOsTerms()
            ' Storing comes last. An exception thrown directly in AddPackage, rather than inside a
            ' loader, skips this step and leaves the package out of both dictionaries.
            AddToListSSFParams(_actualPackage.Unit.SsfCode.ToUpperInvariant, _actualPackage)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the package to both dictionaries under the same upper-case key.
    ''' </summary>
    Private Overloads Sub AddToListSSFParams(ssfCode As String, ssfPackage As SsfPackageParams)
        Try
            ' Dictionary.Add throws on a duplicate code, and the catch logs it. Because the first
            ' Add throws, the second dictionary is not touched, so the earlier package stays in
            ' both.
            ListSsfParams.Add(ssfCode.ToUpperInvariant, ssfPackage)
            ListSsfParamsISsf.Add(ssfCode.ToUpperInvariant, ssfPackage)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads column 3 of every UninstallOrder row for this code, in row order, into
    ''' ListUninstallOrder.
    ''' </summary>
    Private Sub IniUninstallOrder()
        Try
            Dim mDataRows() As DataRow = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.UninstallOrder, _actualPackage.Unit.SsfCode)
            If mDataRows.Length > 0 Then
                For i = 0 To mDataRows.GetUpperBound(0)
                    _actualPackage.ListUninstallOrder.Add(mDataRows(i).Item(3).ToString)
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the term expressions from column 2 of the Terms rows. They are evaluated later, as one
    ''' list, by CheckTerms.
    ''' </summary>
    Private Sub IniTerms()
        Try
            Dim mDataRows() As DataRow = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.Terms, _actualPackage.Unit.SsfCode)
            If mDataRows.Length > 0 Then
                For i = 0 To mDataRows.GetUpperBound(0)
                    _actualPackage.ListTerms.Add(mDataRows(i).Item(2).ToString)
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads column 3 of each TreeView row for this code into ListTreeView.
    ''' </summary>
    Private Sub IniTreeview()
        Try
            Dim mDataRows() As DataRow = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.TreeView, _actualPackage.Unit.SsfCode)
            If mDataRows.Length > 0 Then
                For i = 0 To mDataRows.GetUpperBound(0)
                    _actualPackage.ListTreeView.Add(mDataRows(i).Item(3).ToString)
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the OS item row whose column 2 matches the enum member's name, ignoring case. Only the
    ''' first match is returned, and Nothing means the package leaves that OS to the global default.
    ''' </summary>
    Private Function GetOSItem(osName As OsTermItem.OSSectionStrings) As DataRow
        Try
            For Each mDataRow As DataRow In _actualDataRows
                ' Example: OSSectionStrings.Win2008X64 becomes "win2008x64" and matches a row
                ' whose column 2 is "Win2008x64" or "WIN2008X64".
                If mDataRow.Item(2).ToString.ToLowerInvariant = osName.ToString.ToLowerInvariant Then
                    Return mDataRow
                End If
            Next
            Return Nothing
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills the package's OsTermItem. Each OS entry is either taken from the package's own OS item
    ''' row, with the global value for any blank column, or copied entirely from the global defaults
    ''' when the package has no row for that OS.
    ''' </summary>
    Private Sub IniOSSection() 
        Try
            ' Only the first OS row of the package is used. Its column 2 is the general warning
            ' and its column 0 is the key for the OS item rows.
            Dim mDataRows() As DataRow = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.OS, _actualPackage.Unit.SsfCode)
            If mDataRows.Length > 0 Then
                ' Initialized tells CheckOsTerms that an OS check applies to this package. Without
                ' OS rows it stays False and the check is skipped.
                _actualPackage.Item.Initialized = True
                Dim warningGenerally As String = mDataRows(0).Item(2).ToString
                ' Loads the OS item rows into the shared _actualDataRows before any GetOSItem call
                ' below reads them.
                _actualDataRows = BundleXmlAdapter.GetOSItemDataRows(mDataRows(0).Item(0).ToString)
                ' A blank general warning inherits the global setting, while a non-blank value
                ' overrides it.
                If String.IsNullOrEmpty(warningGenerally) Then
                    _actualPackage.Item.WarningGeneral = _setupsIni2.Params.Item.WarningGeneral
                Else
                    ' The comparison ignores case, so "TRUE" gives True. Any value other than true
                    ' or false, such as "yes", gives False.
                    If warningGenerally.ToLowerInvariant = "false" Then
                        _actualPackage.Item.WarningGeneral = False
                    ElseIf warningGenerally.ToLowerInvariant = "true" Then
                        _actualPackage.Item.WarningGeneral = True
                    Else
                        _actualPackage.Item.WarningGeneral = False
                    End If
                End If

                ' Pattern repeated for every OS below. Without a row, the enable flag comes from
                ' the global defaults, and Allowed, Excluded and Warning are copied only when that
                ' flag is True. With a row, column 3 decides the flag, and when it is True columns
                ' 5, 4 and 6 fill Allowed, Excluded and Warning. Example: column 3 "True", column
                ' 5 empty, column 4 "X" gives Win2008 True, Allowed from the global default and
                ' Excluded "X".
                Dim mItemDataRow As DataRow = GetOSItem(OsTermItem.OSSectionStrings.Win2008)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2008 = _setupsIni2.Params.Item.Win2008
                    If _actualPackage.Item.Win2008 Then
                        _actualPackage.Item.Win2008Allowed = _setupsIni2.Params.Item.Win2008Allowed
                        _actualPackage.Item.Win2008Excluded = _setupsIni2.Params.Item.Win2008Excluded
                        _actualPackage.Item.Win2008Warning = _setupsIni2.Params.Item.Win2008Warning
                    End If
                Else
                    ' Only the text "true", in any letter case, enables the OS. A blank or
                    ' unrecognized column 3 disables it even when the global default enables it.
                    _actualPackage.Item.Win2008 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2008 Then
                        ' Columns map out of order: 5 is Allowed, 4 is Excluded and 6 is Warning.
                        ' When the flag is False these three fields are left untouched.
                        _actualPackage.Item.Win2008Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2008Allowed)
                        _actualPackage.Item.Win2008Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2008Excluded)
                        _actualPackage.Item.Win2008Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2008Warning)
                    End If                    
                End If
                
                ' Win2008x64 and Win2008X64 below are the same member, because Visual Basic
                ' identifiers are not case-sensitive.
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win2008X64)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2008x64 = _setupsIni2.Params.Item.Win2008x64
                    If _actualPackage.Item.Win2008x64 Then
                        _actualPackage.Item.Win2008x64Allowed = _setupsIni2.Params.Item.Win2008x64Allowed
                        _actualPackage.Item.Win2008x64Excluded = _setupsIni2.Params.Item.Win2008x64Excluded
                        _actualPackage.Item.Win2008x64Warning = _setupsIni2.Params.Item.Win2008x64Warning
                    End If
                Else
                    _actualPackage.Item.Win2008X64 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2008X64 Then
                        _actualPackage.Item.Win2008X64Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2008X64Allowed)
                        _actualPackage.Item.Win2008X64Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2008X64Excluded)
                        _actualPackage.Item.Win2008X64Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2008X64Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win7)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win7 = _setupsIni2.Params.Item.Win7
                    If _actualPackage.Item.Win7 Then
                        _actualPackage.Item.Win7Allowed = _setupsIni2.Params.Item.Win7Allowed
                        _actualPackage.Item.Win7Excluded = _setupsIni2.Params.Item.Win7Excluded
                        _actualPackage.Item.Win7Warning = _setupsIni2.Params.Item.Win7Warning
                    End If
                Else
                    _actualPackage.Item.Win7 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win7 Then
                        _actualPackage.Item.Win7Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win7Allowed)
                        _actualPackage.Item.Win7Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win7Excluded)
                        _actualPackage.Item.Win7Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win7Warning)
                    End If                    
                End If
                   
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win7X64)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win7X64 = _setupsIni2.Params.Item.Win7X64
                    If _actualPackage.Item.Win7X64 Then
                        _actualPackage.Item.Win7X64Allowed = _setupsIni2.Params.Item.Win7X64Allowed
                        _actualPackage.Item.Win7X64Excluded = _setupsIni2.Params.Item.Win7X64Excluded
                        _actualPackage.Item.Win7X64Warning = _setupsIni2.Params.Item.Win7X64Warning
                    End If
                Else
                    _actualPackage.Item.Win7X64 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win7X64 Then
                        _actualPackage.Item.Win7X64Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win7X64Allowed)
                        _actualPackage.Item.Win7X64Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win7X64Excluded)
                        _actualPackage.Item.Win7X64Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win7X64Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win7Embedded)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win7Embedded = _setupsIni2.Params.Item.Win7Embedded
                    If _actualPackage.Item.Win7Embedded Then
                        _actualPackage.Item.Win7EmbeddedAllowed = _setupsIni2.Params.Item.Win7EmbeddedAllowed
                        _actualPackage.Item.Win7EmbeddedExcluded = _setupsIni2.Params.Item.Win7EmbeddedExcluded
                        _actualPackage.Item.Win7EmbeddedWarning = _setupsIni2.Params.Item.Win7EmbeddedWarning
                    End If
                Else
                    _actualPackage.Item.Win7Embedded = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win7Embedded Then
                        _actualPackage.Item.Win7EmbeddedAllowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win7EmbeddedAllowed)
                        _actualPackage.Item.Win7EmbeddedExcluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win7EmbeddedExcluded)
                        _actualPackage.Item.Win7EmbeddedWarning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win7EmbeddedWarning)
                    End If                    
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win7EmbeddedX64)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win7EmbeddedX64 = _setupsIni2.Params.Item.Win7EmbeddedX64
                    If _actualPackage.Item.Win7EmbeddedX64 Then
                        _actualPackage.Item.Win7EmbeddedX64Allowed = _setupsIni2.Params.Item.Win7EmbeddedX64Allowed
                        _actualPackage.Item.Win7EmbeddedX64Excluded = _setupsIni2.Params.Item.Win7EmbeddedX64Excluded
                        _actualPackage.Item.Win7EmbeddedX64Warning = _setupsIni2.Params.Item.Win7EmbeddedX64Warning
                    End If
                Else
                    _actualPackage.Item.Win7EmbeddedX64 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win7EmbeddedX64 Then
                        _actualPackage.Item.Win7EmbeddedX64Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win7EmbeddedX64Allowed)
                        _actualPackage.Item.Win7EmbeddedX64Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win7EmbeddedX64Excluded)
                        _actualPackage.Item.Win7EmbeddedX64Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win7EmbeddedX64Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win8)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win8 = _setupsIni2.Params.Item.Win8
                    If _actualPackage.Item.Win8 Then
                        _actualPackage.Item.Win8Allowed = _setupsIni2.Params.Item.Win8Allowed
                        _actualPackage.Item.Win8Excluded = _setupsIni2.Params.Item.Win8Excluded
                        _actualPackage.Item.Win8Warning = _setupsIni2.Params.Item.Win8Warning
                    End If
                Else
                    _actualPackage.Item.Win8 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win8 Then
                        _actualPackage.Item.Win8Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win8Allowed)
                        _actualPackage.Item.Win8Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win8Excluded)
                        _actualPackage.Item.Win8Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win8Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win8X64)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win8X64 = _setupsIni2.Params.Item.Win8X64
                    If _actualPackage.Item.Win8X64 Then
                        _actualPackage.Item.Win8X64Allowed = _setupsIni2.Params.Item.Win8X64Allowed
                        _actualPackage.Item.Win8X64Excluded = _setupsIni2.Params.Item.Win8X64Excluded
                        _actualPackage.Item.Win8X64Warning = _setupsIni2.Params.Item.Win8X64Warning
                    End If
                Else
                    _actualPackage.Item.Win8X64 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win8X64 Then
                        _actualPackage.Item.Win8X64Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win8X64Allowed)
                        _actualPackage.Item.Win8X64Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win8X64Excluded)
                        _actualPackage.Item.Win8X64Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win8X64Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win81)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win81 = _setupsIni2.Params.Item.Win81
                    If _actualPackage.Item.Win81 Then
                        _actualPackage.Item.Win81Allowed = _setupsIni2.Params.Item.Win81Allowed
                        _actualPackage.Item.Win81Excluded = _setupsIni2.Params.Item.Win81Excluded
                        _actualPackage.Item.Win81Warning = _setupsIni2.Params.Item.Win81Warning
                    End If
                Else
                    _actualPackage.Item.Win81 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win81 Then
                        _actualPackage.Item.Win81Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win81Allowed)
                        _actualPackage.Item.Win81Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win81Excluded)
                        _actualPackage.Item.Win81Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win81Warning)
                    End If
                End If

                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win81X64)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win81X64 = _setupsIni2.Params.Item.Win81X64
                    If _actualPackage.Item.Win81X64 Then
                        _actualPackage.Item.Win81X64Allowed = _setupsIni2.Params.Item.Win81X64Allowed
                        _actualPackage.Item.Win81X64Excluded = _setupsIni2.Params.Item.Win81X64Excluded
                        _actualPackage.Item.Win81X64Warning = _setupsIni2.Params.Item.Win81X64Warning
                    End If
                Else
                    _actualPackage.Item.Win81X64 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win81X64 Then
                        _actualPackage.Item.Win81X64Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win81X64Allowed)
                        _actualPackage.Item.Win81X64Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win81X64Excluded)
                        _actualPackage.Item.Win81X64Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win81X64Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win2008R2)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2008R2 = _setupsIni2.Params.Item.Win2008R2
                    If _actualPackage.Item.Win2008R2 Then
                        _actualPackage.Item.Win2008R2Allowed = _setupsIni2.Params.Item.Win2008R2Allowed
                        _actualPackage.Item.Win2008R2Excluded = _setupsIni2.Params.Item.Win2008R2Excluded
                        _actualPackage.Item.Win2008R2Warning = _setupsIni2.Params.Item.Win2008R2Warning
                    End If
                Else
                    _actualPackage.Item.Win2008R2 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2008R2 Then
                        _actualPackage.Item.Win2008R2Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2008R2Allowed)
                        _actualPackage.Item.Win2008R2Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2008R2Excluded)
                        _actualPackage.Item.Win2008R2Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2008R2Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win2012)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2012 = _setupsIni2.Params.Item.Win2012
                    If _actualPackage.Item.Win2012 Then
                        _actualPackage.Item.Win2012Allowed = _setupsIni2.Params.Item.Win2012Allowed
                        _actualPackage.Item.Win2012Excluded = _setupsIni2.Params.Item.Win2012Excluded
                        _actualPackage.Item.Win2012Warning = _setupsIni2.Params.Item.Win2012Warning
                    End If
                Else
                    _actualPackage.Item.Win2012 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2012 Then
                        _actualPackage.Item.Win2012Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2012Allowed)
                        _actualPackage.Item.Win2012Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2012Excluded)
                        _actualPackage.Item.Win2012Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2012Warning)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win2012R2)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2012R2 = _setupsIni2.Params.Item.Win2012R2
                    If _actualPackage.Item.Win2012R2 Then
                        _actualPackage.Item.Win2012R2Allowed = _setupsIni2.Params.Item.Win2012R2Allowed
                        _actualPackage.Item.Win2012R2Excluded = _setupsIni2.Params.Item.Win2012R2Excluded
                        _actualPackage.Item.Win2012R2Warning = _setupsIni2.Params.Item.Win2012R2Warning
                    End If
                Else
                    _actualPackage.Item.Win2012R2 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2012R2 Then
                        _actualPackage.Item.Win2012R2Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2012R2Allowed)
                        _actualPackage.Item.Win2012R2Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2012R2Excluded)
                        _actualPackage.Item.Win2012R2Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2012R2Warning)
                    End If
                End If

                ' Win10 and its x64 variant also carry logical operators for the Excluded and
                ' Warning lists, read from columns 7 and 8 with the same fallback.
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win10)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win10 = _setupsIni2.Params.Item.Win10
                    If _actualPackage.Item.Win10 Then
                        _actualPackage.Item.Win10Allowed = _setupsIni2.Params.Item.Win10Allowed
                        _actualPackage.Item.Win10Excluded = _setupsIni2.Params.Item.Win10Excluded
                        _actualPackage.Item.Win10Warning = _setupsIni2.Params.Item.Win10Warning
                        _actualPackage.Item.Win10ExcludedLogicalOp = _setupsIni2.Params.Item.Win10ExcludedLogicalOp
                        _actualPackage.Item.Win10WarningLogicalOp = _setupsIni2.Params.Item.Win10WarningLogicalOp
                    End If
                Else
                    _actualPackage.Item.Win10 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win10 Then
                        _actualPackage.Item.Win10Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win10Allowed)
                        _actualPackage.Item.Win10Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win10Excluded)
                        _actualPackage.Item.Win10Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win10Warning)
                        _actualPackage.Item.Win10ExcludedLogicalOp = GetStringOrDefault(mItemDataRow.Item(7).ToString, _setupsIni2.Params.Item.Win10ExcludedLogicalOp)
                        _actualPackage.Item.Win10WarningLogicalOp = GetStringOrDefault(mItemDataRow.Item(8).ToString, _setupsIni2.Params.Item.Win10WarningLogicalOp)
                    End If
                End If
                
                mItemDataRow = GetOSItem(OsTermItem.OSSectionStrings.Win10X64)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win10X64 = _setupsIni2.Params.Item.Win10X64
                    If _actualPackage.Item.Win10X64 Then
                        _actualPackage.Item.Win10X64Allowed = _setupsIni2.Params.Item.Win10X64Allowed
                        _actualPackage.Item.Win10X64Excluded = _setupsIni2.Params.Item.Win10X64Excluded
                        _actualPackage.Item.Win10X64Warning = _setupsIni2.Params.Item.Win10X64Warning
                        _actualPackage.Item.Win10X64ExcludedLogicalOp = _setupsIni2.Params.Item.Win10X64ExcludedLogicalOp
                        _actualPackage.Item.Win10X64WarningLogicalOp = _setupsIni2.Params.Item.Win10X64WarningLogicalOp
                    End If
                Else
                    _actualPackage.Item.Win10X64 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win10X64 Then
                        _actualPackage.Item.Win10X64Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win10X64Allowed)
                        _actualPackage.Item.Win10X64Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win10X64Excluded)
                        _actualPackage.Item.Win10X64Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win10X64Warning)
                        _actualPackage.Item.Win10X64ExcludedLogicalOp = GetStringOrDefault(mItemDataRow.Item(7).ToString, _setupsIni2.Params.Item.Win10X64ExcludedLogicalOp)
                        _actualPackage.Item.Win10X64WarningLogicalOp = GetStringOrDefault(mItemDataRow.Item(8).ToString, _setupsIni2.Params.Item.Win10X64WarningLogicalOp)
                    End If
                End If

                ' OsSectionStrings and OSSectionStrings name the same enum; only the spelling
                ' differs.
                mItemDataRow = GetOSItem(OsTermItem.OsSectionStrings.Win2016)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2016 = _setupsIni2.Params.Item.Win2016
                    If _actualPackage.Item.Win2016 Then
                        _actualPackage.Item.Win2016Allowed = _setupsIni2.Params.Item.Win2016Allowed
                        _actualPackage.Item.Win2016Excluded = _setupsIni2.Params.Item.Win2016Excluded
                        _actualPackage.Item.Win2016Warning = _setupsIni2.Params.Item.Win2016Warning
                    End If
                Else
                    _actualPackage.Item.Win2016 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2016 Then
                        _actualPackage.Item.Win2016Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2016Allowed)
                        _actualPackage.Item.Win2016Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2016Excluded)
                        _actualPackage.Item.Win2016Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2016Warning)
                    End If
                End If

                ' Unlike Win2016 above, Win2019, Win11 and Win2022 also read the two
                ' logical-operator columns 7 and 8.
                mItemDataRow = GetOSItem(OsTermItem.OsSectionStrings.Win2019)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2019 = _setupsIni2.Params.Item.Win2019
                    If _actualPackage.Item.Win2019 Then
                        _actualPackage.Item.Win2019Allowed = _setupsIni2.Params.Item.Win2019Allowed
                        _actualPackage.Item.Win2019Excluded = _setupsIni2.Params.Item.Win2019Excluded
                        _actualPackage.Item.Win2019Warning = _setupsIni2.Params.Item.Win2019Warning
                        _actualPackage.Item.Win2019ExcludedLogicalOp = _setupsIni2.Params.Item.Win2019ExcludedLogicalOp
                        _actualPackage.Item.Win2019WarningLogicalOp = _setupsIni2.Params.Item.Win2019WarningLogicalOp
                    End If
                Else
                    _actualPackage.Item.Win2019 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2019 Then
                        _actualPackage.Item.Win2019Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2019Allowed)
                        _actualPackage.Item.Win2019Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2019Excluded)
                        _actualPackage.Item.Win2019Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2019Warning)
                        _actualPackage.Item.Win2019ExcludedLogicalOp = GetStringOrDefault(mItemDataRow.Item(7).ToString, _setupsIni2.Params.Item.Win2019ExcludedLogicalOp)
                        _actualPackage.Item.Win2019WarningLogicalOp = GetStringOrDefault(mItemDataRow.Item(8).ToString, _setupsIni2.Params.Item.Win2019WarningLogicalOp)
                    End If
                End If

                mItemDataRow = GetOSItem(OsTermItem.OsSectionStrings.Win11)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win11 = _setupsIni2.Params.Item.Win11
                    If _actualPackage.Item.Win11 Then
                        _actualPackage.Item.Win11Allowed = _setupsIni2.Params.Item.Win11Allowed
                        _actualPackage.Item.Win11Excluded = _setupsIni2.Params.Item.Win11Excluded
                        _actualPackage.Item.Win11Warning = _setupsIni2.Params.Item.Win11Warning
                        _actualPackage.Item.Win11ExcludedLogicalOp = _setupsIni2.Params.Item.Win11ExcludedLogicalOp
                        _actualPackage.Item.Win11WarningLogicalOp = _setupsIni2.Params.Item.Win11WarningLogicalOp
                    End If
                Else
                    _actualPackage.Item.Win11 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win11 Then
                        _actualPackage.Item.Win11Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win11Allowed)
                        _actualPackage.Item.Win11Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win11Excluded)
                        _actualPackage.Item.Win11Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win11Warning)
                        _actualPackage.Item.Win11ExcludedLogicalOp = GetStringOrDefault(mItemDataRow.Item(7).ToString, _setupsIni2.Params.Item.Win11ExcludedLogicalOp)
                        _actualPackage.Item.Win11WarningLogicalOp = GetStringOrDefault(mItemDataRow.Item(8).ToString, _setupsIni2.Params.Item.Win11WarningLogicalOp)
                    End If
                End If

                mItemDataRow = GetOSItem(OsTermItem.OsSectionStrings.Win2022)
                If mItemDataRow Is Nothing Then
                    _actualPackage.Item.Win2022 = _setupsIni2.Params.Item.Win2022
                    If _actualPackage.Item.Win2022 Then
                        _actualPackage.Item.Win2022Allowed = _setupsIni2.Params.Item.Win2022Allowed
                        _actualPackage.Item.Win2022Excluded = _setupsIni2.Params.Item.Win2022Excluded
                        _actualPackage.Item.Win2022Warning = _setupsIni2.Params.Item.Win2022Warning
                        _actualPackage.Item.Win2022ExcludedLogicalOp = _setupsIni2.Params.Item.Win2022ExcludedLogicalOp
                        _actualPackage.Item.Win2022WarningLogicalOp = _setupsIni2.Params.Item.Win2022WarningLogicalOp
                    End If
                Else
                    _actualPackage.Item.Win2022 = GetStringBooleanValue(mItemDataRow.Item(3).ToString)
                    If _actualPackage.Item.Win2022 Then
                        _actualPackage.Item.Win2022Allowed = GetStringOrDefault(mItemDataRow.Item(5).ToString, _setupsIni2.Params.Item.Win2022Allowed)
                        _actualPackage.Item.Win2022Excluded = GetStringOrDefault(mItemDataRow.Item(4).ToString, _setupsIni2.Params.Item.Win2022Excluded)
                        _actualPackage.Item.Win2022Warning = GetStringOrDefault(mItemDataRow.Item(6).ToString, _setupsIni2.Params.Item.Win2022Warning)
                        _actualPackage.Item.Win2022ExcludedLogicalOp = GetStringOrDefault(mItemDataRow.Item(7).ToString, _setupsIni2.Params.Item.Win2022ExcludedLogicalOp)
                        _actualPackage.Item.Win2022WarningLogicalOp = GetStringOrDefault(mItemDataRow.Item(8).ToString, _setupsIni2.Params.Item.Win2022WarningLogicalOp)
                    End If
                End If

            Else
                ' Without OS rows the package has no OS restriction of its own, and CheckOsTerms
                ' then passes it unconditionally.
                _actualPackage.Item.Initialized = False
            End If
        
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the default only for null or empty text. Whitespace such as " " is not empty and is
    ''' kept as the value.
    ''' </summary>
    Private Function GetStringOrDefault(value As String, defaultValue As String) As String
        Try
            If String.IsNullOrEmpty(value) Then
                Return defaultValue
            End If
            Return value
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Only "true" in any letter case gives True. Everything else, including "1", "yes" or text
    ''' that throws, gives False.
    ''' </summary>
    Private Function GetStringBooleanValue(value As String) As Boolean
        Try
            If value.ToLowerInvariant = "false" Then
                Return False
            ElseIf value.ToLowerInvariant = "true" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Collects the texts for each of the nine supported languages that has rows for this code,
    ''' then chooses the active language. Languages without rows get no entry, so
    ''' SetActualLanguageDepent may need its fallback.
    ''' </summary>
    Private Sub IniLanguageDepentSection()
        Try
            ' Each language is queried and added exactly once, so the Dictionary.Add calls cannot
            ' collide for a single fresh package.
            Dim mRows() As DataRow = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.German)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.German, GetSectionLanguageDependent(mRows))
            End If
            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.English)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.English, GetSectionLanguageDependent(mRows))
            End If
            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.French)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.French, GetSectionLanguageDependent(mRows))
            End If
            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.Spanish)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.Spanish, GetSectionLanguageDependent(mRows))
            End If
            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.Italian)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.Italian, GetSectionLanguageDependent(mRows))
            End If
            
            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.Japanese)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.Japanese, GetSectionLanguageDependent(mRows))
            End If

            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.Chinese)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.Chinese, GetSectionLanguageDependent(mRows))
            End If

            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.Taiwanese)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.Taiwanese, GetSectionLanguageDependent(mRows))
            End If

            mRows = BundleXmlAdapter.GetPackageLanguageDependendRows(_actualPackage.Unit.SsfCode, SetupsIni2.LanguageDependentSections.Korean)
            If mRows.Length > 0 Then
                _actualPackage.ListLanguageDependentSections.Add(LanguageAvailableId.Korean, GetSectionLanguageDependent(mRows))
            End If

            ' Picks the program default language, or falls back to Unit.SetupLanguageDefault from
            ' IniUnit. If neither has an entry, ActualLanguageDepent stays unset and later message
            ' lookups on it throw and are logged.
            _actualPackage.SetActualLanguageDepent(PublicVariable.PDefaultLanguage)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the language texts from the first row only: column 3 is the title, column 4 the
    ''' description and column 5 the OS failure message.
    ''' </summary>
    Private Function GetSectionLanguageDependent(languageDependent() As DataRow) As SsfBaseLanguageDependent
        Dim mSsfBaseLanguageDependent As New SsfBaseLanguageDependent
        Try
            mSsfBaseLanguageDependent.Description = languageDependent(0).Item(4).ToString
            mSsfBaseLanguageDependent.TermMsgOS = languageDependent(0).Item(5).ToString
            mSsfBaseLanguageDependent.Title = languageDependent(0).Item(3).ToString
            ' Term messages are linked by that row's column 0 id. The filter is built as text, for
            ' example an id of 7 gives "PLDId=7".
            Dim mRows() As DataRow = BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg, "PLDId=" & languageDependent(0).Item(0).ToString)
            If mRows.Length > 0 Then
                For i = 0 To mRows.GetUpperBound(0)
                    ' Column 2 is converted with CInt as the message key, and column 3 is the
                    ' message text shown for that term.
                    mSsfBaseLanguageDependent.ListTermMsg.Add(CInt(mRows(i).Item(2)), mRows(i).Item(3).ToString)
                Next
            End If
            Return mSsfBaseLanguageDependent
        Catch ex As Exception
            ' No log entry is written here. The caller then stores Nothing as that language's
            ' entry.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Lists the SSF codes included by this package.
    ''' </summary>
    Private Sub IniIncludeSSFCodeSection()
        Try
            Dim mRows() As DataRow = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.PackageIncludeSSFCode, _actualPackage.Unit.SsfCode)
            If mRows.Length > 0 Then
                For i = 0 To mRows.GetUpperBound(0)
                    ' Included codes are upper-cased to match the upper-case keys used in the
                    ' package dictionaries.
                    _actualPackage.ListIncludeSsfCode.Add(mRows(i).Item(2).ToString.ToUpperInvariant)
                Next
            End If
            
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns each Dependencies row of the package into a DependenciesItem: target code, additional
    ''' type, additional codes, command, and the evaluated terms. Items are appended in row order,
    ''' and an exception mid-way keeps the items already added.
    ''' </summary>
    Private Sub IniDependenciesSection()
        Dim mRowsDependencies As DataRow()
        Dim mRowsTerms As DataRow()
        Dim mSsfBaseDependenciesItem As SsfBaseParams.DependenciesItem
        Dim mSsfBaseTerm As SsfBaseParams.DependenciesItem.TermItem
        Dim mValue As String = String.Empty
        Dim mCommand As String = String.Empty
        Dim indexDependencies As Integer
        Dim indexTerm As Integer
        ' One Terms2 instance evaluates every dependency term of the package.
        Dim mTerms As New Terms2
        Try
            mRowsDependencies = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.Dependencies, _actualPackage.Unit.SsfCode)
            If mRowsDependencies.Length > 0 Then
                For indexDependencies = 0 To mRowsDependencies.GetUpperBound(0)
                    mSsfBaseDependenciesItem = New SsfBaseParams.DependenciesItem
                    ' Column 5 holds the dependency's target SSF code and is stored as read,
                    ' without upper-casing.
                    mSsfBaseDependenciesItem.SSFCode = mRowsDependencies(indexDependencies).Item(5).ToString
                    Dim mMAdditional As String = mRowsDependencies(indexDependencies).Item(3).ToString
                    ' Column 3 must match exactly; an empty value counts as None.
                    If (mMAdditional = "None") OrElse (mMAdditional = String.Empty) Then
                        mSsfBaseDependenciesItem.AdditionalType = DependencyAdditionalType.None
                    Else
                        If (mMAdditional = "EitherOrNotInst") Then
                            mSsfBaseDependenciesItem.AdditionalType = DependencyAdditionalType.EitherOrNotInst
                        Else
                            If (mMAdditional = "NoActionInst") Then
                                mSsfBaseDependenciesItem.AdditionalType = DependencyAdditionalType.NoActionInst
                            Else
                                ' An unrecognized additional type assigns nothing and leaves the
                                ' item's initial AdditionalType.
                                If (mMAdditional = "Require") Then
                                    mSsfBaseDependenciesItem.AdditionalType = DependencyAdditionalType.Require
                                End If
                            End If
                        End If
                    End If
                    
                    mSsfBaseDependenciesItem.AdditionalSSFCode = mRowsDependencies(indexDependencies).Item(4).ToString
                    ' Column 4 is split on commas without trimming. "A, B" yields "A" and " B",
                    ' and an empty column yields a list holding one empty string.
                    mSsfBaseDependenciesItem.ListAdditionalSSFCode.AddRange(mRowsDependencies(indexDependencies).Item(4).ToString.Split(","c))
                    mCommand = mRowsDependencies(indexDependencies).Item(2).ToString
                
                    ' Column 2 is compared in lower case, so "ToggleForce" maps to
                    ' DependencyType.ToggleForce.
                    Select Case mCommand.ToLowerInvariant
                        Case "recommend"
                            mSsfBaseDependenciesItem.Command = DependencyType.Recommend
                        Case "force"
                            mSsfBaseDependenciesItem.Command = DependencyType.Force
                        Case "dependend"
                            mSsfBaseDependenciesItem.Command = DependencyType.Dependend
                        Case "dependend2"
                            mSsfBaseDependenciesItem.Command = DependencyType.Dependend2
                        Case "dependendforce"
                            mSsfBaseDependenciesItem.Command = DependencyType.DependendForce
                        Case "dependendforce2"
                            mSsfBaseDependenciesItem.Command = DependencyType.DependendForce2
                        Case "dependendforce3"
                            mSsfBaseDependenciesItem.Command = DependencyType.DependendForce3
                        Case "dependenduncheck"
                            mSsfBaseDependenciesItem.Command = DependencyType.DependendUncheck
                        Case "setreset"
                            mSsfBaseDependenciesItem.Command = DependencyType.SetReset
                        Case "toggle"
                            mSsfBaseDependenciesItem.Command = DependencyType.Toggle
                        Case "togglealways"
                            mSsfBaseDependenciesItem.Command = DependencyType.ToggleAlways
                        Case "toggleforce"
                            mSsfBaseDependenciesItem.Command = DependencyType.ToggleForce
                        Case "toggleupdate"
                            mSsfBaseDependenciesItem.Command = DependencyType.ToggleUpdate
                        Case "uncheckgrey"
                            mSsfBaseDependenciesItem.Command = DependencyType.UncheckGrey
                        ' Any unknown or empty command is treated as Recommend.
                        Case Else
                            mSsfBaseDependenciesItem.Command = DependencyType.Recommend
                    End Select
                    ' Terms are linked by the dependency row's column 0 id through a text filter
                    ' such as "DependencyId=12".
                    mRowsTerms = BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.DependencyTerms, "DependencyId=" & mRowsDependencies(indexDependencies).Item(0).ToString)
                    If mRowsTerms.Length > 0 Then
                        For indexTerm = 0 To mRowsTerms.GetUpperBound(0)
                            mSsfBaseTerm = New SsfBaseParams.DependenciesItem.TermItem
                            mSsfBaseTerm.TermString = mRowsTerms(indexTerm).Item(2).ToString
                            ' The term is evaluated once, here, against the current template data;
                            ' TermResult is not recomputed later in this class.
                            mSsfBaseTerm.TermResult = mTerms.CheckOneTerm(mSsfBaseTerm.TermString, MainTemplateData)
                            mSsfBaseDependenciesItem.ListTerm.Add(mSsfBaseTerm)
                        Next
                    End If
                    _actualPackage.ListDependencies.Add(mSsfBaseDependenciesItem)
                Next
            End If
            
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the unit section. Id and SSFCode come from the SSFCodes row; PreSelect, SelectTerm and
    ''' the default language come from the first PackageUnit row. Without a PackageUnit row those
    ''' three keep their defaults of None, empty and English.
    ''' </summary>
    Private Sub IniUnit()
        Try
            ' CInt throws on a non-numeric Id. The catch then logs it, and SsfCode below is never
            ' set.
            _actualPackage.Unit.XMLSSFCodeID = CInt(_actualDataRow.Item("Id"))
            ' The upper-cased code becomes the key for every later table lookup and for the
            ' dictionaries.
            _actualPackage.Unit.SsfCode = _actualDataRow.Item("SSFCode").ToString.ToUpperInvariant

            Dim mParams() As DataRow = BundleXmlAdapter.GetPackageRows(BundleXmlAdapter.DataTableNames.PackageUnit, _actualPackage.Unit.SsfCode)
            If mParams IsNot Nothing AndAlso mParams.Length > 0 Then
                Dim valuePresel = mParams(0).Item(2).ToString
                ' Column 2 is compared in lower case. Anything other than force or recommend gives
                ' None, which ResetPackageSelect maps to unchecked.
                Select Case valuePresel.ToLowerInvariant
                    Case "force"
                        _actualPackage.Unit.PreSelect = SsfPackageParams.Preselect.Force
                    Case "recommend"
                        _actualPackage.Unit.PreSelect = SsfPackageParams.Preselect.Recommend
                    Case Else
                        _actualPackage.Unit.PreSelect = SsfPackageParams.Preselect.None
                End Select
                _actualPackage.Unit.SelectTerm = mParams(0).Item(3).ToString
                ' Column 4 holds a short language code, which GetLanguage maps to the enum used as
                ' a fallback by SetActualLanguageDepent.
                _actualPackage.Unit.SetupLanguageDefault = GetLanguage(mParams(0).Item(4).ToString)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a language code, ignoring case, to LanguageAvailableId. Example: "ZH-CN" gives Chinese.
    ''' Japanese uses "jp".
    ''' </summary>
    Private Function GetLanguage(value As String) As LanguageAvailableId
        Try
            Select Case value.ToLowerInvariant
                Case "de"
                    Return LanguageAvailableId.German
                Case "en"
                    Return LanguageAvailableId.English
                Case "fr"
                    Return LanguageAvailableId.French
                Case "es"
                    Return LanguageAvailableId.Spanish
                Case "it"
                    Return LanguageAvailableId.Italian
                Case "jp"
                    Return LanguageAvailableId.Japanese
                Case "zh-cn"
                    Return LanguageAvailableId.Chinese
                Case "zh-tw"
                    Return LanguageAvailableId.Taiwanese
                Case "ko"
                    Return LanguageAvailableId.Korean
                ' Any unlisted code, including an empty one, falls back to English.
                Case Else
                    Return LanguageAvailableId.English
            End Select

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Final pass/fail for the package. Terms are checked before the OS so that the OS message is
    ''' prepended to the term messages.
    ''' </summary>
    Private Sub CheckTermsAndOsTerms()
        Try
            ' Both checks always run. The OS check runs even when the terms already failed, so its
            ' message still appears.
            _actualPackage.IsCheckTerm = CheckTerms()
            _actualPackage.IsCheckOsTermResult = CheckOsTerms()
            ' The result is the logical AND of both checks. For example, terms True and OS False
            ' give False, while terms False stays False whatever the OS result.
            ' IsCheckOsTermResult keeps the OS result on its own.
            If _actualPackage.IsCheckTerm Then
                _actualPackage.IsCheckTerm = _actualPackage.IsCheckOsTermResult
            End If
            ' Applied after IsCheckTerm holds the combined result, so a failure of either check
            ' locks the package.
            SetIconsTermFailed()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the function name as its result variable. It starts at True, so a package without OS
    ''' rows passes.
    ''' </summary>
    Private Function CheckOsTerms() As Boolean
        Try
            CheckOsTerms = True
            If _actualPackage.Item.Initialized Then
                ' The version check against the package's OsTermItem is delegated to
                ' POsExtensions, and its outcome is logged.
                CheckOsTerms = POsExtensions.CheckOsVersion(_actualPackage)
                CommonFunction.PrintLog("Check OS: " & CheckOsTerms, True)
                If Not CheckOsTerms Then
                    ' On failure the OS message is placed on its own line before any existing term
                    ' messages.
                    If Not String.IsNullOrEmpty(_actualPackage.ActualLanguageDepent.TermMsgOS) Then
                        _actualPackage.TermMessages = _actualPackage.ActualLanguageDepent.TermMsgOS & Environment.NewLine & _actualPackage.TermMessages
                    End If
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Function
    ''' <summary>
    ''' Evaluates the package's term list with the active language's messages and replaces
    ''' TermMessages with the evaluator's text.
    ''' </summary>
    Private Function CheckTerms() As Boolean
        Try
            If _actualPackage.ListTerms.Count > 0 Then
                Dim mTerms As New Terms2
                CheckTerms = mTerms.CheckTerms(_actualPackage.ListTerms, _actualPackage.ActualLanguageDepent.ListTermMsg, MainTemplateData)
                _actualPackage.TermMessages = mTerms.TermMessage
            Else
                ' With no terms the package passes, and TermMessages keeps whatever
                ' CheckSelectTerm wrote.
                Return True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Function
    ''' <summary>
    ''' Evaluates the single select term into SelectTermResult and records its messages and term id
    ''' queue. It runs before the OS and term lists are loaded.
    ''' </summary>
    Private Sub CheckSelectTerm()
        Dim mTerms As Terms2
        Dim mList As New List(Of String)
        Dim mChecked As New ArrayString
        Try
            mTerms = New Terms2
            mList.Add(_actualPackage.Unit.SelectTerm)
            ' The select term is wrapped in a one-item list so it can use the same list-based
            ' evaluator as CheckTerms.
            _actualPackage.SelectTermResult = mTerms.CheckTerms(mList, _actualPackage.ActualLanguageDepent.ListTermMsg, MainTemplateData)
            _actualPackage.TermMessages = mTerms.TermMessage
            _actualPackage.ListTermIdQueue = mTerms.ListTermQueue
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks a package whose checks failed: locked, grey unchecked, with the triangle icon. A
    ''' passing package is left unchanged.
    ''' </summary>
    Private Sub SetIconsTermFailed()
        Try
            If Not _actualPackage.IsCheckTerm Then
                _actualPackage.DoGrayChkBox = True
                _actualPackage.AlwaysLocked = True
                _actualPackage.Icons = TreeViewListIcons.Triangle
                _actualPackage.CheckBox = CheckBoxStatus.GreyUnchecked
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#Region "Interface"
    ''' <summary>
    ''' Number of loaded packages; both dictionaries hold the same count.
    ''' </summary>
    Function Count() As Integer Implements ISsfFiles.Count
        Return ListSsfParams.Count
    End Function

    ''' <summary>
    ''' Case-insensitive check, so "abc" finds a package stored as "ABC".
    ''' </summary>
    Function Exist(ssfCode As String) As Boolean Implements ISsfFiles.Exist
        Return ListSsfParams.ContainsKey(ssfCode)
    End Function

    ''' <summary>
    ''' Returns the package as ISsfFile, or Nothing for an unknown code, without throwing.
    ''' </summary>
    Function Item(ssfCode As String) As ISsfFile Implements ISsfFiles.Item
        If ListSsfParams.ContainsKey(ssfCode) Then
            Return ListSsfParams.Item(ssfCode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the stored dictionary instance itself, so additions or removals made through it also
    ''' change this object.
    ''' </summary>
    ReadOnly Property Items() As IDictionary(Of String, ISsfFile) Implements ISsfFiles.Items
        Get
            Return ListSsfParamsISsf
        End Get
    End Property
#End Region

#Region "Nested type: SsfPackage"
    ''' <summary>
    ''' One package entry. It combines loaded bundle data with ISsfFile members, many of which are
    ''' fixed values.
    ''' </summary>
    Public Class SsfPackageParams
        Inherits SsfBaseParams
        Implements IOsTerm, ISsfFile

        Public Property DialogSettings As New SsfBaseDialogSettingsParams
        ''' <summary>
        ''' Language texts keyed by language, filled only for languages with rows.
        ''' SetActualLanguageDepent chooses among them.
        ''' </summary>
        Public Property ListLanguageDependentSections As New Dictionary(Of LanguageAvailableId, SsfBaseLanguageDependent)
        ''' <summary>
        ''' Upper-case codes of packages included by this one.
        ''' </summary>
        Public Property ListIncludeSsfCode As New List(Of String)
        Public Property ListTreeView As New List(Of String)
        Public Property ListTerms As New List(Of String)
        Public Property ListUninstallOrder As New List(Of String)
        ''' <summary>
        ''' OS rules filled by IniOSSection, also exposed through IOsTerm for
        ''' POsExtensions.CheckOsVersion.
        ''' </summary>
        Public Property Item As New OsTermItem Implements IOsTerm.Item
        Public Property TermMessage As String = String.Empty

        ''' <summary>
        ''' Identity and selection defaults of the package, filled by IniUnit.
        ''' </summary>
        Public Property Unit() As SectionUnit = New SectionUnit

        ''' <summary>
        ''' Texts of the chosen language. It stays Nothing until SetActualLanguageDepent finds an
        ''' entry.
        ''' </summary>
        Public Property ActualLanguageDepent() As SsfBaseLanguageDependent

        Public Property ActualVersionItem() As SsfProducts2.SsfProductParams.VersionItem Implements ISsfFile.ActualVersionItem


        ''' <summary>
        ''' Increments SubjectToAppCount on every call and registers the product code through
        ''' AddWithExistTest.
        ''' </summary>
        Public Sub AddSubjectToApp(ByRef productCodeValue As String)
            Try
                SubjectToAppCount += 1
                ListSubjectToAppProductCode.AddWithExistTest(productCodeValue)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        ''' <summary>
        ''' Decrements the counter without going below zero, and removes the product code through
        ''' RemoveString even when the counter is already zero.
        ''' </summary>
        Public Sub ReduceSubjectToApp(ByRef productCodeValue As String)
            Try
                If SubjectToAppCount > 0 Then
                    SubjectToAppCount -= 1
                End If
                ListSubjectToAppProductCode.RemoveString(productCodeValue)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Uses the requested language when present, otherwise the unit's default language. If that
        ''' is also missing, the lookup throws and the error is logged, leaving ActualLanguageDepent
        ''' unchanged.
        ''' </summary>
        Public Sub SetActualLanguageDepent(key As LanguageAvailableId)
            Try
                If ListLanguageDependentSections.ContainsKey(key) Then
                    ActualLanguageDepent = ListLanguageDependentSections.Item(key)
                Else
                    ActualLanguageDepent = ListLanguageDependentSections.Item(Unit.SetupLanguageDefault)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex)
            End Try
        End Sub
        
        ''' <summary>
        ''' Unit data of the package. Its defaults apply when the PackageUnit table has no row for
        ''' the code.
        ''' </summary>
        Public Class SectionUnit
            Inherits SsfBaseUnitParams

            Public Property XMLSSFCodeID As Integer
            Public Property PreSelect As Preselect = Preselect.None
            Public Property SelectTerm As String = String.Empty
            Public Property SetupLanguageDefault As LanguageAvailableId = LanguageAvailableId.English
        End Class

        ''' <summary>
        ''' Implicit values None=0, Recommend=1, Force=2, set by IniUnit and read by
        ''' ResetPackageSelect.
        ''' </summary>
        Public Enum Preselect As Integer
            None
            Recommend
            Force
        End Enum

#Region "ISsfFile.xxx"
        Public Property AlwaysInstall() As Boolean Implements ISsfFile.AlwaysInstall
        Public Property AlwaysLocked As Boolean Implements ISsfFile.AlwaysLocked
        ''' <summary>
        ''' Starts unchecked. SetIconsTermFailed and ResetPackageSelect change it.
        ''' </summary>
        Public Property CheckBox As CheckBoxStatus = CheckBoxStatus.Unchecked Implements ISsfFile.CheckBox
        ''' <summary>
        ''' Fixed to empty; assignments are discarded.
        ''' </summary>
        Public Property DependenceTypeOther As String Implements ISsfFile.DependenceTypeOther
            Get
                Return String.Empty
            End Get
            Set(ByVal value As String)
            End Set
        End Property
        ''' <summary>
        ''' Always reports True, and the setter ignores its value.
        ''' </summary>
        Public Property DependenceTypeOtherTrue As Boolean Implements ISsfFile.DependenceTypeOtherTrue
            Get
                Return True
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property
        ''' <summary>
        ''' Always reports Unchecked; writes have no effect.
        ''' </summary>
        Public Property DependenceTypeOtherTrueCheckBox As CheckBoxStatus Implements ISsfFile.DependenceTypeOtherTrueCheckBox
            Get
                Return CheckBoxStatus.Unchecked
            End Get
            Set(ByVal value As CheckBoxStatus)
            End Set
        End Property
        Public Property DoGrayChkBox As Boolean Implements ISsfFile.DoGrayChkBox
        ''' <summary>
        ''' Always False, unlike DoGrayChkBox above, which is a stored value.
        ''' </summary>
        Public Property DoGrayChkBoxSel As Boolean Implements ISsfFile.DoGrayChkBoxSel
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property
        ''' <summary>
        ''' Not part of ISsfFile. SetIconsTermFailed sets it to Triangle on failure.
        ''' </summary>
        Public Property Icons() As TreeViewListIcons
        Public Property InstallOverNewerVersion As Boolean Implements ISsfFile.InstallOverNewerVersion
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property
        ''' <summary>
        ''' Always 0 for packages.
        ''' </summary>
        Public ReadOnly Property InstallTyp As Integer Implements ISsfFile.InstallTyp
            Get
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Combined terms-and-OS result from CheckTermsAndOsTerms. ResetPackageSelect only touches
        ''' packages where it is True.
        ''' </summary>
        Public Property IsCheckTerm As Boolean Implements ISsfFile.IsCheckTerm
        ''' <summary>
        ''' OS-only result, kept separately because IsCheckTerm is overwritten with the combined
        ''' value.
        ''' </summary>
        Public Property IsCheckOsTermResult As Boolean
        ''' <summary>
        ''' Exposes the inherited ListDependencies filled by IniDependenciesSection, as the same
        ''' list instance.
        ''' </summary>
        Public ReadOnly Property ListSetupDependencies As List(Of DependenciesItem) Implements ISsfFile.ListSetupDependencies
            Get
                Return ListDependencies
            End Get
        End Property
        Public Property ListSubjectToAppProductCode As ArrayString = New ArrayString Implements ISsfFile.ListSubjectToAppProductCode
        ''' <summary>
        ''' Term id queue from the select-term evaluation in CheckSelectTerm.
        ''' </summary>
        Public Property ListTermIdQueue As ArrayLong = New ArrayLong
        Public Property LockedCheckboxApp As String = String.Empty Implements ISsfFile.LockedCheckboxApp
        ''' <summary>
        ''' Read from the unit, so it always matches the upper-case dictionary key.
        ''' </summary>
        Public ReadOnly Property SSFCode As String Implements ISsfFile.SSFCode
            Get
                Return Unit.SsfCode
            End Get
        End Property
        ''' <summary>
        ''' Selection state read by ActualPackage and set by ResetPackageSelect.
        ''' </summary>
        Public Property Selected As Boolean Implements ISsfFile.Selected
        ''' <summary>
        ''' False unless a select term exists and CheckSelectTerm evaluates it as True.
        ''' </summary>
        Public Property SelectTermResult As Boolean
        ''' <summary>
        ''' Stored in the private _sharedCounter field declared at the end of the class.
        ''' </summary>
        Public Property SharedCount As Integer Implements ISsfFile.SharedCount
            Get
                Return _sharedCounter
            End Get
            Set(ByVal value As Integer)
                _sharedCounter = value
            End Set
        End Property
        Public Property SubjectToAppCount As Integer
        Public Property TermMessages As String = String.Empty
        ''' <summary>
        ''' Packages always report NotInstalled; the setter discards its value.
        ''' </summary>
        Public Property VersionType As SsfProducts2.SsfProductParams.InstallStatus Implements ISsfFile.VersionType
            Get
                Return SsfProducts2.SsfProductParams.InstallStatus.NotInstalled
            End Get
            Set(ByVal value As SsfProducts2.SsfProductParams.InstallStatus)
            End Set
        End Property
        ''' <summary>
        ''' Packages are always reported visible.
        ''' </summary>
        Public ReadOnly Property Visible As Boolean Implements ISsfFile.Visible
            Get
                Return True
            End Get
        End Property
        Private ReadOnly _listVersionActions As ArrayString = New ArrayString
        ''' <summary>
        ''' Each get returns a new empty list and the setter discards its value, so items added to
        ''' the returned list are not kept.
        ''' </summary>
        Public Property ListUninstallDependencies As List(Of String) Implements ISsfFile.ListUninstallDependencies
            Get
                Return New List(Of String)
            End Get
            Set(value As List(Of String))

            End Set
        End Property

        ''' <summary>
        ''' Storage for SharedCount.
        ''' </summary>
        Private _sharedCounter As Integer
#End Region

    End Class
    
#End Region
End Class
End Namespace
