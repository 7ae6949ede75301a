' Provides the identification wizard page, with name, company and serial number boxes, as a thin
' view over a DialogBL.BlIdentification object that holds the logic. The page exposes its labels
' and text boxes as properties and passes itself to the logic in Initialize, so the logic can read
' and set them. Each text change is forwarded to the logic, followed by an EnableButtonContinue
' event carrying the logic's current verdict. Each keypress is routed through the logic, which can
' keep, replace or reject the character. Navigation titles and the Next action also come from the
' logic object.
Namespace UI.DialogControls
Public Class DcIdentification
    Inherits System.Windows.Forms.UserControl
    Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl
	''' <summary>
	''' Assigned only in UserControl_Initialize, so that routine must run before Initialize, any
	''' property or any event handler touches _bl.
	''' </summary>
	Private _bl As DialogBL.BlIdentification

    ''' <summary>
    ''' Reuses the licence page's event argument type. The handler decides whether the wizard's
    ''' Continue button is enabled.
    ''' </summary>
    Public Event EnableButtonContinue(ByVal sender As Object, ByVal e As DcLicense.EnableButtonContinueEventArgs)
	
	Public Function CancelDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
		Return False
	End Function
    Public Function PreviousDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
		Return False
	End Function
    Public Function NextDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.NextDialogAction
		' The logic object decides whether Next is handled here. Cancel and Previous always return
		' False.
		Return _bl.NextDialogAction()
	End Function
    Public ReadOnly Property DialogSubTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
		Get
			DialogSubTitle = _bl.DialogSubTitle
		End Get
	End Property
    Public ReadOnly Property DialogTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogTitle
		Get
			DialogTitle = _bl.DialogTitle
		End Get
	End Property
	''' <summary>
	''' The label and text box properties expose the designer controls so the logic object can reach
	''' them through the instance passed to it in Initialize.
	''' </summary>
	Public ReadOnly Property LabelName() As System.Windows.Forms.Label
		Get
			LabelName = Me.lblName
		End Get
	End Property
	Public ReadOnly Property LabelCompany() As System.Windows.Forms.Label
		Get
			LabelCompany = Me.lblCompany
		End Get
	End Property
	Public ReadOnly Property LabelSerialNumber() As System.Windows.Forms.Label
		Get
			LabelSerialNumber = Me.lblSerialNumber
		End Get
	End Property
	
	Public ReadOnly Property TextBoxName() As System.Windows.Forms.TextBox
		Get
			TextBoxName = Me.txtName
		End Get
	End Property
	Public ReadOnly Property TextBoxCompany() As System.Windows.Forms.TextBox
		Get
			TextBoxCompany = Me.txtCompany
		End Get
	End Property
	Public ReadOnly Property TextBoxSerialNumber() As System.Windows.Forms.TextBox
		Get
			TextBoxSerialNumber = Me.txtSerialNumber
		End Get
	End Property

    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        ' Raised after setup, as the licence page does, so the page's starting state wins over the
        ' wizard's default for Continue.
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        ' Always reports success, because logic-side failures are not checked here.
        Return True
    End Function
	
	Private Sub txtCompany_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCompany.TextChanged
		' The logic is updated before the event is raised, so the event carries the state that
		' follows the new text.
		_bl.TextBoxCompanyChange()
		RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
	End Sub
	Private Sub txtCompany_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles txtCompany.KeyPress
        Try
            ' The typed character is converted to its character code so the logic works on numeric
            ' codes.
            Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
            KeyAscii = _bl.TextBoxCompanyKeyPress(KeyAscii)
            ' A changed code replaces the typed character, so the logic can alter a key as well
            ' as reject it. A return of 0 rejects the key, and Handled suppresses it.
            If KeyAscii <> CShort(Asc(eventArgs.KeyChar)) Then eventArgs.KeyChar = Chr(KeyAscii)
            If (KeyAscii = 0) Then
                eventArgs.Handled = True
            End If
        Catch ex As Exception
            ' The log entry names the logic class, not this control, so search under
            ' BlIdentification when tracing keypress errors.
            StaticClasses.CommonFunction.PrintLogError("BlIdentification", "txtCompany_KeyPress", "", ex)
        End Try
	End Sub
	Private Sub txtName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtName.TextChanged
		_bl.TextBoxNameChange()
		RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
	End Sub
	Private Sub txtName_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles txtName.KeyPress
        Try
            Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
            KeyAscii = _bl.TextBoxNameKeyPress(KeyAscii)
            If KeyAscii <> CShort(Asc(eventArgs.KeyChar)) Then eventArgs.KeyChar = Chr(KeyAscii)
            If (KeyAscii = 0) Then
                eventArgs.Handled = True
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("BlIdentification", "txtName_KeyPress", "", ex)
        End Try
    End Sub
    Private Sub txtSerialNumber_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSerialNumber.TextChanged
		_bl.TextBoxSerialNumberChange()
		RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
	End Sub
	Private Sub txtSerialNumber_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles txtSerialNumber.KeyPress
        Try
            Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
            KeyAscii = _bl.TextBoxSerialNumberKeyPress(KeyAscii)
            ' Unlike the name and company handlers, the character is always reassigned, which
            ' leaves an unchanged key as it was. A rejected key is set to character 0 before being
            ' suppressed.
            eventArgs.KeyChar = Chr(KeyAscii)
            If (KeyAscii = 0) Then
                eventArgs.Handled = True
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("BlIdentification", "txtSerialNumber_KeyPress", "", ex)
        End Try
	End Sub
	
	''' <summary>
	''' Any focus given to the page itself is passed on to the name box, so typing starts in the
	''' first field.
	''' </summary>
	Private Sub BlIdentification_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.GotFocus
		txtName.Focus()
	End Sub
	
	Private Sub UserControl_Initialize()
		_bl = New DialogBL.BlIdentification
	End Sub
	
End Class
End Namespace
