' Lets the user choose between the User and Package options and asks a listener to pick a target
' folder. Control events are passed to a BlUserOrPackage object, and read-only properties give
' other code access to the child controls. For the browse button, the business object fills in the
' path, instruction text and selection behaviour. These are sent out through the CallBrowseDir
' event, and the chosen path comes back through ButtonBrowseDirClickAfter. _bl must be created in
' UserControl_Initialize before Initialize or any handler uses it.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles

Namespace UI.DialogControls
     Public Class DcUserOrPackage
    Implements IDialogUserControl

    Public Event CallBrowseDir(ByVal sender As Object, ByVal e As CallBrowseDirEventArgs)

    ''' <summary>
    ''' Carries the start path, instruction label and selection behaviour to the CallBrowseDir
    ''' listener, as public fields it can read.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("CallBrowseDirEventArgs_NET.CallBrowseDirEventArgs")> Public NotInheritable Class CallBrowseDirEventArgs
        Inherits System.EventArgs
        Public DestinationPath As String
        Public BrowseInstructionLabel As Resources.ResourceId
        Public SelectBehaviour As BlBrowseDir.BrowseDirBehaviour
        Public Sub New(ByVal destinationPath As String, ByVal browseInstructionLabel As Resources.ResourceId, ByVal selectBehaviour As BlBrowseDir.BrowseDirBehaviour)
            Me.DestinationPath = destinationPath
            Me.BrowseInstructionLabel = browseInstructionLabel
            Me.SelectBehaviour = selectBehaviour
        End Sub
    End Class

    ''' <summary>
    ''' Set only in UserControl_Initialize, and Nothing until then.
    ''' </summary>
    Private _bl As BlUserOrPackage

#Region "IDialogUserControl Implementations"

    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        ' The result of CheckDefaultPath is not passed on, so this function returns the default
        ' False.
        Me._bl.CheckDefaultPath()
    End Function

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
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
    ''' Returns the same button as ButtonBrowseDir, typed as a general Control.
    ''' </summary>
    Public ReadOnly Property CommandButtonSearch() As Control
        Get
            Return btnSearch
        End Get
    End Property

    ''' <summary>
    ''' Hands this control and the shared template data to the business object, which therefore must
    ''' already exist.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    Public Function ButtonBrowseDirClickAfter(ByRef strNewDestinationPath As String) As Boolean
        Return _bl.ButtonBrowseDirClickAfter(strNewDestinationPath)
    End Function

#End Region

    Private Sub btnSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSearch.Click
        Dim pathPar As String = String.Empty
        Dim resourceId As Resources.ResourceId

        Dim selBehavior As BlBrowseDir.BrowseDirBehaviour

        ' The business object gets these locals, which start as an empty string and default enum
        ' values, and they are then packed into the event args as they stand.
        _bl.ButtonBrowseDirClick(pathPar, resourceId, selBehavior)
        RaiseEvent CallBrowseDir(Me, New CallBrowseDirEventArgs(pathPar, resourceId, selBehavior))

    End Sub

    Private Sub optPackage_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPackage.CheckedChanged
        ' CheckedChanged also fires when the option is cleared, so only the newly selected option
        ' is forwarded.
        If Me.optPackage.Checked Then
            ' Guards against a change event that arrives before _bl has been created.
            If Not _bl Is Nothing Then
                _bl.OptionButtonPackageClick()
            End If
        End If
    End Sub

    Private Sub optUser_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optUser.CheckedChanged
        If Me.optUser.Checked Then
            Me._bl.OptionButtonUserClick()
        End If
    End Sub


    Private Sub UserControl_Initialize()
        _bl = New BlUserOrPackage
    End Sub


End Class
End Namespace
