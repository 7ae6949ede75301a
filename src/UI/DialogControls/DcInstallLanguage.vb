' Wizard page that lets the user pick which setup languages to install, with nine language check
' boxes and a warning label. All state and decisions live in a BlInstallLanguage object created by
' the constructor; the control only forwards calls to it and exposes its controls. Initialize
' passes the caller's template data to that object, then hands it this control, then reports
' whether Continue may be enabled. Each check box change tells the object which language was
' toggled and re-raises EnableButtonContinue with the object's current answer, so the host's
' Continue button follows the selection.
Imports Siemens.Automation.Setup.RaSetup.RsGlobal
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogControls
''' <summary>
''' Dialog to install different language
''' </summary>
Partial Public Class DcInstallLanguage
    Implements IDialogUserControl

    ''' <summary>
    ''' DialogBL-Object
    ''' </summary>
    Private _bl As BlInstallLanguage

    ''' <summary>
    ''' Raised at the end of Initialize and after every check box change, always carrying the BL
    ''' object's current EnableButtonContinue value; it reuses the event argument type declared on
    ''' DcLicense.
    ''' </summary>
    Public Event EnableButtonContinue(ByVal sender As Object, ByVal e As DcLicense.EnableButtonContinueEventArgs)

    ''' <summary>
    ''' InitializeComponent builds the check boxes first; UserControl_Initialize then creates the BL
    ''' object that every other member reads through _bl.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        UserControl_Initialize()
    End Sub

#Region " IDialogUserControl interface functions "

    ''' <summary>
    ''' Cancel dialog action
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        ' Does no cancel work of its own and returns False.
        Return False
    End Function 'CancelDialogAction

    ''' <summary>
    ''' previous dialog action
    ''' </summary>
    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        ' Does no back-navigation work of its own and returns False.
        Return False
    End Function 'PreviousDialogAction

    ''' <summary>
    ''' next dialog action
    ''' </summary>
    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        ' The BL object carries out the Next step for this page.
        Me._bl.NextDialogAction()
        ' Nothing converts to False for a Boolean result, so this returns the same value as the
        ' Cancel and Previous actions.
        Return Nothing
    End Function 'NextDialogAction

    ''' <summary>
    ''' get DialogSubTitle
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            ' Title and subtitle are resource ids chosen by the BL object, not by the control.
            Return Me._bl.DialogSubTitle
        End Get
    End Property

    ''' <summary>
    ''' get DialogTitle
    ''' </summary>
    Public ReadOnly Property DialogTitle() As ResourceId Implements IDialogUserControl.DialogTitle
        Get
            Return Me._bl.DialogTitle
        End Get
    End Property

#End Region

    ''' <summary>
    ''' CheckBox for different language (setup)
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As LanguageAvailableId) As CheckBox
        Get
            ' Maps a language id to its check box, so callers can write
            ' control(LanguageAvailableId.French) through this default property. Any id outside
            ' the nine listed cases, for example a future enum value, falls back to the English
            ' box _chkLanguage_1.
            Select Case index
                Case LanguageAvailableId.German
                    Return Me._chkLanguage_0
                Case LanguageAvailableId.English
                    Return Me._chkLanguage_1
                Case LanguageAvailableId.French
                    Return Me._chkLanguage_2
                Case LanguageAvailableId.Spanish
                    Return Me._chkLanguage_3
                Case LanguageAvailableId.Italian
                    Return Me._chkLanguage_4
                Case LanguageAvailableId.Japanese
                    Return Me._chkLanguage_5
                Case LanguageAvailableId.Chinese
                    Return Me._chkLanguage_6
                Case LanguageAvailableId.Korean
                    Return Me._chkLanguage_7
                Case LanguageAvailableId.Taiwanese
                    Return Me._chkLanguage_8
                Case Else
                    Return Me._chkLanguage_1 'english
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Exposes the warning label so code holding this control can show or hide it.
    ''' </summary>
    Public ReadOnly Property LabelWarning() As Label
        Get
            Return Me.lblWarning
        End Get
    End Property

    ''' <summary>
    ''' Property IsInitialized
    ''' Initialized variables, Dialogs etc.
    ''' </summary>
    Public Property IsInitialized() As Boolean
        Get
            ' The flag is stored only in the BL object; the control keeps no copy.
            Return Me._bl.IsInitialized
        End Get
        Set(ByVal Value As Boolean)
            ' Writing goes straight to the BL object, so later reads see this value.
            Me._bl.IsInitialized = Value
        End Set
    End Property

    ''' <summary>
    ''' Initialized variables, Dialogs etc.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        'execute initialize
        Me._bl.Initialize(mainTemplateData)
        'initialize dialog
        Me._bl.InitializeDialog(Me)
        ' Raised after setup so the page's starting state wins over the wizard's default for
        ' Continue. Always True.
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
        Return True
    End Function 'Initialize

#Region "OnClick functions"

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, and also when Checked is set in code,
    ''' so it runs for changes the BL object makes as well as for user clicks. The BL object is
    ''' updated first, so the event carries the state after the change. The other eight handlers
    ''' follow the same two steps, each with its own language id.
    ''' </summary>
    Private Sub _chkLanguage_0_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_0.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.German)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    ''' <summary>
    ''' English box; the same box the indexer returns for unknown ids.
    ''' </summary>
    Private Sub _chkLanguage_1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_1.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.English)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    Private Sub _chkLanguage_2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_2.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.French)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    Private Sub _chkLanguage_3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_3.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.Spanish)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    Private Sub _chkLanguage_4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_4.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.Italian)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    Private Sub _chkLanguage_5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_5.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.Japanese)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    Private Sub _chkLanguage_6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_6.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.Chinese)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    Private Sub _chkLanguage_7_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_7.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.Korean)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

    ''' <summary>
    ''' Last of the nine handlers; each id used here matches a case of the indexer.
    ''' </summary>
    Private Sub _chkLanguage_8_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _chkLanguage_8.CheckedChanged
        Me._bl.CheckBoxLanguageClick(LanguageAvailableId.Taiwanese)
        RaiseEvent EnableButtonContinue(Me, New DcLicense.EnableButtonContinueEventArgs(Me._bl.EnableButtonContinue))
    End Sub

#End Region

    ''' <summary>
    ''' Initialize user control
    ''' </summary>
    Private Sub UserControl_Initialize()
        'initialize BL
        Me._bl = New BlInstallLanguage()
    End Sub

End Class
End Namespace
