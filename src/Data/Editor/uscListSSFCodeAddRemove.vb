Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace Data.Editor
''' <summary>
''' List of SSF codes that belong to the selected SSFCodeId in one table (update or uninstall
''' dependencies, codes a package includes). The codes on offer come from ListViewSSFCodes.
''' </summary>
Public Class uscListSSFCodeAddRemove

#Region "Events"
    ''' <summary>
    ''' Raised by SetEditMode on each change of edit mode; ResetControls changes the lock state
    ''' without raising it.
    ''' </summary>
    Public Event EditMode(ByVal value As Boolean)
    ''' <summary>
    ''' Raised after SaveTargetRows has rewritten the rows of SSFCodeId.
    ''' </summary>
    Public Event SaveRows()
#End Region

#Region "Properties"
    Public Property BundleXmlAdapter As BundleXmlAdapter
    ''' <summary>
    ''' Goes unquoted into the filter "SSFCodeId=" &amp; value and into each row written by
    ''' SaveTargetRows.
    ''' </summary>
    Public Property SSFCodeId As String = String.Empty
    Public Property IsEditMode As Boolean
    ''' <summary>
    ''' List view of the SSF code list whose codes are offered in the source list.
    ''' </summary>
    Public Property ListViewSSFCodes As ListView
    ''' <summary>
    ''' Table whose rows for SSFCodeId are listed and rewritten; it and SSFCodeTableFieldName have
    ''' to be set before the target list is filled or saved.
    ''' </summary>
    Public Property DataTableName As BundleXmlAdapter.DataTableNames
    ''' <summary>
    ''' Column of DataTableName that holds the code, e.g. "UpdateSSFCode".
    ''' </summary>
    Public Property SSFCodeTableFieldName As String = String.Empty
#End Region

#Region "Public functions"
    Public Sub ResetControls()
        ' Only the target list is cleared; the source list keeps its codes.
        ListBoxSSFCodeTarget.Items.Clear()
        DisableControls(False)
    End Sub

    ''' <summary>
    ''' Offers each code of ListViewSSFCodes once; clearTarget also empties the target list.
    ''' </summary>
    Public Sub FillListBoxSSFCodeSource(ByVal clearTarget As Boolean)
        Try
            ListBoxSSFCodeSource.Items.Clear()
            ' False keeps the target list, so the offered codes can be refreshed while the chosen
            ' ones stay.
            If clearTarget Then ListBoxSSFCodeTarget.Items.Clear()
            If ListViewSSFCodes Is Nothing Then Exit Sub

            For Each oItem As ListViewItem In ListViewSSFCodes.Items
                ' A code listed more than once in ListViewSSFCodes is offered once.
                If Not ListBoxSSFCodeSource.Items.Contains(oItem.Text) Then
                    ListBoxSSFCodeSource.Items.Add(oItem.Text)
                End If
            Next
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub FillListBoxSSFCodeTarget(ByVal ssfCodeId As String)
        Try
            ListBoxSSFCodeTarget.Items.Clear()
            If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(ssfCodeId) Then Exit Sub

            ' One entry per row in the order GetDataRows returns them; unlike the source list,
            ' repeated codes are not merged here.
            For Each oRow As DataRow In _BundleXmlAdapter.GetDataRows(DataTableName, "SSFCodeId=" & ssfCodeId)
                ListBoxSSFCodeTarget.Items.Add(oRow(SSFCodeTableFieldName).ToString())
            Next
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Private functions"
    ''' <summary>
    ''' True unlocks the lists and Save/Cancel and locks Edit.
    ''' </summary>
    Private Sub DisableControls(ByVal value As Boolean)
        IsEditMode = value
        ListBoxSSFCodeSource.Enabled = value
        ListBoxSSFCodeTarget.Enabled = value
        ButtonAdd.Enabled = value
        ButtonRemove.Enabled = value
        ButtonSave.Enabled = value
        ButtonCancel.Enabled = value
        ButtonEdit.Enabled = Not value
    End Sub

    Private Sub SetEditMode(ByVal value As Boolean)
        DisableControls(value)
        RaiseEvent EditMode(value)
    End Sub

    Private Sub AddItemToTarget()
        ' Nothing is added without a selection or when the code is already a target, so codes
        ' added here appear once.
        If Not ListBoxSSFCodeSource.SelectedItem Is Nothing AndAlso
            Not ListBoxSSFCodeTarget.Items.Contains(ListBoxSSFCodeSource.SelectedItem) Then
            ListBoxSSFCodeTarget.Items.Add(ListBoxSSFCodeSource.SelectedItem)
        End If
    End Sub

    Private Sub RemoveItemFromTarget()
        ' With no selected target nothing is removed.
        If Not ListBoxSSFCodeTarget.SelectedItem Is Nothing Then
            ListBoxSSFCodeTarget.Items.Remove(ListBoxSSFCodeTarget.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the rows of SSFCodeId with one row per code of the target list.
    ''' </summary>
    Private Sub SaveTargetRows()
        Try
            ' All rows of the code are deleted first and then written again from the list, so an
            ' empty target list leaves no rows, and targets A and B give two rows.
            For Each oRow As DataRow In _BundleXmlAdapter.GetDataRows(DataTableName, "SSFCodeId=" & SSFCodeId)
                oRow.Delete()
            Next
            For Each ssfCode As String In ListBoxSSFCodeTarget.Items
                Dim oRow As DataRow = _BundleXmlAdapter.GetNewDataRow(DataTableName)
                oRow("SSFCodeId") = SSFCodeId
                oRow(SSFCodeTableFieldName) = ssfCode
                _BundleXmlAdapter.AddDataRow(DataTableName, oRow)
            Next
            ' EditMode is raised before SaveRows.
            SetEditMode(False)
            RaiseEvent SaveRows()
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Control events"
    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        ' Edit needs an adapter and a selected code; DataTableName is not checked.
        If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then
            MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information)
            Exit Sub
        End If
        SetEditMode(True)
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        SaveTargetRows()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' The table is written only on Save, so refilling from it drops the list changes.
        FillListBoxSSFCodeTarget(SSFCodeId)
        SetEditMode(False)
    End Sub

    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        AddItemToTarget()
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        RemoveItemFromTarget()
    End Sub

    ''' <summary>
    ''' A double click does the same as Add; the one on the target list does the same as Remove.
    ''' </summary>
    Private Sub ListBoxSSFCodeSource_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxSSFCodeSource.DoubleClick
        AddItemToTarget()
    End Sub

    Private Sub ListBoxSSFCodeTarget_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxSSFCodeTarget.DoubleClick
        RemoveItemFromTarget()
    End Sub
#End Region

End Class
End Namespace
