' Hosts a language-selection dialog page whose behaviour lives in a BlLanguage object created by
' the constructor. The page forwards the wizard's next and previous actions, the title lookups,
' setup and every checkbox change to that object. It exposes its checkboxes, by language id, and
' its warning label so the logic object can reach them.
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace DialogControls
Partial Friend Class DcLanguage
    Inherits UserControl
    Implements IDialogUserControl

#Region "Class variables"
    ''' <summary>
    ''' Must exist before Initialize, the dialog actions or any checkbox handler run, since each
    ''' dereferences it.
    ''' </summary>
    Private _bl As BlLanguage

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after the designer controls are built, so _bl is ready before the wizard calls any
        ' interface member.
        UserControl_Initialize()
    End Sub

#Region "Implementation of the IDialogUserControl interface"

    Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        ' Always answers False without consulting the logic object.
        CancelDialogAction = False
    End Function


    Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        _bl.PreviousDialogAction()
    End Function


    Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        _bl.NextDialogAction()
    End Function

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return (_bl.DialogSubTitle)
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return (_bl.DialogTitle)
        End Get
    End Property

#End Region

    Default Public ReadOnly Property CheckBoxLanguage(ByVal index As RsEnums.LanguageAvailableId) As CheckBox
        Get
            ' The enum value is used directly as the control-array position, so language id 2
            ' returns chkLanguage(2).
            Return (chkLanguage(CShort(index)))
        End Get
    End Property

    Public ReadOnly Property LabelWarning() As Label
        Get
            Return (lblWarning)
        End Get
    End Property


    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        ' Passes this control itself so the logic object can reach its checkboxes and label; the
        ' result is always True.
        _bl.Initialize(Me, mainTemplateData)
        Return (True)
    End Function

    Private Sub chkLanguage_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkLanguage.CheckStateChanged
        ' Maps the sender back to its control-array position, matching the numbering the default
        ' property uses.
        Dim index As Integer = chkLanguage.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        _bl.CheckBoxLanguageClick(index)
    End Sub

#Region "Private methods"

    Private Sub UserControl_Initialize()
        _bl = New BlLanguage()
    End Sub


#End Region

End Class
End Namespace
