Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances


Namespace ParameterFiles
''' <summary>
''' Works out checkbox states for the products in ListSsfFile. The current product, dependency,
''' dependence type, list index and count-only flag are kept in fields that the private helpers read
''' instead of taking parameters, so calls must not interleave, and every public method that sets
''' SelectedProduct leaves it set for later calls. Throughout, Selected is kept True exactly when
''' CheckBox is Checked or GreyChecked. Every method catches Exception and passes only its class and
''' method name to PrintLogError, so a failure leaves states partly updated rather than propagating.
''' </summary>
Friend NotInheritable Class CheckBoxLogic
  ''' <summary>
  ''' Product collection that every method reads, keyed by product code through Items, Item and
  ''' Exist. All reads happen inside each method's Try, so if this is Nothing each public method
  ''' only logs its error and changes nothing.
  ''' </summary>
  Public Property ListSsfFile() As ISsfFiles
  ''' <summary>
  ''' Key of the product that all private helpers work on through ListSsfFile.Item(SelectedProduct).
  ''' CheckSetupDependencies2, CheckDeInstallDependencies and GetActualProgramStatus(productCode)
  ''' set it. CheckSetupDependencies swaps it to each dependency during an isOneCall pass and then
  ''' puts it back. An empty value makes CheckSetupDependencies return without doing anything.
  ''' </summary>
  Public Property SelectedProduct() As String = String.Empty
  ''' <summary>
  ''' Read only in UnCheckModus's Force case. While it is True, a deselected product that does not
  ''' own the dependency's lock keeps its entry in that dependency's ListSubjectToAppProductCode.
  ''' </summary>
  Public Property StartModus() As Boolean = False
  ''' <summary>
  ''' This reflects the last product that HasSetupDepencies examined. After CheckSetupDependencies
  ''' with isOneCall it can belong to the last dependency visited, while SetupDependenciesCount is
  ''' restored to the original product's count.
  ''' </summary>
  Public ReadOnly Property ExistSetupDependencies() As Boolean
    Get
      Return _hasSetupDependencies
    End Get
  End Property
  ''' <summary>
  ''' Holds the ListSetupDependencies count that HasSetupDepencies last stored, or 0 when that
  ''' product had none. A key that is not in ListSsfFile leaves the previous product's count in
  ''' place.
  ''' </summary>
  Public ReadOnly Property SetupDependenciesCount() As Integer
    Get
      Return _setupDependenciesCount
    End Get
  End Property

  ''' <summary>
  ''' Backing field for ExistSetupDependencies. Only HasSetupDepencies writes it, so it stays False
  ''' until the first dependency walk reaches a known product.
  ''' </summary>
  Private _hasSetupDependencies As Boolean = False
  ''' <summary>
  ''' Count-only flag. Only CheckSetupDependencies2 writes it. CheckDeInstallDependencies does not
  ''' reset it, so after a count-only pass such as AllSubjectToAppCount, its CheckModus calls also
  ''' skip the guarded checkbox changes. Its UnCheckModus calls still run, because only
  ''' FindSetupDependencies checks this flag before calling UnCheckModus.
  ''' </summary>
  Private _countOnly As Boolean = False
  ''' <summary>
  ''' Key of the dependency now being handled, which CheckModus and UnCheckModus resolve with
  ''' ListSsfFile.Item. FindSetupDependencies stores it upper-cased. CheckDeInstallDependencies
  ''' stores the raw entry, the code resolved from a GUID, or empty when neither is found.
  ''' </summary>
  Private _actualSetupDependenceId As String = String.Empty
  ''' <summary>
  ''' Selects the Select Case branch in CheckModus and UnCheckModus. FindSetupDependencies sets it
  ''' from each dependency item that passes both additional checks. CheckDeInstallDependencies
  ''' always sets it to Force.
  ''' </summary>
  Private _actualSetupDependenceType As RsEnums.SetupDependenceType
  ''' <summary>
  ''' Scratch value for GetActualProgramStatus. It is reset to Unchecked at the start of each call,
  ''' and the three Check helpers then overwrite it in turn.
  ''' </summary>
  Private _checkBoxStatus As RsEnums.CheckBoxStatus
  ''' <summary>
  ''' Upper bound for the FindSetupDependencies loop. It is separate from the list's live Count so
  ''' that CheckSetupDependencies can save it before the isOneCall recursion and restore it
  ''' afterwards.
  ''' </summary>
  Private _setupDependenciesCount As Integer = 0
  ''' <summary>
  ''' Index into SelectedProduct's ListSetupDependencies. The three CheckAdditional helpers read it
  ''' in place of a parameter. It is only correct while FindSetupDependencies's loop runs; at any
  ''' other time it still holds the last index of the last product walked.
  ''' </summary>
  Private _setupDependenciesCounter As Integer = 0

  ''' <summary>
  ''' Count-only pass over every product. It rebuilds ListSubjectToAppProductCode and skips most
  ''' checkbox changes. SelectedProduct is left at the last product that was enumerated, and
  ''' _countOnly stays True afterwards.
  ''' </summary>
  Public Sub AllSubjectToAppCount()
    Dim strBuffer As String
    Try
      ' Subject lists are rebuilt from scratch in each pass instead of being added to what an
      ' earlier pass left.
      Call ResetListSubjectToAppProdCode()
      ' Each product becomes SelectedProduct in turn. isOneCall is False, so only each product's
      ' direct dependencies are walked and not their dependencies' own lists.
      For Each issfProduct As ISsfFile In ListSsfFile.Items.Values
        ' isOnlyCount True sets _countOnly, which stays set after this loop until the next
        ' CheckSetupDependencies2 call.
        Call CheckSetupDependencies2(issfProduct.ProductCode, True, False)
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "AllSubjectToAppCount", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Full pass over every product with count-only off, so CheckModus and UnCheckModus apply their
  ''' checkbox changes. Each product is walked once with its Selected value at the moment it is
  ''' reached. A change that a later product makes to an earlier one is not walked again in this
  ''' pass.
  ''' </summary>
  Public Sub CheckAllSetupDependencies()
    Dim strBuffer As String
    Try
      ' Subject lists are cleared first, so afterwards they hold only what this pass's Add calls
      ' recorded.
      Call ResetListSubjectToAppProdCode()
      For Each issfProduct As ISsfFile In ListSsfFile.Items.Values
        Call CheckSetupDependencies2(issfProduct.ProductCode, False, False)
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckAllSetupDependencies", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Same pass as CheckAllSetupDependencies, except that products are filtered by InstallTyp
  ''' against the install type. Count-only is always off here.
  ''' </summary>
  Public Sub CheckAllSetupDependencies2(ByRef installType As RsEnums.InstallType)
    Dim typeOfProd As Int16 = 0
    Try
      Call ResetListSubjectToAppProdCode()
      ' Example: UpdateInstallation gives typeOfProd 2, so products with InstallTyp 2 or 0 are
      ' walked. Any other install type gives 1, so InstallTyp 1 or 0 is walked. Products with
      ' other InstallTyp values are never visited.
      If installType = RsEnums.InstallType.UpdateInstallation Then
        typeOfProd = 2
      Else
        typeOfProd = 1
      End If
      For Each ssfProduct As ISsfFile In ListSsfFile.Items.Values
        ' InstallTyp 0 products are checked in both modes, 2 only for an update installation and 1
        ' otherwise. installType is only read.
        If ssfProduct.InstallTyp = typeOfProd OrElse ssfProduct.InstallTyp = 0 Then
          Call CheckSetupDependencies2(ssfProduct.ProductCode, False, False)
        End If
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckAllSetupDependencies2", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Applies the product's ListComponentToDeinstall entries as Force dependencies. CheckModus runs
  ''' for each entry when the product is selected, and UnCheckModus runs otherwise. Unlike
  ''' FindSetupDependencies, this does not run the additional requirement checks, HasSetupDepencies
  ''' or CheckForLockedCheckboxApp. mainTemplateData is used only to turn a GUID entry into a
  ''' product code.
  ''' </summary>
  Public Sub CheckDeInstallDependencies(ByVal productCode As String, ByVal mainTemplateData As MainTemplateData)
    Try
      ' SelectedProduct stays set to this product after the call. The logging line below already
      ' reads it from ListSsfFile.
      SelectedProduct = productCode
      ' A fixed Force type sends every entry through the Force case. CheckModus then grey-checks
      ' the entry and records this product as a subject and possible lock owner, and UnCheckModus
      ' releases it by the same owner rules.
      _actualSetupDependenceType = RsEnums.SetupDependenceType.Force
      Dim strBuffer As String = "Check " & ListSsfFile.Item(SelectedProduct).ProductCode & " ComponentToDeinstallCount " & ListSsfFile.Item(SelectedProduct).ListComponentToDeinstall.Count.ToString
      Call PrintLog(strBuffer)
      ' An empty list does nothing beyond the log line above.
      If ListSsfFile.Item(SelectedProduct).ListComponentToDeinstall.Count > 0 Then
        For Each strComponenToDeinstallGuid As String In ListSsfFile.Item(SelectedProduct).ListComponentToDeinstall.GetList
          ' Each entry is first tried as a ListSsfFile key exactly as written, with no
          ' upper-casing.
          _actualSetupDependenceId = strComponenToDeinstallGuid
          ' An entry may be a ListSsfFile key or a GUID that SsfProducts maps to a product code.
          ' Entries that resolve to neither are skipped.
          If Not ListSsfFile.Exist(_actualSetupDependenceId) Then
            ' Test whether the ComponenToDeinstallGuid is a ProductCode
            strBuffer = "Find not " & _actualSetupDependenceId
            Call PrintLog(strBuffer)
            ' The GUID lookup result is checked again with Exist. A code that still cannot be
            ' found is cleared below, so that entry is skipped.
            _actualSetupDependenceId = mainTemplateData.SsfMain.SsfProducts.GetProductCodefromGuid(_actualSetupDependenceId)
            If ListSsfFile.Exist(_actualSetupDependenceId) Then
              strBuffer = "Find " & _actualSetupDependenceId
              Call PrintLog(strBuffer)
            Else
              _actualSetupDependenceId = String.Empty
            End If
          End If
          ' CheckModus and UnCheckModus handle each entry as a Force dependency.
          If Not String.IsNullOrEmpty(_actualSetupDependenceId) Then
            ' The branch is chosen for each entry from the product's Selected value at that
            ' moment.
            If ListSsfFile.Item(SelectedProduct).Selected = True Then
              Call CheckModus()
            Else
              Call UnCheckModus()
            End If
          End If
        Next
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckDeInstallDependencies", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Main dependency walk for SelectedProduct, in this order: CheckTerms, HasSetupDepencies to set
  ''' the loop bound, then FindSetupDependencies. With isOneCall True, each direct dependency gets
  ''' its own full walk, and then the original product is walked again. The ByRef parameter is only
  ''' read.
  ''' </summary>
  Public Sub CheckSetupDependencies(Optional ByRef isOneCall As Boolean = False)
    Dim actSetupDependenceCount As Integer = 0
    Dim selectedProductBefore As String = String.Empty
    Try
      ' With no product chosen, nothing runs, and the count fields keep their previous values.
      If Not String.IsNullOrEmpty(SelectedProduct) Then
        ' CheckTerms runs before the dependencies are walked. A selected product whose IsCheckTerm
        ' is False is deselected here, so FindSetupDependencies then takes its UnCheckModus branch
        ' for every dependency instead of CheckModus.
        Call CheckTerms()
        ' False for an unknown key or an empty dependency list. Either way no dependency is
        ' touched.
        If HasSetupDepencies() Then
          Call FindSetupDependencies()
          If isOneCall = True Then
            ' The original count and key are saved before the recursion below overwrites both
            ' shared fields.
            actSetupDependenceCount = _setupDependenciesCount
            selectedProductBefore = SelectedProduct
            ' The bound comes from the local copy, because each recursive call resets
            ' _setupDependenciesCount to the visited dependency's own count, which is 0 when that
            ' dependency has none. The recursion goes only one level deep because isOneCall is
            ' passed as False.
            For actDependence As Integer = 0 To actSetupDependenceCount - 1
              ' Example: A depends on [B, C]. SelectedProduct becomes B and B gets a full walk,
              ' including CheckTerms and its own dependencies; then the same happens for C. The
              ' code is used as written, without the upper-casing that FindSetupDependencies
              ' applies, and Exist decides whether that dependency is visited.
              SelectedProduct = ListSsfFile.Item(selectedProductBefore).ListSetupDependencies.Item(actDependence).ProductCode
              If ListSsfFile.Exist(SelectedProduct) Then
                Call CheckSetupDependencies(False)
              End If
            Next
            ' The recursive calls below overwrite SelectedProduct and, through HasSetupDepencies,
            ' _setupDependenciesCount. Both must be restored here, because the final
            ' FindSetupDependencies does not call HasSetupDepencies again and would otherwise loop
            ' over the last dependency's count instead of this product's.
            SelectedProduct = selectedProductBefore
            _setupDependenciesCount = actSetupDependenceCount
            ' This runs a second time for the original product so that its rules are applied last,
            ' after the dependency-level passes above may have changed the same checkboxes and the
            ' shared _actualSetupDependenceId, _actualSetupDependenceType and
            ' _setupDependenciesCounter fields.
            Call FindSetupDependencies()
          End If
        End If
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckSetupDependencies", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Wrapper that sets the count-only flag and SelectedProduct, then runs CheckSetupDependencies.
  ''' Both values remain after the call. Both ByRef flags are only read.
  ''' </summary>
  Public Sub CheckSetupDependencies2(ByVal selectedKey As String, Optional ByRef isOnlyCount As Boolean = False _
                                   , Optional ByRef isOneCall As Boolean = False)
    Try
      ' _countOnly stays set after this call until the next call here. It stops only some checkbox
      ' changes: UnCheckModus is skipped and most CheckModus cases only record
      ' ListSubjectToAppProductCode. CheckTerms, the ElseIf greying in FindSetupDependencies, the
      ' non-case branches of CheckModus, its DependUncheck cases and CheckForLockedCheckboxApp
      ' still change checkboxes.
      _countOnly = isOnlyCount
      SelectedProduct = selectedKey
      CheckSetupDependencies(isOneCall)
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckSetupDependencies2", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Computes a default checkbox state from the product's DoGrayChkBox, DoGrayChkBoxSel,
  ''' AlwaysInstall and VersionType alone. It reads neither Selected nor any dependency, and it
  ''' writes nothing back to the product.
  ''' </summary>
  Public Function GetActualProgramStatus() As RsEnums.CheckBoxStatus
    Try
      ' The order sets precedence, with the last matching check winning. Example: DoGrayChkBox
      ' True and DoGrayChkBoxSel False gives GreyUnchecked, but AlwaysInstall True or VersionType
      ' Smaller then turns it into GreyChecked. A helper that fails logs the error and leaves the
      ' status as it was.
      _checkBoxStatus = RsEnums.CheckBoxStatus.Unchecked
      ' Grey flags are applied first, so the two checks below can still turn the result into
      ' GreyChecked.
      Call CheckDoGrayCheckBox()
      Call CheckAlwaysInstall()
      ' Last check: a Smaller VersionType forces GreyChecked whatever came before.
      Call CheckNewerVersionIsInstalled()
      Return _checkBoxStatus
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "GetActualProgramStatus", "", Nothing)
      ' Falls back to plain Unchecked when reading the product fails.
      Return RsEnums.CheckBoxStatus.Unchecked
    End Try
  End Function

  ''' <summary>
  ''' Overload that picks the product by key before computing its status.
  ''' </summary>
  Public Function GetActualProgramStatus(ByVal productCode As String) As RsEnums.CheckBoxStatus
    Try
      ' This changes SelectedProduct for every later call that relies on it.
      SelectedProduct = productCode
      Return GetActualProgramStatus()
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "GetActualProgramStatus", "", Nothing)
      Return RsEnums.CheckBoxStatus.Unchecked
    End Try
  End Function

  ''' <summary>
  ''' Empties every product's subject list. It leaves CheckBox, Selected and LockedCheckboxApp as
  ''' they are. A product that keeps a LockedCheckboxApp with an empty list is cleared and unchecked
  ''' by the next CheckForLockedCheckboxApp sweep, unless a forcer has added itself back before
  ''' then.
  ''' </summary>
  Public Sub ResetListSubjectToAppProdCode()
    Try
      For Each issfProduct As ISsfFile In ListSsfFile.Items.Values
        issfProduct.ListSubjectToAppProductCode.Clear()
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "ResetListSubjectToAppProdCode", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Sets every visible product to Checked with Selected True, or to Unchecked with Selected False.
  ''' SharedCount and LockedCheckboxApp are left as they are.
  ''' </summary>
  Public Sub SetAllCheckBox(ByVal value As Boolean)
    Dim strBuffer As String
    Try
      ' Every log block in this class is gated by the command-line flag LogCheckBoxStatus and has
      ' no effect on state.
      If PCommandline.LogCheckBoxStatus Then
        strBuffer = "Class 'CheckBoxLogic' Function 'SetAllCheckBox' is executed."
        Call CommonFunction.PrintLogHeader(strBuffer)
      End If
      For Each issfProduct As ISsfFile In ListSsfFile.Items.Values
        ' Hidden products keep their state, and no dependency logic runs here, so locks and
        ' subject lists are not updated.
        If issfProduct.Visible = True Then
          If PCommandline.LogCheckBoxStatus Then
            strBuffer = "Prodcode: " & issfProduct.ProductCode
            Call CommonFunction.PrintLog(strBuffer)
            strBuffer = "If issfProduct.Visible Then"
            Call CommonFunction.PrintLog(strBuffer)
          End If
          If value Then
            issfProduct.CheckBox = RsEnums.CheckBoxStatus.Checked
            issfProduct.Selected = True
            If PCommandline.LogCheckBoxStatus Then
              strBuffer = "-if value Then"
              Call CommonFunction.PrintLog(strBuffer)
              strBuffer = "--Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked"
              Call CommonFunction.PrintLog(strBuffer)
            End If
          Else
            issfProduct.CheckBox = RsEnums.CheckBoxStatus.Unchecked
            issfProduct.Selected = False
            If PCommandline.LogCheckBoxStatus Then
              strBuffer = "-If value Then Else"
              Call CommonFunction.PrintLog(strBuffer)
              strBuffer = "--Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked"
              Call CommonFunction.PrintLog(strBuffer)
            End If
          End If
        End If
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "SetAllCheckBox", "", Nothing)
    End Try
  End Sub

#Region "Private Functions"

  ''' <summary>
  ''' Evaluates the OR list of the dependency at _setupDependenciesCounter. It returns True for an
  ''' empty list, otherwise True when any listed product is not at SameVersion. UnCheckModus and the
  ''' ElseIf path of FindSetupDependencies use it.
  ''' </summary>
  Private Function CheckAdditionalOrInstalled() As Boolean
    Dim retVal As Boolean
    Dim actAdditionalReqCode As String = String.Empty
    Dim retBool1 As Boolean = True
    Dim retBool2 As Boolean = False
    Dim dependItem As SsfSetupDependenciesItem
    Try
      ' The dependency is chosen by the shared index field, not by a parameter. An index outside
      ' the list ends in the Catch, which returns False.
      dependItem = ListSsfFile.Item(SelectedProduct).ListSetupDependencies.Item(_setupDependenciesCounter)
      ' Empty entries and codes missing from ListSsfFile never set retBool2, so a list made up
      ' only of these returns False.
      For Each actAdditionalReqCode In dependItem.AdditionalRequirementOrList.GetList
        If Not String.IsNullOrEmpty(actAdditionalReqCode) Then
          If ListSsfFile.Items.ContainsKey(actAdditionalReqCode) Then
            If Not ListSsfFile.Item(actAdditionalReqCode).VersionType = SsfProduct.InstallStatus.SameVersion Then
              retBool2 = True
            End If
          End If
        End If
      Next
      ' With no OR entries the dependency counts as satisfied. Otherwise at least one listed
      ' product in ListSsfFile must differ from SameVersion. Example: {A SameVersion, B
      ' NotInstalled} gives True, {A SameVersion, B SameVersion} gives False, and only unknown
      ' codes give False.
      If dependItem.AdditionalRequirementOrList.Count > 0 Then
        retVal = retBool2
      Else
        retVal = retBool1
      End If
      Return retVal
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckAdditionalOrInstalled", "", Nothing)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Returns False at the first listed product that is selected, at SameVersion or Smaller, and
  ''' True otherwise. A lookup failure also returns False. It reads the dependency at
  ''' _setupDependenciesCounter.
  ''' </summary>
  Private Function CheckAdditionalNoAction() As Boolean
    Dim actAdditionalReqCode As String = String.Empty
    Dim dependItem As SsfSetupDependenciesItem
    Try
      ' Same shared-index lookup as the other CheckAdditional helpers, so FindSetupDependencies
      ' must set _setupDependenciesCounter first.
      dependItem = ListSsfFile.Item(SelectedProduct).ListSetupDependencies.Item(_setupDependenciesCounter)
      For Each actAdditionalReqCode In dependItem.AdditionalNoActionList.GetList
        If Not String.IsNullOrEmpty(actAdditionalReqCode) Then
          If ListSsfFile.Items.ContainsKey(actAdditionalReqCode) Then
            ' Any listed product that is selected, already at SameVersion or Smaller blocks the
            ' dependency action. Unknown codes are ignored. An empty list, or one with only
            ' ignored entries, returns True.
            If ListSsfFile.Item(actAdditionalReqCode).Selected = True OrElse ListSsfFile.Item(actAdditionalReqCode).VersionType = SsfProduct.InstallStatus.SameVersion OrElse ListSsfFile.Item(actAdditionalReqCode).VersionType = SsfProduct.InstallStatus.Smaller Then
              Return False
            End If
          End If
        Else
          ' Empty entries reach this branch, so the logged code is always empty.
          Dim strBuffer As String = "Product '" & ListSsfFile.Item(SelectedProduct).ProductCode & "' has not a valid additional NoAction '" & actAdditionalReqCode & "'"
          Call PrintLog(strBuffer)
        End If
      Next
      Return True
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckAdditionalNoAction", "", Nothing)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' All-of check over the dependency's AdditionalRequirementList. The first listed product that is
  ''' neither selected nor at SameVersion stops the loop with False.
  ''' </summary>
  Private Function CheckAdditionalRequirements() As Boolean
    Dim actAdditionalReqCode As String = String.Empty
    Dim dependItem As SsfSetupDependenciesItem
    Try
      dependItem = ListSsfFile.Item(SelectedProduct).ListSetupDependencies.Item(_setupDependenciesCounter)
      For Each actAdditionalReqCode In dependItem.AdditionalRequirementList.GetList
        If Not String.IsNullOrEmpty(actAdditionalReqCode) Then
          If ListSsfFile.Items.ContainsKey(actAdditionalReqCode) Then
            ' Every listed product in ListSsfFile must be selected or already at SameVersion.
            ' Unknown codes are only logged and do not fail the check, empty entries are skipped
            ' silently, and an empty list returns True.
            If ListSsfFile.Item(actAdditionalReqCode).Selected Or ListSsfFile.Item(actAdditionalReqCode).VersionType = SsfProduct.InstallStatus.SameVersion Then
            Else
              ' One unmet requirement is enough. The remaining entries are not examined.
              Return False
            End If
          Else
            Dim strBuffer As String = "Warning! Product '" & ListSsfFile.Item(SelectedProduct).ProductCode & "' has not a valid additional requirement '" & actAdditionalReqCode & "'"
            Call PrintLog(strBuffer)
          End If
        End If
      Next
      ' Reached when every known entry passed, when there are no entries, or when all entries were
      ' empty or unknown.
      Return True
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckAdditionalRequirements", "", Nothing)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Only raises the status to GreyChecked. AlwaysInstall False leaves whatever CheckDoGrayCheckBox
  ''' set.
  ''' </summary>
  Private Sub CheckAlwaysInstall()
    Try
      If ListSsfFile.Item(SelectedProduct).AlwaysInstall = True Then
        _checkBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckAlwaysInstall", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Converts a checkbox state to the matching Selected value. CheckModus uses it when it copies
  ''' DependenceTypeOtherTrueCheckBox onto a dependency.
  ''' </summary>
  Private Function CheckDependenceTypeOtherTrueCheckBox(ByRef checkBoxStatus As RsEnums.CheckBoxStatus) As Boolean
    Try
      ' Checked and GreyChecked map to True, everything else to False, which matches the
      ' Selected/CheckBox pairing used everywhere else. The argument is only read.
      Select Case checkBoxStatus
        Case RsEnums.CheckBoxStatus.GreyChecked : Return True
        Case RsEnums.CheckBoxStatus.Unchecked : Return False
        Case RsEnums.CheckBoxStatus.Checked : Return True
        Case RsEnums.CheckBoxStatus.GreyUnchecked : Return False
        Case Else : Return False
      End Select
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckDependenceTypeOtherTrueCheckBox", "", Nothing)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' DoGrayChkBox True picks GreyChecked or GreyUnchecked from DoGrayChkBoxSel. DoGrayChkBox False
  ''' leaves the status unchanged.
  ''' </summary>
  Private Sub CheckDoGrayCheckBox()
    Try
      If ListSsfFile.Item(SelectedProduct).DoGrayChkBox = True AndAlso ListSsfFile.Item(SelectedProduct).DoGrayChkBoxSel = True Then
        _checkBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
      ElseIf ListSsfFile.Item(SelectedProduct).DoGrayChkBox = True AndAlso ListSsfFile.Item(SelectedProduct).DoGrayChkBoxSel = False Then
        _checkBoxStatus = RsEnums.CheckBoxStatus.GreyUnchecked
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckDoGrayCheckBox", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Sweeps every product after each dependency step. It removes subject codes of products that are
  ''' no longer selected and releases any product whose subject list ends up empty. This is the only
  ''' place that clears LockedCheckboxApp.
  ''' </summary>
  Private Sub CheckForLockedCheckboxApp()
    Dim actLockedCheckboxApp As String = String.Empty
    Dim listSubjectToApp As List(Of String)
    Dim listRemove As New List(Of String)
    Dim issfProduct As ISsfFile
    Dim strBuffer As String
    Try
      If PCommandline.LogCheckBoxStatus Then
        strBuffer = "Class 'CheckBoxLogic' Function 'CheckForLockedCheckboxApp' is executed."
        Call CommonFunction.PrintLogHeader(strBuffer)
      End If
      For Each issfProduct In ListSsfFile.Items.Values
        With issfProduct
          ' Only products that have a subject or a lock owner are examined. All others keep their
          ' state.
          If .ListSubjectToAppProductCode.Count > 0 OrElse Not String.IsNullOrEmpty(.LockedCheckboxApp) Then
            ' Codes are only collected here and removed after the loop, so the list is not changed
            ' while it is being enumerated.
            For Each actLockedCheckboxApp In .ListSubjectToAppProductCode.GetList
              ' Subject codes that are not in ListSsfFile are never removed, so they keep their
              ' dependency locked.
              If ListSsfFile.Items.ContainsKey(actLockedCheckboxApp) Then
                ' A subject counts as gone only when it is in ListSsfFile and not selected.
                If ListSsfFile.Item(actLockedCheckboxApp).Selected = False Then
                  listRemove.Add(actLockedCheckboxApp)
                End If
              End If
            Next
            ' listRemove is not cleared between products, so codes found for earlier products are
            ' also removed from later lists. Each of those codes belongs to an unselected product,
            ' which is the same result the later product's own check would give.
            If listRemove.Count <> 0 Then
              For Each actLockedCheckboxApp In listRemove
                .ListSubjectToAppProductCode.RemoveString(actLockedCheckboxApp)
              Next
            End If
            ' Example: B.LockedCheckboxApp is A and B's list is {A}. Once A is deselected, A is
            ' removed, the list is empty, and B loses its owner and becomes Unchecked with
            ' Selected False, even if B had been checked directly.
            If .ListSubjectToAppProductCode.Count = 0 Then
              .LockedCheckboxApp = String.Empty
              .CheckBox = RsEnums.CheckBoxStatus.Unchecked
              .Selected = False
              If PCommandline.LogCheckBoxStatus Then
                strBuffer = "Prodcode: " & .ProductCode
                Call CommonFunction.PrintLog(strBuffer)
                strBuffer = "If .ListSubjectToAppProductCode.Count > 0 OrElse Not String.IsNullOrEmpty(.LockedCheckboxApp) Then"
                Call CommonFunction.PrintLog(strBuffer)
                strBuffer = "-If .ListSubjectToAppProductCode.Count = 0 Then"
                Call CommonFunction.PrintLog(strBuffer)
                strBuffer = "--Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked"
                Call CommonFunction.PrintLog(strBuffer)
              End If
            End If
          End If
        End With
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckForLockedCheckboxApp", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Runs when SelectedProduct is selected and sets the state of the dependency
  ''' _actualSetupDependenceId. The gates are, in order: the dependency's terms,
  ''' DependenceTypeOtherTrue, AlwaysLocked, SameVersion and the Smaller greying. After these, the
  ''' Select Case applies the dependence type and records or removes the selected product in the
  ''' dependency's subject list.
  ''' </summary>
  Private Sub CheckModus()
    Dim strBuffer As String
    Try
      ' Both products are resolved once. Every change below goes through these two references to
      ' ListSsfFile's items.
      Dim selectedItem As ISsfFile = ListSsfFile.Item(SelectedProduct)
      Dim dependItem As ISsfFile = ListSsfFile.Item(_actualSetupDependenceId)
      If PCommandline.LogCheckBoxStatus Then
        strBuffer = "Class 'CheckBoxLogic' Function 'CheckModus' is executed."
        Call CommonFunction.PrintLogHeader(strBuffer)
        strBuffer = "Prodcode: " & selectedItem.ProductCode
        Call CommonFunction.PrintLog(strBuffer)
        strBuffer = "Prodcode Dependence: " & dependItem.ProductCode & " Index: " & _actualSetupDependenceId
        Call CommonFunction.PrintLog(strBuffer)
        strBuffer = "If dependItem.IsCheckTerm Then"
        Call CommonFunction.PrintLog(strBuffer)
      End If
      ' Terms not accepted sends control to the final Else, which greys the dependency.
      If dependItem.IsCheckTerm Then
        If PCommandline.LogCheckBoxStatus Then
          strBuffer = "-If selectedItem.DependenceTypeOtherTrue Then"
          Call CommonFunction.PrintLog(strBuffer)
        End If
        ' False sends control to the Else branch that copies DependenceTypeOtherTrueCheckBox. The
        ' dependence type is not evaluated on that path.
        If selectedItem.DependenceTypeOtherTrue Then
          If PCommandline.LogCheckBoxStatus Then
            strBuffer = "--If dependItem.AlwaysLocked = False orelse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then"
            Call CommonFunction.PrintLog(strBuffer)
          End If
          ' ToggleUpdate dependencies are processed even when AlwaysLocked or already at
          ' SameVersion. Every other type leaves such dependencies untouched. UnCheckModus applies
          ' the AlwaysLocked exclusion without this exception.
          If dependItem.AlwaysLocked = False OrElse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then
            If PCommandline.LogCheckBoxStatus Then
              strBuffer = "---dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion Orelse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then"
              Call CommonFunction.PrintLog(strBuffer)
            End If
            ' A dependency already at SameVersion is left alone unless the type is ToggleUpdate.
            If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion OrElse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then
              If PCommandline.LogCheckBoxStatus Then
                strBuffer = "----dependItem.VersionType = SsfProduct.InstallStatus.Smaller AndAlso dependItem.InstallOverNewerVersion = False Then"
                Call CommonFunction.PrintLog(strBuffer)
              End If
              ' A Smaller dependency without InstallOverNewerVersion is greyed out and the
              ' dependence type is not evaluated at all.
              If dependItem.VersionType = SsfProduct.InstallStatus.Smaller AndAlso dependItem.InstallOverNewerVersion = False Then
                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                dependItem.Selected = False
                If PCommandline.LogCheckBoxStatus Then
                  strBuffer = "-----Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                  Call CommonFunction.PrintLog(strBuffer)
                End If
              Else
                ' A non-empty DependenceTypeOther checks the dependency first. The Select Case
                ' below may still override that.
                If Not String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then
                  If PCommandline.LogCheckBoxStatus Then
                    strBuffer = "-----If Not String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then"
                    Call CommonFunction.PrintLog(strBuffer)
                  End If
                  dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                  dependItem.Selected = True
                  If PCommandline.LogCheckBoxStatus Then
                    strBuffer = "-----Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.ProductCode
                    Call CommonFunction.PrintLog(strBuffer)
                  End If
                End If
                If PCommandline.LogCheckBoxStatus Then
                  strBuffer = "-----Select Case _actualSetupDependenceType"
                  Call CommonFunction.PrintLog(strBuffer)
                End If
                ' A dependence type that has no case here keeps whatever the DependenceTypeOther
                ' step above set.
                Select Case _actualSetupDependenceType
                  Case RsEnums.SetupDependenceType.Recommend
                    ' Recommend checks the dependency but never records a subject, so
                    ' CheckForLockedCheckboxApp never releases it on this product's account.
                    If _countOnly = False Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                      dependItem.Selected = True
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.Recommend"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  Case RsEnums.SetupDependenceType.Force
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.Force"
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "-----If Not String.Equals(selectedItem.LockedCheckboxApp, dependItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    ' Skipped when the dependency is the product that locked the selected one.
                    ' Example: A locks B (B.LockedCheckboxApp = A) and B also force-depends on A,
                    ' so A is not locked back by B and a pair never locks each other.
                    If Not String.Equals(selectedItem.LockedCheckboxApp, dependItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then
                      If _countOnly = False Then
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyChecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                        dependItem.Selected = True
                        ' The first product to force the dependency becomes its lock owner and
                        ' later forcers do not replace it. Every forcer, including the owner, is
                        ' still added to ListSubjectToAppProductCode, even in count-only mode.
                        If String.IsNullOrEmpty(dependItem.LockedCheckboxApp) Then
                          dependItem.LockedCheckboxApp = selectedItem.ProductCode
                        End If
                      End If
                      ' This is outside the _countOnly guard, so a count-only pass still records
                      ' the forcer.
                      dependItem.ListSubjectToAppProductCode.Add(selectedItem.ProductCode)
                    End If
                  Case RsEnums.SetupDependenceType.SetReset
                    ' Counts are raised only when the dependency is not already Checked. Example:
                    ' A is selected with SetReset on C, so C becomes Checked and C.SharedCount and
                    ' A.SharedCount both go 0 to 1. If B later selects with SetReset on C, C is
                    ' already Checked and no count changes.
                    If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then
                      If _countOnly = False Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                        dependItem.Selected = True
                        dependItem.SharedCount += 1
                        selectedItem.SharedCount += 1
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.SetReset"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                      ' Runs only inside the not-Checked test, so a later SetReset selector
                      ' finding the dependency already Checked is not recorded as a subject.
                      dependItem.ListSubjectToAppProductCode.Add(selectedItem.ProductCode)
                    End If
                  ' UncheckGrey greys the dependency and records the selected product as a
                  ' subject. When that product is later deselected, the CheckForLockedCheckboxApp
                  ' sweep sets the dependency to Unchecked once its list is empty.
                  Case RsEnums.SetupDependenceType.UncheckGrey
                    If _countOnly = False Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case UNCHECKGREY"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                    dependItem.ListSubjectToAppProductCode.Add(selectedItem.ProductCode)
                  Case RsEnums.SetupDependenceType.Toggle, RsEnums.SetupDependenceType.ToggleForce
                    ' Selecting a product that is not already at SameVersion clears the
                    ' dependency, greyed when the selected product itself is GreyChecked. It also
                    ' stops being a subject of this product.
                    If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then
                      If _countOnly = False Then
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.Toggle"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then"
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                          dependItem.Selected = False
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        Else
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                          dependItem.Selected = False
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "------Else"
                            Call CommonFunction.PrintLog(strBuffer)
                            strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        End If
                      End If
                      ' Removal happens even in count-only mode, so the subject list reflects the
                      ' toggle either way.
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                    End If
                  Case RsEnums.SetupDependenceType.ToggleUpdate
                    ' Nothing happens when the selected product is Smaller or this is an update
                    ' installation.
                    If selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller AndAlso PublicVariable.PInstallType <> RsEnums.InstallType.UpdateInstallation Then
                      If _countOnly = False Then
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.ToggleUpdate"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then"
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        ' When the selected product is GreyChecked, the dependency is greyed as
                        ' well. Otherwise it is handled by its own VersionType below.
                        If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                          dependItem.Selected = False
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        Else
                          ' A Bigger dependency is left exactly as it is. The two branches below
                          ' set the same state and differ only in logging.
                          If dependItem.VersionType = SsfProduct.InstallStatus.Bigger Then
                          Else
                            If dependItem.VersionType = SsfProduct.InstallStatus.SameVersion AndAlso dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked Then
                              dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                              dependItem.Selected = False
                            Else
                              dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                              dependItem.Selected = False
                              If PCommandline.LogCheckBoxStatus Then
                                strBuffer = "------Else"
                                Call CommonFunction.PrintLog(strBuffer)
                              End If
                            End If
                            If PCommandline.LogCheckBoxStatus Then
                              strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                              Call CommonFunction.PrintLog(strBuffer)
                            End If
                          End If
                        End If
                      End If
                      ' The selected product stops being a subject of the dependency whenever the
                      ' outer condition held, whatever the checkbox branch did.
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                    End If
                  ' No version test: every ToggleAlways selection clears the dependency, greyed
                  ' when the selected product is GreyChecked, and drops it as a subject, even in
                  ' count-only mode.
                  Case RsEnums.SetupDependenceType.ToggleAlways
                    If _countOnly = False Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.ToggleAlways"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                        dependItem.Selected = False
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      Else
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependItem.Selected = False
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "------Else"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                    End If
                    dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                  ' Both types check a dependency that is not at SameVersion and record the
                  ' selected product as a subject. A SameVersion dependency is left unchanged and
                  ' not recorded.
                  Case RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.Dependend2
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then
                      If _countOnly = False Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                        dependItem.Selected = True
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.Dependend2"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                      dependItem.ListSubjectToAppProductCode.Add(selectedItem.ProductCode)
                    End If
                  Case RsEnums.SetupDependenceType.DependUncheck
                    ' The DependUncheck cases are not guarded by _countOnly and change checkboxes
                    ' in count-only passes too.
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.DependUncheck"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                      dependItem.Selected = False
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                    ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      ' Example: the selected product is at SameVersion and the dependency is
                      ' unselected. It is set to plain Unchecked and loses this product as a
                      ' subject. A dependency that is selected keeps both its state and its
                      ' subject entry.
                      If Not dependItem.Selected Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependItem.Selected = False
                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-------If dependItem.Selected = False Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                    End If
                  ' Same conditions as DependUncheck, except that a dependency showing Checked is
                  ' never changed, so only GreyChecked or unchecked dependencies are cleared.
                  Case RsEnums.SetupDependenceType.DependUncheck2
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.DependUncheck2"
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "------selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Andalso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      ' A dependency that shows Checked is left as it is, which is where
                      ' DependUncheck2 differs from DependUncheck.
                      If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependItem.Selected = False
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      End If
                    ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------ElseIf dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      ' Both the Checked state and Selected are tested here, so a GreyChecked
                      ' dependency, which is Selected, is also kept.
                      If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked AndAlso Not dependItem.Selected Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependItem.Selected = False
                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "--------If dependItem.Selected = False Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                    End If
                  ' Same as DependUncheck2, plus a third branch: a selected product at Smaller
                  ' clears the dependency without any test on its state.
                  Case RsEnums.SetupDependenceType.DependUncheck3
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.DependUncheck3"
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependItem.Selected = False
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      End If
                    ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then
                        If Not dependItem.Selected Then
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                          dependItem.Selected = False
                          dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "--------If dependItem.Selected = False Then"
                            Call CommonFunction.PrintLog(strBuffer)
                            strBuffer = "---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        End If
                      End If
                    ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.Smaller Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.Smaller Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      ' Example: the selected product is Smaller and the dependency is
                      ' GreyChecked. The dependency still becomes Unchecked with Selected False
                      ' and loses this subject.
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  Case RsEnums.SetupDependenceType.DependForce, RsEnums.SetupDependenceType.DependForce2
                    ' Both force types grey-check, so the dependency is locked while the selected
                    ' product is not at SameVersion. DependForce3 below checks it without greying,
                    ' so it stays changeable.
                    If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then
                      If _countOnly = False Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                        dependItem.Selected = True
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.DependForce, RsEnums.SetupDependenceType.DependForce2"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------if selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyChecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                      dependItem.ListSubjectToAppProductCode.Add(selectedItem.ProductCode)
                    End If
                  ' Checks, without greying, a dependency of any selected product that is not at
                  ' SameVersion, and records that product as a subject.
                  Case RsEnums.SetupDependenceType.DependForce3
                    If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then
                      If _countOnly = False Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                        dependItem.Selected = True
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.DependForce3"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                      dependItem.ListSubjectToAppProductCode.Add(selectedItem.ProductCode)
                    End If
                End Select
              End If
            End If
          End If
        Else
          ' Without DependenceTypeOtherTrue, the dependency copies the selected product's
          ' DependenceTypeOtherTrueCheckBox and Selected is derived from it.
          dependItem.CheckBox = selectedItem.DependenceTypeOtherTrueCheckBox
          ' Selected follows the copied state through CheckDependenceTypeOtherTrueCheckBox, so the
          ' Selected/CheckBox pairing still holds.
          dependItem.Selected = CheckDependenceTypeOtherTrueCheckBox(selectedItem.DependenceTypeOtherTrueCheckBox)
          If PCommandline.LogCheckBoxStatus Then
            strBuffer = "-Else"
            Call CommonFunction.PrintLog(strBuffer)
            strBuffer = "--Change Checkbox Icon: " & EnumFunctions.GetStringCheckBoxStatus(dependItem.CheckBox) & " Productcode: " & dependItem.ProductCode
            Call CommonFunction.PrintLog(strBuffer)
          End If
        End If
      Else
        ' A dependency whose terms are not accepted is always greyed out, whatever the dependence
        ' type.
        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
        dependItem.Selected = False
        If PCommandline.LogCheckBoxStatus Then
          strBuffer = "Else"
          Call CommonFunction.PrintLog(strBuffer)
          strBuffer = "-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
          Call CommonFunction.PrintLog(strBuffer)
        End If
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckModus", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Only raises the status to GreyChecked for a product whose VersionType is Smaller. Any other
  ''' value keeps the earlier result.
  ''' </summary>
  Private Sub CheckNewerVersionIsInstalled()
    Try
      If ListSsfFile.Item(SelectedProduct).VersionType = SsfProduct.InstallStatus.Smaller Then
        _checkBoxStatus = RsEnums.CheckBoxStatus.GreyChecked
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckNewerVersionIsInstalled", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Greys only SelectedProduct, and only when it is in the list, its terms are not accepted and it
  ''' is currently selected.
  ''' </summary>
  Private Sub CheckTerms()
    Try
      If ListSsfFile.Exist(SelectedProduct) = True AndAlso ListSsfFile.Item(SelectedProduct).IsCheckTerm = False Then
        Call SetGrayUnCheckStatus(SelectedProduct)
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "CheckTerms", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Walks SelectedProduct's dependencies by index. A dependency that passes both additional checks
  ''' goes to CheckModus or UnCheckModus, followed by a lock sweep. Otherwise, under the ElseIf
  ''' conditions, it is greyed directly. Every helper reads the shared index and id fields that this
  ''' loop sets.
  ''' </summary>
  Private Sub FindSetupDependencies()
    Dim strBuffer As String
    Dim setupDependencie As SsfSetupDependenciesItem
    Try
      If PCommandline.LogCheckBoxStatus Then
        strBuffer = "Class 'CheckBoxLogic' Function 'FindSetupDependencies' is executed."
        Call CommonFunction.PrintLogHeader(strBuffer)
      End If
      ' The bound is _setupDependenciesCount as set by HasSetupDepencies (or restored by
      ' CheckSetupDependencies), not the list's current Count. A count of 0 does nothing.
      For i As Integer = 0 To _setupDependenciesCount - 1
        ' The CheckAdditional helpers read this field rather than taking the index, so it must be
        ' set before they run.
        _setupDependenciesCounter = i
        setupDependencie = ListSsfFile.Item(SelectedProduct).ListSetupDependencies.Item(_setupDependenciesCounter)
        ' ListSsfFile keys are looked up in upper case here. A dependency whose code is not in the
        ' list is skipped silently.
        _actualSetupDependenceId = setupDependencie.ProductCode.ToUpperInvariant
        ' A dependency code that is missing from ListSsfFile skips both branches and the lock
        ' sweep for this index.
        If ListSsfFile.Items.ContainsKey(_actualSetupDependenceId) Then
          ' AndAlso skips the NoAction check when the requirements already failed. The ElseIf
          ' below then evaluates NoAction itself.
          If CheckAdditionalRequirements() AndAlso CheckAdditionalNoAction() Then
            ' In this loop _actualSetupDependenceType is set only on this path. The ElseIf path uses
            ' whatever value an earlier pass left.
            _actualSetupDependenceType = setupDependencie.DependenceType
            ' Selected is read again for each dependency. The sweep after an earlier dependency
            ' can unselect SelectedProduct when its own lock holders are gone, which sends its
            ' later dependencies to UnCheckModus.
            If ListSsfFile.Item(SelectedProduct).Selected = True Then
              Call CheckModus()
            Else
              ' In count-only mode, dependencies of an unselected product are not visited, so they
              ' record no subjects.
              If _countOnly = False Then
                Call UnCheckModus()
              End If
            End If
            ' This runs after every single dependency and sweeps all products. A product whose
            ' only lock-holders were just deselected is released at once, before the next
            ' dependency of the same product is evaluated.
            Call CheckForLockedCheckboxApp()
          ElseIf CheckAdditionalOrInstalled() AndAlso CheckAdditionalNoAction() AndAlso Not ListSsfFile.Item(_actualSetupDependenceId).AlwaysLocked Then
            ' Reached when the requirements or NoAction failed. If the OR list is satisfied,
            ' NoAction passes and the dependency is not AlwaysLocked, it is greyed whatever
            ' Selected or _countOnly say, and no lock sweep follows. Example: a required product
            ' is neither selected nor at SameVersion, there is no OR list and there are no
            ' blockers, so the dependency becomes GreyUnchecked.
            ListSsfFile.Item(_actualSetupDependenceId).CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
            ListSsfFile.Item(_actualSetupDependenceId).Selected = False
            If PCommandline.LogCheckBoxStatus Then
              strBuffer = "Prodcode: " & ListSsfFile.Item(_actualSetupDependenceId).ProductCode
              Call CommonFunction.PrintLog(strBuffer)
              strBuffer = "If CheckAdditionalOrInstalled Then"
              Call CommonFunction.PrintLog(strBuffer)
              strBuffer = "-If Not .Item(m_strActualSetupDepIndex).AlwaysLocked Then"
              Call CommonFunction.PrintLog(strBuffer)
              strBuffer = "--Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked"
              Call CommonFunction.PrintLog(strBuffer)
            End If
          End If
        End If
      Next
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "FindSetupDependencies", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Reads the dependency count of SelectedProduct into the shared fields and returns whether it is
  ''' non-zero. CheckSetupDependencies uses the result to decide whether to walk.
  ''' </summary>
  Private Function HasSetupDepencies() As Boolean
    Try
      If ListSsfFile.Exist(SelectedProduct) = True Then
        If ListSsfFile.Item(SelectedProduct).ListSetupDependencies.Count <> 0 Then
          ' This count, not the live list, bounds FindSetupDependencies until the next call here
          ' or the restore in CheckSetupDependencies.
          _setupDependenciesCount = ListSsfFile.Item(SelectedProduct).ListSetupDependencies.Count
          _hasSetupDependencies = True
          Return _hasSetupDependencies
        Else
          ' Both fields are reset explicitly so that a product without dependencies does not
          ' inherit the previous product's count.
          _setupDependenciesCount = 0
          _hasSetupDependencies = False
          Return _hasSetupDependencies
        End If
      Else
        ' For a product not in the list, _setupDependenciesCount and _hasSetupDependencies keep
        ' their values from the previous product.
        Return False
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "HasSetupDepencies", "", Nothing)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Greys a selected product and deselects it. The ByRef code is only read.
  ''' </summary>
  Private Sub SetGrayUnCheckStatus(ByRef strProductCode As String)
    Try
      ' Only a selected product is changed. An unselected one keeps its current checkbox,
      ' including a plain Unchecked.
      If ListSsfFile.Item(strProductCode).Selected = True Then
        ListSsfFile.Item(strProductCode).CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
        ListSsfFile.Item(strProductCode).Selected = False
        ' When called from CheckTerms, strProductCode equals SelectedProduct, so this removes the
        ' product from its own subject list.
        ListSsfFile.Item(strProductCode).ListSubjectToAppProductCode.RemoveString(SelectedProduct)
        If PCommandline.LogCheckBoxStatus Then
          Dim strBuffer As String = "Prodcode: " & strProductCode
          Call CommonFunction.PrintLog(strBuffer)
          strBuffer = "-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked"
          Call CommonFunction.PrintLog(strBuffer)
        End If
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "SetGrayUnCheckStatus", "", Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Runs when SelectedProduct is not selected: from FindSetupDependencies outside count-only mode,
  ''' or from CheckDeInstallDependencies. It releases or greys the dependency through the same gates
  ''' as CheckModus, except that AlwaysLocked blocks every type here, ToggleUpdate included.
  ''' </summary>
  Private Sub UnCheckModus()
    Try
      Dim strBuffer As String
      ' Same lookups as CheckModus, and the same shared id and type fields select what happens.
      Dim selectedItem As ISsfFile = ListSsfFile.Item(SelectedProduct)
      Dim dependItem As ISsfFile = ListSsfFile.Item(_actualSetupDependenceId)

      If PCommandline.LogCheckBoxStatus Then
        strBuffer = "Class 'CheckBoxLogic' Function 'UnCheckModus' is executed."
        Call CommonFunction.PrintLogHeader(strBuffer)
        strBuffer = "Prodcode: " & selectedItem.ProductCode
        Call CommonFunction.PrintLog(strBuffer)
        strBuffer = "Prodcode Dependence: " & dependItem.ProductCode & " Index: " & _actualSetupDependenceId
        Call CommonFunction.PrintLog(strBuffer)
        strBuffer = "If dependItem.IsCheckTerm <> 0 Then"
        Call CommonFunction.PrintLog(strBuffer)
      End If
      ' Terms not accepted greys the dependency in the final Else, the same as CheckModus.
      If dependItem.IsCheckTerm Then
        If PCommandline.LogCheckBoxStatus Then
          strBuffer = "-If selectedItem.DependenceTypeOtherTrue Then"
          Call CommonFunction.PrintLog(strBuffer)
        End If
        If selectedItem.DependenceTypeOtherTrue Then
          If PCommandline.LogCheckBoxStatus Then
            strBuffer = "--If dependItem.AlwaysLocked = False Then"
            Call CommonFunction.PrintLog(strBuffer)
          End If
          ' An AlwaysLocked dependency is never changed on deselection, whatever the type.
          If dependItem.AlwaysLocked = False Then
            If PCommandline.LogCheckBoxStatus Then
              strBuffer = "---If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion  OrElse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then"
              Call CommonFunction.PrintLog(strBuffer)
            End If
            ' A dependency at SameVersion is skipped unless the type is ToggleUpdate, mirroring
            ' CheckModus.
            If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion OrElse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then
              If PCommandline.LogCheckBoxStatus Then
                strBuffer = "----If dependItem.VersionType = SsfProduct.InstallStatus.Smaller AndAlso dependItem.InstallOverNewerVersion = False Then"
                Call CommonFunction.PrintLog(strBuffer)
              End If
              ' Same Smaller greying as CheckModus. The Select Case is skipped for such a
              ' dependency.
              If dependItem.VersionType = SsfProduct.InstallStatus.Smaller AndAlso dependItem.InstallOverNewerVersion = False Then
                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                dependItem.Selected = False
                If PCommandline.LogCheckBoxStatus Then
                  strBuffer = "-----Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                  Call CommonFunction.PrintLog(strBuffer)
                End If
              Else
                If PCommandline.LogCheckBoxStatus Then
                  strBuffer = "-----ot String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then"
                  Call CommonFunction.PrintLog(strBuffer)
                End If
                ' Deselecting with a non-empty DependenceTypeOther greys the dependency first, and
                ' the Select Case below may still change it.
                If Not String.IsNullOrEmpty(selectedItem.DependenceTypeOther) Then
                  dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                  dependItem.Selected = False
                  If PCommandline.LogCheckBoxStatus Then
                    strBuffer = "-----Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                    Call CommonFunction.PrintLog(strBuffer)
                  End If
                End If
                If PCommandline.LogCheckBoxStatus Then
                  strBuffer = "-----Select Case _actualSetupDependenceType"
                  Call CommonFunction.PrintLog(strBuffer)
                End If
                ' Each case decides whether the deselected product's claim was the last one
                ' holding the dependency.
                Select Case _actualSetupDependenceType
                  Case RsEnums.SetupDependenceType.Force
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case FORCE"
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "------If (Not dependItem.AlwaysInstall) AndAlso (dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked) Then"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    ' A dependency the user checked directly (Checked rather than the GreyChecked
                    ' that Force sets) or one marked AlwaysInstall is left alone.
                    If (Not dependItem.AlwaysInstall) AndAlso (dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked) Then
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-------If dependItem.LockedCheckboxApp = String.Empty Then"
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                      ' With no lock owner, this product is removed as a subject, and the
                      ' dependency is unchecked only once no other forcer remains.
                      If dependItem.LockedCheckboxApp = String.Empty Then
                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "--------If dependItem.ListSubjectToAppProductCode.Count = 0 Then"
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        ' Example: the subject list is {A, C} with no owner. Deselecting A leaves
                        ' {C}, so the dependency stays. Deselecting C later empties the list and
                        ' sets it to Unchecked.
                        If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                          dependItem.Selected = False
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        End If
                      Else
                        ' The owner is releasing the dependency. LockedCheckboxApp is not cleared
                        ' here; CheckForLockedCheckboxApp clears it once the subject list is
                        ' empty.
                        If String.Equals(dependItem.LockedCheckboxApp, selectedItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then
                          dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                          ' The owner's release unchecks only when no other forcer remains in the
                          ' list.
                          If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                            dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                            dependItem.Selected = False
                            If PCommandline.LogCheckBoxStatus Then
                              strBuffer = "--------If String.Equals(dependItem.LockedCheckboxApp, selectedItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then"
                              Call CommonFunction.PrintLog(strBuffer)
                              strBuffer = "---------If dependItem.ListSubjectToAppProductCode.Count = 0 Then"
                              Call CommonFunction.PrintLog(strBuffer)
                              strBuffer = "----------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                              Call CommonFunction.PrintLog(strBuffer)
                            End If
                          End If
                        Else
                          ' A non-owner withdraws from the subject list only outside StartModus.
                          ' The dependency stays locked by its owner either way.
                          If StartModus = False Then
                            dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                          End If
                        End If
                      End If
                    End If
                  Case RsEnums.SetupDependenceType.SetReset
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.SetReset"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    ' Both counts are decremented without going below 0. Example: C.SharedCount 1
                    ' becomes 0, so C is unchecked. A count already at 0 stays 0 and still
                    ' unchecks. The dependency is only touched by a product whose own count
                    ' shows that it raised a SetReset count.
                    If selectedItem.SharedCount > 0 Then
                      ' The dependency's count is lowered only while above 0, so repeated
                      ' deselection never drives it negative.
                      If dependItem.SharedCount > 0 Then
                        dependItem.SharedCount -= 1
                      End If
                      If dependItem.SharedCount = 0 Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        dependItem.Selected = False
                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "------If dependItem.SharedCount = 0 Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                    End If
                    If selectedItem.SharedCount > 0 Then
                      selectedItem.SharedCount -= 1
                    End If
                    ' The selected product's own count reaching 0 also clears it and removes its
                    ' own code from its subject list.
                    If selectedItem.SharedCount = 0 Then
                      ' The selected product is cleared on its own count reaching 0 only when its
                      ' terms are accepted. Otherwise CheckTerms has already greyed it.
                      If selectedItem.IsCheckTerm Then
                        selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                        selectedItem.Selected = False
                        selectedItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "------If selectedItem.SharedCount = 0 Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------If selectedItem.IsCheckTerm Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & selectedItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                    End If
                  Case RsEnums.SetupDependenceType.Toggle
                    ' Toggle and ToggleForce act on deselection only when the selected product is
                    ' at SameVersion. ToggleUpdate below acts only when it is Smaller.
                    If selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.Toggle"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------If selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  ' Deselecting acts only when the selected product is Smaller. The dependency is
                  ' then greyed and loses this subject.
                  Case RsEnums.SetupDependenceType.ToggleUpdate
                    If selectedItem.VersionType = SsfProduct.InstallStatus.Smaller Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.ToggleUpdate"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------If selectedItem.VersionType = SsfProduct.InstallStatus.Smaller Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  ' Like Toggle when the selected product is at SameVersion. Otherwise a
                  ' NotInstalled dependency is checked instead, and no subject is recorded for it.
                  Case RsEnums.SetupDependenceType.ToggleForce
                    If selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.ToggleForce"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------If selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    Else
                      ' Deselecting a product that is not at SameVersion checks a NotInstalled
                      ' dependency, so one of the pair stays selected.
                      If dependItem.VersionType = SsfProduct.InstallStatus.NotInstalled Then
                        dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                        dependItem.Selected = True
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.ToggleForce"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------If selectedItem.VersionType = SsfProduct.InstallStatus.NotInstalled Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.ProductCode
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                      End If
                    End If
                  ' Four types share one rule: grey the dependency when neither product is at
                  ' SameVersion, the selected product is not Smaller and the OR list is satisfied.
                  ' Otherwise, when the selected product is at SameVersion, plain-uncheck a
                  ' dependency that is not selected.
                  Case RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.DependUncheck, RsEnums.SetupDependenceType.DependUncheck2, RsEnums.SetupDependenceType.DependUncheck3
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.DependUncheck, RsEnums.SetupDependenceType.DependUncheck2, RsEnums.SetupDependenceType.DependUncheck3"
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "-------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller and selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then"
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "---------dependItem.VersionType=" & CStr(CInt(dependItem.VersionType))
                      Call CommonFunction.PrintLog(strBuffer)
                      strBuffer = "---------selectedItem.VersionType=" & CStr(CInt(selectedItem.VersionType))
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    ' CheckAdditionalOrInstalled reads SelectedProduct's dependency at
                    ' _setupDependenciesCounter. It describes this dependency only when called
                    ' from the FindSetupDependencies loop; from CheckDeInstallDependencies the
                    ' index belongs to an earlier pass, and a failed lookup makes it return False.
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller AndAlso CheckAdditionalOrInstalled() Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion AndAlso Not dependItem.Selected Then
                      ' Only an unselected dependency is reset here. A dependency that is still
                      ' selected keeps its state and its subject entry.
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------ElseIf selectedItem.VersionType = SsfProduct.InstallStatus.SameVersion Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------If dependItem.Selected = False Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  ' Same greying condition as the shared case above, but with no SameVersion
                  ' fallback, so in every other case the dependency is left unchanged.
                  Case RsEnums.SetupDependenceType.Dependend2
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.Dependend2"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller AndAlso CheckAdditionalOrInstalled() Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------Change Checkbox Icon: sEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  ' DependForce and UncheckGrey release on deselection by greying under the same
                  ' four conditions as the Dependend group.
                  Case RsEnums.SetupDependenceType.DependForce, RsEnums.SetupDependenceType.UncheckGrey
                    If PCommandline.LogCheckBoxStatus Then
                      strBuffer = "-----Case RsEnums.SetupDependenceType.DependForce, RsEnums.SetupDependenceType.UncheckGrey"
                      Call CommonFunction.PrintLog(strBuffer)
                    End If
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller AndAlso CheckAdditionalOrInstalled() Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                  ' Unlike DependForce, the dependency is released only after its last subject is
                  ' removed, so other forcers keep it as it is.
                  Case RsEnums.SetupDependenceType.DependForce2
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller AndAlso CheckAdditionalOrInstalled() Then
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      ' A dependency still forced by other products stays as it is. Once the last
                      ' forcer is gone, it is plain Unchecked if the selected product shows
                      ' Unchecked and greyed otherwise.
                      If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                        If PCommandline.LogCheckBoxStatus Then
                          strBuffer = "-----Case RsEnums.SetupDependenceType.DependForce2"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "-------If dependItem.ListSubjectToAppProductCode.Count = -1 Then"
                          Call CommonFunction.PrintLog(strBuffer)
                          strBuffer = "--------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked Then"
                          Call CommonFunction.PrintLog(strBuffer)
                        End If
                        If selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked Then
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        Else
                          dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                          If PCommandline.LogCheckBoxStatus Then
                            strBuffer = "--------Else"
                            Call CommonFunction.PrintLog(strBuffer)
                            strBuffer = "---------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                            Call CommonFunction.PrintLog(strBuffer)
                          End If
                        End If
                        ' Selected is cleared here only when no forcer remains, and together with
                        ' either checkbox state above.
                        dependItem.Selected = False
                      End If
                    End If
                  ' Same greying rule as DependForce, applied to the type that CheckModus checks
                  ' without greying.
                  Case RsEnums.SetupDependenceType.DependForce3
                    If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion _
                    AndAlso selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller AndAlso CheckAdditionalOrInstalled() Then
                      dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                      dependItem.Selected = False
                      dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.ProductCode)
                      If PCommandline.LogCheckBoxStatus Then
                        strBuffer = "-----Case RsEnums.SetupDependenceType.DependForce3"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller And CheckAdditionalOrInstalled Then"
                        Call CommonFunction.PrintLog(strBuffer)
                        strBuffer = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
                        Call CommonFunction.PrintLog(strBuffer)
                      End If
                    End If
                End Select
              End If
            End If
          End If
        Else
          ' Unlike CheckModus, which copies DependenceTypeOtherTrueCheckBox, deselection always
          ' greys the dependency here.
          dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
          dependItem.Selected = False
          If PCommandline.LogCheckBoxStatus Then
            strBuffer = "-Else"
            Call CommonFunction.PrintLog(strBuffer)
            strBuffer = "--Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
            Call CommonFunction.PrintLog(strBuffer)
          End If
        End If
      Else
        ' Reached when the dependency's terms are not accepted. It is greyed and deselected
        ' whatever the dependence type.
        dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
        dependItem.Selected = False
        If PCommandline.LogCheckBoxStatus Then
          strBuffer = "Else"
          Call CommonFunction.PrintLog(strBuffer)
          strBuffer = "-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.ProductCode
          Call CommonFunction.PrintLog(strBuffer)
        End If
      End If
    Catch ex As Exception
      Call PrintLogError("CheckBoxLogic", "UnCheckModus", "", Nothing)
    End Try
  End Sub

#End Region

End Class
End Namespace
