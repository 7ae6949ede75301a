' Propagates a check or uncheck of one selected item onto one dependent item, choosing the
' dependent's checkbox state, its Selected flag and its bookkeeping by dependency type. Both
' overrides look up the selected item by SelectedSSFCode and the dependent by _actualDependenceId
' in ListSsfFile, so those inherited values must be set for the pair before either runs.
' CheckModus records the link by adding the selected code to the dependent's
' ListSubjectToAppProductCode, setting LockedCheckboxApp or raising SharedCount. UnCheckModus
' removes those records and, in the counting cases, clears the dependent only once they run out.
' Exceptions are logged, not rethrown.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace UI
    ''' <summary>
    ''' Overrides the two hooks of CheckBoxLogic and holds no fields of its own; it works entirely
    ''' through inherited members and the two ISsfFile items they select.
    ''' </summary>
    Friend Class CheckBoxLogicPackage
        Inherits CheckBoxLogic

        ''' <summary>
        ''' Applies the effect of checking the selected item to the dependent item in three steps.
        ''' If IsCheckTerm is false, the dependent is greyed and deselected whatever the type. If
        ''' AlwaysLocked is true, every change is blocked unless the type is ToggleUpdate. Otherwise
        ''' the Select Case picks the new state. Most cases add the selected code to the dependent's
        ''' ListSubjectToAppProductCode, which UnCheckModus later reads to decide whether other
        ''' selected items still hold the dependent.
        ''' </summary>
        Protected Overrides Sub CheckModus()

            ' Any exception inside, whether from a lookup or from a Nothing item, ends the method
            ' in the Catch, and whatever changes were already made stay in place.
            Try

                ' SelectedSSFCode keys the item whose change is being propagated and
                ' _actualDependenceId keys the item being adjusted; the index is also echoed to
                ' the log below.
                Dim selectedItem As ISsfFile = ListSsfFile.Item(SelectedSSFCode)
                Dim dependItem As ISsfFile = ListSsfFile.Item(_actualDependenceId)

                ' The logging blocks only build text and call CommonFunction. No branch below
                ' reads them, so they can be reworded or removed without changing the checkbox
                ' outcome.
                If PCommandline.LogCheckBoxStatus Then
                    Dim textL As String = "Class 'CheckBoxLogic' Function 'CheckModus' is executed."
                    CommonFunction.PrintLogHeader(textL, False)
                    textL = "Prodcode: " & selectedItem.SSFCode
                    CommonFunction.PrintLog(textL, True)
                    textL = "Prodcode Dependence: " & dependItem.SSFCode & " Index: " & _actualDependenceId
                    CommonFunction.PrintLog(textL, True)
                    textL = "If dependItem.IsCheckTerm Then"
                    CommonFunction.PrintLog(textL, True)
                End If


                ' When the dependent is not a check term, it is forced to GreyUnchecked and
                ' deselected regardless of dependency type or AlwaysLocked, and nothing is
                ' recorded in its list or counts.
                If dependItem.IsCheckTerm Then
                    If PCommandline.LogCheckBoxStatus Then
                        Dim textL As String = "--If dependItem.AlwaysLocked = False orelse _actualSetupDependenceType = RsEnums.SetupDependenceType.ToggleUpdate Then"
                        CommonFunction.PrintLog(textL, True)
                    End If
                    ' An AlwaysLocked dependent keeps its current state for every type except
                    ' ToggleUpdate, which is let through to the Select Case.
                    If dependItem.AlwaysLocked = False OrElse _
                    _actualSetupDependenceType = RsEnums.DependencyType.ToggleUpdate Then
                        If PCommandline.LogCheckBoxStatus Then
                            Dim textL As String = "-----Select Case _actualSetupDependenceType"
                            CommonFunction.PrintLog(textL, True)
                        End If
                        Select Case _actualSetupDependenceType


                            ' Recommend checks and selects the dependent but records nothing.
                            ' UnCheckModus has no Recommend case, so the dependent stays checked
                            ' when the selected item is later unchecked.
                            Case RsEnums.DependencyType.Recommend
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                dependItem.Selected = True
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.Recommend"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If

                            ' Force leaves the dependent alone only when the selected item's
                            ' LockedCheckboxApp already equals the dependent's code, ignoring
                            ' case, so an item that is itself locked by the dependent does not
                            ' lock it back.
                            Case RsEnums.DependencyType.Force
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.Force"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "-----If Not String.Equals(selectedItem.LockedCheckboxApp, dependItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then"
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                If Not String.Equals(selectedItem.LockedCheckboxApp, dependItem.SSFCode, StringComparison.OrdinalIgnoreCase) Then
                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyChecked Productcode: " & dependItem.SSFCode
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                    dependItem.Selected = True
                                    ' Only the first forcing item becomes LockedCheckboxApp; later
                                    ' ones are just appended to the list. Example: A forces D,
                                    ' then B forces D, so LockedCheckboxApp is A and the list
                                    ' holds A and B; UnCheckModus treats A as the owner.
                                    If String.IsNullOrEmpty(dependItem.LockedCheckboxApp) Then
                                        dependItem.LockedCheckboxApp = selectedItem.SSFCode
                                    End If
                                    dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                End If

                            ' SetReset acts only on the transition to Checked: the counts on both
                            ' items rise by one and the link is recorded. An already checked
                            ' dependent is left as is, with no count change. Example: A then B
                            ' SetReset onto D gives D.SharedCount 1 and A.SharedCount 1,
                            ' B.SharedCount is unchanged, and D's list holds only A.
                            Case RsEnums.DependencyType.SetReset
                                If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then
                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                    dependItem.Selected = True
                                    dependItem.SharedCount += 1
                                    selectedItem.SharedCount += 1
                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "-----Case RsEnums.SetupDependenceType.SetReset"
                                        CommonFunction.PrintLog(textL, True)
                                        textL = "------If dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked Then"
                                        CommonFunction.PrintLog(textL, True)
                                        textL = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                    dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                                End If


                            ' UncheckGrey greys out and deselects the dependent but still records
                            ' the selected code, so the matching UnCheckModus case has a link to
                            ' remove.
                            Case RsEnums.DependencyType.UncheckGrey
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                dependItem.Selected = False
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case UNCHECKGREY"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)

                            ' Toggle is the one case that removes rather than adds the link. The
                            ' dependent is deselected in both branches and takes the grey state
                            ' only when the selected item itself shows GreyChecked.
                            Case RsEnums.DependencyType.Toggle
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.Toggle"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then"
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                If selectedItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                    dependItem.Selected = False
                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                Else
                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                    dependItem.Selected = False
                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "------Else"
                                        CommonFunction.PrintLog(textL, True)
                                        textL = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                End If
                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)


                            ' Dependend checks the dependent normally; the recorded code lets
                            ' UnCheckModus keep it checked while any other selected code is still
                            ' listed.
                            Case RsEnums.DependencyType.Dependend
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                dependItem.Selected = True
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----RsEnums.SetupDependenceType.Dependend, RsEnums.SetupDependenceType.Dependend2"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)

                            ' DependendForce differs from Dependend only in using GreyChecked.
                            ' Unlike Force, it sets no LockedCheckboxApp and applies no self-lock
                            ' test.
                            Case RsEnums.DependencyType.DependendForce
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked
                                dependItem.Selected = True
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.DependForce, RsEnums.SetupDependenceType.DependForce2"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------if selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion then"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyChecked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)

                            ' DependendForce3 sets the same plain Checked state as Dependend. The
                            ' two differ only on uncheck, where this type greys the dependent
                            ' without looking at the other listed codes.
                            Case RsEnums.DependencyType.DependendForce3
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked
                                dependItem.Selected = True
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.DependForce3"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------If selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion Then"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Checked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)

                            ' DependendUncheck clears and deselects the dependent while still
                            ' recording the link, so the dependent ends up unchecked with the
                            ' selected code in its list.
                            Case RsEnums.DependencyType.DependendUncheck

                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.DependUncheck"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------If dependItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.SameVersion And selectedItem.VersionType <> SsfProduct.InstallStatus.Smaller Then"
                                    CommonFunction.PrintLog(textL, True)
                                End If

                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                dependItem.Selected = False

                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                dependItem.ListSubjectToAppProductCode.Add(selectedItem.SSFCode)
                        End Select
                    End If

                Else
                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                    dependItem.Selected = False
                    If PCommandline.LogCheckBoxStatus Then
                        Dim textL As String = "Else"
                        CommonFunction.PrintLog(textL, True)
                        textL = "-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                        CommonFunction.PrintLog(textL, True)
                    End If
                End If


            Catch ex As System.Exception
                ' Errors are logged and swallowed, so the caller continues as if the update
                ' succeeded, even if, for example, CheckBox was set but the list was not yet
                ' appended.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reverses the effect of checking when the selected item is unchecked, using the same
        ''' lookups and IsCheckTerm rule as CheckModus, but here AlwaysLocked blocks every type,
        ''' ToggleUpdate included. Force, SetReset, Dependend and DependendUncheck remove the
        ''' selected code or lower SharedCount and clear the dependent only when nothing else holds
        ''' it. UncheckGrey, DependendForce and DependendForce3 clear it at once. Toggle, Recommend
        ''' and ToggleUpdate leave it unchanged.
        ''' </summary>
        Protected Overrides Sub UnCheckModus()

            Try

                Dim selectedItem As ISsfFile = ListSsfFile.Item(SelectedSSFCode)
                Dim dependItem As ISsfFile = ListSsfFile.Item(_actualDependenceId)

                If PCommandline.LogCheckBoxStatus Then
                    Dim textL As String = "Class 'CheckBoxLogic' Function 'UnCheckModus' is executed."
                    CommonFunction.PrintLogHeader(textL, False)
                    textL = "Prodcode: " & selectedItem.SSFCode
                    CommonFunction.PrintLog(textL, True)
                    textL = "Prodcode Dependence: " & dependItem.SSFCode & " Index: " & _actualDependenceId
                    CommonFunction.PrintLog(textL, True)
                    textL = "If dependItem.IsCheckTerm <> 0 Then"
                    CommonFunction.PrintLog(textL, True)
                End If

                ' A dependent that is not a check term is greyed and deselected here too, without
                ' touching its list or counts, so any codes CheckModus recorded stay in place.
                If dependItem.IsCheckTerm Then
                    If PCommandline.LogCheckBoxStatus Then
                        Dim textL As String = "--If dependItem.AlwaysLocked = False Then"
                        CommonFunction.PrintLog(textL, True)
                    End If
                    ' Unlike CheckModus, no dependency type gets past an AlwaysLocked dependent
                    ' here.
                    If dependItem.AlwaysLocked = False Then
                        If PCommandline.LogCheckBoxStatus Then
                            Dim textL As String = "-----Select Case _actualSetupDependenceType"
                            CommonFunction.PrintLog(textL, True)
                        End If
                        Select Case _actualSetupDependenceType

                            Case RsEnums.DependencyType.Force
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case FORCE"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "------If (Not dependItem.AlwaysInstall) AndAlso (dependItem.CheckBox <> RsEnums.CheckBoxStatus.Checked) Then"
                                    CommonFunction.PrintLog(textL, True)
                                End If
                                ' The Force branch is skipped when the dependent is AlwaysInstall
                                ' and currently Checked, so such an item keeps both its state and
                                ' its recorded codes.
                                If Not ((dependItem.AlwaysInstall) AndAlso (dependItem.CheckBox = RsEnums.CheckBoxStatus.Checked)) Then
                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "-------If dependItem.LockedCheckboxApp = String.Empty Then"
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                    ' With no lock owner, the selected code is removed, and the
                                    ' dependent is unchecked once no code remains, except that a
                                    ' GreyChecked dependent stays as it is.
                                    If dependItem.LockedCheckboxApp = String.Empty Then
                                        dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                        If PCommandline.LogCheckBoxStatus Then
                                            Dim textL As String = "--------If dependItem.ListSubjectToAppProductCode.Count = 0 Then"
                                            CommonFunction.PrintLog(textL, True)
                                        End If
                                        If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                                            If dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyChecked Then
                                                'do nothing
                                            Else
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                dependItem.Selected = False

                                                If PCommandline.LogCheckBoxStatus Then
                                                    Dim textL As String = "---------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode
                                                    CommonFunction.PrintLog(textL, True)
                                                End If
                                            End If
                                        End If

                                    Else

                                        ' Only the lock owner can release the dependent: its code
                                        ' is removed and, if the list is then empty, the dependent
                                        ' is unchecked. Example with StartModus false: A owns D
                                        ' and B also forced D, so the list holds A and B;
                                        ' unchecking B removes B in the Else branch, then
                                        ' unchecking A empties the list and unchecks D.
                                        ' LockedCheckboxApp is not reset here.
                                        If String.Equals(dependItem.LockedCheckboxApp, selectedItem.SSFCode, StringComparison.OrdinalIgnoreCase) Then
                                            dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                            If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                                dependItem.Selected = False

                                                If PCommandline.LogCheckBoxStatus Then
                                                    Dim textL As String = "--------If String.Equals(dependItem.LockedCheckboxApp, selectedItem.ProductCode, StringComparison.OrdinalIgnoreCase) Then"
                                                    CommonFunction.PrintLog(textL, True)
                                                    textL = "---------If dependItem.ListSubjectToAppProductCode.Count = 0 Then"
                                                    CommonFunction.PrintLog(textL, True)
                                                    textL = "----------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode
                                                    CommonFunction.PrintLog(textL, True)
                                                End If
                                            End If
                                        Else

                                            ' A non-owner's code is removed unless StartModus is
                                            ' set, in which case it stays listed; the dependent's
                                            ' state is not changed in this branch.
                                            If Not StartModus Then
                                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                            End If
                                        End If

                                    End If

                                End If

                            ' SetReset lowers both counts, never below zero, and clears each side
                            ' only when its own count is zero. A count already at zero stays zero
                            ' and still triggers the clearing. Example: after one SetReset check,
                            ' D.SharedCount and A.SharedCount are both 1; unchecking A brings both
                            ' to 0, so D is unchecked, and A too if A is a check term.
                            Case RsEnums.DependencyType.SetReset
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.SetReset"
                                    CommonFunction.PrintLog(textL, True)
                                End If

                                If dependItem.SharedCount > 0 Then
                                    dependItem.SharedCount -= 1
                                End If

                                If dependItem.SharedCount = 0 Then
                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                    dependItem.Selected = False

                                    dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "------If dependItem.SharedCount = 0 Then"
                                        CommonFunction.PrintLog(textL, True)
                                        textL = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & dependItem.SSFCode
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                End If

                                If selectedItem.SharedCount > 0 Then
                                    selectedItem.SharedCount -= 1
                                End If

                                If selectedItem.SharedCount = 0 Then
                                    If selectedItem.IsCheckTerm Then
                                        selectedItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                        selectedItem.Selected = False

                                        ' Removes the selected item's own code from its own list,
                                        ' the list that holds codes of items that linked to it as
                                        ' a dependent.
                                        selectedItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)

                                        If PCommandline.LogCheckBoxStatus Then
                                            Dim textL As String = "------If selectedItem.SharedCount = 0 Then"
                                            CommonFunction.PrintLog(textL, True)
                                            textL = "-------If selectedItem.IsCheckTerm Then"
                                            CommonFunction.PrintLog(textL, True)
                                            textL = "--------Change Checkbox Icon: RsEnums.CheckBoxStatus.Unchecked Productcode: " & selectedItem.SSFCode
                                            CommonFunction.PrintLog(textL, True)
                                        End If
                                    End If
                                End If

                            ' Toggle has nothing to undo on uncheck, because CheckModus already
                            ' cleared the dependent and removed the link.
                            Case RsEnums.DependencyType.Toggle


                            ' Both types release the dependent only when no other selected code
                            ' remains. Example: A and B are both Dependend on D, so the list holds
                            ' A and B; unchecking A leaves B and D stays as it is; unchecking B
                            ' empties the list and D turns GreyUnchecked rather than plain
                            ' Unchecked.
                            Case RsEnums.DependencyType.Dependend, RsEnums.DependencyType.DependendUncheck
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.Dependend"
                                    CommonFunction.PrintLog(textL, True)
                                End If

                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)

                                If dependItem.ListSubjectToAppProductCode.Count = 0 Then
                                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                    dependItem.Selected = False

                                    If PCommandline.LogCheckBoxStatus Then
                                        Dim textL As String = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                                        CommonFunction.PrintLog(textL, True)
                                    End If
                                End If


                            ' UncheckGrey returns the dependent to plain Unchecked and drops the
                            ' link, regardless of other listed codes.
                            Case RsEnums.DependencyType.UncheckGrey
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.UncheckGrey"
                                    CommonFunction.PrintLog(textL, True)
                                End If

                                dependItem.CheckBox = RsEnums.CheckBoxStatus.Unchecked
                                dependItem.Selected = False

                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If

                            ' DependendForce greys out the dependent as soon as any one selected
                            ' item is unchecked, even if other codes are still listed; only this
                            ' item's link is removed.
                            Case RsEnums.DependencyType.DependendForce
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.DependForce"
                                    CommonFunction.PrintLog(textL, True)
                                End If

                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                dependItem.Selected = False

                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)
                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If


                            ' Same outcome as DependendForce, although CheckModus gave this type a
                            ' plain Checked state rather than GreyChecked.
                            Case RsEnums.DependencyType.DependendForce3
                                dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                                dependItem.Selected = False

                                dependItem.ListSubjectToAppProductCode.RemoveString(selectedItem.SSFCode)

                                If PCommandline.LogCheckBoxStatus Then
                                    Dim textL As String = "-----Case RsEnums.SetupDependenceType.DependForce3"
                                    CommonFunction.PrintLog(textL, True)
                                    textL = "-------Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                                    CommonFunction.PrintLog(textL, True)
                                End If

                        End Select
                    End If

                Else

                    ' Same rule as in CheckModus, so a dependent that is not a check term ends
                    ' GreyUnchecked after either method.
                    dependItem.CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
                    dependItem.Selected = False
                    If PCommandline.LogCheckBoxStatus Then
                        Dim textL As String = "Else"
                        CommonFunction.PrintLog(textL, True)
                        textL = "-Change Checkbox Icon: RsEnums.CheckBoxStatus.GreyUnchecked Productcode: " & dependItem.SSFCode
                        CommonFunction.PrintLog(textL, True)

                    End If
                End If
            Catch ex As System.Exception
                ' As in CheckModus, the error is logged and swallowed, and any state already
                ' written before the exception is kept.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

    End Class

End Namespace
