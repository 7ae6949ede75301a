''' <summary>
''' Provides a user control for editing one registry condition term. The user picks a root hive, key
''' path, value name, operator, compare value, message id, existence and bitness flags, and an
''' optional false-action. ButtonAdd_Click checks the inputs with ValidateTerm, joins them into one
''' string delimited by "]-[", and hands that string to the host through the AddTerm event. EditTerm
''' does the reverse: it splits such a string by the same delimiter and uses the TermRegistryValues
''' positions to fill the controls. SetDefaultValues is shared by the constructor, ResetTerm and the
''' Reset button, and each Enter handler only writes hint text into TextBoxInfo.
''' </summary>
Public Class uscTermRegistry


#Region " Enumerations "

    ''' <summary>
    ''' Positions of the fields after a term is split on "]-[". Index 0 is the "REGISTRY" tag, 1 is
    ''' the combined hive, key and value path, and 7 is the optional false-action, which
    ''' ButtonAdd_Click appends only for SHOWTERMDIALOG.
    ''' </summary>
    Public Enum TermRegistryValues
        Type = 0
        RootKeyValue = 1
        WantedOperator = 2
        CompareValue = 3
        TermMessage = 4
        MustExist = 5
        OsArchitectur = 6
        ActionsFalse = 7
    End Enum

#End Region

