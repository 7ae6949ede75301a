' Presents a license-agreement page whose logic lives in a BlLicense instance. The control passes
' itself and the setup data to that object, forwards checkbox and open-source button input to it,
' and reads titles and the continue flag back from it. During Initialize and after every checkbox
' toggle, it raises EnableButtonContinue with BlLicense's current flag, so the host can enable or
' disable its Continue button. The _bl field is created in UserControl_Initialize, which must run
' before any other member that reads it.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.DialogControls

Partial Public Class DcLicense
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl

    ''' <summary>
    ''' Carries the continue flag. The constructor copies the value, so the ByRef parameter is never
    ''' written back.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("EnableButtonContinueEventArgs_NET.EnableButtonContinueEventArgs")> Public NotInheritable Class EnableButtonContinueEventArgs
        Inherits System.EventArgs
        Public blnValue As Boolean
        Public Sub New(ByRef blnValue As Boolean)
            Me.blnValue = blnValue
        End Sub
    End Class

    Public Event EnableButtonContinue(ByVal sender As Object, ByVal e As EnableButtonContinueEventArgs)
    Private _bl As BlLicense
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return False
    End Function

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            DialogSubTitle = _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
        Get
            DialogTitle = _bl.DialogTitle
        End Get
    End Property

    ''' <summary>
    ''' These properties expose child controls to outside code. Initialize passes this control to
    ''' BlLicense, which can reach them through these properties.
    ''' </summary>
    Public ReadOnly Property TextBoxLicense() As TextBox
        Get
            TextBoxLicense = Me.txtLicense
        End Get
    End Property

    Public ReadOnly Property RichtTextBoxLicense() As RichTextBox
        Get
            RichtTextBoxLicense = Me.RichTextBox1
        End Get
    End Property

    Public ReadOnly Property CheckBoxYes() As CheckBox
        Get
            CheckBoxYes = Me.chkYes
        End Get
    End Property

    Public ReadOnly Property ButtonOpenSource() As Control
        Get
            ButtonOpenSource = Me.cmdOpenSource
        End Get
    End Property


    ''' <summary>
    ''' BlLicense sets up the page first, then its continue flag is reported, and the function
    ''' always returns True. When omitted, showProductLicense is -1 and is passed on unchanged.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData, Optional ByRef showProductLicense As Short = -1) As Boolean
        _bl.Initialize(Me, mainTemplateData, showProductLicense)
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        Return True
    End Function

    ''' <summary>
    ''' Checked maps to OptionYesClick, while Unchecked and Indeterminate both map to OptionNoClick.
    ''' The event is raised afterwards, so the host sees the flag as it stands after the change.
    ''' </summary>
    Private Sub chkYes_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkYes.CheckStateChanged
        If (chkYes.CheckState = CheckState.Checked) Then
            _bl.OptionYesClick()
        Else
            _bl.OptionNoClick()
        End If
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
    End Sub

    Private Sub UserControl_Initialize()
        _bl = New BlLicense
    End Sub

    Private Sub cmdOpenSource_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdOpenSource.Click
        _bl.ButtonOpenSourceClick()
    End Sub
End Class
End Namespace
