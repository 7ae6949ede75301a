' Reads the numbered entries of the SETUP_DEPENDENCIES section of an ini file and turns each one
' into an SsfSetupDependenciesItem on an ssf item. GetSetupDependence first stores the ini file,
' the target item and the template data in fields. It then walks ProductCode1, ProductCode2 and so
' on until a key is missing or empty. For each index it collects the type, the three kinds of
' additional requirement and the terms, and passes them to AddSetupDependence. Each raw key and
' value read is also recorded in the four ListSD_ lists. When no ssf item is passed,
' AddSetupDependence adds to the item stored by GetSetupDependence, and its term check uses the
' stored template data, so it depends on that earlier call.
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ParameterFiles
    Public NotInheritable Class SsfSetupDependencies

#Region "Constructor"

        ''' <summary>
        ''' The four lists start empty so the readers can append to them directly; nothing here
        ''' clears them, so parsing twice with one instance appends the second file's entries after
        ''' the first's.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ListSD_ProductCode = New List(Of KeyValuePair(Of String, String))
            ListSD_Type = New List(Of KeyValuePair(Of String, String))
            ListSD_AdditionalRequirement = New List(Of KeyValuePair(Of String, String))
            ListSD_Terms = New List(Of KeyValuePair(Of String, String))
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Each pair holds the ini key with its index, e.g. ProductCode3, and the raw value read
        ''' for it, in file order.
        ''' </summary>
        Public Property ListSD_ProductCode As List(Of KeyValuePair(Of String, String))
        Public Property ListSD_Type As List(Of KeyValuePair(Of String, String))
        ''' <summary>
        ''' Shared by all three requirement kinds, so keys look like
        ''' ProductCode2AdditionalRequirement1, ProductCode2AdditionalOR1 or
        ''' ProductCode2AdditionalNoAction1.
        ''' </summary>
        Public Property ListSD_AdditionalRequirement As List(Of KeyValuePair(Of String, String))
        ''' <summary>
        ''' Keys have the form Term{index}_{number}, e.g. Term2_1, with the value as read.
        ''' </summary>
        Public Property ListSD_Terms As List(Of KeyValuePair(Of String, String))

#End Region

#Region "Members"
        ''' <summary>
        ''' Set by GetSetupDependence and read by AddSetupDependence and the private readers, so
        ''' they reflect the arguments of the most recent parse.
        ''' </summary>
        Private _iniFile As IniFile
        Private _ssfItem As ISsfSetupDependencies
        Private _mainTemplateData As MainTemplateData
        ''' <summary>
        ''' The key constants below get the entry index appended when used, e.g. Type4 belongs to
        ''' ProductCode4.
        ''' </summary>
        Private Const SectionSetupDependencies As String = "SETUP_DEPENDENCIES"
        Private Const SetupDependenciesType As String = "Type"
        Private Const SetupDependenciesProductCode As String = "ProductCode"
        Private Const SetupDependenciesAdditionalRequirement As String = "AdditionalRequirement"
        Private Const SetupDependenciesAdditionalRequirementOr As String = "AdditionalOR"
        Private Const SetupDependenciesAdditionalNoAction As String = "AdditionalNoAction"
#End Region

