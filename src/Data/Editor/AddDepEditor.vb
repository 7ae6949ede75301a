' A form for choosing a dependency type and a list of SSF codes. Callers set SsfCodesTable to fill
' the source list, and set AddDepType and AddDepSSFCodes to preset the combo box and the target
' list. The codes travel as one semicolon-separated string. The user moves codes between the lists
' with buttons or double-clicks, which are enabled only for the three types named in the combo
' handler. Save or Cancel hides the form and sets IsSave or IsCancel, and Save rewrites both
' backing fields from the controls for the caller to read.
Namespace Data.Editor
Public Class AddDepEditor
    Private _ssfCodesTable As DataTable
#Region "Vars"
    Public Property IsCancel As Boolean
    Public Property IsSave As Boolean
    Public Property SsfCodesTable As DataTable
        Get
            Return _ssfCodesTable
        End Get
        Set(ByVal value As DataTable)
            _ssfCodesTable = value
            ' Rows are appended to whatever the source list already holds. Deleted rows are
            ' skipped because reading a column of a deleted DataRow throws.
            For Each ssfCodeDataRow As DataRow In _ssfCodesTable.Rows
                If ssfCodeDataRow.RowState = DataRowState.Deleted Then Continue For
                ListBoxSSFCodeSource.Items.Add(ssfCodeDataRow.Item("SSFCode").ToString)
            Next
        End Set
    End Property

    Private _addDepType As String
    Public Property AddDepType() As String
        Get
            Return _addDepType
        End Get
        Set(ByVal value As String)
            _addDepType = value
            ComboBox1.Text = value
        End Set
    End Property

    Private _addDepSSFCodes As String
    Public Property AddDepSSFCodes() As String
        Get
            Return _addDepSSFCodes
        End Get
        Set(ByVal value As String)
            _addDepSSFCodes = value
            If Not String.IsNullOrEmpty(value) Then
                ' This reverses the join in ButtonSave_Click, so "A;B" yields target items "A" and
                ' "B". An empty or null value leaves the target list untouched.
                Dim ssfCodeArray = _addDepSSFCodes.Split(New Char() {";"c})
                For Each ssfCode As String In ssfCodeArray
                    ListBoxSSFCodeTarget.Items.Add(ssfCode)
                Next ssfCode
            End If
        End Set
    End Property

#End Region


#Region "ComboBoxControls"
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        If Not String.IsNullOrEmpty(ComboBox1.Text) Then
            ' Only these three types use SSF codes. Any other type empties the target list, so a
            ' later save produces an empty code string.
            If ComboBox1.Text = "Require" OrElse ComboBox1.Text = "EitherOrNotInst" OrElse ComboBox1.Text = "NoActionInst" Then
                DisEnableControls(True)
            Else
                ListBoxSSFCodeTarget.Items.Clear()
                DisEnableControls(False)
            End If
        Else
            DisEnableControls(False)
        End If
    End Sub

    Private Sub DisEnableControls(ByVal value As Boolean)
        Try
            ListBoxSSFCodeSource.Enabled = value
            ListBoxSSFCodeTarget.Enabled = value
            ButtonAdd.Enabled = value
            ButtonRemove.Enabled = value
            ButtonClearTarget.Enabled = value
        Catch ex As Exception
            Setup.RaSetup.StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ListBoxSSFCodeSource_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxSSFCodeSource.DoubleClick
        AddItemToTarget()
    End Sub

    Private Sub ComboBox1_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextUpdate
        If Not String.IsNullOrEmpty(ComboBox1.Text) Then
            ' FindString matches item prefixes without regard to case. Typed text that starts no
            ' item is replaced with "None", which keeps free text out of the type.
            If ComboBox1.FindString(ComboBox1.Text) = -1 Then
                ComboBox1.Text = "None"
            End If
        End If
    End Sub
#End Region

#Region "ListBoxControls"
    Private Sub ListBoxSSFCodeTarget_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxSSFCodeTarget.DoubleClick
        RemoveItemFromTarget()
    End Sub

    Private Sub RemoveItemFromTarget()
        If Not ListBoxSSFCodeTarget.SelectedItem Is Nothing Then
            ListBoxSSFCodeTarget.Items.Remove(ListBoxSSFCodeTarget.SelectedItem)
        End If
    End Sub

    Private Sub AddItemToTarget()
        If Not ListBoxSSFCodeSource.SelectedItem Is Nothing AndAlso
            Not ListBoxSSFCodeTarget.Items.Contains(ListBoxSSFCodeSource.SelectedItem) Then
            ListBoxSSFCodeTarget.Items.Add(ListBoxSSFCodeSource.SelectedItem)
        End If
    End Sub

    Private Sub ButtonAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        AddItemToTarget()
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        RemoveItemFromTarget()
    End Sub

    Private Sub ButtonClearTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClearTarget.Click
        ListBoxSSFCodeTarget.Items.Clear()
    End Sub
#End Region

#Region "Buttons"
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' The backing fields are not touched here, so the caller still sees the values it preset.
        IsCancel = True
        Visible = False
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        IsSave = True
        ' The type is taken from SelectedItem rather than Text.
        _addDepType = CType(ComboBox1.SelectedItem, String)

        _addDepSSFCodes = String.Empty
        ' Each code gets a trailing separator, so "A" and "B" build "A;B;".
        For Each ssfCode As String In ListBoxSSFCodeTarget.Items
            _addDepSSFCodes &= ssfCode & ";"
        Next

        If Not String.IsNullOrEmpty(_addDepSSFCodes) Then
            ' The getter returns the string just built. Dropping its last character turns "A;B;"
            ' into "A;B", and an empty target list leaves String.Empty.
            _addDepSSFCodes = _addDepSSFCodes.Substring(0, AddDepSSFCodes.Length - 1)
        End If

        ' The form is only hidden, not closed, so the caller can still read IsSave, AddDepType and
        ' AddDepSSFCodes afterwards.
        Visible = False
    End Sub
#End Region

    Private Sub AddDepEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
End Namespace
