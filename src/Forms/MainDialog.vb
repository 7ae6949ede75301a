' The form is a relay between its buttons, its embedded dialog controls and an outside handler.
' Each click, lifecycle event or control event is re-raised as one of the form's own events, so
' the handler never wires the child controls directly. The LockButton flag blocks repeated Back,
' Cancel and Continue presses: each press sets it before raising its event, and later presses are
' dropped until DelockButton is called. Closing is refused unless a FormQueryUnload handler clears
' its cancel argument. Browse-directory and enable-button requests from several controls merge
' into shared events.
Namespace Forms
Partial Friend Class MainDialog
    Inherits System.Windows.Forms.Form

    Public Event BackClick()
    Public Event CancelClick()
    Public Event ContinueClick()
    Public Event PrintClick()
    Public Event FinishClick()
    Public Event OkClick()
    Public Event TimerWelcomeTimer()
    Public Event ShowHelp()
    Public Event ShowFreeDriveSpace()
    Public Event ShowNotepad()
    Public Event ShowSaveAs()
    Public Event CreateXmlStatusFile()
    Public Event FormActivate()
    Public Event FormQueryUnload(ByRef cancel As Boolean, ByRef unloadMode As Short)
    Public Event FinishedSsfFilesRead()
    Public Event FormKeyDown(ByRef keyCode As Short, ByRef shift As Short)
    ''' <summary>
    ''' Starts False, so the first navigation press after the form loads always gets through.
    ''' </summary>
    Dim _LockButton As Boolean
    Public Property LockButton() As Boolean
        Get
            Return _LockButton
        End Get
        Set(ByVal value As Boolean)
            _LockButton = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only code in this file that clears the lock. The handler of BackClick,
    ''' CancelClick or ContinueClick must call it, or set LockButton, or those buttons stay inert.
    ''' </summary>
    Public Sub DelockButton()
        LockButton = False
    End Sub

    ''' <summary>
    ''' Lets outside code raise the same FormActivate event that a real activation raises, without
    ''' the window being activated.
    ''' </summary>
    Public Sub EventFormActivate()
        RaiseEvent FormActivate()
    End Sub

#Region "Buttons For MainDialog"

    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        ' Presses made while a previous navigation is still being handled are dropped here.
        If LockButton Then Exit Sub
        LockButton = True
        RaiseEvent BackClick()
    End Sub

    ''' <summary>
    ''' CancelClick is raised at most once per lock cycle, but the refresh below runs on every
    ''' press, locked or not.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        If Not LockButton Then
            LockButton = True
            RaiseEvent CancelClick()
        End If

        ' Both levels are checked because the control or its list may not exist yet.
        If Not dcInstallation1 Is Nothing Then
            If Not dcInstallation1.InstallList Is Nothing Then
                dcInstallation1.InstallList.Refresh()
            End If
        End If


    End Sub

    Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
        Try
            ' This runs before the lock check, so CreateXmlStatusFile fires on every Continue
            ' press while that button is visible, even when navigation is locked.
            If cmdCreateXMLStatusFile.Visible Then
                RaiseEvent CreateXmlStatusFile()
            End If
            If LockButton Then Exit Sub
            LockButton = True
            ' This is set only when Continue actually proceeds, and nothing in this file resets
            ' it.
            dcSetupLanguage1.LockSetupLanguage = True
            RaiseEvent ContinueClick()
        Catch ex As Exception
            ' RaiseEvent runs subscribers synchronously, so an exception from a ContinueClick
            ' handler lands here and is logged. LockButton stays True in that case.
            StaticClasses.CommonFunction.PrintLogError("MainDialog", "cmdContinue_Click", "", ex)
        End Try

    End Sub

    Private Sub cmdCreateXMLStatusFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateXMLStatusFile.Click
        RaiseEvent CreateXmlStatusFile()
    End Sub

    Private Sub cmdFreeDriveSpace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFreeDriveSpace.Click
        RaiseEvent ShowFreeDriveSpace()
    End Sub

    Private Sub cmdFinish_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFinish.Click
        RaiseEvent FinishClick()
    End Sub

    ''' <summary>
    ''' Install and Finish raise the same event, so a subscriber cannot tell which button was
    ''' pressed.
    ''' </summary>
    Private Sub cmdInstall_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInstall.Click
        RaiseEvent FinishClick()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        RaiseEvent ShowHelp()
    End Sub

    Private Sub cmdNotepad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNotepad.Click
        RaiseEvent ShowNotepad()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        RaiseEvent OkClick()
    End Sub

    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        RaiseEvent PrintClick()
    End Sub

    Private Sub cmdSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveAs.Click
        RaiseEvent ShowSaveAs()
    End Sub


