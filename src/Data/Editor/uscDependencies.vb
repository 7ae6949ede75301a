Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace Data.Editor
''' <summary>
''' Dependencies of the selected SSF code with their terms (Dependencies and DependencyTerms).
''' The additional dependency is chosen in AddDepEditor.
''' </summary>
Public Class uscDependencies
    ' Please DO NOT change the Enum order to be compatible with the ColumnHeader definitions!
    Private Enum ListViewDependenciesColumns
        ''' <summary>
        ''' FillDependenciesView adds the subitems in this same order, with Sequence as the item
        ''' text at index 0, and the selection handler reads the row Id from index Id (5); a new
        ''' column has to go in all three places.
        ''' </summary>
        Sequence = 0
        Command = 1
        TargetSSFCode = 2
        AdditionalType = 3
        AdditionalSSFCode = 4
        Id = 5
    End Enum

#Region "Events"
    ''' <summary>
    ''' Raised by SetEditMode with True on entering and False on leaving edit mode, after this
    ''' control has locked or unlocked its own fields.
    ''' </summary>
    Public Event EditMode(ByVal value As Boolean)
    ''' <summary>
    ''' Raised after a save or a delete has changed the Dependencies or DependencyTerms rows.
    ''' </summary>
    Public Event SaveRows()
#End Region

#Region "Properties"
    ''' <summary>
    ''' Source of all rows shown and written; while it is Nothing, FillDependenciesView shows
    ''' nothing and CanEdit refuses New, Edit and Delete.
    ''' </summary>
    Public Property BundleXmlAdapter As BundleXmlAdapter
    ''' <summary>
    ''' Goes unquoted into the filter "SSFCodeId=" &amp; value and is written into each new
    ''' Dependencies row; an empty value makes CanEdit refuse editing.
    ''' </summary>
    Public Property SSFCodeId As String = String.Empty
    ''' <summary>
    ''' Id of the selected Dependencies row; empty while a new one is entered.
    ''' </summary>
    Public Property DependencyId As String = String.Empty
    ''' <summary>
    ''' Set only through DisableControls, so it follows the lock state of the fields.
    ''' </summary>
    Public Property IsEditMode As Boolean
    ''' <summary>
    ''' True while the host's SSF code list changes its selection.
    ''' </summary>
    Public Property IsListViewSSFCodesAction As Boolean
    ''' <summary>
    ''' List view of the active SSF code list; its codes are offered as target codes.
    ''' </summary>
    Public Property ListViewSSFCodes As ListView
#End Region

