' Computes checkbox and selection states for a set of installable products, and passes them along
' each product's setup and uninstall dependencies. Every method works on the shared ISsfFiles
' collection in ListSsfFile, and SelectedSSFCode acts as a cursor for the product being processed.
' The public entry points set that cursor. CheckSetupDependencies then runs CheckTerms,
' HasSetupDepencies and FindSetupDependencies, which hands each dependency to CheckModus when its
' owner is selected, or to UnCheckModus when it is not. ListSubjectToAppProductCode,
' LockedCheckboxApp and SharedCount record which owners hold a dependency, and
' CheckForLockedCheckboxApp releases dependencies whose owners are all deselected.
Option Explicit On
Option Strict On
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfBaseParams
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Namespace UI
''' <summary>
''' Keeps state for a single pass in private fields (cursor, dependency index, count-only flag,
''' current type), so one instance handles one owner at a time, and nested calls have to save and
''' restore what they change. CheckModus and UnCheckModus are Overridable and read the Protected
''' fields _actualDependenceId and _actualSetupDependenceType. The caller sets both just before each
''' call.
''' </summary>
Friend Class CheckBoxLogic

    ''' <summary>
    ''' Starts with an empty SelectedSSFCode, so CheckSetupDependencies returns at once until a
    ''' product code has been assigned. ListSsfFile stays Nothing until the caller sets it.
    ''' </summary>
    Sub New()
        SelectedSSFCode = String.Empty
        _actualDependenceId = String.Empty
    End Sub

#Region "Properties"
    '-------------------------------------------------------------------------------------------
    '
    '   Properties
    '
    '------------------------------------------------------------------------------------------
    'erkennt ob Programm silent gestartet wird
    Property StartModus As Boolean

    ''' <summary>
    ''' Product collection keyed by SSF code, which every method reads and changes in place through
    ''' Item, Exist and Items. It must be assigned before any public method is called. Otherwise
    ''' each method fails inside its own Try block and only logs the error.
    ''' </summary>
    Property ListSsfFile As ISsfFiles
#End Region


#Region "Properties"
    '-------------------------------------------------------------------------------------------
    '
    '   Properties
    '
    '------------------------------------------------------------------------------------------
    'in dieser Liste stehen die selektierten Produkte worüber den Status reagieren soll
    Property SelectedSSFCode As String
    ''' <summary>
    ''' Product entry for SelectedSSFCode. Only CheckUninstallDependencies refreshes it. Other
    ''' methods move SelectedSSFCode without updating it, so it can still refer to an earlier
    ''' product.
    ''' </summary>
    Property SelectedISSFFile As ISsfFile

    ''' <summary>
    ''' Result of the most recent HasSetupDepencies call: whether the last product examined by
    ''' CheckSetupDependencies had at least one setup dependency.
    ''' </summary>
    ReadOnly Property ExistSetupDependencies As Boolean
        Get
            Return _hasSetupDependencies
        End Get
    End Property

    ''' <summary>
    ''' Number of setup dependencies of the last product examined. After the nested pass in
    ''' CheckSetupDependencies it is restored to the count of the outer product.
    ''' </summary>
    ReadOnly Property SetupDependenciesCount As Integer
        Get
            Return _setupDependenciesCount
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Rebuilds the subject lists of all products. The lists are cleared first. Then each product
    ''' goes through CheckSetupDependencies2 with isOnlyCount True, so most CheckModus Cases only
    ''' record owners, and FindSetupDependencies calls neither UnCheckModus nor
    ''' CheckForLockedCheckboxApp. Some steps still change states in this mode, for example
    ''' CheckTerms, the DependenceTypeOther branch of CheckModus and the grey branch of
    ''' FindSetupDependencies.
    ''' </summary>
    Public Sub AllSubjectToAppCount()
        Try
            ' Clearing first means the pass starts from empty subject lists, so owner entries left
            ' by earlier passes do not remain in them.
            ResetListSubjectToAppProdCode()
            For Each _selectedISsfFile As ISsfFile In ListSsfFile.Items.Values
                ' Products are processed as owners in the order of Items.Values. _countOnly stays
                ' True afterwards until the next CheckSetupDependencies2 call sets it again.
                CheckSetupDependencies2(_selectedISsfFile.SSFCode, True, False)
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full recalculation for all products. It clears the subject lists and runs each product
    ''' through CheckSetupDependencies2 with count-only off. CheckModus and UnCheckModus therefore
    ''' apply checkbox changes, and CheckForLockedCheckboxApp releases locks after every dependency.
    ''' A later owner can overwrite a state set for an earlier one, so the result follows the order
    ''' of Items.Values.
    ''' </summary>
    Public Sub CheckAllSetupDependencies()
        Try
            ResetListSubjectToAppProdCode()
            For Each _selectedISsfFile As ISsfFile In ListSsfFile.Items.Values
                CheckSetupDependencies2(_selectedISsfFile.SSFCode, False, False)
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same as CheckAllSetupDependencies, but only products whose InstallTyp matches the requested
    ''' install type are processed as owners. installType is only read, even though it is declared
    ''' ByRef.
    ''' </summary>
    Public Sub CheckAllSetupDependencies2(ByRef installType As RsEnums.InstallType)
        Dim installTypeFilter As Short = 0
        Try
            ResetListSubjectToAppProdCode()
            ' Maps the install type to the InstallTyp value to match: OnlyUpdate selects 2, and
            ' any other type selects 1. InstallTyp 0 passes either filter. With OnlyUpdate,
            ' products with InstallTyp 2 or 0 are processed and those with 1 are skipped.
            If installType = RsEnums.InstallType.OnlyUpdate Then
                installTypeFilter = 2
            Else
                installTypeFilter = 1
            End If
            For Each _selectedISsfFile As ISsfFile In ListSsfFile.Items.Values
                ' A skipped product is not scanned as an owner, but it can still be changed as a
                ' dependency of a product that is processed.
                If _selectedISsfFile.InstallTyp = installTypeFilter OrElse _selectedISsfFile.InstallTyp = 0 Then
                    CheckSetupDependencies2(_selectedISsfFile.SSFCode, False, False)
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a product's uninstall dependency list. Each listed entry is resolved to a product in
    ''' ListSsfFile and handed to CheckModus if the owner is selected, or to UnCheckModus if not.
    ''' Unlike FindSetupDependencies, it does not set _setupDependenciesCounter, does not test the
    ''' additional rules and does not call CheckForLockedCheckboxApp afterwards. _countOnly keeps
    ''' the value left by the last CheckSetupDependencies2 call.
    ''' </summary>
    Public Sub CheckUninstallDependencies(ByVal ssfCode As String, ByVal mainTemplateData As Main.MainTemplateData)
        Try
            ' Moves the shared cursor and caches the product entry. Both stay set after the method
            ' returns.
            SelectedSSFCode = ssfCode
            SelectedISSFFile = ListSsfFile.Item(SelectedSSFCode)
            _actualSetupDependenceType = RsEnums.DependencyType.Force
            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLog("Check " & ssfCode & " ComponentToUninstallCount " & SelectedISSFFile.ListUninstallDependencies.Count, True)
            End If

            If SelectedISSFFile.ListUninstallDependencies.Count > 0 Then
                For Each uninstallSsfCode As String In SelectedISSFFile.ListUninstallDependencies
                    _actualDependenceId = uninstallSsfCode
                    ' An entry that is not a known SSF code is tried as a GUID and mapped through
                    ' the product table in mainTemplateData.
                    If Not ListSsfFile.Exist(_actualDependenceId) Then
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("Find not " & _actualDependenceId, True)
                        End If
                        _actualDependenceId = mainTemplateData.SsfMain.SsfProducts2.GetSSFCodeFromGuid(_actualDependenceId)
                        If ListSsfFile.Exist(_actualDependenceId) Then
                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                CommonFunction.PrintLog("Find " & _actualDependenceId, True)
                            End If
                        Else
                            ' If the mapped code is still not in ListSsfFile, the entry is blanked
                            ' so the test below skips it. After the loop, _actualDependenceId
                            ' holds whatever the last entry resolved to.
                            _actualDependenceId = String.Empty
                        End If
                    End If

                    ' CheckModus and UnCheckModus handle each entry as a Force dependency.
                    If Not String.IsNullOrEmpty(_actualDependenceId) Then
                        If SelectedISSFFile.Selected Then
                            CheckModus()
                        Else
                            UnCheckModus()
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets every visible product to Checked and selected, or to Unchecked and not selected. Hidden
    ''' products keep their state. No dependency logic runs here, so subject lists, locks and
    ''' SharedCount stay as they were. Dependency states are only recalculated if one of the
    ''' CheckAll methods runs afterwards.
    ''' </summary>
    Public Sub SetAllCheckBox(ByVal value As Boolean)
        Try
            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader("Class 'CheckBoxLogic' Function 'SetAllCheckBox' is executed.")
            End If

            'neue version
            For Each issfProduct As ISsfFile In ListSsfFile.Items.Values()
                If issfProduct.Visible Then
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("Prodcode: " & issfProduct.SSFCode)
                        CommonFunction.PrintLog("If issfProduct.Visible Then")
                    End If
                    If value Then
                        issfProduct.CheckBox = RsEnums.CheckBoxStatus.Checked
                        issfProduct.Selected = True
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("-if value Then")
                            CommonFunction.PrintLog("--Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked")
                        End If
                    Else
                        issfProduct.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        issfProduct.Selected = False
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("-If value Then Else")
                            CommonFunction.PrintLog("--Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked")
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub


#Region "Public Function CheckSetupDepencies()"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckSetupDepencies
    '
    '   Parameter	:   ByRef isOneCall As Boolean = False
    '
    '   Aufgabe	 :   Prüft ob das Produkt SetupDepencies vorhanden sind
    '
    '------------------------------------------------------------------------------------------
    Public Sub CheckSetupDependencies(Optional ByRef isOneCall As Boolean = False)
        ' Runs the dependency logic for the product in SelectedSSFCode. With isOneCall True, each
        ' dependency found in ListSsfFile is then processed as an owner by a nested call with
        ' isOneCall False, so the cascade goes exactly one level deep. The nested calls overwrite
        ' SelectedSSFCode and _setupDependenciesCount, which is why these locals save both for
        ' restoring. _countOnly is not set here, so a direct call uses the mode of the last
        ' CheckSetupDependencies2 call.
        Dim _iSetupDependenceCount As Integer = 0
        Dim _productCode As String = String.Empty
        Try

            'hat keinen eintrag so können wir wegfahren
            If String.IsNullOrEmpty(SelectedSSFCode) Then
                ' An empty code means no product was chosen, and nothing is changed.
                Exit Sub
            End If

            ' Runs before the dependency scan. A selected product whose IsCheckTerm is False is
            ' unselected and greyed first, and is then handled as an unselected owner in
            ' FindSetupDependencies.
            CheckTerms()


            ' Also stores the dependency count that bounds the loop in FindSetupDependencies. A
            ' product not found in ListSsfFile yields 0 and is skipped.
            If HasSetupDepencies() Then
                FindSetupDependencies()

                ' In this class only a caller that passes isOneCall True to
                ' CheckSetupDependencies2 reaches this branch. The batch methods here pass False.
                If isOneCall Then
                    _iSetupDependenceCount = _setupDependenciesCount
                    _productCode = SelectedSSFCode
                    ' Iterates the outer product's list through its saved code, so the loop is not
                    ' affected when SelectedSSFCode changes inside it. Example: product A with
                    ' dependencies B and C, both present, gives A's scan, then B's, then C's, and
                    ' SelectedSSFCode is back to A at the end.
                    For Each setupDependItem As DependenciesItem In ListSsfFile.Item(_productCode).ListSetupDependencies
                        SelectedSSFCode = setupDependItem.SSFCode
                        'Den Eintrag überspringen, wenn das Produkt nicht in der auslieferung enthalten ist.
                        If ListSsfFile.Exist(SelectedSSFCode) Then
                            'ISNEWSSF
                            CheckSetupDependencies()
                        End If
                    Next
                    SelectedSSFCode = _productCode
                    ' setz den originalen wieder zurück
                    _setupDependenciesCount = _iSetupDependenceCount
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

#End Region

#Region "Public Sub CheckSetupDependencies2(ByVal selectedKey As String, Optional ByRef isOnlyCount As Boolean = False, Optional ByRef isOneCall As Boolean = False)"

    '-------------------------------------------------------------------------------------------
    '
    '   Sub Name		:   CheckSetupDependencies2
    '
    '   Parameter	:   
    '   -selectedKey As String
    '   -Optional ByRef isOnlyCount As Boolean = False
    '   -Optional ByRef isOneCall As Boolean = False
    '
    '   Aufgabe	 :   Bekommt den wert als Key sowie ob es nur getestet wird (Kontrolle) ob irgendetwas selektiert ist
    '               und ob es nur einmalig geprüft werden kann (nicht all >> ISNEWSSF).
    '
    '------------------------------------------------------------------------------------------
    Public Sub CheckSetupDependencies2(ByVal selectedKey As String, Optional ByRef isOnlyCount As Boolean = False, Optional ByRef isOneCall As Boolean = False)
        ' Entry point for the batch methods. It stores the count-only flag in _countOnly, where it
        ' stays until the next call, points SelectedSSFCode at selectedKey and runs
        ' CheckSetupDependencies. Both flags are only read, even though they are declared ByRef.
        Try
            _countOnly = isOnlyCount
            SelectedSSFCode = selectedKey
            CheckSetupDependencies(isOneCall)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Public Function GetActualProgramStatus() As RsEnums.CheckBoxStatus"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: GetActualProgramStatus
    '
    '   Parameter	:   Return Value As CheckBoxStatus
    '
    '   Aufgabe	 :   Gibt den aktuellen CheckBox zurück
    '
    '------------------------------------------------------------------------------------------
    Public Function GetActualProgramStatus() As RsEnums.CheckBoxStatus
        ' Derives a checkbox state from the product's flags only, without looking at dependencies.
        ' Each helper may overwrite _checkBoxStatus, so the last rule that matches wins. It starts
        ' Unchecked. DoGrayChkBox then gives GreyChecked or GreyUnchecked, and AlwaysInstall or a
        ' Smaller version type each force GreyChecked. Example: DoGrayChkBox True, DoGrayChkBoxSel
        ' False and AlwaysInstall True ends as GreyChecked. The product's own CheckBox and
        ' Selected are not changed.
        Try
            _checkBoxStatus = RsEnums.CheckBoxStatus.Unchecked
            ' Each helper has its own Try. An error in one keeps the status reached so far, and
            ' the later helpers still run.
            CheckDoGrayCheckBox()
            CheckAlwaysInstall()
            CheckNewerVersionIsInstalled()

            Return _checkBoxStatus
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return RsEnums.CheckBoxStatus.Unchecked
        End Try
    End Function

    ''' <summary>
    ''' Leaves SelectedSSFCode pointing at ssfCode after returning, and later calls that rely on the
    ''' cursor will use it.
    ''' </summary>
    Public Function GetActualProgramStatus(ByVal ssfCode As String) As RsEnums.CheckBoxStatus
        Try
            SelectedSSFCode = ssfCode
            Return GetActualProgramStatus()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return RsEnums.CheckBoxStatus.Unchecked
        End Try
    End Function

#End Region

#Region "Public Sub ResetListSubjectToAppProdCode()"

    ''' <summary>
    ''' Clears every product's subject list. LockedCheckboxApp, SharedCount and checkbox states are
    ''' kept, so the next pass rebuilds owner entries on top of the existing locks.
    ''' </summary>
    Public Sub ResetListSubjectToAppProdCode()
        Try
            For Each _selectedSSFFile As ISsfFile In ListSsfFile.Items.Values()
                _selectedSSFFile.ListSubjectToAppProductCode.Clear()
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

    '
    ' -----------------------------------------------------------------------------------------
    '							Private
    ' -----------------------------------------------------------------------------------------
    '
#Region "Variables"
    '-------------------------------------------------------------------------------------------
    '
    '   Variables
    '
    '------------------------------------------------------------------------------------------
    Private _hasSetupDependencies As Boolean
    ''' <summary>
    ''' Count-only mode. When True, most Cases in CheckModus record owners without changing
    ''' checkboxes, and FindSetupDependencies skips UnCheckModus and the lock release scan.
    ''' </summary>
    Private _countOnly As Boolean
    ''' <summary>
    ''' Code of the dependency currently being processed. FindSetupDependencies stores it
    ''' uppercased. CheckUninstallDependencies stores the resolved code as found.
    ''' </summary>
    Protected _actualDependenceId As String
    ''' <summary>
    ''' Set in FindSetupDependencies and CheckUninstallDependencies, before CheckModus or
    ''' UnCheckModus runs.
    ''' </summary>
    Protected _actualSetupDependenceType As RsEnums.DependencyType
    ''' <summary>
    ''' Scratch result for GetActualProgramStatus, overwritten by each of its helper checks.
    ''' </summary>
    Private _checkBoxStatus As RsEnums.CheckBoxStatus
    ''' <summary>
    ''' Number of setup dependencies of the current owner. HasSetupDepencies sets it, and
    ''' FindSetupDependencies uses it as its loop bound.
    ''' </summary>
    Private _setupDependenciesCount As Integer
    ''' <summary>
    ''' Index of the dependency being processed. CheckAdditionalRequirements,
    ''' CheckAdditionalNoAction and CheckAdditionalOrInstalled each look up the same list item
    ''' through it, so it must be set before any of them runs.
    ''' </summary>
    Private _setupDependenciesCounter As Integer
#End Region

#Region "Private Function HasSetupDepencies() As Boolean"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: HasSetupDepencies
    '
    '   Parameter	:   Return Value As Boolean  
    '
    '   Aufgabe	 :   Gibt zurück ob productCode abhängigkeiten hat
    '
    '------------------------------------------------------------------------------------------
    Private Function HasSetupDepencies() As Boolean
        Try
            ' A product counts as having dependencies only if it exists in ListSsfFile and its
            ' list is non-empty. Both fields are rewritten on every call, so after a product
            ' without dependencies the count reads 0. Example: three entries set the count to 3,
            ' and FindSetupDependencies visits indexes 0 to 2. On an exception the fields keep
            ' their previous values while False is returned.
            If ListSsfFile.Exist(SelectedSSFCode) AndAlso ListSsfFile.Item(SelectedSSFCode).ListSetupDependencies.Count <> 0 Then
                _setupDependenciesCount = ListSsfFile.Item(SelectedSSFCode).ListSetupDependencies.Count
                _hasSetupDependencies = True
                Return _hasSetupDependencies
            Else
                _setupDependenciesCount = 0
                _hasSetupDependencies = False
                Return _hasSetupDependencies
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function


    Private Sub CheckTerms()
        Try
            ' Greys and unselects the product in SelectedSSFCode when its IsCheckTerm flag is
            ' False. SetGrayUnCheckStatus acts only on a selected product, so an unselected one
            ' keeps its checkbox.
            If ListSsfFile.Exist(SelectedSSFCode) AndAlso ListSsfFile.Item(SelectedSSFCode).IsCheckTerm = False Then
                SetGrayUnCheckStatus(SelectedSSFCode)
                Exit Sub
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Private Sub SetGrayUnCheckStatus(ByRef strProductCode As String)"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: SetGrayUnCheckStatus
    '
    '   Parameter	:   ByRef strProductCode As String
    '
    '   Aufgabe	 :   Setzt ein selektiertes Produkt auf grau und nicht selektiert
    '
    '------------------------------------------------------------------------------------------
    Private Sub SetGrayUnCheckStatus(ByRef strProductCode As String)
        Try
            ' Acts only on selected products: CheckBox becomes GreyUnchecked and Selected becomes
            ' False. strProductCode is only read, even though it is passed ByRef.
            If ListSsfFile.Item(strProductCode).Selected Then
                'den Index wrieder entfernen
                ListSsfFile.Item(strProductCode).CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                ListSsfFile.Item(strProductCode).Selected = False
                ' Removes SelectedSSFCode, not strProductCode, from the product's own subject
                ' list. Called from CheckTerms, both are the same code.
                ListSsfFile.Item(strProductCode).ListSubjectToAppProductCode.RemoveString(SelectedSSFCode)
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    CommonFunction.PrintLog("Prodcode: " & strProductCode)
                    CommonFunction.PrintLog("-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked")
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Private Sub FindSetupDependencies()"

    '-------------------------------------------------------------------------------------------
    '
    '   Sub Name		:   FindSetupDependencies
    '
    '	Parameter	:	
	'	-
	'	
    '
    '   Aufgabe	 :   Prüft die Setup Abhängigkeiten eines Produkts
    '
    '------------------------------------------------------------------------------------------
    Private Sub FindSetupDependencies()
        ' Walks the current owner's setup dependencies by index. For each one it decides whether
        ' to apply the owner's state through CheckModus or UnCheckModus, or to grey the dependency
        ' out.
        Dim middleIndex As Integer = 0

        Try

            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader("Class 'CheckBoxLogic' Function 'FindSetupDependencies' is executed.")
            End If

            ' Bounded by the count from HasSetupDepencies, which CheckSetupDependencies calls just
            ' before. With a count of 0 the loop does not run.
            For middleIndex = 0 To _setupDependenciesCount - 1
                Dim selectedDependencyItem As DependenciesItem

                ' Publishes the index for the CheckAdditional helpers, which read the same entry
                ' on their own.
                _setupDependenciesCounter = middleIndex
                selectedDependencyItem = ListSsfFile.Item(SelectedSSFCode).ListSetupDependencies.Item(_setupDependenciesCounter)
                ' Uppercased before the key lookup below. Dependency codes not found in
                ' ListSsfFile are ignored.
                _actualDependenceId = selectedDependencyItem.SSFCode.ToUpperInvariant

                If CommonFunction.IsInDebugMode Then
                    If _actualDependenceId = "SQL2014STD_INS_64" Then
                        Dim s As String = ""
                        CommonFunction.PrintLog(s)
                    End If
                End If

                If ListSsfFile.Items.ContainsKey(_actualDependenceId) Then

                    ' Both additional rules must pass before the owner's state is applied.
                    If CheckAdditionalRequirements() AndAlso CheckAdditionalNoAction() Then
                        ' The dependency type comes from the list entry and selects the Case in
                        ' CheckModus or UnCheckModus.
                        _actualSetupDependenceType = selectedDependencyItem.Command

                        ' A selected owner pushes its state through CheckModus. An unselected
                        ' owner releases it through UnCheckModus, which is skipped in count-only
                        ' mode.
                        If ListSsfFile.Item(SelectedSSFCode).Selected Then
                            CheckModus()
                        ElseIf Not _countOnly Then
                            UnCheckModus()
                        End If

                        ' Outside count-only mode, scans all products after every single
                        ' dependency, so locks held by products that were just deselected are
                        ' released before the next dependency is handled.
                        If Not _countOnly Then
                            CheckForLockedCheckboxApp()
                        End If
                    Else
                        ' Reached when CheckAdditionalRequirements or CheckAdditionalNoAction
                        ' failed. CheckAdditionalNoAction is tested again here, so the dependency
                        ' is greyed and unselected only when the requirement rule failed while the
                        ' no-action and either-or rules pass and the dependency is not
                        ' AlwaysLocked. Example: a Require entry whose listed product is
                        ' unselected and not at SameVersion greys the dependency. This happens
                        ' whatever _countOnly is.
                        If CheckAdditionalOrInstalled() AndAlso CheckAdditionalNoAction() AndAlso Not ListSsfFile.Item(_actualDependenceId).AlwaysLocked Then

                            ListSsfFile.Item(_actualDependenceId).CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                            ListSsfFile.Item(_actualDependenceId).Selected = False

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                CommonFunction.PrintLog("Prodcode: " & ListSsfFile.Item(_actualDependenceId).SSFCode)
                                CommonFunction.PrintLog("If CheckAdditionalOrInstalled Then")
                                CommonFunction.PrintLog("-If Not .Item(m_strActualSetupDepIndex).AlwaysLocked Then")
                                CommonFunction.PrintLog("--Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked")
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Protected Sub UnCheckModus()"
    '-------------------------------------------------------------------------------------------
    '
    '   Sub Name		:   UnCheckModus
    '
    '	Parameter	:	-
    '	
    '
    '   Aufgabe	 :   wird überschrieben
    '
    '------------------------------------------------------------------------------------------
    Protected Overridable Sub UnCheckModus()
        ' Releases or adjusts a dependency when its owner is not selected. A dependency without
        ' IsCheckTerm, or an owner without DependenceTypeOtherTrue, always ends GreyUnchecked and
        ' unselected. After that, the AlwaysLocked and version gates decide whether the rules for
        ' each type run at all.
        Try
            ' Both entries are looked up in ListSsfFile through SelectedSSFCode and
            ' _actualDependenceId, so the caller must set both to existing codes.
            Dim selectedItem As ISsfFile = ListSsfFile.Item(SelectedSSFCode)
            Dim dependItem As ISsfFile = ListSsfFile.Item(_actualDependenceId)
            If CommonFunction.IsInDebugMode Then
                If _actualDependenceId = "SQL2014STD_INS_64" Then
                    Dim s As String = ""
                    CommonFunction.PrintLog(s)
                End If
            End If
            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader("Class 'CheckBoxLogic' Function 'UnCheckModus' is executed.")
                CommonFunction.PrintLog("Prodcode: " & selectedItem.SSFCode)
                CommonFunction.PrintLog("Prodcode Dependence: " & dependItem.SSFCode & " Index: " & _actualDependenceId)
                CommonFunction.PrintLog("If dependItem.IsCheckTerm <> 0 Then")
            End If

            If dependItem.IsCheckTerm Then
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    CommonFunction.PrintLog("-If selectedItem.DependenceTypeOtherTrue Then")
                End If

                If selectedItem.DependenceTypeOtherTrue Then
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("--If dependItem.AlwaysLocked = False Then")
                    End If

                    ' VB precedence reads this as: not AlwaysLocked, OrElse (not a package item
                    ' And type SetReset). AlwaysLocked dependencies are therefore skipped except
                    ' for non-package SetReset links. The cast to SsfProductParams is only
                    ' evaluated for AlwaysLocked dependencies, and an entry of another type throws
                    ' an exception that the Catch logs.
                    If Not dependItem.AlwaysLocked OrElse Not CType(dependItem, SsfProducts2.SsfProductParams).IsPackageItem And _actualSetupDependenceType = RsEnums.DependencyType.SetReset Then
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("---If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion  OrElse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then")
                        End If
                        ' Version gate. For SetReset the rules run unless the dependency is
                        ' Bigger; for every other type they run unless it is SameVersion;
                        ' ToggleUpdate always passes. Example: a Force dependency at SameVersion
                        ' is left alone, while a SetReset dependency at SameVersion is processed.
                        If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And _actualSetupDependenceType <> RsEnums.DependencyType.SetReset) _
                        OrElse
                        (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Bigger And _actualSetupDependenceType = RsEnums.DependencyType.SetReset) _
                        OrElse
                        _actualSetupDependenceType = RsEnums.DependencyType.ToggleUpdate Then 'February 2016

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                CommonFunction.PrintLog("----If dependItem.VersionType = SsfProduct.InstallStatus.Smaller AndAlso dependItem.InstallOverNewerVersion = False Then")
                            End If

                            ' A Bigger dependency that may not be installed over a newer version
                            ' is greyed, and the method returns before the rules for each type.
                            ' With SetReset this branch is never reached, because the gate above
                            ' already excluded Bigger for that type.
                            If dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger AndAlso dependItem.InstallOverNewerVersion = False Then
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                dependItem.Selected = False
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    CommonFunction.PrintLog("-----Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                End If
                                Exit Sub
                            End If


                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                CommonFunction.PrintLog("-----ot String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then")
                            End If

                            ' A non-empty DependenceTypeOther on the owner greys and unselects the
                            ' dependency first. The Select below can still overwrite that state.
                            If Not String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                dependItem.Selected = False
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    CommonFunction.PrintLog("-----Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                End If
                            End If

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                CommonFunction.PrintLog("-----Select Case _actualSetupDependenceType")
                            End If


                            ' Each Case handles one dependency type, mostly by removing the
                            ' owner's code from the dependency's subject list and unchecking or
                            ' greying the dependency. Types without a Case here, such as Recommend
                            ' and ToggleAlways, leave the dependency as the steps above set it.
                            Select Case _actualSetupDependenceType
                                Case RsEnums.DependencyType.Force
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Case FORCE")
                                        CommonFunction.PrintLog("------If (Not dependItem.AlwaysInstall) AndAlso (dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked) Then")
                                    End If


                                    ' Only dependencies that are neither AlwaysInstall nor plainly
                                    ' Checked are touched. A dependency checked directly stays as
                                    ' it is, while the GreyChecked state that CheckModus sets for
                                    ' Force passes this test.
                                    If Not dependItem.AlwaysInstall AndAlso dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then

                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-------If dependItem.LockedCheckboxApp = String.Empty Then")
                                        End If

                                        ' Without a lock owner, the owner's code is removed and
                                        ' the dependency is unchecked once no owners remain. The
                                        ' exception is a GreyChecked dependency with a Smaller
                                        ' version type, which keeps its state.
                                        If dependItem.LockedCheckboxApp = String.Empty Then
                                            dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("--------If dependItem.ListSubjectToAppProductCode.Count = 0 Then")
                                            End If

                                            If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                                                'Adobe Reader 9 (UPD), 'Acrobat Reader 9.2 (UPD), 'Acrobat Reader 9.1 (UPD), 'Acrobat Reader 10 (UPD)
                                                If dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked AndAlso dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller Then
                                                Else
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                    dependItem.Selected = False
                                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                        CommonFunction.PrintLog("---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' When the lock belongs to this owner, the dependency
                                            ' is released only after the last subject entry is
                                            ' gone. Example: D locked by A, with subjects A and B.
                                            ' Unchecking A leaves B, so D stays GreyChecked.
                                            ' Unchecking B in a normal start removes B in the
                                            ' branch below, and CheckForLockedCheckboxApp, which
                                            ' FindSetupDependencies runs after every dependency,
                                            ' then finds the list empty and clears the lock.
                                            If String.Equals(dependItem.LockedCheckboxApp, selectedItem.SSFCode, StringComparison.OrdinalIgnoreCase) Then
                                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                                If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                    dependItem.Selected = False
                                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                        CommonFunction.PrintLog("--------If String.Equals(dependItem.LockedCheckboxApp, selectedItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then")
                                                        CommonFunction.PrintLog("---------If dependItem.ListSubjectToAppProductCode.Count = 0 Then")
                                                        CommonFunction.PrintLog("----------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                    End If
                                                End If
                                            ElseIf Not StartModus Then    'only if normal start
                                                ' In a silent start (StartModus True), an owner that
                                                ' does not hold the lock keeps its subject entry, so
                                                ' the dependency stays held.
                                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                            End If
                                        End If
                                    End If

                                Case RsEnums.DependencyType.SetReset
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.SetReset")
                                    End If
                                    ' SharedCount counts the active SetReset links of a product
                                    ' and is never lowered below zero here. The dependency is only
                                    ' touched by an owner whose own count shows that it raised one.
                                    If dependItem.SharedCount > 0 And selectedItem.SharedCount > 0 Then
                                        ' Example: owner A linked D through SetReset, so
                                        ' CheckModus raised both counts to 1. Unchecking A lowers
                                        ' D's count to 0. Since D is now at 0, A has IsCheckTerm
                                        ' and A's count is still 1, D is unchecked and A's code is
                                        ' removed. Finally A's count drops to 0 and A itself is
                                        ' unchecked.
                                        dependItem.SharedCount = dependItem.SharedCount - 1
                                    End If

                                    If dependItem.SharedCount = 0 And selectedItem.IsCheckTerm And selectedItem.SharedCount > 0 Then
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("------If dependItem.SharedCount = 0 Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                    If selectedItem.SharedCount > 0 Then
                                        selectedItem.SharedCount = selectedItem.SharedCount - 1
                                    End If

                                    ' The owner's own count is lowered separately. When it reaches
                                    ' 0 and the owner has IsCheckTerm, the owner is unchecked and
                                    ' its own code is removed from its own subject list.
                                    If selectedItem.SharedCount = 0 Then
                                        If selectedItem.IsCheckTerm Then
                                            selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                            selectedItem.Selected = False
                                            selectedItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("------If selectedItem.SharedCount = 0 Then")
                                                CommonFunction.PrintLog("-------If selectedItem.IsCheckTerm Then")
                                                CommonFunction.PrintLog("--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & selectedItem.SSFCode)
                                            End If
                                        End If
                                    End If

                                Case RsEnums.DependencyType.Toggle
                                    ' Toggle and ToggleForce grey the dependency only when the
                                    ' owner is at SameVersion. Otherwise Toggle leaves it
                                    ' unchanged.
                                    If selectedItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.Toggle")
                                            CommonFunction.PrintLog("------If selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.ToggleUpdate
                                    ' ToggleUpdate greys the dependency only when the owner's
                                    ' version type is Smaller.
                                    If selectedItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller Then
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.ToggleUpdate")
                                            CommonFunction.PrintLog("------If selectedItem.VersionType = SsfProduct.InstallStatus.Smaller Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.ToggleForce
                                    If selectedItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.ToggleForce")
                                            CommonFunction.PrintLog("------If selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    ElseIf dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.NotInstalled Then
                                        ' For ToggleForce, unchecking an owner that is not at
                                        ' SameVersion checks and selects a dependency that is
                                        ' NotInstalled, the opposite direction to the other Cases.
                                        ' The subject list is left as it is in this branch.
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                        dependItem.Selected = True
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.ToggleForce")
                                            CommonFunction.PrintLog("------If selectedItem.VersionType = SsfProduct.InstallStatus.NotInstalled Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.Dependend, RsEnums.DependencyType.DependendUncheck
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.DependUncheck, RsEnums.SetupDependenceType.DependUncheck2, RsEnums.SetupDependenceType.DependUncheck3")
                                        CommonFunction.PrintLog("-------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller and selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then")
                                        CommonFunction.PrintLog("---------dependItem.VersionType=" & CInt(dependItem.VersionType))
                                        CommonFunction.PrintLog("---------selectedItem.VersionType=" & CInt(selectedItem.VersionType))
                                    End If
                                    ' Dependend and DependendUncheck grey the dependency when
                                    ' neither it nor the owner is at SameVersion, the owner is not
                                    ' Smaller and CheckAdditionalOrInstalled passes.
                                    ' CheckAdditionalOrInstalled reads the entry at
                                    ' _setupDependenciesCounter, so this test depends on
                                    ' FindSetupDependencies having set that index.
                                    If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller) AndAlso
                                    CheckAdditionalOrInstalled() Then
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    ElseIf selectedItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion AndAlso dependItem.Selected = False Then
                                        ' Otherwise an owner at SameVersion only resets a
                                        ' dependency that is already unselected: a grey state
                                        ' turns back into plain Unchecked and the owner's subject
                                        ' entry is dropped.
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)

                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("------ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then")
                                            CommonFunction.PrintLog("-------If dependItem.Selected = False Then")
                                            CommonFunction.PrintLog("--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.Dependend2
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.Dependend2")
                                    End If

                                    ' Dependend2 uses the same test as Dependend, without the
                                    ' SameVersion fallback. DependendForce and DependendForce3
                                    ' below follow the same pattern.
                                    If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller) AndAlso
                                    CheckAdditionalOrInstalled() Then

                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: sEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.UncheckGrey
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.UncheckGrey")
                                    End If
                                    If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller) AndAlso
                                    CheckAdditionalOrInstalled() Then

                                        ' Despite the Case name, UncheckGrey leaves the dependency
                                        ' plain Unchecked here, while CheckModus greys it.
                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.DependendForce
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.DependForce")
                                    End If
                                    If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller) AndAlso
                                    CheckAdditionalOrInstalled() Then

                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                                Case RsEnums.DependencyType.DependendForce2
                                    If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller) AndAlso
                                    CheckAdditionalOrInstalled() Then

                                        ' DependendForce2 is shared between owners. The owner's
                                        ' code is removed, and the dependency is released only
                                        ' once its subject list is empty. It then becomes
                                        ' Unchecked if the owner is Unchecked, and GreyUnchecked
                                        ' otherwise, for example when CheckTerms greyed the owner.
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.DependForce2")
                                                CommonFunction.PrintLog("------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then")
                                                CommonFunction.PrintLog("-------If dependItem.ListSubjectToAppProductCode.Count = -1 Then")
                                                CommonFunction.PrintLog("--------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked Then")
                                            End If
                                            If selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                End If
                                            Else
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("--------Else")
                                                    CommonFunction.PrintLog("---------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                                End If
                                            End If

                                            dependItem.Selected = False
                                        End If
                                    End If

                                Case RsEnums.DependencyType.DependendForce3
                                    If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller) AndAlso
                                    CheckAdditionalOrInstalled() Then

                                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                        dependItem.Selected = False
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.DependForce3")
                                            CommonFunction.PrintLog("------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then")
                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                        End If
                                    End If

                            End Select
                        End If
                    End If
                Else
                    ' Owner without DependenceTypeOtherTrue: the dependency is greyed and
                    ' unselected whatever its type, and its subject list is left as it is.
                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                    dependItem.Selected = False
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("-Else")
                        CommonFunction.PrintLog("--Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                    End If
                End If
            Else
                ' Dependency without IsCheckTerm: always greyed and unselected.
                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                dependItem.Selected = False
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    CommonFunction.PrintLog("Else")
                    CommonFunction.PrintLog("-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                End If

            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Private Function CheckAdditionalNoAction() As Boolean"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckAdditionalNoAction
    '
    '   Parameter	:   Return Value As Boolean
    '
    '   Aufgabe	 :   Prüft die Additional NoAction Abhängigkeit
    '
    '------------------------------------------------------------------------------------------
    Private Function CheckAdditionalNoAction() As Boolean
        Dim additionalProductCodeTmp As String = String.Empty
        Try
            Dim selectedAdditionalItem As DependenciesItem = ListSsfFile.Item(SelectedSSFCode).ListSetupDependencies.Item(_setupDependenciesCounter)
            ' Applies only to NoActionInst entries. The test is the negation of "unselected and
            ' not SameVersion", OrElse Smaller, so the method returns False as soon as any listed
            ' product is selected, at SameVersion or Smaller. It returns True when every listed
            ' product is unselected with another version type, and for every other entry type.
            ' Example: X unselected and NotInstalled gives True, and X selected gives False. Codes
            ' not found in ListSsfFile are ignored, and empty codes are logged.
            If selectedAdditionalItem.AdditionalType = RsEnums.DependencyAdditionalType.NoActionInst Then
                For Each additionalProductCodeTmp In selectedAdditionalItem.ListAdditionalSSFCode
                    If Not String.IsNullOrEmpty(additionalProductCodeTmp) Then
                        If ListSsfFile.Items.ContainsKey(additionalProductCodeTmp) AndAlso
                        (Not (Not ListSsfFile.Item(additionalProductCodeTmp).Selected AndAlso ListSsfFile.Item(additionalProductCodeTmp).VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion) OrElse
                        ListSsfFile.Item(additionalProductCodeTmp).VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller) Then
                            Return False
                        End If
                    Else
                        CommonFunction.PrintLog("Product '" & ListSsfFile.Item(SelectedSSFCode).SSFCode & "' has not a valid additional NoAction '" & additionalProductCodeTmp & "'")
                    End If
                Next
            End If

            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            ' An error counts as a failed rule, so FindSetupDependencies neither applies the
            ' owner's state nor greys the dependency.
            Return False
        End Try
    End Function
#End Region

#Region "Private Function CheckAdditionalRequirements() As Boolean"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckAdditionalRequirements
    '
    '   Parameter	:   Return Value As Boolean
    '
    '   Aufgabe	 :   Prüft Require Abhängigkeiten
    '
    '------------------------------------------------------------------------------------------
    Private Function CheckAdditionalRequirements() As Boolean
        Dim additionalProductCodeTmp As String = String.Empty

        Try
            Dim selectedAdditionalItem As DependenciesItem = ListSsfFile.Item(SelectedSSFCode).ListSetupDependencies.Item(_setupDependenciesCounter)
            ' For Require entries, every listed product must be selected or already at
            ' SameVersion, otherwise the method returns False. Example: required X unselected and
            ' NotInstalled gives False, and X unselected at SameVersion gives True. Codes not
            ' found in ListSsfFile only log a warning and count as met. Empty codes are skipped,
            ' and other entry types return True.
            If selectedAdditionalItem.AdditionalType = RsEnums.DependencyAdditionalType.Require Then
                For Each additionalProductCodeTmp In selectedAdditionalItem.ListAdditionalSSFCode
                    If Not String.IsNullOrEmpty(additionalProductCodeTmp) Then
                        If ListSsfFile.Items.ContainsKey(additionalProductCodeTmp) Then
                            ' Not applies to the whole comparison, because comparisons bind
                            ' tighter than Not in VB.
                            If Not ListSsfFile.Item(additionalProductCodeTmp).Selected And Not ListSsfFile.Item(additionalProductCodeTmp).VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                Return False
                            End If
                        Else
                            CommonFunction.PrintLog("Warning! Product '" & ListSsfFile.Item(SelectedSSFCode).SSFCode & "' has not a valid additional requirement '" & additionalProductCodeTmp & "'")
                        End If
                    End If
                Next
            End If

            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function
#End Region

#Region "Private Function CheckAdditionalOrInstalled"

    Private Function CheckAdditionalOrInstalled() As Boolean
        Dim additionalProductCodeTmp As String = String.Empty
        Dim additionalOrInstalledFound As Boolean = False    'minimum one is selected or installed
        Try
            Dim selectedAdditionalItem As DependenciesItem = ListSsfFile.Item(SelectedSSFCode).ListSetupDependencies.Item(_setupDependenciesCounter)
            ' For EitherOrNotInst entries, the method returns True if at least one listed product
            ' exists in ListSsfFile with a version type other than SameVersion. The loop always
            ' runs to the end. An empty list, or one with no such product, yields False. The
            ' result depends only on VersionType, not on Selected. Other entry types return True.
            If (selectedAdditionalItem.AdditionalType = RsEnums.DependencyAdditionalType.EitherOrNotInst) Then    'checks allways if minimum one is selected or installed
                For Each additionalProductCodeTmp In selectedAdditionalItem.ListAdditionalSSFCode
                    If Not String.IsNullOrEmpty(additionalProductCodeTmp) Then
                        If ListSsfFile.Items.ContainsKey(additionalProductCodeTmp) Then
                            If Not ListSsfFile.Item(additionalProductCodeTmp).VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                additionalOrInstalledFound = True
                            End If
                        End If
                    End If
                Next
                Return additionalOrInstalledFound
            End If
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            ' An error returns False, so the grey branches in FindSetupDependencies and
            ' UnCheckModus that require this rule do not fire.
            Return False
        End Try
    End Function

#End Region

#Region "Private Sub CheckDoGrayCheckBox()"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckDoGrayCheckBox
    '
    '   Parameter	:   
	'	-
	'	
    '
    '   Aufgabe	 :   Prüft ob das Produkt ein grauers Häkchen enthält
    '
    '------------------------------------------------------------------------------------------
    Private Sub CheckDoGrayCheckBox()
        Try
            ' Acts only when DoGrayChkBox is set; DoGrayChkBoxSel then picks GreyChecked or
            ' GreyUnchecked. Without DoGrayChkBox the status stays Unchecked as
            ' GetActualProgramStatus set it.
            If ListSsfFile.Item(SelectedSSFCode).DoGrayChkBox AndAlso ListSsfFile.Item(SelectedSSFCode).DoGrayChkBoxSel Then
                _checkBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
            ElseIf ListSsfFile.Item(SelectedSSFCode).DoGrayChkBox AndAlso Not ListSsfFile.Item(SelectedSSFCode).DoGrayChkBoxSel Then
                _checkBoxStatus = RsEnums.CheckBoxStatus.GreyUnchecked
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Private Sub CheckNewerVersionIsInstalled()"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckNewerVersionIsInstalled
    '
    '   Parameter	:   
	'	-
	'	
    '
    '   Aufgabe	 :   Prüft ob die physikalisches Produkt neuer als die Distribution ist
    '
    '------------------------------------------------------------------------------------------
    Private Sub CheckNewerVersionIsInstalled()
        Try
            ' A Smaller version type forces GreyChecked. Because this check runs last, it
            ' overrides both earlier checks.
            If ListSsfFile.Item(SelectedSSFCode).VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller Then
                _checkBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Private Sub CheckAlwaysInstall()"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckAlwaysInstall
    '
    '   Parameter	:   
	'	-
	'	
    '
    '   Aufgabe		:   Prüft ob das Produkt AlwaysInstalled ist und somit immer vorhanden ist
    '
    '------------------------------------------------------------------------------------------
    Private Sub CheckAlwaysInstall()
        Try
            ' AlwaysInstall forces GreyChecked and overrides a GreyUnchecked from
            ' CheckDoGrayCheckBox.
            If ListSsfFile.Item(SelectedSSFCode).AlwaysInstall Then
                _checkBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#Region "Private Function CheckDependenceTypeOtherTrueCheckBox(ByRef checkBoxStatus As RsEnums.CheckBoxStatus) As Boolean"

    '-------------------------------------------------------------------------------------------
    '
    '   Function Name: CheckDependenceTypeOtherTrueCheckBox
    '
    '   Parameter	:   ByRef checkBoxStatus As RsEnums.CheckBoxStatus
    '
    '   Aufgabe	 :   Prüft ob das Produkt selecktiert ist (True|False)	
    '
    '------------------------------------------------------------------------------------------
    Private Function CheckDependenceTypeOtherTrueCheckBox(ByRef checkBoxStatus As RsEnums.CheckBoxStatus) As Boolean
        Try
            ' Maps a checkbox state to a selection flag. Checked and GreyChecked mean selected;
            ' Unchecked, GreyUnchecked and any other value mean not selected. The ByRef parameter
            ' is only read.
            Select Case checkBoxStatus
                Case RsEnums.CheckBoxStatus.GreyChecked
                    Return True
                Case RsEnums.CheckBoxStatus.Unchecked
                    Return False
                Case RsEnums.CheckBoxStatus.Checked
                    Return True
                Case RsEnums.CheckBoxStatus.GreyUnchecked
                    Return False
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            Return False
        End Try
    End Function
#End Region

#Region "abgekapselte Funktionen"

    '-----------------------------------------------------------------------------------------
    '							Funktionskapselung
    '-----------------------------------------------------------------------------------------

#Region "Protected Overridable Sub CheckModus()"
	'-------------------------------------------------------------------------------------------
	'
	'   Sub Name		:   CheckModus
	'
	'	Parameter	:	- 
	'	
	'
	'   Aufgabe	 :   wird überschrieben
	'
	'------------------------------------------------------------------------------------------
	Protected Overridable Sub CheckModus()
        ' Applies a selected owner's state to the dependency in _actualDependenceId. A dependency
        ' without IsCheckTerm is greyed. An owner without DependenceTypeOtherTrue copies its
        ' stored DependenceTypeOtherTrueCheckBox to the dependency. Past the AlwaysLocked and
        ' version gates, the Case for the type sets the dependency's checkbox and adds the owner
        ' to its subject list or removes it.
        Try
            Dim selectedItem As ISsfFile = ListSsfFile.Item(SelectedSSFCode)
            Dim dependItem As ISsfFile = ListSsfFile.Item(_actualDependenceId)

            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader("Class 'CheckBoxLogic' Function 'CheckModus' is executed.")
                CommonFunction.PrintLog("Prodcode: " & selectedItem.SSFCode)
                CommonFunction.PrintLog("Prodcode Dependence: " & dependItem.SSFCode & " Index: " & _actualDependenceId)
                CommonFunction.PrintLog("If dependItem.IsCheckTerm Then")
            End If
            If dependItem.IsCheckTerm Then
                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                    CommonFunction.PrintLog("-If selectedItem.DependenceTypeOtherTrue Then")
                End If

                If selectedItem.DependenceTypeOtherTrue Then
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("--If dependItem.AlwaysLocked = False orelse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then")
                    End If

                    'Skip item when:
                    'as were told SilentInstaller checks NEVER "AlwaysLocked", no matter what
                    'exceptions: packageItem or RsEnums.SetupDependenceType.ToggleUpdate is set

                    If Not dependItem.AlwaysLocked OrElse Not CType(dependItem, SsfProducts2.SsfProductParams).IsPackageItem And _actualSetupDependenceType = RsEnums.DependencyType.SetReset OrElse _actualSetupDependenceType = RsEnums.DependencyType.ToggleUpdate Then
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("---dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion Orelse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then")
                        End If
                        ' Same version gate as in UnCheckModus. SetReset proceeds unless the
                        ' dependency is Bigger, other types unless it is SameVersion, and
                        ' ToggleUpdate always proceeds.
                        If (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion And _actualSetupDependenceType <> RsEnums.DependencyType.SetReset) _
                        OrElse
                        (dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Bigger And _actualSetupDependenceType = RsEnums.DependencyType.SetReset) _
                        OrElse
                        _actualSetupDependenceType = RsEnums.DependencyType.ToggleUpdate Then 'February 2016

                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                CommonFunction.PrintLog("----dependItem.VersionType = SsfProduct.InstallStatus.Smaller AndAlso dependItem.InstallOverNewerVersion = False Then")
                            End If
                            'Reloaded
                            If dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger AndAlso dependItem.InstallOverNewerVersion = False Then
                                ' A Bigger dependency without InstallOverNewerVersion is greyed
                                ' and no Case runs. The Bigger branch under ToggleUpdate below is
                                ' therefore only reached when InstallOverNewerVersion is True.
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                dependItem.Selected = False
                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    CommonFunction.PrintLog("-----Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                End If
                            Else
                                ' A non-empty DependenceTypeOther checks and selects the
                                ' dependency before the Select, even in count-only mode. A Case
                                ' below may still change it.
                                If Not String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----If Not String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then")
                                    End If

                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                    dependItem.Selected = True
                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                        CommonFunction.PrintLog("-----Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode)
                                    End If
                                End If

                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                    CommonFunction.PrintLog("-----Select Case _actualSetupDependenceType")
                                End If
                                ' In count-only mode most Cases skip the checkbox change but still
                                ' add the owner to the dependency's subject list or remove it.
                                ' This is how AllSubjectToAppCount rebuilds the lists.
                                Select Case _actualSetupDependenceType
                                    ' Recommend checks the dependency but records no subject
                                    ' entry. Neither UnCheckModus, which has no Recommend Case,
                                    ' nor the lock scan releases it on this owner's account.
                                    Case RsEnums.DependencyType.Recommend
                                        If Not _countOnly Then
                                            dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                            dependItem.Selected = True
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.Recommend")
                                                CommonFunction.PrintLog("------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode)
                                            End If
                                        End If

                                    Case RsEnums.DependencyType.Force
                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                            CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.Force")
                                            CommonFunction.PrintLog("-----If Not String.Equals(selectedItem.LockedCheckboxApp, dependItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then")
                                        End If

                                        ' Skipped when the dependency is the product that holds
                                        ' the owner's own lock, so an owner does not force the
                                        ' product it is locked by. Otherwise the dependency
                                        ' becomes GreyChecked and selected, and every owner, also
                                        ' in count-only mode, is added to its subject list.
                                        ' Example: A and then B forcing D leaves D locked by A,
                                        ' with subjects A and B.
                                        If Not String.Equals(selectedItem.LockedCheckboxApp, dependItem.SSFCode, StringComparison.OrdinalIgnoreCase) Then
                                            If Not _countOnly Then
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyChecked Productcode: " & dependItem.SSFCode)
                                                End If

                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                                dependItem.Selected = True
                                                ' The lock records only the first owner that forces
                                                ' the dependency. Later owners join the subject list
                                                ' but do not take over the lock.
                                                If String.IsNullOrEmpty(dependItem.LockedCheckboxApp) Then
                                                    dependItem.LockedCheckboxApp = selectedItem.SSFCode
                                                End If
                                            End If
                                            dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                        End If

                                    Case RsEnums.DependencyType.SetReset
                                        ' A dependency that is already Checked or GreyChecked, for
                                        ' example by the user or an earlier pass, is neither
                                        ' changed nor counted.
                                        If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked AndAlso dependItem.CheckBox <> RsEnums.CheckBoxStatus.GreyChecked Then
                                            If Not _countOnly Then
                                                ' The dependency copies the owner's grey state: a
                                                ' GreyChecked owner gives GreyChecked, any other
                                                ' gives Checked. Both SharedCounts are raised by 1
                                                ' here and lowered again in the SetReset Case of
                                                ' UnCheckModus.
                                                If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                                Else
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                                End If
                                                dependItem.Selected = True
                                                dependItem.SharedCount += 1
                                                selectedItem.SharedCount += 1
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.SetReset")
                                                    CommonFunction.PrintLog("------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then")
                                                    CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode)
                                                End If
                                            End If

                                            dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                        End If

                                    Case RsEnums.DependencyType.UncheckGrey
                                        If Not _countOnly Then
                                            dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                            dependItem.Selected = False
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("-----Case UNCHECKGREY")
                                                CommonFunction.PrintLog("------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                            End If
                                        End If
                                        ' UncheckGrey greys and unselects the dependency, yet
                                        ' records the owner as a subject, unlike the other
                                        ' unchecking Cases.
                                        dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)

                                    Case RsEnums.DependencyType.Toggle, RsEnums.DependencyType.ToggleForce ' ADDED 2005/01/10
                                        ' Toggle and ToggleForce uncheck the dependency when the
                                        ' owner is not at SameVersion: greyed if the owner is
                                        ' GreyChecked, plain otherwise. The owner's subject entry
                                        ' is then dropped. An owner at SameVersion leaves the
                                        ' dependency unchanged.
                                        If selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                            If Not _countOnly Then
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.Toggle")
                                                    CommonFunction.PrintLog("------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then")
                                                End If

                                                If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                                    dependItem.Selected = False
                                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                        CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                                    End If
                                                Else
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                    dependItem.Selected = False
                                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                        CommonFunction.PrintLog("------Else")
                                                        CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                    End If
                                                End If
                                            End If
                                            dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        End If


                                    Case RsEnums.DependencyType.ToggleUpdate ' ADDED 2005/01/10
                                        ' ToggleUpdate acts only when the owner is not Smaller and
                                        ' the global install type is not OnlyUpdate. In an
                                        ' update-only run the dependency keeps its state.
                                        If selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller AndAlso _
                                        PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUpdate Then
                                            If Not _countOnly Then
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.ToggleUpdate")
                                                    CommonFunction.PrintLog("------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then")
                                                End If

                                                If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                                    dependItem.Selected = False
                                                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                        CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                                    End If
                                                Else
                                                    ' dependency item is already the newer one: do NOT uncheck the item
                                                    If dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger Then
                                                        ' dependency item is a NEWER version of the same product: "Checked" state should be kept and "Grayed" must be unset!
                                                        ' go on, since this "dependency item" was created SPECIALLY to cover this case. [leanFIX]
                                                    Else
                                                        ' A SameVersion dependency is unchecked only when it
                                                        ' is plainly Checked. The Else branch also receives
                                                        ' SameVersion dependencies in a grey state, and
                                                        ' other version types such as NotInstalled.
                                                        If dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion AndAlso dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked Then
                                                            dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                            dependItem.Selected = False
                                                        Else
                                                            '   the other case is: dependItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Smaller
                                                            '   there's an older version of product on local machine: uncheck/unselect it!
                                                            If selectedItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.Bigger Then
                                                                ' An owner with a Bigger version type greys the
                                                                ' dependency. Any other owner leaves it plain
                                                                ' Unchecked.
                                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                                            Else
                                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                            End If
                                                            dependItem.Selected = False
                                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                                CommonFunction.PrintLog("------Else")
                                                            End If
                                                        End If
                                                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                            CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            ' The owner's subject entry is removed in count-only
                                            ' mode as well.
                                            dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        End If

                                    ' ToggleAlways unchecks the dependency for every owner,
                                    ' whatever the versions, and greys it when the owner is
                                    ' GreyChecked.
                                    Case RsEnums.DependencyType.ToggleAlways
                                        If Not _countOnly Then
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.ToggleAlways")
                                                CommonFunction.PrintLog("------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then")
                                            End If
                                            If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                                dependItem.Selected = False
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                                                End If
                                            Else
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                dependItem.Selected = False
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("------Else")
                                                    CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                End If
                                            End If
                                        End If
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                    Case RsEnums.DependencyType.Dependend, RsEnums.DependencyType.Dependend2 'hier wenn haken setzen bei ner abhängigkeit
                                        ' Dependend and Dependend2 test the dependency's version
                                        ' type, whereas the DependendForce Cases below test the
                                        ' owner's. A dependency already at SameVersion is neither
                                        ' checked nor recorded.
                                        If dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                            If Not _countOnly Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                                dependItem.Selected = True
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-----RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.Dependend2")
                                                    CommonFunction.PrintLog("-------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then")
                                                    CommonFunction.PrintLog("--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode)
                                                End If
                                            End If

                                            dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                        End If

                                    Case RsEnums.DependencyType.DependendForce, RsEnums.DependencyType.DependendForce2
                                        ' DependendForce and DependendForce2 give GreyChecked,
                                        ' while DependendForce3 below gives plain Checked. Both
                                        ' add the owner as a subject, also in count-only mode.
                                        If selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                            If Not _countOnly Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                                dependItem.Selected = True
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.DependForce, RsEnums.SetupDependenceType.DependForce2")
                                                    CommonFunction.PrintLog("------if selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion then")
                                                    CommonFunction.PrintLog("--------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyChecked Productcode: " & dependItem.SSFCode)
                                                End If
                                            End If
                                            dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                        End If

                                    Case RsEnums.DependencyType.DependendForce3
                                        If selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                            If Not _countOnly Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                                dependItem.Selected = True
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.DependForce3")
                                                    CommonFunction.PrintLog("------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then")
                                                    CommonFunction.PrintLog("--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode)
                                                End If

                                            End If
                                            dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                        End If

                                    Case RsEnums.DependencyType.DependendUncheck
                                        ' DependendUncheck unchecks the dependency when neither it
                                        ' nor the owner is at SameVersion and the owner is not
                                        ' Smaller. With the owner at SameVersion, an already
                                        ' unselected dependency is only reset to plain Unchecked.
                                        ' This Case never selects the dependency.
                                        If dependItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion AndAlso _
                                        selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.SameVersion AndAlso _
                                        selectedItem.VersionType <> SsfProducts2.SsfProductParams.InstallStatus.Smaller Then

                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("-----Case RsEnums.SetupDependenceType.DependUncheck")
                                                CommonFunction.PrintLog("------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then")
                                            End If

                                            dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                            dependItem.Selected = False
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                            End If
                                            dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        ElseIf selectedItem.VersionType = SsfProducts2.SsfProductParams.InstallStatus.SameVersion Then
                                            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                CommonFunction.PrintLog("------ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then")
                                            End If
                                            If Not dependItem.Selected Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                dependItem.Selected = False
                                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                                If PublicInstances.PCommandline.LogCheckBoxStatus Then
                                                    CommonFunction.PrintLog("-------If dependItem.Selected = False Then")
                                                    CommonFunction.PrintLog("--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode)
                                                End If
                                            End If
                                        End If
                                End Select
                            End If
                        End If
                    End If
                    Else
                        'prüfen nach DependenceTypeOtherTrue
                        dependItem.CheckBox = selectedItem.DependenceTypeOtherTrueCheckBox                                          'gespeichert ob checkobx aktiviert ist
                        ' The dependency takes the owner's stored state, and Selected is derived
                        ' from it, so GreyChecked or Checked mean selected. Subject lists are left
                        ' as they are.
                        dependItem.Selected = CheckDependenceTypeOtherTrueCheckBox(selectedItem.DependenceTypeOtherTrueCheckBox)
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("-Else")
                            CommonFunction.PrintLog("--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(dependItem.CheckBox) & " Productcode: " & dependItem.SSFCode)
                        End If

                    End If
                Else
                    ' Dependency without IsCheckTerm: greyed and unselected whatever its type or
                    ' version.
                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                    dependItem.Selected = False
                    If PublicInstances.PCommandline.LogCheckBoxStatus Then
                        CommonFunction.PrintLog("Else")
                        CommonFunction.PrintLog("-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode)
                    End If
                End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub
#End Region

#End Region
    ''' <summary>
    ''' Releases dependencies whose owners are all deselected. For each product with subject entries
    ''' or a lock owner, it collects the codes of owners that exist but are not selected, then
    ''' removes them. When no entry is left, the lock is cleared and the product becomes Unchecked
    ''' and unselected. Example: D with subjects A and B, A deselected and B selected, ends with
    ''' subject B and keeps its state. With B deselected too, D is unchecked and unlocked.
    ''' </summary>
    Private Sub CheckForLockedCheckboxApp()
        Dim productCode As String = String.Empty
        Dim dependeceItem As ISsfFile
        ' Codes are removed only after a product's list has been scanned, so that list stays
        ' unchanged while it is enumerated. The collection is created once for the whole call.
        Dim disabeledListProductCode As New List(Of String)


        Try
            If PublicInstances.PCommandline.LogCheckBoxStatus Then
                CommonFunction.PrintLogHeader("Class 'CheckBoxLogic' Function 'CheckForLockedCheckboxApp' is executed.")
            End If
            For Each dependeceItem In ListSsfFile.Items.Values()
                ' A product with a lock but no subject entries also qualifies and is unchecked at
                ' once. This releases locks left behind when UnCheckModus emptied the list.
                If dependeceItem.ListSubjectToAppProductCode.Count > 0 OrElse Not String.IsNullOrEmpty(dependeceItem.LockedCheckboxApp) Then
                    For Each productCode In dependeceItem.ListSubjectToAppProductCode.GetList
                        If ListSsfFile.Items.ContainsKey(productCode) Then
                            If Not ListSsfFile.Item(productCode).Selected Then
                                disabeledListProductCode.Add(productCode)
                            End If
                        End If
                    Next

                    If disabeledListProductCode.Count <> 0 Then
                        For Each productCode In disabeledListProductCode
                            dependeceItem.ListSubjectToAppProductCode.RemoveString(productCode)
                        Next
                    End If

                    ' Codes not found in ListSsfFile are never collected, so a product whose list
                    ' holds only such codes keeps its state.
                    If dependeceItem.ListSubjectToAppProductCode.Count = 0 Then
                        dependeceItem.LockedCheckboxApp = String.Empty
                        dependeceItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependeceItem.Selected = False
                        If PublicInstances.PCommandline.LogCheckBoxStatus Then
                            CommonFunction.PrintLog("Prodcode: " & dependeceItem.SSFCode)
                            CommonFunction.PrintLog("If .ListSubjectToAppProductCode.Count > 0 OrElse Not String.IsNullOrEmpty(.LockedCheckboxApp) Then")
                            CommonFunction.PrintLog("-If .ListSubjectToAppProductCode.Count = 0 Then")
                            CommonFunction.PrintLog("--Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked")
                        End If

                    End If
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
        End Try
    End Sub

End Class
End Namespace
