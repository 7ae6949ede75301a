' Hosts a read-me step of a setup dialog as a Windows Forms user control whose title data comes
' from a BlReadMe object held in _bl. UserControl_Initialize must create _bl before Initialize or
' either title property is used. Initialize then hands _bl this control together with the shared
' template data. The label and button properties expose the designer controls so that outside code
' can fill or adjust them. User actions leave the control as events: a click on cmdYesRead becomes
' YesReadClick, and GetDialogTitle lets handlers of DialogTitleEvent rewrite a title and
' description pair.
Namespace DialogControls
Partial Friend Class DcReadMe
    Inherits System.Windows.Forms.UserControl
    Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl

#Region "Public Methods"

    ''' <summary>
    ''' Returns False with no other effect, as NextDialogAction does.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.CancelDialogAction
        CancelDialogAction = False
    End Function

    ''' <summary>
    ''' With no assignment in the body, the function yields the Boolean default, False, so all three
    ''' dialog actions report False.
    ''' </summary>
    Public Function PreviousDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.NextDialogAction
        NextDialogAction = False
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Both title properties read _bl on each access, so they throw a null reference until
    ''' UserControl_Initialize has run; only DialogSubTitle is mapped to the interface.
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
    ''' The label and button properties return the designer fields themselves, so a caller that
    ''' changes text or visibility changes the control shown on screen.
    ''' </summary>
    Public ReadOnly Property LabelReadMeContain() As System.Windows.Forms.Label
        Get
            LabelReadMeContain = lblReadMeContain
        End Get
    End Property

    Public ReadOnly Property LabelWantYou() As System.Windows.Forms.Label
        Get
            LabelWantYou = lblWantYou
        End Get
    End Property

    Public ReadOnly Property LabelYouFind() As System.Windows.Forms.Label
        Get
            LabelYouFind = lblYouFind
        End Get
    End Property

    Public ReadOnly Property LabelReadmeFilePath() As System.Windows.Forms.Label
        Get
            LabelReadmeFilePath = lblReadmeFilePath
        End Get
    End Property

    ''' <summary>
    ''' Typed as Control rather than Button, so callers see only general control members unless they
    ''' cast.
    ''' </summary>
    Public ReadOnly Property ButtonYesRead() As System.Windows.Forms.Control
        Get
            ButtonYesRead = cmdYesRead
        End Get
    End Property

#End Region

#Region "Public Events"

    ''' <summary>
    ''' Raised only from GetDialogTitle; with no handler attached, the ids come back to the caller
    ''' unchanged.
    ''' </summary>
    Public Delegate Sub DialogTitleEventHandler(ByVal sender As Object, ByVal e As DialogTitleEventArgs)
    Public Event DialogTitleEvent As DialogTitleEventHandler

    ''' <summary>
    ''' Raised only from cmdYesRead_Click, which passes Nothing as e, so handlers must not read
    ''' members of e.
    ''' </summary>
    Public Delegate Sub YesReadClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event YesReadClick As YesReadClickEventHandler

#End Region

#Region "Public Event Parameters"

    ''' <summary>
    ''' The ProgId attribute names the class for COM registration; its fields are public and
    ''' writable so event handlers can replace the ids.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("DialogTitleEventArgs_NET.DialogTitleEventArgs")> Public NotInheritable Class DialogTitleEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' Although both parameters are ByRef, the constructor only reads them; later writes to the
        ''' fields do not reach the caller's variables on their own.
        ''' </summary>
        Public Sub New(ByRef intTitle As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId, ByRef intDescription As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId)
            MyBase.New()
            Me.intTitle = intTitle
            Me.intDescription = intDescription
        End Sub
        Public intTitle As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId
        Public intDescription As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId
    End Class

#End Region

#Region "Public Methods - DialogTitle"

    ' ---------------------------------------------------------------------
    ' %GROUP: Public Methods
    ' %SUBGROUP: DialogTitle
    ' ---------------------------------------------------------------------

    Public Sub GetDialogTitle(ByRef titleId As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId, _
                               ByRef descriptionId As Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources.ResourceId)
        ' Handlers run synchronously before this returns. The ids are copied into the event
        ' fields and copied back afterwards, so a handler that reassigns e.intTitle or
        ' e.intDescription changes the caller's titleId or descriptionId.
        Dim args As New DialogTitleEventArgs(titleId, descriptionId)
        RaiseEvent DialogTitleEvent(Me, args)
        titleId = args.intTitle
        descriptionId = args.intDescription
    End Sub

    ' ---------------------------------------------------------------------
    ' %GROUP: Public Methods
    ' %SUBGROUP: Initialize
    ' ---------------------------------------------------------------------

    Public Function Initialize(ByRef mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean
        ' Passes Me so that _bl holds this control, ignores any result of _bl.Initialize and
        ' returns True, so a failure there can surface only as an exception.
        _bl.Initialize(Me, mainTemplateData)
        Initialize = True
    End Function

#End Region

#Region "Private Methods / Eventhandlers"


    ''' <summary>
    ''' Creates the business-logic object that the title properties and Initialize read; each of
    ''' them fails with a null reference until this has run.
    ''' </summary>
    Private Sub UserControl_Initialize()
        _bl = New Siemens.Automation.Setup.RaSetup.DialogBL.BlReadMe
    End Sub


    Private Sub cmdYesRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYesRead.Click
        RaiseEvent YesReadClick(Me, Nothing)
    End Sub

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Created in UserControl_Initialize and only read afterwards by this class.
    ''' </summary>
    Private _bl As Siemens.Automation.Setup.RaSetup.DialogBL.BlReadMe

#End Region

End Class
End Namespace
