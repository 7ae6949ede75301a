' Windows Forms user control for a setup wizard page with a record checkbox, description and
' destination labels, and a browse button; it holds no page logic itself and hands every request
' to a BlRecord created during construction. Initialize passes the control and the shared
' MainTemplateData to that object, and the read-only properties expose the child controls to
' outside code. A browse click asks _bl for the path, instruction label and behaviour, raises
' CallBrowseDir with them, and a chosen path can later be passed back through
' ButtonBrowseDirClickAfter.
Option Explicit On 


Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Namespace UI.DialogControls
Public Class DcRecord
    Implements IDialogUserControl

#Region "Variables"
    ''' <summary>
    ''' Target of every delegating member; it is created in the constructor, so it is set for the
    ''' whole life of the control.
    ''' </summary>
    Private _bl As BlRecord

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent and before any caller can reach the control, so the
        ' members that read _bl have an object to call.
        UserControl_Initialize()
    End Sub

#Region "IRaSetupDialogControl Implementation"

    ''' <summary>
    ''' The three navigation handlers have empty bodies, so each returns the Boolean default, False.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction

    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction

    End Function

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

    Public ReadOnly Property CheckBoxRecord() As System.Windows.Forms.CheckBox
        Get
            Return chkRecord
        End Get
    End Property

    Public ReadOnly Property LabelDescription() As System.Windows.Forms.Label
        Get
            Return lblDescription
        End Get
    End Property
    Public ReadOnly Property LabelDestination() As System.Windows.Forms.Label
        Get
            Return lblDestination
        End Get
    End Property
    Public ReadOnly Property ButtonBrowseDir() As System.Windows.Forms.Button
        Get
            Return cmdBrowseDir
        End Get
    End Property

#End Region

#Region "Public Interface"

    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean

        ' The control passes itself so _bl can work on it; the result of _bl.Initialize is ignored
        ' and True is always returned.
        _bl.Initialize(Me, mainTemplateData)

        Return True
    End Function

    Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean

        ' ByRef lets _bl rewrite the caller's path string as well as deciding the Boolean result.
        Return (_bl.ButtonBrowseDirClickAfter(newDestinationPath))

    End Function
#End Region

#Region "Event Calls"
    ''' <summary>
    ''' Shadows hides any base member of the same name; this event is raised only from
    ''' cmdBrowseDir_Click.
    ''' </summary>
    Public Shadows Event CallBrowseDir(ByVal sender As Object, ByVal e As CallBrowseDirEventArgs)

    <System.Runtime.InteropServices.ProgId("CallBrowseDirEventArgs_NET.CallBrowseDirEventArgs")> _
    Public NotInheritable Class CallBrowseDirEventArgs : Inherits System.EventArgs
        Public DestinationPath As String
        Public BrowseInstructionLabel As ResourceId
        Public SelectBehaviour As BlBrowseDir.BrowseDirBehaviour

        Sub New(ByVal destinationPath As String, ByVal browseInstructionLabel As ResourceId, ByVal selectBehaviour As BlBrowseDir.BrowseDirBehaviour)
            Me.DestinationPath = destinationPath
            Me.BrowseInstructionLabel = browseInstructionLabel
            Me.SelectBehaviour = selectBehaviour
        End Sub
    End Class
#End Region


#Region "UserControl Events"

    Private Sub chkRecord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecord.CheckStateChanged

        _bl.CheckBoxRecordClick()

    End Sub

    Private Sub cmdBrowseDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseDir.Click

        Dim destinationPath As String = String.Empty
        Dim browseInstructionLabel As ResourceId
        Dim selectBehaviour As BlBrowseDir.BrowseDirBehaviour

        ' The three locals act as outputs of _bl, and whatever they hold after this call is what
        ' the event carries.
        _bl.ButtonBrowseDirClick(destinationPath, browseInstructionLabel, selectBehaviour)
        ' RaiseEvent runs the subscribers synchronously, so they have finished before this handler
        ' returns.
        RaiseEvent CallBrowseDir(Me, New DcRecord.CallBrowseDirEventArgs(destinationPath, browseInstructionLabel, selectBehaviour))

    End Sub

#End Region

#Region "UserControl Methods"

    ' UserControl is starting
    Private Sub UserControl_Initialize()

        _bl = New BlRecord

    End Sub

#End Region

End Class
End Namespace