#Region "Public functions"
    ''' <summary>
    ''' Clears the dependency view and the input fields.
    ''' </summary>
    Public Sub ResetControls()
        ' ShowDependency(Nothing) also empties DependencyId, so Edit and Delete refuse until a row
        ' is selected again.
        ListViewDependencies.Items.Clear()
        ShowDependency(Nothing)
    End Sub

    ''' <summary>
    ''' Empties the list of target codes before ListViewSSFCodes is switched; the view of the
    ''' selected code stays.
    ''' </summary>
    Public Sub ClearAll()
        ' Neither the dependency list nor DependencyId is touched here.
        ListBoxSSFCode.Items.Clear()
        TextBoxTargetSSFCode.Text = String.Empty
    End Sub

    Public Sub FillListBoxSSFCode()
        Try
            ' Rebuilt from scratch on each call; with no ListViewSSFCodes the list stays empty.
            ListBoxSSFCode.Items.Clear()
            If ListViewSSFCodes Is Nothing Then Exit Sub

            For Each oItem As ListViewItem In ListViewSSFCodes.Items
                ' A code listed more than once in ListViewSSFCodes is offered once; the match is
                ' by item text.
                If Not ListBoxSSFCode.Items.Contains(oItem.Text) Then
                    ListBoxSSFCode.Items.Add(oItem.Text)
                End If
            Next
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub FillDependenciesView(ByVal ssfCodeId As String)
        Try
            ' Resetting first means a missing adapter or an empty id leaves an empty list and
            ' empty fields, not the rows of the previous code.
            ResetControls()
            If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(ssfCodeId) Then Exit Sub

            For Each oRow As DataRow In _BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.Dependencies, "SSFCodeId=" & ssfCodeId)
                ' Rows appear in the order GetDataRows returns them; the Sequence value is shown
                ' but not used for sorting.
                With ListViewDependencies.Items.Add(oRow("Sequence").ToString())
                    .SubItems.Add(oRow("Command").ToString())
                    .SubItems.Add(oRow("TargetSSFCode").ToString())
                    .SubItems.Add(oRow("AdditionalType").ToString())
                    .SubItems.Add(oRow("AdditionalSSFCode").ToString())
                    .SubItems.Add(oRow("Id").ToString())
                End With
            Next
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Private functions"
    Private Sub DisableControls(ByVal value As Boolean)
        IsEditMode = value
        ' True locks the list and New/Edit/Delete, so DependencyId stays the row that
        ' SaveDependency will write, and unlocks the fields and Save/Cancel.
        ListViewDependencies.Enabled = Not value
        ButtonNew.Enabled = Not value
        ButtonEdit.Enabled = Not value
        ButtonDelete.Enabled = Not value
        TextBoxSequence.ReadOnly = Not value
        ComboBoxCommand.Enabled = value
        ListBoxSSFCode.Enabled = value
        TextBoxTargetSSFCode.ReadOnly = Not value
        ButtonAdditional.Enabled = value
        TextBoxTerms.ReadOnly = Not value
        ButtonSave.Enabled = value
        ButtonCancel.Enabled = value
    End Sub

    Private Sub SetEditMode(ByVal value As Boolean)
        DisableControls(value)
        RaiseEvent EditMode(value)
    End Sub

    ''' <summary>
    ''' Shows a Dependencies row and its terms, one term in each line; Nothing clears the fields.
    ''' </summary>
    Private Sub ShowDependency(ByVal oRow As DataRow)
        ' All fields are cleared first, so Nothing leaves DependencyId empty, which SaveDependency
        ' reads as a new row.
        DependencyId = String.Empty
        TextBoxSequence.Text = String.Empty
        ComboBoxCommand.SelectedIndex = -1
        TextBoxTargetSSFCode.Text = String.Empty
        TextBoxAdditionalType.Text = String.Empty
        TextBoxAdditionalSSFCode.Text = String.Empty
        TextBoxTerms.Text = String.Empty
        If oRow Is Nothing Then Exit Sub

        DependencyId = oRow("Id").ToString()
        TextBoxSequence.Text = oRow("Sequence").ToString()
        ' A stored command that is not in the combo list gives -1 and shows no selection;
        ' SaveDependency then keeps the stored value.
        ComboBoxCommand.SelectedIndex = ComboBoxCommand.FindStringExact(oRow("Command").ToString())
        TextBoxTargetSSFCode.Text = oRow("TargetSSFCode").ToString()
        TextBoxAdditionalType.Text = oRow("AdditionalType").ToString()
        TextBoxAdditionalSSFCode.Text = oRow("AdditionalSSFCode").ToString()
        Dim terms As New List(Of String)
        ' Terms are looked up by the DependencyId just taken from the row.
        For Each termRow As DataRow In _BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.DependencyTerms, "DependencyId=" & DependencyId)
            terms.Add(termRow("Term").ToString())
        Next
        ' No term rows give an empty box.
        TextBoxTerms.Lines = terms.ToArray()
    End Sub

    Private Function CanEdit() As Boolean
        ' Shared guard of New, Edit and Delete; it checks only the adapter and the selected code,
        ' not a selected dependency.
        If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then
            MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes the fields to the selected row, or to a new one, and replaces its terms.
    ''' </summary>
    Private Sub SaveDependency()
        Try
            ' Returns before any row is changed and stays in edit mode, so a target can still be
            ' chosen.
            If String.IsNullOrEmpty(TextBoxTargetSSFCode.Text) Then
                MsgBox("Please select a target ssfcode!", MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim oRow As DataRow
            ' DependencyId is empty after New, because ShowDependency(Nothing) cleared it;
            ' otherwise the selected row is fetched by its Id.
            If String.IsNullOrEmpty(DependencyId) Then
                oRow = _BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.Dependencies)
                oRow("SSFCodeId") = SSFCodeId
            Else
                oRow = _BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.Dependencies, "Id", DependencyId)
            End If
            ' Stored as typed; the text is not checked to be a number here.
            oRow("Sequence") = TextBoxSequence.Text
            ' Command is written only when an item is selected, so a stored command the list did
            ' not know is kept.
            If ComboBoxCommand.SelectedIndex <> -1 Then
                oRow("Command") = ComboBoxCommand.Text
            End If
            oRow("TargetSSFCode") = TextBoxTargetSSFCode.Text
            oRow("AdditionalType") = TextBoxAdditionalType.Text
            oRow("AdditionalSSFCode") = TextBoxAdditionalSSFCode.Text
            ' Only a row from GetNewDataRow is still Detached; a found row already belongs to the
            ' table and is changed in place.
            If oRow.RowState = DataRowState.Detached Then
                _BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.Dependencies, oRow)
            End If

            ' Term rows point to the dependency row's Id, so they follow the row.
            For Each termRow As DataRow In _BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.DependencyTerms, "DependencyId=" & oRow("Id").ToString())
                ' Removing the old terms first makes a save replace the term list instead of
                ' adding to it; a new row has none. The Id is read after the row was added.
                termRow.Delete()
            Next
            ' Each non-empty line becomes one term row; for the lines "A", "" and "B" two rows, A
            ' and B, are written.
            For Each term As String In TextBoxTerms.Lines
                If Not String.IsNullOrEmpty(term) Then
                    Dim termRow As DataRow = _BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.DependencyTerms)
                    termRow("DependencyId") = oRow("Id")
                    termRow("Term") = term
                    _BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.DependencyTerms, termRow)
                End If
            Next
            ' Leaving edit mode before the refill unlocks the list; the refill clears the
            ' selection and the fields, so the saved row has to be selected again to edit it.
            SetEditMode(False)
            FillDependenciesView(SSFCodeId)
            RaiseEvent SaveRows()
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Control events"
    Private Sub ListViewDependencies_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles ListViewDependencies.ItemSelectionChanged
        Try
            ' The event fires for the item losing the selection as well, so the count is checked;
            ' the Id is read from the Id column.
            If ListViewDependencies.SelectedItems.Count > 0 Then
                ShowDependency(_BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.Dependencies, "Id", ListViewDependencies.SelectedItems(0).SubItems(ListViewDependenciesColumns.Id).Text))
            Else
                ShowDependency(Nothing)
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ListBoxSSFCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxSSFCode.SelectedIndexChanged
        ' SelectedItem is Nothing when the list is cleared; the typed target then stays.
        If ListBoxSSFCode.SelectedItem IsNot Nothing Then
            TextBoxTargetSSFCode.Text = ListBoxSSFCode.SelectedItem.ToString()
        End If
    End Sub

    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        If Not CanEdit() Then Exit Sub
        ' Clearing the selection runs the selection handler; ShowDependency(Nothing) then makes
        ' sure DependencyId is empty so Save inserts a row.
        ListViewDependencies.SelectedItems.Clear()
        ShowDependency(Nothing)
        ' The next sequence number is proposed from the row count, e.g. three listed dependencies
        ' give "4".
        TextBoxSequence.Text = (ListViewDependencies.Items.Count + 1).ToString()
        ' "Recommend" is preselected when the combo list holds it; otherwise FindStringExact gives
        ' -1 and nothing is selected.
        ComboBoxCommand.SelectedIndex = ComboBoxCommand.FindStringExact("Recommend")
        SetEditMode(True)
    End Sub

    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If Not CanEdit() Then Exit Sub
        ' DependencyId is set only while a row is selected, so it stands for the selection here.
        If String.IsNullOrEmpty(DependencyId) Then
            MsgBox("Please select a dependency from the list!", MsgBoxStyle.Information)
            Exit Sub
        End If
        SetEditMode(True)
    End Sub

    ''' <summary>
    ''' The terms of the dependency go with it (cascading relation).
    ''' </summary>
    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Try
            If Not CanEdit() Then Exit Sub
            ' If the lookup gives no row, as with no selection, the message below is shown and
            ' nothing is deleted.
            Dim oRow As DataRow = _BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.Dependencies, "Id", DependencyId)
            If oRow Is Nothing Then
                MsgBox("Please select a dependency from the list!", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Only OK deletes; Cancel leaves the row and the view as they are.
            If MsgBox("Do you want to delete the dependency to '" & oRow("TargetSSFCode").ToString() & "'?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = vbOK Then
                oRow.Delete()
                ' The refill drops the deleted row from the list and clears the fields.
                FillDependenciesView(SSFCodeId)
                RaiseEvent SaveRows()
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        SaveDependency()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' The fields were never written to the row, so refilling from the tables discards the
        ' typed values.
        SetEditMode(False)
        FillDependenciesView(SSFCodeId)
    End Sub

    ''' <summary>
    ''' The dialog returns the type and the codes joined with ";".
    ''' </summary>
    Private Sub ButtonAdditional_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdditional.Click
        Try
            ' Using disposes the dialog after it has closed, also when reading it throws.
            Using addDep As New AddDepEditor
                ' The dialog gets the whole SSFCodes table to choose the additional codes from.
                addDep.SsfCodesTable = _BundleXmlAdapter.GetDataTable(BundleXmlAdapter.DataTableNames.SSFCodes)
                ' The type first: setting it clears the code list for a type without codes.
                addDep.AddDepType = TextBoxAdditionalType.Text
                addDep.AddDepSSFCodes = TextBoxAdditionalSSFCode.Text
                ' The dialog ends by hiding itself; Mono re-enables the editor only when a modal
                ' form is closed, so hiding closes it.
                AddHandler addDep.VisibleChanged, Sub() If Not addDep.Visible Then addDep.Close()
                ' Modal with this control as owner; it returns once the dialog is closed.
                addDep.ShowDialog(Me)
                ' Cancelling leaves both fields; even after OK the values reach the row only when
                ' Save is pressed.
                If addDep.IsSave Then
                    TextBoxAdditionalType.Text = addDep.AddDepType
                    TextBoxAdditionalSSFCode.Text = addDep.AddDepSSFCodes
                End If
            End Using
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

End Class
End Namespace
