' A user control that points the user to a readme, exposing its labels and its Yes button through
' accessors and taking its title ids from the object held in _bl. The interface's title is
' implemented by the private DialogTitleId, which calls get_DialogTitle, because the public name
' DialogTitle belongs to an event. GetDialogTitle raises that event so handlers can replace the
' title and description ids before they go back to the caller. A click on the Yes button is
' re-raised as YesReadClick. UserControl_Initialize must run before any member that reads _bl.
Imports System.ComponentModel
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles

Namespace UI.DialogControls
Public Class DcReadMe
    Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl

    ''' <summary>
    ''' Assigned only in UserControl_Initialize, which must run before the title members or
    ''' Initialize are used.
    ''' </summary>
    Private _bl As DialogBL.BlReadMe

    ''' <summary>
    ''' Raised with Nothing as its event args, so handlers must not read e.
    ''' </summary>
    Public Event YesReadClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The event takes the name DialogTitle, so the title is read through get_DialogTitle and not
    ''' through a property of that name (the interface reads it through DialogTitleId).
    ''' </summary>
    Public Event DialogTitle(ByVal sender As System.Object, ByVal e As DialogTitleEventArgs)

    ''' <summary>
    ''' Each of the three navigation actions returns False without calling _bl.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements Setup.RaSetup.DialogControls.IDialogUserControl.CancelDialogAction


        CancelDialogAction = False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements Setup.RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction


        PreviousDialogAction = False
    End Function

    Public Function NextDialogAction() As Boolean Implements Setup.RaSetup.DialogControls.IDialogUserControl.NextDialogAction

        NextDialogAction = False
    End Function


    Public ReadOnly Property DialogSubTitle() As IniFiles.Resources.ResourceId Implements Setup.RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
        Get
            DialogSubTitle = _bl.DialogSubTitle
        End Get
    End Property

    ''' <summary>
    ''' Reads _bl on every call and caches nothing.
    ''' </summary>
    Public Function get_DialogTitle() As IniFiles.Resources.ResourceId
        get_DialogTitle = _bl.DialogTitle
    End Function

    ''' <summary>
    ''' Because this property is private, the title is reachable through the interface or
    ''' get_DialogTitle, but not as a public property of the class.
    ''' </summary>
    Private ReadOnly Property DialogTitleId() As IniFiles.Resources.ResourceId Implements Setup.RaSetup.DialogControls.IDialogUserControl.DialogTitle
        Get
            DialogTitleId = get_DialogTitle()
        End Get
    End Property

    Public ReadOnly Property LabelReadMeContain() As Label
        Get
            LabelReadMeContain = lblReadMeContain
        End Get
    End Property

    Public ReadOnly Property LabelWantYou() As Label
        Get
            LabelWantYou = lblWantYou
        End Get
    End Property

    Public ReadOnly Property LabelYouFind() As Label
        Get
            LabelYouFind = lblYouFind
        End Get
    End Property

    Public ReadOnly Property LabelReadmeFilePath() As Label
        Get
            LabelReadmeFilePath = lblReadmeFilePath
        End Get
    End Property

    ''' <summary>
    ''' Typed as Control rather than Button, so callers get only the general Control members unless
    ''' they cast.
    ''' </summary>
    Public ReadOnly Property ButtonYesRead() As System.Windows.Forms.Control
        Get
            ButtonYesRead = Me.cmdYesRead
        End Get
    End Property

    ''' <summary>
    ''' The ids are copied into the event args. Values a handler assigns to e.intTitle or
    ''' e.intDescription are copied back to the caller's variables.
    ''' </summary>
    Public Sub GetDialogTitle(ByRef titleId As IniFiles.Resources.ResourceId, ByRef descriptionId As IniFiles.Resources.ResourceId)

        ' The args start out holding the caller's ids. With no handler attached, RaiseEvent does
        ' nothing and both ids come back unchanged.
        Dim e As New DialogTitleEventArgs(titleId, descriptionId)
        RaiseEvent DialogTitle(Me, e)
        ' The copy back must follow RaiseEvent, because handlers run synchronously inside it. If
        ' several handlers set a field, the last one to run wins. If a handler sets only
        ' e.intTitle, the caller gets the new title together with its own description.
        titleId = e.intTitle
        descriptionId = e.intDescription
    End Sub
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    Private Sub UserControl_Initialize()
        _bl = New DialogBL.BlReadMe()
    End Sub


    Private Sub cmdYesRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYesRead.Click
        RaiseEvent YesReadClick(Me, Nothing)
    End Sub
    ''' <summary>
    ''' ProgId fixes the name the class is registered under for COM. Handlers write their results
    ''' into the public fields intTitle and intDescription.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("DialogTitleEventArgs_NET.DialogTitleEventArgs")> _
    Public NotInheritable Class DialogTitleEventArgs
        Inherits EventArgs

        Public intTitle As IniFiles.Resources.ResourceId
        Public intDescription As IniFiles.Resources.ResourceId

        ''' <summary>
        ''' The ByRef parameters are only read here. Their values are copied into the fields, so a
        ''' handler's changes reach the caller only through the copy back in GetDialogTitle.
        ''' </summary>
        Public Sub New(ByRef intTitle As IniFiles.Resources.ResourceId, ByRef intDescription As IniFiles.Resources.ResourceId)
            MyBase.New()
            Me.intTitle = intTitle
            Me.intDescription = intDescription
        End Sub
    End Class

End Class
End Namespace
