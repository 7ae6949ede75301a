' Hosts a record-option step of a setup dialog as a Windows Forms user control whose logic lives
' in a BlRecord object held in _bl. UserControl_Initialize must create _bl before any other member
' that uses it. Initialize then passes _bl this control and the shared template data. Changes to
' chkRecord go straight to _bl. Choosing a directory is split in two: a click on cmdBrowseDir asks
' _bl for a path, an instruction label and a browse behaviour and raises CallBrowseDir with them,
' while ButtonBrowseDirClickAfter carries a new path back to _bl.
Namespace DialogControls
Partial Friend Class DcRecord
    Inherits System.Windows.Forms.UserControl
    Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl

#Region "Public Methods"

    ''' <summary>
    ''' Returns False with no other effect, as NextDialogAction does; PreviousDialogAction yields
    ''' the same False as the Boolean default of an empty function body.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.CancelDialogAction
        CancelDialogAction = False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.NextDialogAction
        NextDialogAction = False
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Both title properties read _bl on each access, so they throw until UserControl_Initialize
    ''' has run; only DialogSubTitle is mapped to the interface.
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId _
     Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.DialogSubTitle
        Get
            DialogSubTitle = _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId
        Get
            DialogTitle = _bl.DialogTitle
        End Get
    End Property

    ''' <summary>
    ''' These properties hand out the designer controls themselves, so any code holding this
    ''' control, including _bl after Initialize, can change their state directly.
    ''' </summary>
    Public ReadOnly Property CheckBoxRecord() As System.Windows.Forms.CheckBox
        Get
            CheckBoxRecord = chkRecord
        End Get
    End Property

    Public ReadOnly Property LabelDescription() As System.Windows.Forms.Label
        Get
            LabelDescription = lblDescription
        End Get
    End Property

    Public ReadOnly Property LabelDestination() As System.Windows.Forms.Label
        Get
            LabelDestination = lblDestination
        End Get
    End Property

    Public ReadOnly Property ButtonBrowseDir() As System.Windows.Forms.Button
        Get
            ButtonBrowseDir = cmdBrowseDir
        End Get
    End Property

#End Region

#Region "Public Methods - Initialize"

    ''' <summary>
    ''' Ignores any result of _bl.Initialize and always returns True.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Initialize = True
    End Function

#End Region

#Region "Public Methods - cmdBrowseDir"

    ''' <summary>
    ''' Second half of the browse round trip: newDestinationPath goes to _bl ByRef, so _bl may
    ''' rewrite the caller's string, and its Boolean result is passed through unchanged.
    ''' </summary>
    Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
        Return _bl.ButtonBrowseDirClickAfter(newDestinationPath)
    End Function

#End Region

#Region "Public Events"
    ' ------------------------------------------
    ' %GROUP: Public Events
    ' %SUBGROUP: CallBrowseDir
    ' ------------------------------------------

    Public Delegate Sub CallBrowseDirEventHandler(ByVal sender As Object, ByVal e As CallBrowseDirEventArgs)
    ''' <summary>
    ''' Raised only by cmdBrowseDir_Click; with no handler attached, a click has no effect beyond
    ''' the call into _bl.
    ''' </summary>
    Public Event CallBrowseDir As CallBrowseDirEventHandler
#End Region

#Region "Public Event Parameters"

    <System.Runtime.InteropServices.ProgId("CallBrowseDirEventArgs_NET.CallBrowseDirEventArgs")> Public NotInheritable Class _
                 CallBrowseDirEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' cmdBrowseDir_Click builds this object inline and keeps no reference, so edits a handler
        ''' makes to these fields are never read back.
        ''' </summary>
        Public Sub New(ByVal destinationPath As String, ByVal browseInstructionLabel As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId, ByVal selectBehaviour As Siemens.Automation.Setup.RaSetup.DialogBL.BlBrowseDir.BrowseDirBehaviour)
            MyBase.New()
            Me.DestinationPath = destinationPath
            Me.BrowseInstructionLabel = browseInstructionLabel
            Me.SelectBehaviour = selectBehaviour
        End Sub

        Public DestinationPath As String
        Public BrowseInstructionLabel As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId
        Public SelectBehaviour As Siemens.Automation.Setup.RaSetup.DialogBL.BlBrowseDir.BrowseDirBehaviour
    End Class

#End Region


#Region "Private Methods / Eventhandlers"

    ''' <summary>
    ''' CheckStateChanged fires on every change of the check state, including one set from code, so
    ''' _bl.CheckBoxRecordClick runs for user clicks and programmatic changes alike.
    ''' </summary>
    Private Sub chkRecord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecord.CheckStateChanged
        _bl.CheckBoxRecordClick()
    End Sub

    Private Sub cmdBrowseDir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseDir.Click

        ' Starts as an empty string so a non-null value is passed ByRef even if _bl leaves it
        ' untouched; text and behaviour likewise start at their type defaults.
        Dim newDestinationPath As String = String.Empty

        Dim behaviour As Siemens.Automation.Setup.RaSetup.DialogBL.BlBrowseDir.BrowseDirBehaviour
        Dim text As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId

        ' The three variables are ByRef outputs of _bl and are read only after this call, so the
        ' event carries whatever _bl left in them.
        _bl.ButtonBrowseDirClick(newDestinationPath, text, behaviour)
        RaiseEvent CallBrowseDir(Me, New CallBrowseDirEventArgs(newDestinationPath, text, behaviour))

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Creates the business-logic object that every member here apart from the control accessors
    ''' relies on.
    ''' </summary>
    Private Sub UserControl_Initialize()
        _bl = New Siemens.Automation.Setup.RaSetup.DialogBL.BlRecord
    End Sub

#End Region

#Region "Private Members"

    Private _bl As Siemens.Automation.Setup.RaSetup.DialogBL.BlRecord

#End Region

End Class
End Namespace