#Region "Methods"

        ''' <summary>
        ''' parses the SETUP_DEPENDENCIES section from a ssf file
        ''' </summary>
        ''' <param name="iniFile">the ini file to read from</param>
        ''' <param name="ssfItem">the ssf item to add the setup dependencies to</param>
        ''' <param name="mainTemplateData">the main template data</param>
        Public Function GetSetupDependence(ByVal iniFile As IniFile, _
                                           ByVal ssfItem As ISsfSetupDependencies, _
                                           ByVal mainTemplateData As MainTemplateData) As Boolean
            ' Any exception is logged and gives False; dependencies added before the failure stay
            ' on the ssf item.
            Try
                _iniFile = iniFile
                _ssfItem = ssfItem
                _mainTemplateData = mainTemplateData
                ' Setting the section once here makes every later GetString, including those in
                ' GetAdditionalRequirement and GetTerms, read from SETUP_DEPENDENCIES.
                _iniFile.SectionName = SectionSetupDependencies
                Dim dependType As RsEnums.DependencyType
                Dim strType As String = String.Empty
                Dim strSSFProductCode As String = String.Empty
                Dim strAdditionalRequirement As String = String.Empty
                Dim strAdditionalRequirmentOr As String = String.Empty
                Dim strAdditionalNoAction As String = String.Empty
                Dim listTerms As ArrayString
                ' Indices start at 1 and the first missing ProductCode ends the loop, so with
                ' ProductCode1 and ProductCode3 but no ProductCode2 only the first entry is read.
                Dim intCounter As Integer = 1

                Do
                    strSSFProductCode = _iniFile.GetString(SetupDependenciesProductCode & intCounter, String.Empty, False)
                    If Not String.IsNullOrEmpty(strSSFProductCode) Then
                        ListSD_ProductCode.Add(New KeyValuePair(Of String, String)(SetupDependenciesProductCode & intCounter, strSSFProductCode))

                        ' A missing Type defaults to recommend; lower-casing makes the lookup
                        ' case-independent and stores the lower-case text in ListSD_Type.
                        strType = _iniFile.GetString(SetupDependenciesType & intCounter, "recommend", False).ToLowerInvariant
                        ' Unrecognised names give Other; the lower-case string is still passed on
                        ' as dependenceTypeOther so a term-based type can be evaluated in
                        ' AddSetupDependence.
                        dependType = GetTypeEnum(strType)
                        ListSD_Type.Add(New KeyValuePair(Of String, String)(SetupDependenciesType & intCounter, strType))

                        strAdditionalRequirement = GetAdditionalRequirement(intCounter, SetupDependenciesAdditionalRequirement)
                        strAdditionalRequirmentOr = GetAdditionalRequirement(intCounter, SetupDependenciesAdditionalRequirementOr)
                        strAdditionalNoAction = GetAdditionalRequirement(intCounter, SetupDependenciesAdditionalNoAction)
                        listTerms = GetTerms(intCounter)

                        ' The product code is upper-cased, and passing Nothing as the ssf item
                        ' makes AddSetupDependence use the item stored in _ssfItem.
                        AddSetupDependence(strSSFProductCode.ToUpperInvariant(), dependType, strAdditionalRequirement, _
                                           strAdditionalRequirmentOr, strAdditionalNoAction, strType, Nothing, listTerms)

                    End If
                    intCounter += 1
                Loop While Not String.IsNullOrEmpty(strSSFProductCode)
                ' True is returned even when the section holds no ProductCode1 and nothing was
                ' added.
                Return True
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' adds a setup dependence item to the ssf item
        ''' </summary>
        ''' <param name="productCode">the ssf code of the depending ssf</param>
        ''' <param name="dependenceType">the type of dependence</param>
        ''' <param name="additionalRequirement">the additional requirement term</param>
        ''' <param name="additionalRequirementOr">the additional OR requirement term</param>
        ''' <param name="additionalNoAction">the additional NO_ACTION requirment</param>
        ''' <param name="dependenceTypeOther">the string of the dependence type if ohter</param>
        ''' <param name="ssfItem">optional ssf item (if the function will be used from a progress item</param>
        ''' <param name="listTerms">list of setup dependence terms</param>
        Public Sub AddSetupDependence(ByVal productCode As String, _
                                      ByVal dependenceType As RsEnums.DependencyType, _
                                      ByVal additionalRequirement As String, _
                                      ByVal additionalRequirementOr As String, _
                                      ByVal additionalNoAction As String, _
                                      ByVal dependenceTypeOther As String, _
                                      Optional ByRef ssfItem As ISsfSetupDependencies = Nothing, _
                                      Optional ByVal listTerms As ArrayString = Nothing)
            Dim setupDependence As New SsfSetupDependenciesItem
            Dim termCheck As Terms2
            Dim mustBeUsed As Boolean = False
            Dim setupDependenceTermList As ArrayString
            Try
                mustBeUsed = True
                ' Each requirement value arrives as the ~-joined text built by
                ' GetAdditionalRequirement, e.g. A~B, and is handed to the list together with that
                ' same separator.
                setupDependence.AdditionalRequirementList.Add(additionalRequirement, "~")
                setupDependence.AdditionalRequirementOrList.Add(additionalRequirementOr, "~")
                setupDependence.AdditionalNoActionList.Add(additionalNoAction, "~")
                setupDependence.TargetSSFCode = productCode

                ' For Other, a type string containing Term in any case is kept as
                ' DependenceTypeOther and evaluated once by CheckOneTerm against the stored
                ' template data; any other unknown string, e.g. bogus, falls back to Recommend.
                If dependenceType = RsEnums.DependencyType.Other Then
                    If dependenceTypeOther.IndexOf("Term", StringComparison.OrdinalIgnoreCase) = -1 Then
                        setupDependence.DependenceType = RsEnums.DependencyType.Recommend
                    Else
                        termCheck = New Terms2
                        setupDependence.DependenceTypeOther = dependenceTypeOther
                        setupDependence.DependenceTypeOtherTrue = termCheck.CheckOneTerm(dependenceTypeOther, _
                                                                                         _mainTemplateData)
                    End If
                Else
                    setupDependence.DependenceType = dependenceType
                End If

                ' A missing term list becomes an empty ArrayString, so a stored item never has
                ' TermList set to Nothing.
                If listTerms Is Nothing Then
                    setupDependence.TermList = New ArrayString
                Else
                    setupDependence.TermList = listTerms
                    If listTerms.Count <> -1 Then
                        termCheck = New Terms2
                        setupDependenceTermList = New ArrayString

                        mustBeUsed = True
                    End If
                End If


                ' mustBeUsed is set True at the start of the Try, so each call that gets this far
                ' adds the item; an exception earlier is logged and the item is dropped.
                If mustBeUsed Then
                    ' An explicitly passed ssf item takes precedence over the one stored by
                    ' GetSetupDependence.
                    If ssfItem Is Nothing Then
                        _ssfItem.ListSetupDependencies.Add(setupDependence)
                    Else
                        ssfItem.ListSetupDependencies.Add(setupDependence)
                    End If
                End If


            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex)
            End Try

        End Sub

        ''' <summary>
        ''' returns the right type (enum) for the type-name (string)
        ''' </summary>
        ''' <param name="typeName">the name of the dependence type</param>
        ''' <returns>dependence type</returns>
        Private Function GetTypeEnum(ByRef typeName As String) As RsEnums.DependencyType
            ' Matches the lower-cased name; both dependuncheck and dependuncheck2 give
            ' DependendUncheck, and an empty or unknown name gives Other, as does an exception
            ' such as one from a null name.
            Try
                Select Case typeName.ToLowerInvariant
                    Case "recommend"
                        Return RsEnums.DependencyType.Recommend
                    Case "force"
                        Return RsEnums.DependencyType.Force
                    Case "setreset"
                        Return RsEnums.DependencyType.SetReset
                    Case "toggle"
                        Return RsEnums.DependencyType.Toggle
                    Case "dependend"
                        Return RsEnums.DependencyType.Dependend
                    Case "dependend2"
                        Return RsEnums.DependencyType.Dependend2
                    Case "dependforce"
                        Return RsEnums.DependencyType.DependendForce
                    Case "dependuncheck"
                        Return RsEnums.DependencyType.DependendUncheck
                    Case "uncheckgrey"
                        Return RsEnums.DependencyType.UncheckGrey
                    Case "dependforce2"
                        Return RsEnums.DependencyType.DependendForce2
                    Case "dependforce3"
                        Return RsEnums.DependencyType.DependendForce3
                    Case "dependuncheck2"
                        Return RsEnums.DependencyType.DependendUncheck
                    Case "toggleforce"
                        Return RsEnums.DependencyType.ToggleForce
                    Case "togglealways"
                        Return RsEnums.DependencyType.ToggleAlways
                    Case "toggleupdate"
                        Return RsEnums.DependencyType.ToggleUpdate
                    Case Else
                        Return RsEnums.DependencyType.Other
                End Select
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex)
                Return RsEnums.DependencyType.Other
            End Try
        End Function

        ''' <summary>
        ''' gets the additional requirement
        ''' </summary>
        ''' <param name="intCounter">number of depend items</param>
        ''' <param name="additionalRequirementKey">the name of the requirement key </param>
        Private Function GetAdditionalRequirement(ByVal intCounter As Integer, _
                                                  ByRef additionalRequirementKey As String) As String
            ' Reads ProductCode{index}{key}{number} with number counting from 1 until a value is
            ' missing, upper-cases each value and joins them with ~. For example,
            ' ProductCode2AdditionalOR1=a and ProductCode2AdditionalOR2=b give A~B, and no values
            ' give an empty string.
            Dim intCounterAR As Integer = 1
            Dim strAdditionalRequirement As String = String.Empty
            Dim strTmpAR As String = String.Empty
            Try
                Do
                    strTmpAR = _iniFile.GetString(SetupDependenciesProductCode & intCounter & additionalRequirementKey & intCounterAR, _
                                                  String.Empty, False)
                    If Not String.IsNullOrEmpty(strTmpAR) Then
                        ListSD_AdditionalRequirement.Add(New KeyValuePair(Of String, String) _
                            (SetupDependenciesProductCode & intCounter & additionalRequirementKey & intCounterAR, strTmpAR))
                        strAdditionalRequirement = strAdditionalRequirement & strTmpAR.ToUpperInvariant() & "~"
                        intCounterAR += 1
                    Else
                        If Not String.IsNullOrEmpty(strAdditionalRequirement) Then
                            ' Removes the trailing ~ appended after the last value, so A~B~
                            ' becomes A~B.
                            strAdditionalRequirement = strAdditionalRequirement.Substring(0, strAdditionalRequirement.Length - 1)
                        End If
                        Exit Do
                    End If
                Loop

                Return strAdditionalRequirement
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex)
                ' On failure the joined text is discarded, though any keys already added to
                ' ListSD_AdditionalRequirement remain.
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' gets all terms of dependancy
        ''' </summary>
        ''' <param name="intCounter"> number of depend items</param>
        Private Function GetTerms(ByVal intCounter As Integer) As ArrayString
            ' Reads Term{index}_{number} from 1 upward until the first missing or empty value,
            ' keeping each value with its case unchanged; a gap such as Term1_1 and Term1_3
            ' without Term1_2 stops after the first.
            Dim intCounterAR As Integer = 1
            Dim strTmpAR As String = String.Empty
            Dim tempListTerms As New ArrayString
            Try
                Do
                    strTmpAR = _iniFile.GetString("Term" & intCounter & "_" & intCounterAR, _
                                                  Nothing, False)
                    If Not String.IsNullOrEmpty(strTmpAR) Then
                        ListSD_Terms.Add(New KeyValuePair(Of String, String) _
                            ("Term" & intCounter & "_" & intCounterAR, strTmpAR))
                        tempListTerms.Add(strTmpAR)
                        intCounterAR += 1
                    Else
                        Exit Do
                    End If
                Loop
                Return tempListTerms
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex)
                ' On failure an empty list is returned, while entries already added to
                ' ListSD_Terms remain.
                Return New ArrayString
            End Try

        End Function

#End Region
    End Class
End Namespace
