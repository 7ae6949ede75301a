' A user control that shows rows of a BundleXmlAdapter's SSFCodes table in a ListView and lets the
' user add and delete them. ListType filters the rows into product or package codes. A caller sets
' BundleXmlAdapter and ListType, then calls FillListViewSSFCode. Selecting an item stores its Id
' in SSFCodeId and raises SSFCodeIdChanged. Adding or deleting changes the table, refills the list
' and raises IsChanged; errors inside those steps, including an unset adapter, are caught and
' logged.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace Data.Editor
Public Class uscSSFCodeList
    ' Define the controls of the listview that can be used by the XXXXForm class
    ' Please DO NOT change the Enum order to be compatible with the ColumnHeader definitions!
    Private Enum ListViewSSFCodeColumns
        ''' <summary>
        ''' The values are SubItems indexes: index 0 is the item text (SSFCode), then Is64Bit and Id
        ''' in the order FillListViewSSFCode adds them.
        ''' </summary>
        SSFCode = 0
        Is64Bit = 1
        Id = 2
    End Enum

    ''' <summary>
    ''' Product lists rows whose IsPackage is empty or "False" and records Is64Bit; Package lists
    ''' only rows whose IsPackage is "True".
    ''' </summary>
    Public Enum SSFCodeListMode
        Product = 0
        Package = 1
    End Enum

    Private Const MsgBoxTitle As String = "Rahmensetup ProductXML"

#Region "Events"
    Public Event LVItemSelectionChanged(ByVal isAction As Boolean)
    Public Event SSFCodeIdChanged(ByVal changedSsfCodeId As String)
    Public Event IsChanged()
#End Region

    Private _listType As SSFCodeListMode = SSFCodeListMode.Product
    ''' <summary>
    ''' Designer widths captured in New, so Product mode can restore them after Package mode
    ''' collapsed the columns.
    ''' </summary>
    Private _codeColumnWidth As Integer
    Private _is64BitColumnWidth As Integer

#Region "Properties"
    ''' <summary>
    ''' Holds the Id of the last selected item; every refill clears it, and DelSSFCode acts on it.
    ''' </summary>
    Public Property SSFCodeId As String = String.Empty
    ''' <summary>
    ''' Gets listview control
    ''' </summary>
    Public ReadOnly Property ListViewControl() As ListView
        Get
            Return ListViewSSFCodes
        End Get
    End Property

    Public Property BundleXmlAdapter As BundleXmlAdapter

    Public Property ListType As SSFCodeListMode
        Get
            Return _listType
        End Get
        Set(value As SSFCodeListMode)
            ' Only the layout changes here; the list is not refiltered until FillListViewSSFCode
            ' is called again.
            _listType = value
            ViewListMode()
        End Set
    End Property
#End Region

