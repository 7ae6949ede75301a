' Lets the user pick the setup language from radio buttons and matching pictures, and hands each
' choice to a BlSetupLanguage instance, which also answers the Next action. Initialize shows the
' welcome picture and then passes this control and the template data to that instance. Choosing a
' language, directly or through its picture, notifies the instance, unchecks the other buttons and
' raises ChangeSetupLanguage, unless LockSetupLanguage is set. Errors are logged, not thrown.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogHelper
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogData
Imports Siemens.Automation.Setup.RaSetup.DialogPres
Imports Siemens.Automation.Setup.RaSetup.DialogHelp
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources

Namespace DialogControls
Friend Class DcSetupLanguage
    Inherits UserControl
    Implements IDialogUserControl

#Region "Declarations"

    ''' <summary>
    ''' Raised only when a radio button becomes checked while LockSetupLanguage is False; the event
    ''' arguments are always Nothing.
    ''' </summary>
    Public Event ChangeSetupLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Created in UserControl_Initialize; Initialize and NextDialogAction call into it, so it must
    ''' exist before either runs.
    ''' </summary>
    Private _bl As BlSetupLanguage

    ''' <summary>
    ''' While True, a button can still become checked, but _bl is not told, other buttons are not
    ''' reset and no event is raised. Initialize sets it back to False.
    ''' </summary>
    Public Property LockSetupLanguage As Boolean

    Default ReadOnly Property OptionLanguageControl(ByVal index As LanguageAvailableId) As RadioButton
        Get
            OptionLanguageControl = Me.optLanguage(index)
        End Get
    End Property

    ReadOnly Property PicImageControl(ByVal index As LanguageAvailableId) As PictureBox
        Get
            ' Only indices above 4 give a picture; for 4 or lower the result stays Nothing.
            If index > 4 Then PicImageControl = Image2(index)
        End Get
    End Property

#End Region

#Region "IDialogUserControl declarations"

    Public ReadOnly Property DialogSubTitle As ParameterFiles.Resources.ResourceId Implements Interfaces.IDialogUserControl.DialogSubTitle
        Get
            DialogSubTitle = ParameterFiles.Resources.ResourceId.None
        End Get
    End Property

    Public ReadOnly Property DialogTitle As ParameterFiles.Resources.ResourceId
        Get
            DialogTitle = ParameterFiles.Resources.ResourceId.None
        End Get
    End Property

    ''' <summary>
    ''' Cancel and Previous return False without consulting _bl; only Next is delegated.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements Interfaces.IDialogUserControl.CancelDialogAction

        Return False

    End Function

    Public Function PreviousDialogAction() As Boolean Implements Interfaces.IDialogUserControl.PreviousDialogAction

        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements Interfaces.IDialogUserControl.NextDialogAction

        Return Me._bl.NextDialogAction
    End Function

    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        ' The lock is cleared first, then the picture is applied, then _bl is initialized; any
        ' exception is logged and reported as False.
        Try
            Me.LockSetupLanguage = False

            Me.StretchPicture(mainTemplateData.WelcomePicture)

            Me._bl.Initialize(Me, mainTemplateData)

            Initialize = True

        Catch ex As Exception
            PrintLogError("DcSetupLanguage", "Initialize", , ex)
            Initialize = False
        End Try
    End Function
#End Region


#Region "Event Handlers"
    Private Sub StretchPicture(ByRef welcomePicture As Image)
        Try
            ' A missing picture leaves Image1 unchanged.
            If welcomePicture Is Nothing Then Exit Sub

            Me.Image1.BackgroundImageLayout = ImageLayout.Stretch
            Me.Image1.BackgroundImage = welcomePicture
        Catch ex As Exception
            PrintLogError("DcSetupLanguage", "StretchPicture", , ex)
        End Try
    End Sub

    Private Sub Image2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image2.Click
        Dim index As Short

        Try
            ' The picture's index picks the radio button with the same index. Checking a button
            ' that was not already checked raises optLanguage_CheckedChanged, which notifies _bl.
            index = Image2.GetIndex(eventSender)

            If optLanguage(index).Enabled Then
                optLanguage(index).Checked = True
                Call ResetAllOptionbuttons(index)
            End If
        Catch ex As Exception
            PrintLogError("DcSetupLanguage", "Image2_Click", , ex)
        End Try
    End Sub

    Private Sub optLanguage_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLanguage.CheckedChanged
        Dim index As Short

        Try
            ' Unchecking also raises this event, so only the newly checked button is handled; the
            ' unchecking done by ResetAllOptionbuttons does not reach _bl.
            If CType(eventSender, RadioButton).Checked Then

                index = optLanguage.GetIndex(eventSender)

                If Not Me.LockSetupLanguage Then
                    Me._bl.LanguageOptionClick(index)
                    Call ResetAllOptionbuttons(index)

                    If optLanguage(index).Checked Then
                        ' raise event that the user has changed the language on this page which causes a page reload by the caller
                        RaiseEvent ChangeSetupLanguage(Me, Nothing)
                    End If
                End If
            End If
        Catch ex As Exception
            PrintLogError("DcSetupLanguage", "optLanguage_CheckedChanged", , ex)
        End Try
    End Sub
#End Region


#Region "Private procedures"
    Private Sub UserControl_Initialize()
        Me._bl = New BlSetupLanguage
    End Sub

    Private Sub ResetAllOptionbuttons(ByRef [except] As Short)
        Try
            ' Hidden or disabled buttons keep their state. For example, with except 3, every
            ' visible enabled button among 0 to 8 other than 3 is unchecked.
            For index As Short = 0 To 8

                If optLanguage(index).Visible AndAlso optLanguage(index).Enabled Then
                    If [except].Equals(index) Then
                        ' skip selected radiobox
                    Else
                        optLanguage(index).Checked = False
                    End If
                End If
            Next
        Catch ex As Exception
            PrintLogError("DcSetupLanguage", "ResetAllOptionbuttons", , ex)
        End Try
    End Sub
#End Region

    Private Sub DcSetupLanguage_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
    End Sub


End Class
End Namespace
