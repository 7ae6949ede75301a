' A WinForms user control that lets the user pick a new install, an update or an uninstall, and
' hands every decision to a BlInstallType logic object. The constructor creates that object.
' Initialize passes it this control and the caller's template data. The control's labels, radio
' buttons and pictures are exposed through read-only properties. Radio-button events pass only the
' newly selected choice to the logic object, and the Next action calls its continue handler.
Option Strict Off
Option Explicit On 

Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports System.Windows.Forms

Namespace UI.DialogControls
Public Class DcInstallType
    Inherits UserControl
    Implements IDialogUserControl

    Private ReadOnly _bl As BlInstallType

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        ' Created before InitializeComponent, so _bl is already set if designer code raises
        ' CheckedChanged while setting up the radio buttons.
        _bl = New BlInstallType

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Cancel and Previous need no work here and return False without touching the logic object.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    ''' <summary>
    ''' The logic object acts on the current choice; the result is False here too, whatever
    ''' ContinueButton does.
    ''' </summary>
    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        _bl.ContinueButton()
        Return False
    End Function

    ''' <summary>
    ''' Both titles are resource identifiers taken from the logic object, not literal text.
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As ResourceId Implements IDialogUserControl.DialogTitle
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    ''' <summary>
    ''' These properties expose the designer controls to outside code, such as the logic object that
    ''' receives this control in Initialize.
    ''' </summary>
    Public ReadOnly Property LabelNewInstall() As Label
        Get
            Return Me.lblNewInstall
        End Get
    End Property

    Public ReadOnly Property LabelUninstall() As Label
        Get
            Return Me.lblUninstall
        End Get
    End Property

    Public ReadOnly Property LabelUpdate() As Label
        Get
            Return Me.lblUpdate
        End Get
    End Property

    Public ReadOnly Property OptionUpdate() As RadioButton
        Get
            Return Me.optUpdate
        End Get
    End Property

    Public ReadOnly Property OptionUninstall() As RadioButton
        Get
            Return Me.optUninstall
        End Get
    End Property

    Public ReadOnly Property OptionNewInstall() As RadioButton
        Get
            Return Me.optNewInstall
        End Get
    End Property

    Public ReadOnly Property ImageNewInstall() As PictureBox
        Get
            Return Me.imgNewInstall
        End Get
    End Property

    Public ReadOnly Property ImageUninstall() As PictureBox
        Get
            Return Me.imgUninstall
        End Get
    End Property

    Public ReadOnly Property ImageUpdate() As PictureBox
        Get
            Return Me.imgUpdate
        End Get
    End Property

    ''' <summary>
    ''' Returns True whenever _bl.Initialize returns without throwing.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)

        Return True
    End Function

    Private Sub optNewInstall_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNewInstall.CheckedChanged
        ' CheckedChanged fires both on the button being checked and on the one being cleared, so
        ' the test lets only the newly selected option reach the logic object.
        If CType(eventSender, RadioButton).Checked Then
            _bl.OptionNewInstallClick()
        End If
    End Sub

    ''' <summary>
    ''' Entering the button selects it and clears the other two. If it was unchecked, setting
    ''' Checked raises CheckedChanged, and the direct call then makes OptionNewInstallClick run
    ''' twice. If it was already checked, only the direct call runs.
    ''' </summary>
    Private Sub optNewInstall_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNewInstall.Enter
        optNewInstall.Checked = True
        optUninstall.Checked = False
        optUpdate.Checked = False
        optNewInstall_CheckedChanged(optNewInstall, New System.EventArgs())
    End Sub

    Private Sub optUninstall_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUninstall.CheckedChanged
        If CType(eventSender, RadioButton).Checked Then
            _bl.UninstallOptionClick()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the new-install handlers, ending in UninstallOptionClick.
    ''' </summary>
    Private Sub optUninstall_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUninstall.Enter
        optNewInstall.Checked = False
        optUninstall.Checked = True
        optUpdate.Checked = False
        optUninstall_CheckedChanged(optUninstall, New System.EventArgs())
    End Sub

    Private Sub optUpdate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUpdate.CheckedChanged
        If CType(eventSender, RadioButton).Checked Then
            _bl.OptionUpdateClick()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, ending in OptionUpdateClick.
    ''' </summary>
    Private Sub optUpdate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUpdate.Enter
        optNewInstall.Checked = False
        optUninstall.Checked = False
        optUpdate.Checked = True
        optUpdate_CheckedChanged(optUpdate, New System.EventArgs())
    End Sub

End Class
End Namespace
