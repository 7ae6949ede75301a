Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace Data.Editor
''' <summary>
''' Terms of the selected package. New and edited terms are built with the term assistant.
''' </summary>
Public Class uscTerm
    ' Please DO NOT change the Enum order to be compatible with the ColumnHeader definitions!
    Private Enum ListViewTermsColumns
        ''' <summary>
        ''' The enum values are ListView column indexes: Term is the item text at index 0 and Id is
        ''' the first subitem at index 1, which GetSelectedTermRow reads to find the row.
        ''' </summary>
        Term = 0
        Id = 1
    End Enum

    ''' <summary>
    ''' Id of the Terms row the assistant edits; empty while it builds a new term.
    ''' </summary>
    Private _editTermId As String = String.Empty

#Region "Events"
    ''' <summary>
    ''' Raised with True when the assistant opens and with False when its AddTerm event ends
    ''' editing, so a host can lock its own controls.
    ''' </summary>
    Public Event EditMode(ByVal value As Boolean)
    ''' <summary>
    ''' Raised after a term row is added, changed or deleted, so a handler can persist the adapter's
    ''' data.
    ''' </summary>
    Public Event SaveRows()
#End Region

#Region "Properties"
    Public Property BundleXmlAdapter As BundleXmlAdapter
    Public Property SSFCodeId As String = String.Empty
    Public Property IsEditMode As Boolean
    Public Property DataTableName As BundleXmlAdapter.DataTableNames
#End Region

#Region "Public functions"
    Public Sub FillTermView(ByVal ssfCodeId As String)
        Try
            ListViewTerms.Items.Clear()
            ' The list is cleared first, so without an adapter or code it is left empty rather
            ' than showing another code's terms.
            If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(ssfCodeId) Then Exit Sub

            ' The code id is appended to the filter text as it stands, so only rows whose
            ' SSFCodeId equals that value are listed.
            For Each oRow As DataRow In _BundleXmlAdapter.GetDataRows(DataTableName, "SSFCodeId=" & ssfCodeId)
                With ListViewTerms.Items.Add(oRow("Term").ToString())
                    .SubItems.Add(oRow("Id").ToString())
                End With
            Next
        Catch ex As Exception
            ' Errors are only logged, so the list may hold just the rows added before the failure.
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Private functions"
    ''' <summary>
    ''' While True only the assistant can be used; it ends with its AddTerm event.
    ''' </summary>
    Private Sub SetEditMode(ByVal value As Boolean)
        IsEditMode = value
        UscTermAssistant1.Enabled = value
        ' Disabling the list and buttons keeps the selection and _editTermId fixed until the
        ' assistant reports back.
        ListViewTerms.Enabled = Not value
        ButtonNew.Enabled = Not value
        ButtonEdit.Enabled = Not value
        ButtonDelete.Enabled = Not value
        RaiseEvent EditMode(value)
    End Sub

    Private Function CanEdit() As Boolean
        ' This checks the SSFCodeId property, not a value passed to FillTermView, so the host must
        ' set the property before editing.
        If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then
            MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information)
            Return False
        End If
        Return True
    End Function

    Private Function GetSelectedTermRow() As DataRow
        If ListViewTerms.SelectedItems.Count = 0 Then
            MsgBox("Please select a term from the list!", MsgBoxStyle.Information)
            Return Nothing
        End If
        ' The Id is read from the hidden Id subitem, and the row is looked up by that value.
        Return _BundleXmlAdapter.FindRow(DataTableName, "Id", ListViewTerms.SelectedItems(0).SubItems(ListViewTermsColumns.Id).Text)
    End Function
#End Region

#Region "Control events"
    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        If Not CanEdit() Then Exit Sub
        ' An empty id makes the AddTerm handler create a new row instead of changing an existing
        ' one.
        _editTermId = String.Empty
        SetEditMode(True)
        UscTermAssistant1.EditMode(True)
    End Sub

    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If Not CanEdit() Then Exit Sub
        Dim oRow As DataRow = GetSelectedTermRow()
        If oRow Is Nothing Then Exit Sub
        ' The id is kept for the AddTerm handler, which looks up the row again by this value.
        _editTermId = oRow("Id").ToString()
        SetEditMode(True)
        UscTermAssistant1.EditTerm(oRow("Term").ToString())
    End Sub

    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Try
            If Not CanEdit() Then Exit Sub
            Dim oRow As DataRow = GetSelectedTermRow()
            If oRow Is Nothing Then Exit Sub
            If MsgBox("Do you want to delete the term '" & oRow("Term").ToString() & "'?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = vbOK Then
                oRow.Delete()
                ' The list is rebuilt from the table after the delete, and only then are listeners
                ' told to save.
                FillTermView(SSFCodeId)
                RaiseEvent SaveRows()
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' An empty term means the user cancelled the assistant.
    ''' </summary>
    Private Sub UscTermAssistant1_AddTerm(ByVal buildTerm As String) Handles UscTermAssistant1.AddTerm
        Try
            If Not String.IsNullOrEmpty(buildTerm) Then
                Dim oRow As DataRow
                ' An empty id means New was used; otherwise the row stored by ButtonEdit_Click
                ' gets the new term text.
                If String.IsNullOrEmpty(_editTermId) Then
                    oRow = _BundleXmlAdapter.GetNewDataRow(DataTableName)
                    oRow("SSFCodeId") = SSFCodeId
                    oRow("Term") = buildTerm
                    _BundleXmlAdapter.AddDataRow(DataTableName, oRow)
                Else
                    oRow = _BundleXmlAdapter.FindRow(DataTableName, "Id", _editTermId)
                    oRow("Term") = buildTerm
                End If
                FillTermView(SSFCodeId)
                RaiseEvent SaveRows()
            End If
            ' Edit mode ends after both a save and a cancel, but an exception before this line
            ' leaves the assistant enabled and the list locked.
            SetEditMode(False)
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

End Class
End Namespace
