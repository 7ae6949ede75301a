' Hosts a setup-wizard page where the user picks a user target or a package target, and passes
' every decision to a BlUserOrPackage object created during construction. Radio-button changes and
' the search button are forwarded to that object. For browsing, the control asks it for a start
' path, an instruction label and a select behaviour, then raises CallBrowseDir so the host can
' show the directory dialog. The host returns the chosen path through ButtonBrowseDirClickAfter.
' Initialize binds the business object to this control and the shared template data.
Option Strict Off
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles


Namespace DialogControls
Friend Class DcUserOrPackage
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl

    Private _bl As BlUserOrPackage

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the business object is created only once the designer
        ' controls exist.
        UserControl_Initialize()
    End Sub

#Region "Event CallBrowseDir"
    'Event CallBrowseDir
    Public Event CallBrowseDir(ByVal sender As Object, ByVal e As CallBrowseDirEventArgs)

    ' Event arguments
    <System.Runtime.InteropServices.ProgId("CallBrowseDirEventArgs_NET.CallBrowseDirEventArgs")> _
    Public NotInheritable Class CallBrowseDirEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Filled from the values ButtonBrowseDirClick hands back, so the host's dialog knows where
        ''' to start and how selection should behave.
        ''' </summary>
        Public DestinationPath As String
        Public BrowseInstructionLabel As Resources.ResourceId
        Public SelectBehaviour As BlBrowseDir.BrowseDirBehaviour
        Sub New( _
                ByVal destinationPath As String, _
                ByVal browseInstructionLabel As Resources.ResourceId, _
                ByVal selectBehaviour As BlBrowseDir.BrowseDirBehaviour _
                )
            Me.DestinationPath = destinationPath
            Me.BrowseInstructionLabel = browseInstructionLabel
            Me.SelectBehaviour = selectBehaviour
        End Sub
    End Class
#End Region

    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        ' The business object checks the default path, but the result is False whether or not that
        ' check passes.
        _bl.CheckDefaultPath()
        Return False
    End Function

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements Interfaces.IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    ''' <summary>
    ''' Not part of IDialogUserControl, but it is forwarded to the business object in the same way
    ''' as DialogSubTitle.
    ''' </summary>
    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property ButtonBrowseDir() As System.Windows.Forms.Button
        Get
            Return btnSearch
        End Get
    End Property

    Public ReadOnly Property LabelPackageOpt() As System.Windows.Forms.Label
        Get
            Return lblPackageOpt
        End Get
    End Property

    Public ReadOnly Property LabelPath() As System.Windows.Forms.Label
        Get
            Return lblPath
        End Get
    End Property

    Public ReadOnly Property LabelUser() As System.Windows.Forms.Label
        Get
            Return lblUser
        End Get
    End Property

    Public ReadOnly Property OptionButtonUser() As System.Windows.Forms.RadioButton
        Get
            Return optUser
        End Get
    End Property

    Public ReadOnly Property OptionButtonPackage() As System.Windows.Forms.RadioButton
        Get
            Return optPackage
        End Get
    End Property

    Public ReadOnly Property FrameTarget() As System.Windows.Forms.GroupBox
        Get
            Return fraTarget
        End Get
    End Property

    ''' <summary>
    ''' Returns the same btnSearch as ButtonBrowseDir, typed as a general Control instead of a
    ''' Button.
    ''' </summary>
    Public ReadOnly Property CommandButtonSearch() As System.Windows.Forms.Control
        Get
            Return btnSearch
        End Get
    End Property

    ''' <summary>
    ''' The result is always True; only the business object's own Initialize does any work.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    ''' <summary>
    ''' Called by the host after the browse dialog closes. The path is ByRef, so the business object
    ''' can change it, and its Boolean is returned unchanged.
    ''' </summary>
    Public Function ButtonBrowseDirClickAfter(ByRef strNewDestinationPath As String) As Boolean
        Return _bl.ButtonBrowseDirClickAfter(strNewDestinationPath)
    End Function

    Private Sub btnSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSearch.Click
        ' The three locals go to ButtonBrowseDirClick, and whatever values it leaves in them
        ' become the event arguments.
        Dim destPath As String = String.Empty
        Dim browseInstructionLabel As Resources.ResourceId
        Dim selectBehavoiur As BlBrowseDir.BrowseDirBehaviour
        _bl.ButtonBrowseDirClick(destPath, browseInstructionLabel, selectBehavoiur)
        RaiseEvent CallBrowseDir(Me, New CallBrowseDirEventArgs(destPath, browseInstructionLabel, selectBehavoiur))
    End Sub

    Private Sub optPackage_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPackage.CheckedChanged
        ' Reacts only when this button becomes checked, so unchecking the other option does not
        ' cause a second call.
        If optPackage.Checked Then
            ' InitializeComponent runs before _bl is created, so a CheckedChanged raised while the
            ' designer sets up the buttons arrives with _bl still Nothing and is skipped here.
            If Not (_bl Is Nothing) Then
                _bl.OptionButtonPackageClick()
            End If
        End If
    End Sub

    Private Sub optUser_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUser.CheckedChanged
        If optUser.Checked Then
            _bl.OptionButtonUserClick()
        End If
    End Sub

    Private Sub UserControl_Initialize()
        _bl = New BlUserOrPackage()
    End Sub

End Class
End Namespace
