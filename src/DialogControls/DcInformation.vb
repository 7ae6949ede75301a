Option Strict Off
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources

Namespace DialogControls
''' <summary>
''' Page that shows read-only information text in txtInformation. Titles and content come from
''' BlInformation, which is created in the constructor right after InitializeComponent.
''' </summary>
Friend NotInheritable Class DcInformation
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl

#Region "Members"
    ''' <summary>
    ''' Buisiness Logic
    ''' </summary>
    Private _bl As BlInformation
#End Region 'Members

#Region "Interface Implementation"
    Public Function CancelDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.CancelDialogAction

        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.PreviousDialogAction

        Return False
    End Function

    ''' <summary>
    ''' Next button is enabled.
    ''' </summary>
    ''' <returns>False - CallNextDialog event has to be raised</returns>
    Public Function NextDialogAction() As Boolean Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.NextDialogAction


        Return False
    End Function

#Region "Properties"
    ''' <summary>
    ''' Holds the Control's DialogSubTitle to be shown in CommonUserDialogHeader (pnlHeader)
    ''' </summary>
    ''' <value>ResourceId</value>
    ''' <returns>ResourceId</returns>
    Public ReadOnly Property DialogSubTitle() As ResourceId Implements Siemens.Automation.Setup.RaSetup.Interfaces.IDialogUserControl.DialogSubTitle
        Get
            ' _bl is created in the constructor, so this property can be read before Initialize is
            ' called.
            Return _bl.DialogSubTitle
        End Get
    End Property

    ''' <summary>
    ''' Holds the Control's DialogTitle to be shown in the Form's Caption
    ''' </summary>
    ''' <value>ResourceId</value>
    ''' <returns>ResourceId</returns>
    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    ''' <summary>
    ''' Exposed so the business logic, which receives this control in Initialize, can fill the text
    ''' box.
    ''' </summary>
    Public ReadOnly Property TextBoxInformation() As TextBox
        Get
            Return Me.txtInformation
        End Get
    End Property

#End Region 'Properties

#Region "Methods"
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean

        _bl.Initialize(Me, mainTemplateData)

        Return True
    End Function
#End Region 'Methods
#End Region 'Interface Implementation

#Region "Control Events"
    Private Sub UserControl_Initialize()
        ' Called from the designer constructor after InitializeComponent, so every member can use
        ' _bl.
        _bl = New BlInformation
    End Sub

#End Region 'Control Events

End Class
End Namespace
