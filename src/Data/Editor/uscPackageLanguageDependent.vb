Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace Data.Editor
''' <summary>
''' Language-dependent texts of the selected package for one language: title, description, OS
''' message and the term messages (PackageLanguageDependent and PackageLanguageDependentTermMsg).
''' </summary>
Public Class uscPackageLanguageDependent
    ''' <summary>
    ''' The names are stored in the Language column, as the converter writes them.
    ''' </summary>
    Public Enum Languages
        ''' <summary>
        ''' The declaration order is also the combo index: New adds the names in this order,
        ''' SetLanguage selects the item by the enum value and the combo handler casts the index
        ''' back, so reordering changes the mapping; ENGLISH, for one, is index 1.
        ''' </summary>
        GERMAN
        ENGLISH
        FRENCH
        SPANISH
        ITALIAN
        JAPANESE
        CHINESE
        TAIWANESE
        KOREAN
    End Enum

    ''' <summary>
    ''' Filters the row that is shown and saved; ENGLISH is shown until SetLanguage is called.
    ''' </summary>
    Private _language As Languages = Languages.ENGLISH

#Region "Events"
    Public Event EditMode(ByVal value As Boolean)
    Public Event SaveRows()
#End Region

#Region "Properties"
    Public Property BundleXmlAdapter As BundleXmlAdapter
    ''' <summary>
    ''' Goes unquoted into the filter "SSFCodeId=" &amp; value and into new language rows.
    ''' </summary>
    Public Property SSFCodeId As String = String.Empty
    Public Property IsEditMode As Boolean
    Public Property ListViewSSFCodes As ListView
    ''' <summary>
    ''' Table of the language rows, filtered by SSFCodeId and Language.
    ''' </summary>
    Public Property DataTableName As BundleXmlAdapter.DataTableNames
#End Region

#Region "Public functions"
    ''' <summary>
    ''' Shows the texts of the selected package in the given language.
    ''' </summary>
    Public Sub SetLanguage(ByVal language As Languages)
        ' Setting _language before the index makes the handler find both equal, so it does not
        ' call back.
        _language = language
        ' The handler of the combo box calls SetLanguage again only for a different language.
        ComboBoxLanguage.SelectedIndex = language
        ' Filled once here, whether SetLanguage was called by the host or by the combo handler.
        FillLanguageDependent()
    End Sub
#End Region

#Region "Private functions"
    Private Sub DisableControls(ByVal value As Boolean)
        IsEditMode = value
        ' The language is locked while editing, so the row that Save writes is the one that was
        ' shown.
        ComboBoxLanguage.Enabled = Not value
        TextBoxTitle.ReadOnly = Not value
        TextBoxDescription.ReadOnly = Not value
        TextBoxTermMsgOS.ReadOnly = Not value
        TextBoxTermMsg.ReadOnly = Not value
        ButtonSave.Enabled = value
        ButtonCancel.Enabled = value
        ButtonEdit.Enabled = Not value
    End Sub

    Private Sub SetEditMode(ByVal value As Boolean)
        DisableControls(value)
        RaiseEvent EditMode(value)
    End Sub

    Private Function GetLanguageRow() As DataRow
        ' For ENGLISH the filter reads SSFCodeId=<id> AND Language='ENGLISH'; only the first
        ' matching row is used, and Nothing means this language has no row yet.
        Dim rows() As DataRow = _BundleXmlAdapter.GetDataRows(DataTableName, "SSFCodeId=" & SSFCodeId & " AND Language='" & _language.ToString() & "'")
        If rows IsNot Nothing AndAlso rows.Length > 0 Then
            Return rows(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' One term message per line; line n is the message with TermMsgId n.
    ''' </summary>
    Private Sub FillLanguageDependent()
        Try
            TextBoxTitle.Text = String.Empty
            TextBoxDescription.Text = String.Empty
            TextBoxTermMsgOS.Text = String.Empty
            TextBoxTermMsg.Text = String.Empty
            ' Without an adapter or a code the boxes stay empty.
            If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then Exit Sub

            Dim oRow As DataRow = GetLanguageRow()
            If oRow IsNot Nothing Then
                TextBoxTitle.Text = oRow("Title").ToString()
                TextBoxDescription.Text = oRow("Description").ToString()
                TextBoxTermMsgOS.Text = oRow("TermMsgOS").ToString()
                Dim termMsgs As New List(Of String)
                ' Messages are listed in the order GetDataRows returns them; TermMsgId is not read
                ' here.
                For Each termMsgRow As DataRow In _BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg, "PLDId=" & oRow("Id").ToString())
                    termMsgs.Add(termMsgRow("TermMsg").ToString())
                Next
                TextBoxTermMsg.Lines = termMsgs.ToArray()
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub SaveLanguageDependent()
        Try
            Dim oRow As DataRow = GetLanguageRow()
            ' A language without a row gets a new one holding the code and the enum name as
            ' Language.
            If oRow Is Nothing Then
                oRow = _BundleXmlAdapter.GetNewDataRow(DataTableName)
                oRow("SSFCodeId") = SSFCodeId
                oRow("Language") = _language.ToString()
            End If
            oRow("Title") = TextBoxTitle.Text
            oRow("Description") = TextBoxDescription.Text
            oRow("TermMsgOS") = TextBoxTermMsgOS.Text
            ' Only the new row is added; a found row is changed in place.
            If oRow.RowState = DataRowState.Detached Then
                _BundleXmlAdapter.AddDataRow(DataTableName, oRow)
            End If

            ' The term messages are rewritten and numbered from 1; empty lines are left out.
            For Each termMsgRow As DataRow In _BundleXmlAdapter.GetDataRows(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg, "PLDId=" & oRow("Id").ToString())
                ' The Id is read after the row was added, so a new row has no messages to delete.
                termMsgRow.Delete()
            Next
            ' The number counts only written lines: the lines "x", "" and "y" become TermMsgId 1
            ' and 2.
            Dim number As Integer = 1
            For Each termMsg As String In TextBoxTermMsg.Lines
                If Not String.IsNullOrEmpty(termMsg) Then
                    Dim termMsgRow As DataRow = _BundleXmlAdapter.GetNewDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg)
                    termMsgRow("PLDId") = oRow("Id")
                    termMsgRow("TermMsgId") = number
                    termMsgRow("TermMsg") = termMsg
                    _BundleXmlAdapter.AddDataRow(BundleXmlAdapter.DataTableNames.PackageLanguageDependentTermMsg, termMsgRow)
                    number += 1
                End If
            Next
            SetEditMode(False)
            RaiseEvent SaveRows()
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Control events"
    Private Sub ComboBoxLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxLanguage.SelectedIndexChanged
        ' -1, as while the list is cleared, is ignored, and the current language is not reloaded.
        If ComboBoxLanguage.SelectedIndex <> -1 AndAlso ComboBoxLanguage.SelectedIndex <> _language Then
            SetLanguage(CType(ComboBoxLanguage.SelectedIndex, Languages))
        End If
    End Sub

    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If _BundleXmlAdapter Is Nothing OrElse String.IsNullOrEmpty(SSFCodeId) Then
            MsgBox("Please select a ssfcode from the list!", MsgBoxStyle.Information)
            Exit Sub
        End If
        SetEditMode(True)
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        SaveLanguageDependent()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Reloading from the tables discards the typed texts, since they are written only on Save.
        FillLanguageDependent()
        SetEditMode(False)
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()
        ' The names go in declaration order, so each item's index equals its enum value.
        ComboBoxLanguage.Items.AddRange([Enum].GetNames(GetType(Languages)))
    End Sub
End Class
End Namespace
