' A user control that builds and reads back a commandline check term of the form
' COMMANDLINE]-[name]-[EXIST or NOTEXIST. ButtonAdd_Click assembles the term from the command-name
' text box and the must-exist check box and passes it on through AddTerm. EditTerm does the
' reverse, splitting a stored term and loading its parts onto the same two controls.
' SetDefaultValues clears both controls and is shared by the constructor, ResetTerm and the reset
' button. The Enter and Click handlers only swap help text in the info box.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Public Class uscTermCommandline

#Region "Fields"

#End Region

#Region "Enums"

    ''' <summary>
    ''' Values, get actions etc. of the control
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TermCommandlineValues As Integer
        Type = 0
        CommandName = 1
        Exist = 2
    End Enum

#End Region

#Region "Properties"

#End Region

#Region "Events"

    ''' <summary>
    ''' The term type sent here is always "COMMANDLINE" in this control.
    ''' </summary>
    Public Event AddTerm(ByVal term As String, ByVal termType As String)
    ''' <summary>
    ''' Raised only by the cancel button; the control itself changes nothing on cancel.
    ''' </summary>
    Public Event Cancel()

#End Region

#Region "Functions"

    Public Sub ResetTerm()
        SetDefaultValues()
    End Sub

    ''' <summary>
    ''' Checks if a string is a commandline term for this control. If yes, 
    ''' the values of the string are set on the GUI.
    ''' </summary>
    ''' <param name="value">string to check</param>
    ''' <returns>true for commandline term and false for other strings or in error case</returns>
    ''' <remarks></remarks>
    Public Function EditTerm(ByVal value As String) As Boolean
        Dim termDetail As String = String.Empty
        Dim terms() As String
        Try
            If Not String.IsNullOrEmpty(value) Then
                ' RemoveEmptyEntries drops empty pieces, so an empty command name shifts "EXIST"
                ' into index 1 and leaves fewer than three parts, which returns False.
                terms = value.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
                ' The keyword check ignores case and any parts after the third are ignored. For
                ' example, "commandline]-[setup]-[NotExist" gives three parts, sets the name to
                ' "setup" and unchecks the box.
                If terms.Length < 3 OrElse terms(0).ToUpper() <> "COMMANDLINE" Then Return False
                termDetail = terms(1)
                If Not String.IsNullOrEmpty(termDetail) Then
                    Me.TextBoxCommandName.Text = terms(1)
                    ' A missing third part is rejected before this point. ToUpper lets both
                    ' "Exist" and "EXIST" match; any unknown value
                    ' unchecks, like NOTEXIST.
                    Select Case terms(2).ToUpper()
                        Case "EXIST"
                            Me.CheckBoxMustExist.Checked = True
                        Case "NOTEXIST"
                            Me.CheckBoxMustExist.Checked = False
                        Case Else
                            Me.CheckBoxMustExist.Checked = False
                    End Select
                Else
                    Return False
                End If
            Else
                Return False
            End If
            ' True means both the name and the check box were set from the term; on an exception
            ' the error is logged and False is returned.
            Return True
        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try
    End Function

    Private Function ValidateTerm() As Boolean
        Try
            ' Only an exactly empty name is rejected; a name made of spaces passes and goes into
            ' the term unchanged.
            If Me.TextBoxCommandName.Text = String.Empty Then
                MsgBox("Command name is empty.", MsgBoxStyle.Information, "RS Editor")
                Return False
            End If
            Return True
        Catch ex As Exception
            ' With no Return here, the function ends with its default value of False, so a failed
            ' check blocks the add.
            PrintLogError(ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Shared by the constructor, ResetTerm and the reset button; the unchecked box it leaves would
    ''' be added as NOTEXIST.
    ''' </summary>
    Private Sub SetDefaultValues()
        Try
            Me.TextBoxCommandName.Text = String.Empty
            Me.CheckBoxMustExist.Checked = False
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub CheckBoxMustExist_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxMustExist.Enter
        Me.TextBoxInfo.Text = "NotExist: The result of the term will True if the value does not find in the commandline." & _
                                  System.Environment.NewLine & "Exist: The result of the term will True if the value find in the commandline."
    End Sub

    Public Sub TermInfo()
        Me.TextBoxInfo.Text = "Use this term to check certain commands in the commandline." & System.Environment.NewLine & _
                              "COMMANDLINE]-[<Command name>]-[<{Exist, NotExist}>" & System.Environment.NewLine & _
                              "E.g.: COMMANDLINE]-[undersmccontrol]-[Exist"
    End Sub

    Private Sub TextBoxCommandName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCommandName.Enter
        Me.TextBoxInfo.Text = "Command name e.g. undersmccontrol"
    End Sub

    Private Sub uscTermCommandline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        TermInfo()
    End Sub

#End Region

#Region "Constructors"

    Public Sub New()
        InitializeComponent()

        SetDefaultValues()
        TermInfo()
    End Sub

#End Region

    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        Dim term As String = String.Empty
        Dim message As String = String.Empty
        Dim seperator As String = "]-["

        Try
            If Me.ValidateTerm Then
                'COMMANDLINE]-[<Command name>]-[<{Exist, NotExist}>
                ' E.g.: COMMANDLINE]-[undersmccontrol]-[Exist
                term = "COMMANDLINE]-[" & Me.TextBoxCommandName.Text & seperator
                ' For example, the name "setup" with the box checked gives
                ' "COMMANDLINE]-[setup]-[EXIST", which EditTerm reads back into the same state.
                If Me.CheckBoxMustExist.Checked Then
                    term = term & "EXIST"
                Else
                    term = term & "NOTEXIST"
                End If
                ' Nothing is raised when validation fails, so the message box is the only
                ' feedback.
                RaiseEvent AddTerm(term, "COMMANDLINE")
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        RaiseEvent Cancel()
    End Sub

    Private Sub ButtonReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReset.Click
        SetDefaultValues()
    End Sub
End Class