#Region "Basic functions"
    ''' <summary>
    ''' A True argument disables the controls, so each Enabled gets the inverted value.
    ''' </summary>
    Private Sub DisableControls(ByVal value As Boolean)
        ListViewSSFCodes.Enabled = Not value
        TextBoxSSFCodeAdd.Enabled = Not value
        CheckBox64BitAdd.Enabled = Not value
        ButtonAddSSFCode.Enabled = Not value
        ButtonDelSSFCode.Enabled = Not value
    End Sub

    Private Sub ResetControls()
        TextBoxSSFCodeAdd.Text = String.Empty
        CheckBox64BitAdd.Checked = False
        ListViewSSFCodes.Items.Clear()
    End Sub
#End Region

    Private Sub ButtonAddSSFCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddSSFCode.Click
        ' The input is cleared afterwards even when the save was rejected as a duplicate.
        SaveNewSSFCode()
        TextBoxSSFCodeAdd.Text = String.Empty
        CheckBox64BitAdd.Checked = False
    End Sub

    Private Sub ButtonDelSSFCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelSSFCode.Click
        DelSSFCode()
    End Sub

    Private Sub ListViewSSFCodes_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles ListViewSSFCodes.ItemSelectionChanged
        Try
            ' The Id update is bracketed by a True and a False event. If a deselection leaves
            ' nothing selected, the previous SSFCodeId is kept.
            RaiseEvent LVItemSelectionChanged(True)

            If ListViewSSFCodes.SelectedItems.Count > 0 Then
                SSFCodeId = e.Item.SubItems(ListViewSSFCodeColumns.Id).Text
                RaiseEvent SSFCodeIdChanged(SSFCodeId)
            End If

            RaiseEvent LVItemSelectionChanged(False)

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Sub FillListViewSSFCode()
        Try
            With ListViewSSFCodes
                .Items.Clear()
                SSFCodeId = String.Empty
                ResetControls()

                ' Rows deleted through DataRow.Delete stay in the table marked Deleted, and their
                ' fields cannot be read, so they are skipped.
                For Each oRow As DataRow In _BundleXmlAdapter.GetDataTable(BundleXmlAdapter.DataTableNames.SSFCodes).Rows
                    If oRow.RowState = DataRowState.Deleted Then Continue For
                    ' A missing IsPackage value converts to "", so rows without the flag count as
                    ' products. Example: IsPackage "True" appears only in Package mode; "" or
                    ' "False" appears only in Product mode.
                    If ListType = SSFCodeListMode.Product AndAlso (oRow("IsPackage").ToString() = "" OrElse oRow("IsPackage").ToString() = "False") Then
                        With .Items.Add(oRow("SSFCode").ToString())
                            .SubItems.Add(oRow("Is64Bit").ToString())
                            .SubItems.Add(oRow("Id").ToString())

                            ' Light green marks a code that is referenced by the SSFCodeId of any
                            ' Dependencies row.
                            If _BundleXmlAdapter.HasTableEntries(BundleXmlAdapter.DataTableNames.Dependencies, "SSFCodeId", oRow("Id").ToString()) Then
                                .BackColor = Color.LightGreen
                            End If
                        End With
                    ElseIf ListType = SSFCodeListMode.Package AndAlso oRow("IsPackage").ToString() = "True" Then
                        With .Items.Add(oRow("SSFCode").ToString())
                            .SubItems.Add(oRow("Is64Bit").ToString())
                            .SubItems.Add(oRow("Id").ToString())

                            If _BundleXmlAdapter.HasTableEntries(BundleXmlAdapter.DataTableNames.Dependencies, "SSFCodeId", oRow("Id").ToString()) Then
                                .BackColor = Color.LightGreen
                            End If

                        End With
                    End If
                Next

                ' Ascending sorting orders items by their text, the SSFCode, so item positions
                ' differ from table order.
                .Sorting = SortOrder.Ascending
            End With
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

#Region "Private functions"
    Private Sub DelSSFCode()
        Try
            If String.IsNullOrEmpty(SSFCodeId) Then
                MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim oRow As DataRow = _BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "Id", SSFCodeId, "", "")

            If Not oRow Is Nothing Then
                ' After the delete, the refill also clears SSFCodeId, so the next delete needs a
                ' new selection.
                If MsgBox("Do you want to delete the ssfcode '" & oRow("SSFCode").ToString(), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, MsgBoxTitle) = vbOK Then
                    oRow.Delete()

                    FillListViewSSFCode()
                    RaiseEvent IsChanged()
                End If
            Else
                MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information, MsgBoxTitle)
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub SaveNewSSFCode()
        Try
            Dim oRow As DataRow

            If (ListType = SSFCodeListMode.Product) Then
                ' In Product mode a duplicate must match both the code and the 64-bit flag. For
                ' example, "ABC" can exist once as 32-bit and once as 64-bit. In Package mode it
                ' must match the code among package rows.
                oRow = _BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", TextBoxSSFCodeAdd.Text, "Is64Bit", IIf(CheckBox64BitAdd.Checked, "True", "False").ToString())
            Else
                oRow = _BundleXmlAdapter.FindRow(BundleXmlAdapter.DataTableNames.SSFCodes, "SSFCode", TextBoxSSFCodeAdd.Text, "IsPackage", "True")
            End If

            If Not oRow Is Nothing Then
                MsgBox("The SSFCode is already exist!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Add the new data row
            oRow = _BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.SSFCodes)

            oRow("SSFCode") = TextBoxSSFCodeAdd.Text
            If (ListType = SSFCodeListMode.Product) Then
                oRow("Is64Bit") = CheckBox64BitAdd.Checked
            Else
                oRow("IsPackage") = True
            End If

            ' The Id is kept so the new row can be found and selected after the refill re-sorts
            ' the list.
            Dim newID As String = oRow("ID").ToString()
            _BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.SSFCodes, oRow)

            ' Find the appropriate row and select it!
            FillListViewSSFCode()
            ' A search by Id is needed because sorting moved the new item away from the table
            ' order.
            Dim rowIndex As Integer = FindItem(newID, ListViewSSFCodeColumns.Id)

            If rowIndex > -1 Then
                ListViewSSFCodes.Items(rowIndex).Selected = True
                ListViewSSFCodes.Items(rowIndex).EnsureVisible()
            End If
            RaiseEvent IsChanged()
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index of the first item whose given column equals searchString exactly, or -1
    ''' when there is none or on error.
    ''' </summary>
    Private Function FindItem(ByVal searchString As String, ByVal columnIndex As ListViewSSFCodeColumns) As Integer
        Try
            For Each oItem As ListViewItem In ListViewSSFCodes.Items
                If oItem.SubItems(columnIndex).Text = searchString Then
                    Return oItem.Index
                End If
            Next

            Return -1
        Catch ex As Exception
            PrintLogError(ex, "")
            Return -1
        End Try
    End Function

    Private Sub ViewListMode()
        ' Product mode restores the captured column widths. Package mode hides the 64-bit column
        ' with width 0 and widens the code column and text box into the space of the hidden check
        ' box.
        If ListType = SSFCodeListMode.Product Then
            TextBoxSSFCodeAdd.Width = 137
            CheckBox64BitAdd.Visible = True
            ListViewSSFCodes.Columns(1).Width = _is64BitColumnWidth
            ListViewSSFCodes.Columns(0).Width = _codeColumnWidth
        Else
            TextBoxSSFCodeAdd.Width = 170
            CheckBox64BitAdd.Visible = False
            ListViewSSFCodes.Columns(1).Width = 0
            ListViewSSFCodes.Columns(0).Width = 260
        End If
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()
        ' The widths must be read before ViewListMode runs, because Package mode would overwrite
        ' them.
        _codeColumnWidth = ListViewSSFCodes.Columns(0).Width
        _is64BitColumnWidth = ListViewSSFCodes.Columns(1).Width
        ViewListMode()
    End Sub
End Class
End Namespace