#End Region

    Private Sub MainDialog_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Both flags are evaluated because And does not short-circuit. The block runs only when
        ' both are True. Visible is then set to Not True, which hides the form along with
        ' minimizing it and the background window.
        If StaticClasses.PublicInstances.PCommandline.SilentMode And StaticClasses.PublicInstances.PCommandline.InvisibleMode Then
            WindowState = FormWindowState.Minimized
            My.Forms.DialogBackground.MinimizeWindow()
            Me.Visible = Not StaticClasses.PublicInstances.PCommandline.InvisibleMode
        End If
        ' This is raised on every activation, in silent mode too.
        RaiseEvent FormActivate()
        If Not dcInstallation1 Is Nothing Then
            If Not dcInstallation1.InstallList Is Nothing Then
                dcInstallation1.InstallList.Refresh()
            End If
        End If

    End Sub

    Private Sub MainDialog_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim keyCode As Short = eventArgs.KeyCode
        ' The upper 16 bits of KeyData hold the modifier flags (Shift &H10000, Control &H20000,
        ' Alt &H40000). Integer division moves them down to 1, 2 and 4. For Ctrl+Shift+A, KeyData
        ' is &H30041, so shift is 3 and keyCode is 65. Changes a handler makes to these ByRef
        ' copies are not passed back to eventArgs.
        Dim shift As Short = eventArgs.KeyData \ &H10000
        RaiseEvent FormKeyDown(keyCode, shift)
    End Sub

    Private Sub MainDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Making the labels children of the header image places them inside it, so their
            ' positions become relative to the image and they draw on top of it.
            lblTitle.Parent = imgHeader
            lblSubTitle.Parent = imgHeader

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("MainDialog", "Form_Load", "", ex)
        End Try
    End Sub

    Private Sub MainDialog_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean
        Dim unloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Closing is vetoed by default. If no handler subscribes, or none sets cancel to False,
        ' every close attempt is cancelled.
        Cancel = True
        ' The CloseReason is passed as its number, for example UserClosing is 3. Because the
        ' argument is a converted copy, a handler's change to unloadMode has no effect here.
        RaiseEvent FormQueryUnload(Cancel, CShort(unloadMode))
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub TimerWelcome_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerWelcome.Tick
        RaiseEvent TimerWelcomeTimer()
    End Sub


    ''' <summary>
    ''' Three controls raise this event: products, record and user-or-package. The last argument
    ''' tells the handler which one asked. destinationPath is ByRef, but each caller passes a local
    ''' copy, so a path the handler writes back does not reach the control's event args in this
    ''' file.
    ''' </summary>
    Public Event ShowBrowseDir(ByRef destinationPath As String, ByVal browseInstructionLabel As ParameterFiles.Resources.ResourceId, ByVal selectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour, ByVal dialogCallStatus As Main.MainTemplateEnum.DialogCallStatus)
    Private Sub dcProducts1_CallBrowseDir(ByVal sender As Object, ByVal e As DialogControls.DcProducts.CallBrowseDirEventArgs) Handles dcProducts1.CallBrowseDir
        Dim eventDestinationPath As String = e.DestinationPath
        Dim eventBrowseInstructionLabel As ParameterFiles.Resources.ResourceId = e.BrowseInstructionLabel
        Dim eventSelectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour = e.SelectBehaviour
        RaiseEvent ShowBrowseDir(eventDestinationPath, eventBrowseInstructionLabel, eventSelectBehaviour, Main.MainTemplateEnum.DialogCallStatus.CustomSetup)
    End Sub


    ''' <summary>
    ''' Four controls share this event: products, license, packages and rich-text information. The
    ''' handler cannot tell them apart, and any change to blnValue stays in the local copy.
    ''' </summary>
    Public Event EnableButtonContinue(ByRef blnValue As Boolean)

    Private Sub dcProducts1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcProducts.EnableButtonContinueEventArgs) Handles dcProducts1.EnableButtonContinue
        Dim blnValue As Boolean = e.isEnabled
        RaiseEvent EnableButtonContinue(blnValue)
    End Sub


    Public Event ShowLicenseNeeded()

    Private Sub dcDone1_CallLicenseNeed(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcDone1.CallLicenseNeed
        RaiseEvent ShowLicenseNeeded()
    End Sub

    ''' <summary>
    ''' The value reaches the handler as a local copy of the installation control's flag.
    ''' </summary>
    Public Event EnableButtonCancel(ByRef blnValue As Boolean)
    Public Event ChangeSetupLanguage()
    Private Sub dcInstallation1_EnableButtonCancel(ByVal sender As Object, ByVal e As DialogControls.DcInstallation.EnableButtonCancelEventArgs) Handles dcInstallation1.EnableButtonCancel
        Dim blnValue As Boolean = e.blnValue
        RaiseEvent EnableButtonCancel(blnValue)
    End Sub

    Public Event NextDialog()
    ''' <summary>
    ''' Raised from here and also from dcSearch1_NextDialog, so the handler cannot tell which
    ''' control finished.
    ''' </summary>
    Private Sub dcInstallation1_NextDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcInstallation1.NextDialog
        RaiseEvent NextDialog()
    End Sub

    Private Sub dcLicense1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcLicense.EnableButtonContinueEventArgs) Handles dcLicense1.EnableButtonContinue
        Dim blnValue As Boolean = e.blnValue
        RaiseEvent EnableButtonContinue(blnValue)
    End Sub


    Private Sub dcPackages1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcPackages.EnableButtonContinueEventArgs) Handles dcPackages1.EnableButtonContinue
        Dim blnValue As Boolean = e.isEnabled
        RaiseEvent EnableButtonContinue(blnValue)
    End Sub

    Private Sub dcRecord1_CallBrowseDir(ByVal sender As Object, ByVal e As DialogControls.DcRecord.CallBrowseDirEventArgs) Handles dcRecord1.CallBrowseDir
        Dim eventDestinationPath As String = e.DestinationPath
        Dim eventBrowseInstructionLabel As ParameterFiles.Resources.ResourceId = e.BrowseInstructionLabel
        Dim eventSelectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour = e.SelectBehaviour
        RaiseEvent ShowBrowseDir(eventDestinationPath, eventBrowseInstructionLabel, eventSelectBehaviour, Main.MainTemplateEnum.DialogCallStatus.Record)
    End Sub


    Private Sub dcRichTxtInformation1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcRichTxtInformation.EnableButtonContinueEventArgs) Handles dcRichTxtInformation1.EnableButtonContinue
        Dim blnValue As Boolean = e.blnValue
        RaiseEvent EnableButtonContinue(blnValue)
    End Sub

    Private Sub dcSearch1_NextDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcSearch1.NextDialog
        ' FinishedSsfFilesRead is raised first, so its handler runs to completion before
        ' NextDialog advances the dialog.
        RaiseEvent FinishedSsfFilesRead()
        RaiseEvent NextDialog()
    End Sub

    ''' <summary>
    ''' The language control can still raise this after Continue has set LockSetupLanguage. Whether
    ''' it does is up to that control, not to this form.
    ''' </summary>
    Private Sub dcSetupLanguage1_ChangeSetupLanguage(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcSetupLanguage1.ChangeSetupLanguage
        RaiseEvent ChangeSetupLanguage()
    End Sub

    Private Sub dcUserOrPackage1_CallBrowseDir(ByVal sender As Object, ByVal e As DialogControls.DcUserOrPackage.CallBrowseDirEventArgs) Handles dcUserOrPackage1.CallBrowseDir
        Dim eventDestinationPath As String = e.DestinationPath
        Dim eventBrowseInstructionLabel As ParameterFiles.Resources.ResourceId = e.BrowseInstructionLabel
        Dim eventSelectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour = e.SelectBehaviour
        RaiseEvent ShowBrowseDir(eventDestinationPath, eventBrowseInstructionLabel, eventSelectBehaviour, Main.MainTemplateEnum.DialogCallStatus.UserPackageSaveAs)
    End Sub


End Class
End Namespace
