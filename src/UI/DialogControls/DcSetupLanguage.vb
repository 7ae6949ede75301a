' Runs a setup dialog page where the user picks the setup language from nine radio buttons, four
' of which also have a clickable picture that checks its button. Initialize resets
' LockSetupLanguage, stretches the welcome picture over Image1, and hands the template data and
' then this control to the BlSetupLanguage object. Each newly checked button passes its language
' to that object's LanguageOptionClick and then raises ChangeSetupLanguage. The Next action is
' delegated to the same object, while Cancel and Previous return False and both titles are
' ResourceId.None.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Namespace UI.DialogControls
Public Class DcSetupLanguage
    Implements IDialogUserControl
    ''' <summary>
    ''' Holds the business-logic object behind this page; UserControl_Initialize creates it, and
    ''' Initialize, NextDialogAction and every CheckedChanged handler call it, so it must exist
    ''' before any of them runs.
    ''' </summary>
    Private _bl As BlSetupLanguage
    ''' <summary>
    ''' Raised only after LanguageOptionClick has returned; sender is this control and e is Nothing,
    ''' so handlers must not use e.
    ''' </summary>
    Public Event ChangeSetupLanguage(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Auto-implemented flag; Initialize sets it to False, and nothing else in this class reads or
    ''' writes it.
    ''' </summary>
    Public Property LockSetupLanguage() As Boolean

    ''' <summary>
    ''' Default indexed property, so callers can write control(id) to get the radio button for a
    ''' language; any id not listed falls back to the English button, _optLanguage_1, so it never
    ''' returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property OptionLanguageControl(ByVal index As LanguageAvailableId) As RadioButton
        Get
            Select Case index
                Case LanguageAvailableId.German
                    Return _optLanguage_0
                Case LanguageAvailableId.English
                    Return _optLanguage_1
                Case LanguageAvailableId.French
                    Return _optLanguage_2
                Case LanguageAvailableId.Spanish
                    Return _optLanguage_3
                Case LanguageAvailableId.Italian
                    Return _optLanguage_4
                Case LanguageAvailableId.Japanese
                    Return _optLanguage_5
                Case LanguageAvailableId.Chinese
                    Return _optLanguage_6
                Case LanguageAvailableId.Korean
                    Return _optLanguage_7
                Case LanguageAvailableId.Taiwanese
                    Return _optLanguage_8
                Case Else
                    Return _optLanguage_1
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Only Japanese, Chinese, Korean and Taiwanese have a picture; German, English, French,
    ''' Spanish, Italian or any other id gives Nothing, so callers must check the result before
    ''' using it.
    ''' </summary>
    Public ReadOnly Property PicImageControl(ByVal index As LanguageAvailableId) As PictureBox
        Get
            Select Case index
                Case LanguageAvailableId.Japanese
                    Return _Image2_5
                Case LanguageAvailableId.Chinese
                    Return _Image2_6
                Case LanguageAvailableId.Korean
                    Return _Image2_7
                Case LanguageAvailableId.Taiwanese
                    Return _Image2_8
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' This page supplies ResourceId.None for its subtitle, and DialogTitle below does the same for
    ''' its title.
    ''' </summary>
    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return Resources.ResourceId.None
        End Get
    End Property
    Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
        Get
            Return Resources.ResourceId.None
        End Get
    End Property
    ''' <summary>
    ''' Returns False without doing anything else; PreviousDialogAction below behaves the same way.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function
    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function
    ''' <summary>
    ''' Whether the wizard may move on is decided entirely by the business-logic object.
    ''' </summary>
    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return _bl.NextDialogAction()
    End Function
    '================================================================================
    'Name          : Initialize
    'Date          : 06.2008
    'Description   : + Show welcome picture
    'Gobal veriable: N/A
    '================================================================================
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        ' The template data is handed to the business logic before InitializeDialog receives this
        ' control; any exception from these steps is logged and turns into False, and steps
        ' already done are not undone.
        Try
            LockSetupLanguage = False
            Me.StretchPicture(mainTemplateData.WelcomePicture)

            _bl.Initialize(mainTemplateData)
            _bl.InitializeDialog(Me)

            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try

    End Function
    '================================================================================
    'Name          : StretchPicture
    'Date          : 06.2008
    'Description   : Resize picture to the same size with form
    'Gobal veriable: N/A
    '================================================================================
    Private Sub StretchPicture(ByRef welcomePicture As System.Drawing.Image)
        Try
            ' A Nothing picture leaves Image1's background as it was; Stretch scales any picture
            ' size to Image1's bounds.
            If welcomePicture IsNot Nothing Then
                Image1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
                Image1.BackgroundImage = welcomePicture
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' A picture click only checks the matching radio button, and that button's CheckedChanged
    ''' handler reports the language; if the button is already checked, WinForms raises no
    ''' CheckedChanged, so nothing is reported again.
    ''' </summary>
    Private Sub _Image2_5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Image2_5.Click
        Me._optLanguage_5.Checked = True
    End Sub
    Private Sub _Image2_6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Image2_6.Click
        Me._optLanguage_6.Checked = True
    End Sub
    Private Sub _Image2_7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Image2_7.Click
        Me._optLanguage_7.Checked = True
    End Sub
    Private Sub _Image2_8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Image2_8.Click
        Me._optLanguage_8.Checked = True
    End Sub
    '================================================================================
    'Name		: _optLanguage_Click
    'Date		: 04.2007
    'Description	: Click option
    'Global var.	: N/A
    '================================================================================
    Private Sub _optLanguage_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_0.CheckedChanged

        ' CheckedChanged also fires when this button loses its check, so only the checked button
        ' reports its language. The event passes Nothing as its arguments.
        If Not Me._optLanguage_0.Checked Then Return
        ' The language goes to the business logic first, so ChangeSetupLanguage handlers run only
        ' after LanguageOptionClick has returned.
        Me._bl.LanguageOptionClick(LanguageAvailableId.German)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    ''' <summary>
    ''' The remaining handlers repeat this pattern; the id each one passes must match the button
    ''' mapping in OptionLanguageControl, for example _optLanguage_1 is English in both places.
    ''' </summary>
    Private Sub _optLanguage_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_1.CheckedChanged

        If Not Me._optLanguage_1.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.English)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_2.CheckedChanged

        If Not Me._optLanguage_2.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.French)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_3.CheckedChanged

        If Not Me._optLanguage_3.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.Spanish)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_4.CheckedChanged

        If Not Me._optLanguage_4.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.Italian)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_5.CheckedChanged

        If Not Me._optLanguage_5.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.Japanese)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_6.CheckedChanged

        If Not Me._optLanguage_6.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.Chinese)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_7.CheckedChanged

        If Not Me._optLanguage_7.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.Korean)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub
    Private Sub _optLanguage_8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optLanguage_8.CheckedChanged

        If Not Me._optLanguage_8.Checked Then Return
        Me._bl.LanguageOptionClick(LanguageAvailableId.Taiwanese)
        RaiseEvent ChangeSetupLanguage(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Creates the business-logic object held in _bl; this must happen before Initialize or any
    ''' CheckedChanged handler uses _bl.
    ''' </summary>
    Private Sub UserControl_Initialize()
        _bl = New BlSetupLanguage()
    End Sub

End Class
End Namespace