#Region " Events "

    ''' <summary>
    ''' Will raise if a term was created and the user clicks the Add button.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event AddTerm(ByVal term As String, ByVal termType As String)

    ''' <summary>
    ''' Will raise if the user clicks the Cancel button.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Cancel()

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Reset term configured by the user
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetTerm()
        ' Uses the same reset as the constructor and the Reset button.
        SetDefaultValues()
    End Sub
    ''' <summary>
    ''' Editterm
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EditTerm(ByVal value As String) As Boolean
        Dim arrValue() As String
        Dim arrTermValue() As String
        Dim value_ As String = String.Empty
        Dim i As Int32
        Dim result As Boolean
        Try
            ' A null or empty term returns False before any control is changed.
            If Not String.IsNullOrEmpty(value) = True Then
                ' RemoveEmptyEntries drops empty fields, so an empty field moves every later field
                ' down one index.
                arrValue = value.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
                value_ = arrValue(TermRegistryValues.RootKeyValue)
                If Not String.IsNullOrEmpty(value_) = True Then
                    ' ButtonAdd_Click writes the path with a leading backslash. Stripping it keeps
                    ' the hive name as the first segment instead of an empty string.
                    If value_.StartsWith("\") Then
                        arrTermValue = value_.Substring(1).Split(New Char() {"\"c})
                    Else
                        arrTermValue = value_.Split(New Char() {"\"c})
                    End If
                    ' Hive names are matched case-insensitively, and an unrecognised hive falls
                    ' back to HKEY_LOCAL_MACHINE rather than failing.
                    Select Case arrTermValue(0).ToUpperInvariant()
                        Case "HKEY_LOCAL_MACHINE"
                            Me.ComboBoxRoot.Text = "HKEY_LOCAL_MACHINE"
                        Case "HKEY_CURRENT_USER"
                            Me.ComboBoxRoot.Text = "HKEY_CURRENT_USER"
                        Case "HKEY_USERS"
                            Me.ComboBoxRoot.Text = "HKEY_USERS"
                        Case Else
                            Me.ComboBoxRoot.Text = "HKEY_LOCAL_MACHINE"
                    End Select
                    Me.TextBoxRegistryKey.Text = String.Empty
                    ' Middle segments rebuild the key and the last segment becomes the value name.
                    ' For example, HKEY_CURRENT_USER\Software\App\Version gives the key
                    ' "\Software\App" and the value "Version". A path with only a hive leaves the
                    ' value name unchanged.
                    For i = 1 To arrTermValue.Length - 1
                        If i = arrTermValue.Length - 1 Then
                            Me.TextBoxValueName.Text = arrTermValue(i)
                        Else
                            Me.TextBoxRegistryKey.Text += "\" & arrTermValue(i)
                        End If
                    Next
                    Me.ComboBoxOperator.Text = arrValue(TermRegistryValues.WantedOperator)
                    Me.TextBoxValueCompare.Text = arrValue(TermRegistryValues.CompareValue)
                    ' Takes the text from character 8 onward, after the "TermMsg" prefix.
                    ' "TermMsg12" gives 12, and text that is not numeric gives 0. If the numeric
                    ' control rejects the value, the exception ends in the Catch.
                    Me.NumericUpDownTermmsgId.Value = CInt(Val(Mid(arrValue(TermRegistryValues.TermMessage), Len("TermMsg") + 1)))
                    ' Any text other than MUSTEXIST, compared without case, unchecks the box.
                    Select Case arrValue(TermRegistryValues.MustExist).ToUpper()
                        Case "MUSTEXIST"
                            Me.CheckBoxMustExist.Checked = True
                        Case "MUSTNOTEXIST"
                            Me.CheckBoxMustExist.Checked = False
                        Case Else
                            Me.CheckBoxMustExist.Checked = False
                    End Select
                    ' Only 64BIT checks the box; 32BIT and any other text leave it unchecked.
                    Select Case arrValue(TermRegistryValues.OsArchitectur).ToUpper()
                        Case "64BIT"
                            Me.CheckBox64Bit.Checked = True
                        Case "32BIT"
                            Me.CheckBox64Bit.Checked = False
                        Case Else
                            Me.CheckBox64Bit.Checked = False
                    End Select
                    ' The action field is read only when the term has exactly eight fields. With
                    ' seven fields the action combo keeps its current selection.
                    If arrValue.Length - 1 = TermRegistryValues.ActionsFalse Then
                        If (arrValue(TermRegistryValues.ActionsFalse).ToUpper() = "SHOWTERMDIALOG") Then
                            Me.ComboBoxActionFalse.SelectedIndex = 1
                        Else
                            Me.ComboBoxActionFalse.SelectedIndex = 0
                        End If
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
            ' An index past the end of a short term throws before this line, and the Catch returns
            ' False. Some controls may already have been filled by then.
            result = True
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            result = False
        End Try
        Return result
    End Function

#End Region

#Region " Buttons "

    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        Dim term As String = String.Empty
        Dim registryKey As String = String.Empty
        Dim delimiter As String = "]-["
        Try
            If ValidateTerm() = True Then
                ' Normalises the key so it both starts and ends with a backslash. "Software\App"
                ' becomes "\Software\App\", so the value name can be appended directly.
                If Me.TextBoxRegistryKey.Text.StartsWith("\") = True Then
                    registryKey = Me.TextBoxRegistryKey.Text
                Else
                    registryKey = "\" & Me.TextBoxRegistryKey.Text
                End If
                If registryKey.EndsWith("\") = False Then registryKey &= "\"
                ' For hive HKEY_CURRENT_USER, key "Software\App", value "Version", operator "=$",
                ' compare "1.0" and message id 2, this yields
                ' "REGISTRY]-[\HKEY_CURRENT_USER\Software\App\Version]-[=$]-[1.0]-[TermMsg2]-[",
                ' ready for the flags.
                term = "REGISTRY]-[" _
                    & "\" & Me.ComboBoxRoot.SelectedItem.ToString() _
                    & registryKey & Me.TextBoxValueName.Text & delimiter _
                    & Me.ComboBoxOperator.SelectedItem.ToString() & delimiter _
                    & Me.TextBoxValueCompare.Text & delimiter _
                    & "TermMsg" & (Me.NumericUpDownTermmsgId.Value) & delimiter
                If (Me.CheckBoxMustExist.Checked = True) Then
                    term &= "MUSTEXIST" & delimiter
                Else
                    term &= "MUSTNOTEXIST" & delimiter
                End If
                ' The bitness field has no trailing delimiter, so the term stays at seven fields
                ' unless the action is added below.
                If (Me.CheckBox64Bit.Checked = True) Then
                    term &= "64BIT"
                Else
                    term &= "32BIT"
                End If
                ' Adding the action as an eighth field is what EditTerm's length check looks for.
                ' A null SelectedItem throws here, and the Catch logs it.
                If Me.ComboBoxActionFalse.SelectedItem.ToString().ToUpper() = "SHOWTERMDIALOG" Then
                    term &= delimiter & "SHOWTERMDIALOG"
                End If
                ' The string is not stored here; the host receives it together with the type tag.
                RaiseEvent AddTerm(term, "REGISTRY")
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    Private Sub ButtonReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReset.Click
        SetDefaultValues()
    End Sub
    Private Sub ButtonORValueCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonORValueCompare.Click
        Try
            If String.IsNullOrEmpty(Me.TextBoxValueCompare.Text) = True Then
                MsgBox("No compare value is parametrized!", MsgBoxStyle.Information, "RS Editor")
            Else
                ' Appends the separator only once, so the compare value never holds two $OR$
                ' markers in a row.
                If Me.TextBoxValueCompare.Text.Trim().EndsWith("$OR$") = True Then
                    MsgBox("Is already set!", MsgBoxStyle.Information, "RS Editor")
                Else
                    Me.TextBoxValueCompare.Text &= " $OR$ "
                End If
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            RaiseEvent Cancel()
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region " Textbox events "

    ''' <summary>
    ''' Validate the term
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateTerm() As Boolean
        Try
            ' Checks run in a fixed order, and only the first failing check shows a message before
            ' returning False.
            If Me.ComboBoxRoot.SelectedIndex = -1 Then
                MsgBox("Select please a registry root.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            If Me.ComboBoxOperator.SelectedIndex = -1 Then
                MsgBox("Select please a operator.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            If Me.TextBoxRegistryKey.Text = String.Empty Then
                MsgBox("Registry key is empty.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            If Me.TextBoxValueCompare.Text = String.Empty Then
                MsgBox("Value compare is empty.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            ' A trailing $OR$ left by the OR button would mean an alternative with no value, so it
            ' is refused.
            If Me.TextBoxValueCompare.Text.Trim().EndsWith("$OR$") = True Then
                MsgBox("Value compare ends with '$OR$.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            If Me.TextBoxValueName.Text = String.Empty Then
                MsgBox("Value name is empty.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            Return True
        Catch ex As Exception
            ' After logging, the function ends without a Return, so Visual Basic yields the
            ' Boolean default False and no term is added.
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Function
    ''' <summary>
    ''' Setting default values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDefaultValues()
        Try
            ' Selects the second root entry and the first action and operator entries. Having an
            ' action selected lets ButtonAdd_Click read its SelectedItem.
            Me.ComboBoxRoot.SelectedIndex = 1
            Me.ComboBoxActionFalse.SelectedIndex = 0
            Me.ComboBoxOperator.SelectedIndex = 0
            Me.TextBoxRegistryKey.Text = String.Empty
            Me.TextBoxValueCompare.Text = String.Empty
            Me.TextBoxValueName.Text = String.Empty
            Me.NumericUpDownTermmsgId.Value = 1
            Me.CheckBox64Bit.Checked = False
            Me.CheckBoxMustExist.Checked = False
            Me.TextBoxInfo.Text = String.Empty
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region " Textbox events "

    Private Sub TextBoxRegistryKey_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxRegistryKey.Enter
        ' Each Enter handler replaces TextBoxInfo with a hint for the control that has just
        ' received focus.
        Me.TextBoxInfo.Text = "E.g.: " & Chr(9) & "\SOFTWARE\Siemens\AUTSW\PC-Identifier"
    End Sub

    Private Sub TextBoxValueName_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxValueName.Enter
        Me.TextBoxInfo.Text = "E.g.: " & Chr(9) & "TechnVersion"
    End Sub

    Private Sub ComboBoxOperator_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxOperator.Enter
        Me.TextBoxInfo.Text = "Info: " & Chr(9) & "= ,<, <>,>,<=,>= (need for number compare)" & System.Environment.NewLine _
                            & Chr(9) & "=$,<>$ (need for string compare)"
    End Sub

    Private Sub TextBoxValueCompare_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxValueCompare.Enter
        Me.TextBoxInfo.Text = "E.g.: " & Chr(9) & "8.0.0.0" & System.Environment.NewLine _
                            & Chr(9) & "8.0.0.0 $OR$ 8.0.0.1"
    End Sub

    Private Sub ComboBoxRoot_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRoot.Enter
        Me.TextBoxInfo.Text = String.Empty
    End Sub

    Private Sub NumericUpDownTermmsgId_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownTermmsgId.Enter
        Me.TextBoxInfo.Text = "If the term is not satisfied, then RS will show the text in the Dialog Term or Dialog Products." & System.Environment.NewLine _
                            & "The term message text must stay in the language dependent section."""
    End Sub

    Private Sub CheckBoxMustExist_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxMustExist.Enter
        Me.TextBoxInfo.Text = "MustNotExist: The result of the term will True if the value does not find in the registry." & System.Environment.NewLine _
                            & "MustExist: The result of the term will False if the value does not find in the registry."
    End Sub

    Private Sub CheckBox64Bit_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox64Bit.Enter
        Me.TextBoxInfo.Text = "Registry reading 32 bit or 64 bit."
    End Sub

    Private Sub ComboBoxActionFalse_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxActionFalse.Enter
        Me.TextBoxInfo.Text = "OPTIONAL - If the term is not satisfied, then RS will execute the action." & System.Environment.NewLine _
                            & "ShowTermDialog: Show the Dialog Term befor the Dialog 'Product selection'. In this case, the user cannot continue to install the bundle."
    End Sub

    ''' <summary>
    ''' Shows the full term syntax and an example. It runs at construction and whenever the control
    ''' surface itself is clicked.
    ''' </summary>
    Sub TermInfo()
        Me.TextBoxInfo.Text = "REGISTRY]-[<Registrykey>]-[<Operator>]-[<Compare Value>]-[<TermMsgId>]-[<{MustExist, MustNotExist}>]-[<{32Bit, 64Bit}>" & System.Environment.NewLine _
                            & "E.g.: REGISTRY]-[\HKEY_...MSSQLServer\CurrentVersion]-[=>]-[8.00.194]-[TermMsg2]-[MustNotExist]-[32Bit"
    End Sub

#End Region

    Private Sub uscTermRegistry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        TermInfo()
    End Sub

    Sub New()
        InitializeComponent()
        ' InitializeComponent must run first, because SetDefaultValues and TermInfo use the
        ' controls it creates.
        SetDefaultValues()
        TermInfo()
    End Sub

End Class
