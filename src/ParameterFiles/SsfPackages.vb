' Reads one SSF parameter file (an INI file) into a new SsfPackage on each Add call and keeps the
' packages in a case-insensitive dictionary keyed by product code. Add runs a fixed chain of
' private readers. Each reader sets SsfIniFile.SectionName and then reads keys, so the current
' section is state that the steps share. Each reader catches and logs its own exceptions, so a
' faulty section leaves the package with defaults rather than stopping the load. SsfIniFile,
' ProdInfoSection and MainTemplateData must be set before Add. After reading, term checks decide
' whether the package stays selectable or is shown greyed and locked.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace ParameterFiles
    Public NotInheritable Class SsfPackages
        Implements Interfaces.ISsfFiles

#Region " Konstanten "
        ''' <summary>
        ''' Sections read from an SSF file; each member is turned into its INI header text through
        ''' ListSsfPackageSectionString.
        ''' </summary>
        Public Enum SsfPackageSectionString
            Arrangement
            DeinstallOrder
            General
            PackageProductList


            SetupDependencies
            Terms
        End Enum

        ''' <summary>
        ''' Readers index this map by enum member, so an enum member without an entry here raises
        ''' KeyNotFoundException inside that reader, which logs it and skips the section.
        ''' </summary>
        Public Shared ReadOnly ListSsfPackageSectionString As New Dictionary(Of SsfPackageSectionString, String) From _
        {
            _
            {SsfPackageSectionString.Arrangement, "ARRANGEMENT"}, _
            {SsfPackageSectionString.DeinstallOrder, "DEINSTALLORDER"}, _
            {SsfPackageSectionString.General, "GENERAL"}, _
            {SsfPackageSectionString.PackageProductList, "PACKAGEPRODUCTLIST"}, _
            {SsfPackageSectionString.SetupDependencies, "SETUP_DEPENDENCIES"}, _
            {SsfPackageSectionString.Terms, "TERMS"} _
        }

        ''' <summary>
        ''' Key names read from the GENERAL, product info and TERMS sections; Term and ProductCode
        ''' also act as prefixes for numbered keys.
        ''' </summary>
        Public Enum SsfPackageParamString
            General_ProductCode                 'Default is "ProductCode"
            LanguageActive_Description          'Default is "Description": contained in Product Information Section
            LanguageActive_LongDescription      'Default is "LongDescription": contained in Product Information Section
            Term_Prefix                         'Default is "Term"
            General_Visible                     'Default is "Visible"
        End Enum

        Public Shared ReadOnly ListSsfPackageParamString As New Dictionary(Of SsfPackageParamString, String) From _
        {
            _
            {SsfPackageParamString.General_ProductCode, "ProductCode"}, _
            {SsfPackageParamString.LanguageActive_Description, "Description"}, _
            {SsfPackageParamString.LanguageActive_LongDescription, "LongDescription"}, _
            {SsfPackageParamString.Term_Prefix, "Term"}, _
            {SsfPackageParamString.General_Visible, "Visible"} _
        }

        ''' <summary>
        ''' Product info keys: TermMessage is read with a numeric suffix from 1 up to 100, while
        ''' TermMessageOS is read as a single key.
        ''' </summary>
        Private Const TermMessageName As String = "TermMessage"
        Private Const TermMessageOsName As String = "TermMessageOS"

#End Region '-----------------------------------------------------

#Region " Variable "
        ''' <summary>
        ''' Package being built by the current Add call; every private reader writes into it, and
        ''' each Add replaces it with a new instance.
        ''' </summary>
        Private _actualPackage As SsfPackage
        Private _ssfCommon As SsfCommon
        Private _mainTemplateData As Main.MainTemplateData
#End Region '-----------------------------------------------------

