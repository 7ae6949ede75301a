' Hosts a wizard dialog page whose behaviour lives in a BlSql object. Initialize hands this
' control and the shared MainTemplateData to that object, and afterwards the Next button, both
' titles and changes to the instance combo box are forwarded to it. The designer controls are
' exposed through read-only properties, so the business object that holds this control can reach
' them. UserControl_Initialize must run before any other member, since each of them uses _bl.
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Namespace DialogControls
Friend Class DcSql
    Inherits UserControl
    Implements IDialogUserControl

    Private _bl As BlSql
    ''' <summary>
    ''' Set to True by Initialize and never reset in this class.
    ''' </summary>
    Private _initialized As Boolean

#Region "Initializing"

    ''' <summary>
    ''' Passes this control and the caller's template data to the business object, then reports
    ''' success whatever that call did.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        Me._bl.Initialize(Me, mainTemplateData)

        Me._initialized = True
        Return True
    End Function

#End Region

#Region "Button Actions"
    ''' <summary>
    ''' Cancel and Previous return False without consulting the business object.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    ''' <summary>
    ''' Runs the business object's next-step logic, but the body assigns no return value, so the
    ''' function yields the Boolean default False.
    ''' </summary>
    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Me._bl.NextDialogAction()
    End Function
#End Region

#Region "Properties"



    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return Me._bl.DialogSubTitle
        End Get
    End Property

    ''' <summary>
    ''' Unlike DialogSubTitle, this property is not bound to the interface, so callers reach it only
    ''' through the DcSql type.
    ''' </summary>
    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            Return Me._bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property ComboBoxExistInstance() As ComboBox
        Get
            Return Me.cmbExistInstance
        End Get
    End Property

    Public ReadOnly Property LabelExistInstance() As Label
        Get
            Return Me.lblExistInstance
        End Get
    End Property
    Public ReadOnly Property LabelTitel() As Label
        Get
            Return Me.lblTitel
        End Get
    End Property


    Public ReadOnly Property LabelEdition() As Label
        Get
            Return Me.lblEdition
        End Get

    End Property
    Public ReadOnly Property LabelVersion() As Label
        Get
            Return Me.lblVersion
        End Get

    End Property
    Public ReadOnly Property LabelInstanceName() As Label
        Get
            Return Me.lblInstanceName
        End Get


    End Property
    Public ReadOnly Property Label64Bit() As Label
        Get
            Return Me.lbl64Bit

        End Get

    End Property
    Public ReadOnly Property LabelRelease() As Label
        Get
            Return Me.lblRelease
        End Get
    End Property
    Public ReadOnly Property FrameDescription() As GroupBox
        Get
            Return Me.fraDescription
        End Get
    End Property


#End Region

#Region "Events"
    ''' <summary>
    ''' Every selection change in the instance list, including one made from code, is forwarded to
    ''' the business object.
    ''' </summary>
    Private Sub cmbExistInstance_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles cmbExistInstance.SelectedIndexChanged

        Me._bl.ExistInstanceChange()

    End Sub

#End Region

#Region "Privat Members"

    Private Sub UserControl_Initialize()
        Me._bl = New BlSql
    End Sub

    Private Sub lblExistInstance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExistInstance.Click

    End Sub
#End Region
End Class
End Namespace
