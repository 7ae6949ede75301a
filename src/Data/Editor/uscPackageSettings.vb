Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace Data.Editor
''' <summary>
''' Settings of the selected package (its PackageUnit row): preselection, select term and default
''' setup language. The view is filled when the package is selected.
''' </summary>
Public Class uscPackageSettings

#Region "Events"
    ''' <summary>
    ''' Raised by SetEditMode on each change of edit mode.
    ''' </summary>
    Public Event EditMode(ByVal value As Boolean)
    ''' <summary>
    ''' Raised after SaveSettings has written the settings row.
    ''' </summary>
    Public Event SaveRows()
#End Region

#Region "Properties"
    Public Property BundleXmlAdapter As BundleXmlAdapter
    Public Property IsEditMode As Boolean
    Public Property ListViewSSFCodes As ListView
    Public Property DataTableName As BundleXmlAdapter.DataTableNames

    ''' <summary>
    ''' Changing it through the property always refills the view.
    ''' </summary>
    Private _ssfCodeId As String = String.Empty
    ''' <summary>
    ''' Setting the code shows its settings; an empty code clears the view.
    ''' </summary>
    Public Property SSFCodeId As String
        Get
            Return _ssfCodeId
        End Get
        Set(ByVal value As String)
            ' The setter reads the adapter and DataTableName at once, so they have to be set
            ' before SSFCodeId; with no adapter the fields are only cleared, and a code set during
            ' editing replaces the typed values.
            _ssfCodeId = value
            FillSettings()
        End Set
    End Property
#End Region

#Region "Private functions"
    Private Sub DisableControls(ByVal value As Boolean)
        IsEditMode = value
        ComboBoxPreSelect.Enabled = value
        TextBoxSelectTerm.Enabled = value
        ComboBoxSetupLanguageDefault.Enabled = value
        ButtonSave.Enabled = value
        ButtonCancel.Enabled = value
        ButtonEdit.Enabled = Not value
    End Sub

    Private Sub SetEditMode(ByVal value As Boolean)
        DisableControls(value)
        RaiseEvent EditMode(value)
    End Sub

    ''' <summary>
    ''' Only the first row of the package counts, as when the setup reads it.
    ''' </summary>
    Private Function GetSettingsRow() As DataRow
        ' The id goes unquoted into the filter.
        Dim rows() As DataRow = _BundleXmlAdapter.GetDataRows(DataTableName, "SSFCodeId=" & SSFCodeId)
        If rows IsNot Nothing AndAlso rows.Length > 0 Then
            Return rows(0)
        End If
        Return Nothing
    End Function

    Private Sub FillSettings()
        Try
            ComboBoxPreSelect.SelectedIndex = -1
            TextBoxSelectTerm.Text = String.Empty
            ComboBoxSetupLanguageDefault.SelectedIndex = -1
            ' Cleared first, so a code without a row shows empty fields.
            If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then Exit Sub

            Dim oRow As DataRow = GetSettingsRow()
            If oRow IsNot Nothing Then
                ' A stored value not in the combo list gives -1 and shows no selection.
                ComboBoxPreSelect.SelectedIndex = ComboBoxPreSelect.FindStringExact(oRow("PreSelect").ToString())
                TextBoxSelectTerm.Text = oRow("SelectTerm").ToString()
                ComboBoxSetupLanguageDefault.SelectedIndex = ComboBoxSetupLanguageDefault.FindStringExact(oRow("SetupLanguageDefault").ToString())
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            Dim oRow As DataRow = GetSettingsRow()
            ' A package without a settings row gets a new one on its first save.
            If oRow Is Nothing Then
                oRow = _BundleXmlAdapter.GetNewDataRow(DataTableName)
                oRow("SSFCodeId") = SSFCodeId
            End If
            ' The combo texts are written on each save, unlike Command in uscDependencies, so a
            ' value FillSettings could not select is replaced by the box's current text.
            oRow("PreSelect") = ComboBoxPreSelect.Text
            oRow("SelectTerm") = TextBoxSelectTerm.Text
            oRow("SetupLanguageDefault") = ComboBoxSetupLanguageDefault.Text
            ' Only the new row is added; a found row is changed in place.
            If oRow.RowState = DataRowState.Detached Then
                _BundleXmlAdapter.AddDataRow(DataTableName, oRow)
            End If
            SetEditMode(False)
            RaiseEvent SaveRows()
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Control events"
    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        ' Edit needs an adapter and a selected package.
        If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then
            MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information)
            Exit Sub
        End If
        SetEditMode(True)
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        SaveSettings()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Refilling from the row discards the typed values, since they are written only on Save.
        FillSettings()
        SetEditMode(False)
    End Sub
#End Region

End Class
End Namespace