#Region " Properties "
        Public Property SsfIniFile As Tools.IniFile

        Public Property ProdInfoSection As String = String.Empty

        Public Property MainTemplateData As Main.MainTemplateData
            Get
                Return _mainTemplateData
            End Get
            Set(ByVal Value As Main.MainTemplateData)
                _mainTemplateData = Value
                ' The setter dereferences Value.SsfMain.SsfCommon, so assigning Nothing throws;
                ' the cached SsfCommon is what ReadLanguages copies the language sections from.
                _ssfCommon = _mainTemplateData.SsfMain.SsfCommon
            End Set
        End Property

        ''' <summary>
        ''' Keys compare case-insensitively, so product codes "abc" and "ABC" count as the same
        ''' package in AddPackage and Exist.
        ''' </summary>
        Public Property ListPackages As New Dictionary(Of String, SsfPackage)(StringComparer.OrdinalIgnoreCase)

        Public Property ListPackagesISsf As New Dictionary(Of String, Interfaces.ISsfFile)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Returns the first package with Selected set, in dictionary enumeration order, or Nothing
        ''' when none is selected; if several are selected, only one is reported.
        ''' </summary>
        Public ReadOnly Property ActualPackage As SsfPackage
            Get
                Try
                    For Each package As SsfPackage In Me.ListPackages.Values
                        If package.Selected Then
                            Return package
                        End If
                    Next

                    Return Nothing
                Catch ex As Exception
                    PrintLogError(ex)
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Resets the selection: recommended packages checked, others unchecked
        ''' </summary>
        Public Sub ResetPackageSelect()
            ' Only packages that passed the term checks are reset, so packages greyed by SetIcons
            ' keep their locked state; here only Recommend checks a package, which is narrower
            ' than ReadGeneral's rule of any PreSelect other than None.
            Try
                For Each package As SsfPackage In Me.ListPackages.Values
                    If package.IsCheckTerm Then
                        If package.PreSelect = SsfPreselect.Recommend Then
                            package.Selected = True
                            package.CheckBox = CheckBoxStatus.Checked
                        Else
                            package.Selected = False
                            package.CheckBox = CheckBoxStatus.Unchecked
                        End If
                    End If
                Next
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

#End Region '-----------------------------------------------------

        Public Function Key(ByVal index As String) As SsfPackage
            Try
                ' An unknown key throws KeyNotFoundException, and a Nothing key throws
                ' ArgumentNullException; both give Nothing without a log entry.
                Return Me.ListPackages.Item(key:=index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Function Add() As Boolean
            Try
                ' Step order matters: ReadGeneral sets ProductCode, which AddPackage uses as the
                ' key; ReadProductInfo supplies the Description logged for duplicates; terms are
                ' read before they are checked; SetIcons relies on IsCheckTerm. Because each step
                ' logs its own errors, Add returns False only when something fails here, such as
                ' SsfIniFile being Nothing.
                Me._actualPackage = New SsfPackage
                Me._actualPackage.MainTemplateData = Me._mainTemplateData
                Me._actualPackage.SsfFileFullPath = Me.SsfIniFile.FullPath

                '### Init the class from the file content
                ReadGeneral()
                ReadOsSection()
                ReadPackageProductList()
                ReadLanguages()

                ReadProductInfo()
                ReadArrangement()
                ReadDeInstallOrder()
                ReadSetupDependence()
                ReadTerms()

                ' Checks must follow ReadTerms and ReadOsSection, and must come before SetIcons
                ' and AddPackage, so that the stored package already carries its final lock state.
                CheckTermsAndOsTerms()
                SetIcons()
                AddPackage()

                Return True
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

        Public Function Count() As Integer
            Try
                Return Me.ListPackages.Count
            Catch ex As Exception
                PrintLogError(ex)
                Return 0
            End Try
        End Function

        Public Function Remove(ByVal index As String) As Boolean
            Try
                ' A missing key returns False without an exception; a Nothing key throws, and the
                ' catch turns it into a logged False.
                Return Me.ListPackages.Remove(key:=index)
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

        Public Function RemoveAllItem() As Boolean
            Try
                Me.ListPackages.Clear()
                Return True
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

#Region " Interface ISsfFiles "

        ''' <summary>
        ''' The interface view returns ListPackagesISsf, which is separate from ListPackages; Add,
        ''' Remove and RemoveAllItem change only ListPackages.
        ''' </summary>
        Public ReadOnly Property Items As System.Collections.Generic.IDictionary(Of String, Interfaces.ISsfFile) Implements Interfaces.ISsfFiles.Items
            Get
                Return Me.ListPackagesISsf
            End Get
        End Property

        Public Function ISSFFiles_Count() As Integer Implements Interfaces.ISsfFiles.Count
            ' Counts ListPackages, not the Items dictionary exposed by the same interface.
            Return Me.ListPackages.Count
        End Function

        Private Function ISsff_Exist(ByVal productCodeValue As String) As Boolean _
        Implements Interfaces.ISsfFiles.Exist
            ' The Nothing guard is needed because Dictionary.ContainsKey throws on a null key.
            If productCodeValue IsNot Nothing AndAlso Me.ListPackages.ContainsKey(productCodeValue) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function Item(ByVal productCodeValue As String) As ISsfFile Implements ISsfFiles.Item
        End Function

#End Region '-----------------------------------------------------

        Private Sub CheckTermsAndOsTerms()
            Try
                ' The package counts as selectable only if both checks pass; IsCheckTerm ends up
                ' as terms AndAlso OS terms, while IsCheckOsTerm keeps its own result. Example:
                ' terms True and OS False gives IsCheckTerm False.
                Me._actualPackage.IsCheckTerm = Me._actualPackage.CheckTerms()
                Me._actualPackage.IsCheckOsTerm = Me._actualPackage.CheckOsTerms()
                If Me._actualPackage.IsCheckTerm Then
                    Me._actualPackage.IsCheckTerm = Me._actualPackage.IsCheckOsTerm
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub SetIcons()
            Try
                ' A package that fails the checks is greyed, locked and shown with the triangle
                ' icon, and its GreyUnchecked box overrides any Checked state set by ReadGeneral;
                ' Selected itself is left unchanged.
                If Me._actualPackage.IsCheckTerm = False Then
                    Me._actualPackage.DoGrayChkBox = True
                    Me._actualPackage.AlwaysLocked = True
                    Me._actualPackage.Icons = UI.Controls.TreeViewListIcons.Triangle
                    Me._actualPackage.CheckBox = Tools.RsEnums.CheckBoxStatus.GreyUnchecked
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub


        Private Sub AddPackage()

            Try
                ' The first package read with a given product code wins; later ones are only
                ' logged with code and description. A file without ProductCode is keyed by the
                ' empty string, so a second such file is reported as a duplicate.
                If (Me.ListPackages.ContainsKey(Me._actualPackage.ProductCode) = False) Then
                    Me.ListPackages.Add(key:=Me._actualPackage.ProductCode, value:=Me._actualPackage)
                Else
                    PrintLog("Multiple occurence of SSF Package: ", True)
                    PrintLog("   ProductCode: " & Me._actualPackage.ProductCode, True)
                    PrintLog("   Description: " & Me._actualPackage.Description, True)
                    PrintLog(String.Empty, True)
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadOsSection()
            Try
                ' The OS section is parsed only when it has entries, using the parameter list from
                ' Setupsini2; Item.Initialized marks that OS data was loaded.
                If Me.SsfIniFile.SectionEntriesExist("OS") Then
                    Me._actualPackage.Item.GetOsSection(Me.SsfIniFile, Me._mainTemplateData.Setupsini2.Params.Item)
                    Me._actualPackage.Item.Initialized = True
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadArrangement()
            Dim listArrangement As New Tools.ArrayString

            Try
                ' ExistArrangement records whether the section is present even when it is empty;
                ' entries are appended in file order.
                If Me.SsfIniFile.SectionExist(ListSsfPackageSectionString(SsfPackageSectionString.Arrangement)) Then
                    Me._actualPackage.ExistArrangement = True
                    Me.SsfIniFile.SectionName = ListSsfPackageSectionString(SsfPackageSectionString.Arrangement)
                    Me.SsfIniFile.GetSectEntriesEx2(Entries:=listArrangement)
                    If listArrangement.Count > 0 Then
                        For ii As Integer = 0 To listArrangement.Count - 1
                            Me._actualPackage.AddArrangement(listArrangement(ii))
                        Next
                    End If
                Else
                    Me._actualPackage.ExistArrangement = False
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadDeInstallOrder()

            Try
                If Me.SsfIniFile.SectionExist(ListSsfPackageSectionString(SsfPackageSectionString.DeinstallOrder)) Then
                    Me.SsfIniFile.SectionName = ListSsfPackageSectionString(SsfPackageSectionString.DeinstallOrder)
                    ' Entries go directly into the package's ListUnInstallOrder; a missing section
                    ' leaves that list as the package created it.
                    Me.SsfIniFile.GetSectEntriesEx2(Entries:=Me._actualPackage.ListUnInstallOrder)
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadGeneral()
            Try
                ' GENERAL becomes the current section for every GetString below; Visible defaults
                ' to True when the key is absent.
                Me.SsfIniFile.SectionName = ListSsfPackageSectionString(SsfPackageSectionString.General)

                Me._actualPackage.PacketPath = Me.SsfIniFile.FullPath
                Me._actualPackage.PreSelect2 = Me.SsfIniFile.GetString("PreSelect", String.Empty, False)

                Me._actualPackage.ProductCode = Me.SsfIniFile.GetString(ListSsfPackageParamString(SsfPackageParamString.General_ProductCode), String.Empty, False)
                Me._actualPackage.RegKey = Me.SsfIniFile.GetString("RegKey", String.Empty, False)
                Me._actualPackage.RegPath = Me.SsfIniFile.GetString("RegPath", String.Empty, False)
                Me._actualPackage.RegValue = Me.SsfIniFile.GetString("RegValue", String.Empty, False)
                Me._actualPackage.Visible = Me.SsfIniFile.GetBoolean(ListSsfPackageParamString(SsfPackageParamString.General_Visible), True)

                'preselect from General Section
                If Me._actualPackage.PreSelect <> SsfPreselect.None Then
                    Me._actualPackage.Selected = True
                    Me._actualPackage.CheckBox = CheckBoxStatus.Checked
                Else 'NONE or EMPTY
                    Me._actualPackage.Selected = False
                    Me._actualPackage.CheckBox = CheckBoxStatus.Unchecked
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadLanguages()
            Try
                ' Copies the language sections from the SsfCommon cached by the MainTemplateData
                ' setter, so that property must be assigned before Add.
                Me._actualPackage.LanguageA = Me._ssfCommon.SectionA
                Me._actualPackage.LanguageB = Me._ssfCommon.SectionB
                Me._actualPackage.LanguageC = Me._ssfCommon.SectionC
                Me._actualPackage.LanguageD = Me._ssfCommon.SectionD
                Me._actualPackage.LanguageE = Me._ssfCommon.SectionE

                Me._actualPackage.LanguageJ = Me._ssfCommon.SectionJ
                Me._actualPackage.LanguageK = Me._ssfCommon.SectionK
                Me._actualPackage.LanguageP = Me._ssfCommon.SectionP
                Me._actualPackage.LanguageQ = Me._ssfCommon.SectionQ
                Me._actualPackage.LanguageX = Me._ssfCommon.SectionX
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadPackageProductList()
            Try
                ' The list format with a PACKAGEPRODUCTLIST section is used if the section exists.
                ' Otherwise numbered ProductCode keys are read from whatever section is current,
                ' because the fallback path never sets SectionName.
                If Me.SsfIniFile.SectionExist(ListSsfPackageSectionString(SsfPackageSectionString.PackageProductList)) Then
                    ReadPackageProductListNew()
                Else
                    ReadPackageProductListOld()
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub


        Private Sub ReadPackageProductListNew()
            Dim listEntry As New Tools.ArrayString

            Try
                Me.SsfIniFile.SectionName = ListSsfPackageSectionString(SsfPackageSectionString.PackageProductList)

                Me.SsfIniFile.GetSectEntriesEx2(Entries:=listEntry)
                If listEntry.Count > 0 Then
                    For i As Integer = 0 To listEntry.Count - 1
                        ' Codes are upper-cased with the invariant culture, so the same code
                        ' written in a different case is stored the same way.
                        Me._actualPackage.Add(listEntry(i).ToUpperInvariant)
                    Next
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadPackageProductListOld()
            Dim aEntry As String = String.Empty
            Dim aValue As String = String.Empty
            Dim i As Integer = 1

            Try
                'ENTRY: ProductCode1 ; ProductCode2 ; ProductCode3 usw
                Do
                    ' Example: i = 1 gives key "ProductCode1". Reading stops at the first missing
                    ' or empty number, so with ProductCode1 and ProductCode3 only the first is
                    ' read.
                    aEntry = Me.ListSsfPackageParamString(SsfPackageParamString.General_ProductCode) & i

                    aValue = Me.SsfIniFile.GetString(aEntry, String.Empty, False)

                    If Not String.IsNullOrEmpty(aValue) Then
                        Me._actualPackage.Add(aValue.ToUpperInvariant)
                    End If

                    i += 1
                Loop While Not String.IsNullOrEmpty(aValue)

            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadProductInfo()
            Dim num As Integer = 0
            Dim valueMessage As String = String.Empty

            Try
                ' ProdInfoSection chooses which product info section supplies Description,
                ' LongDescription and the term messages.
                Me.SsfIniFile.SectionName = Me.ProdInfoSection

                Me._actualPackage.Description = Me.SsfIniFile.GetString(ListSsfPackageParamString(SsfPackageParamString.LanguageActive_Description), String.Empty, True)
                Me._actualPackage.LongDescript = Me.SsfIniFile.GetString(ListSsfPackageParamString(SsfPackageParamString.LanguageActive_LongDescription), String.Empty, True)
                Me._actualPackage.TermMessageOs = Me.SsfIniFile.GetString(TermMessageOsName, String.Empty, True)

                num = 1
                ' Reads TermMessage1, TermMessage2 and so on, stopping at the first empty value or
                ' after TermMessage100. Example: values for 1, 2 and 4 yield two messages.
                Do
                    valueMessage = Me.SsfIniFile.GetString(TermMessageName & num, String.Empty, True)
                    If Not String.IsNullOrEmpty(valueMessage) Then
                        Me._actualPackage.ListTermMessage.Add(valueMessage)
                    Else
                        Exit Do
                    End If
                    num += 1
                Loop While num <= 100

            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadSetupDependence()
            Dim ssfSetupDep As New SsfSetupDependencies
            Try
                ' Parsing of setup dependencies is left to SsfSetupDependencies, which receives
                ' the INI file, the package being built and the template data.
                ssfSetupDep.GetSetupDependence(Me.SsfIniFile, Me._actualPackage, Me._mainTemplateData)
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        Private Sub ReadTerms()
            Dim aValue As String = String.Empty
            Dim i As Integer = 1

            Try
                Me.SsfIniFile.SectionName = ListSsfPackageSectionString(SsfPackageSectionString.Terms)


                Do
                    ' Reads Term1, Term2 and so on until the first empty value, so a gap in the
                    ' numbering hides every later term.
                    aValue = Me.SsfIniFile.GetString(Me.ListSsfPackageParamString(SsfPackageParamString.Term_Prefix) & i, String.Empty, False)
                    If (Not String.IsNullOrEmpty(aValue)) Then
                        Me._actualPackage.ListTerms.Add(aValue)
                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(aValue)

            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

    End Class
End Namespace
