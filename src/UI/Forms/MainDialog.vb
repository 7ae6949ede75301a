' The dialog form turns button clicks, key presses, activation, closing and signals from its
' embedded dialog controls into its own events, so a listener outside the form drives the setup
' flow. The back, cancel and continue handlers share the LockButton flag. The first click sets it
' and raises the event, and later clicks do nothing until DelockButton clears it. Child control
' notifications are copied into locals and raised again, and browse requests add a call status
' naming the control that asked. Closing is cancelled unless a FormQueryUnload handler sets cancel
' to False.
Option Strict On
Option Explicit On

Namespace UI.Forms
Partial Public Class MainDialog

    ''' <summary>
    ''' Clears the shared click lock so back, cancel and continue react again; a listener that never
    ''' calls this after handling a click leaves those three buttons inert.
    ''' </summary>
    Public Sub DelockButton()
        LockButton = False
    End Sub

    ' ***      functions,Subs for button command                                     *** '
    ' ********************************************************************************* '

    'Event Activate auslösen
    Public Sub EventFormActivate()
        ' Raises FormActivate without running the Activated handling, so no minimizing and no
        ' install list refresh happen.
        RaiseEvent FormActivate()
    End Sub

    ' ********************************************************************************* '
    ' ***         Steuerung der messages (KeyDown,Activate)                         *** '
    ' ********************************************************************************* '

    '*************************************** Events ********************************************

    Public Event BackClick()
    Public Event CancelClick()
    Public Event ChangeSetupLanguage()
    Public Event ContinueClick()
    Public Event CreateXmlStatusFile()
    ''' <summary>
    ''' Each raising handler below passes a local copy of the child's value, so a listener changing
    ''' this ByRef argument does not alter the child control's event arguments.
    ''' </summary>
    Public Event EnableButtonCancel(ByRef blnValue As Boolean)
    Public Event EnableButtonContinue(ByRef blnValue As Boolean)
    Public Event FinishClick()
    Public Event FinishedSsfFilesRead()
    Public Event FormActivate()
    ''' <summary>
    ''' keyCode is the Keys key code and shift holds the modifier bits shifted down, as computed in
    ''' MainDialog_KeyDown.
    ''' </summary>
    Public Event FormKeyDown(ByRef keyCode As Short, ByRef shift As Short)
    ''' <summary>
    ''' cancel arrives as True; a handler must set it False to let the form close. unloadMode is the
    ''' numeric CloseReason.
    ''' </summary>
    Public Event FormQueryUnload(ByRef cancel As Boolean, ByRef unloadMode As Short)
    Public Event NextDialog()
    Public Event OkClick()
    Public Event PrintClick()
    ''' <summary>
    ''' destinationPath is a local copy taken from the requesting control's event arguments; the
    ''' last argument tells which control asked.
    ''' </summary>
    Public Event ShowBrowseDir(ByRef destinationPath As String, ByVal browseInstructionLabel As ParameterFiles.IniFiles.Resources.ResourceId, ByVal selectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour, ByVal dialogCallStatus As Main.MainTemplateEnum.DialogCallStatus)
    Public Event ShowFreeDriveSpace()
    Public Event ShowHelp()
    Public Event ShowLicenseNeeded()
    Public Event ShowNotepad()
    Public Event ShowSaveAs()
    Public Event TimerWelcomeTimer()

#Region "new events"

    ''' <summary>
    ''' Set by the first click on back, cancel or continue and cleared only through DelockButton or
    ''' this setter.
    ''' </summary>
    Public Property LockButton() As Boolean
        Get
            Return _LockButton
        End Get
        Set(ByVal Value As Boolean)
            _LockButton = Value
        End Set
    End Property
    Private _LockButton As Boolean
#End Region

    ''' <summary>
    ''' A second click while locked is ignored, so BackClick fires once per unlock.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        If Not LockButton Then
            LockButton = True
            RaiseEvent BackClick()
        End If
    End Sub
    ''' <summary>
    ''' The install list refresh runs on every click, even while the lock blocks CancelClick.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        If Not LockButton Then
            LockButton = True
            RaiseEvent CancelClick()
        End If
        If dcInstallation1 IsNot Nothing AndAlso dcInstallation1.InstallList IsNot Nothing Then
            dcInstallation1.InstallList.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The status file event fires whenever its button is visible, even while locked. The setup
    ''' language is locked before ContinueClick, so listeners already see it fixed. Exceptions are
    ''' logged, not passed on.
    ''' </summary>
    Private Sub cmdContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContinue.Click
        Try
            If cmdCreateXMLStatusFile.Visible Then
                RaiseEvent CreateXmlStatusFile()
            End If
            If Not LockButton Then
                LockButton = True
                dcSetupLanguage1.LockSetupLanguage = True
                RaiseEvent ContinueClick()
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Unlike continue, this ignores the lock and can fire any number of times.
    ''' </summary>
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
    ''' Install and finish both raise FinishClick, so listeners cannot tell them apart.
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
    ''' <summary>
    ''' The minimize branch runs only when silent and invisible mode are both set; And on Booleans
    ''' evaluates both sides.
    ''' </summary>
    Private Sub MainDialog_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        If StaticClasses.PublicInstances.PCommandline.SilentMode And StaticClasses.PublicInstances.PCommandline.InvisibleMode Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            My.Forms.DialogBackground.MinimizeWindow()
            ' Mono ends a hidden modal dialog as closed by the user (the installation then saves
            ' its state for a restart), so off Windows the dialog is moved off the screen instead.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Inside this branch InvisibleMode is True, so this always hides the form.
                Me.Visible = Not StaticClasses.PublicInstances.PCommandline.InvisibleMode
            Else
                ' Coordinates far outside any screen keep the form open and modal but out of view.
                Me.Location = New System.Drawing.Point(-32000, -32000)
            End If
        End If

        ' Fires on every activation, then refreshes the install list if that control and its list
        ' exist.
        RaiseEvent FormActivate()
        If dcInstallation1 IsNot Nothing AndAlso dcInstallation1.InstallList IsNot Nothing Then
            dcInstallation1.InstallList.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Off Windows the activation logic, including the silent-mode hiding, runs from here.
    ''' </summary>
    Private Sub MainDialog_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
        ' Off Windows (Mono under X without a window manager) a shown dialog is not activated, so
        ' the first activation is done here.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then MainDialog_Activated(eventSender, eventArgs)
    End Sub

    Private Sub MainDialog_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Converted to Short for the listener's signature; common key codes fit well within that
        ' range.
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        ' Modifier flags sit above the low 16 bits of KeyData, so integer division by &H10000
        ' shifts them down: Shift+A is &H10041, giving 1; Ctrl+Shift gives 3.
        Dim shift As Short = CShort(eventArgs.KeyData \ &H10000)
        RaiseEvent FormKeyDown(KeyCode, shift)
    End Sub
    ''' <summary>
    ''' Reparenting the labels onto the header image makes them draw over it, with their locations
    ''' counted from the image's corner. A failure is only logged.
    ''' </summary>
    Private Sub MainDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            'UPGRADE_WARNING: Form property MainDialog.imgHeader has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1DFC79-3336-4EA4-A724-DD87770F32D4"'
            lblTitle.Parent = imgHeader
            'UPGRADE_WARNING: Form property MainDialog.imgHeader has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1DFC79-3336-4EA4-A724-DD87770F32D4"'
            lblSubTitle.Parent = imgHeader
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    Private Sub MainDialog_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Starting with True means the form stays open unless some handler allows closing; with no
        ' handler attached it never closes this way.
        Dim Cancel As Boolean
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Cancel = True
        ' The CloseReason is passed as its number, e.g. UserClosing gives 3.
        RaiseEvent FormQueryUnload(Cancel, CShort(UnloadMode))
        ' The handler's decision, written back through the ByRef argument, decides whether closing
        ' goes ahead.
        eventArgs.Cancel = Cancel

    End Sub
    ''' <summary>
    ''' Each tick of the welcome timer is forwarded as-is; starting and stopping the timer happens
    ''' elsewhere.
    ''' </summary>
    Private Sub TimerWelcome_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerWelcome.Tick
        RaiseEvent TimerWelcomeTimer()

    End Sub

    ''' <summary>
    ''' The three browse handlers differ only in the call status; this one passes CustomSetup.
    ''' </summary>
    Private Sub dcProducts1_CallBrowseDir(ByVal sender As Object, ByVal e As DialogControls.DcProducts.CallBrowseDirEventArgs) Handles dcProducts1.CallBrowseDir
        Dim blDestinationPath As String = e.DestinationPath
        Dim blBrowseInstructionLabel As ParameterFiles.IniFiles.Resources.ResourceId = e.BrowseInstructionLabel
        Dim blSelectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour = e.SelectBehaviour
        RaiseEvent ShowBrowseDir(blDestinationPath, blBrowseInstructionLabel, blSelectBehaviour, Main.MainTemplateEnum.DialogCallStatus.CustomSetup)
    End Sub

    ''' <summary>
    ''' The enable state is copied and forwarded, so the listener decides what to do with the
    ''' continue button.
    ''' </summary>
    Private Sub dcProducts1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcProducts.EnableButtonContinueEventArgs) Handles dcProducts1.EnableButtonContinue
        Dim blIsEnabled As Boolean = e.isEnabled
        RaiseEvent EnableButtonContinue(blIsEnabled)
    End Sub

    ''' <summary>
    ''' A license request from the done control is forwarded with no data.
    ''' </summary>
    Private Sub dcDone1_CallLicenseNeed(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcDone1.CallLicenseNeed
        RaiseEvent ShowLicenseNeeded()
    End Sub

    ''' <summary>
    ''' Forwards the install control's request to enable or disable cancel.
    ''' </summary>
    Private Sub dcInstallation1_EnableButtonCancel(ByVal sender As Object, ByVal e As DialogControls.DcInstall.EnableButtonCancelEventArgs) Handles dcInstallation1.EnableButtonCancel
        Dim blnValue As Boolean = e.blnValue
        RaiseEvent EnableButtonCancel(blnValue)
    End Sub

    ''' <summary>
    ''' The install control reports it is finished and the listener moves to the next dialog.
    ''' </summary>
    Private Sub dcInstallation1_NextDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcInstallation1.NextDialog
        RaiseEvent NextDialog()
    End Sub

    ''' <summary>
    ''' One handler serves the license, identification and language controls, which all raise the
    ''' DcLicense event argument type.
    ''' </summary>
    Private Sub dcLicense1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcLicense.EnableButtonContinueEventArgs) Handles dcLicense1.EnableButtonContinue, dcIdentification1.EnableButtonContinue, dcLanguage1.EnableButtonContinue
        Dim IsEnabled As Boolean = e.blnValue
        RaiseEvent EnableButtonContinue(IsEnabled)
    End Sub

    ''' <summary>
    ''' The packages control uses its own argument type but forwards the same way.
    ''' </summary>
    Private Sub dcPackages1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcPackages.EnableButtonContinueEventArgs) Handles dcPackages1.EnableButtonContinue
        Dim isEnabled As Boolean = e.IsEnabled
        RaiseEvent EnableButtonContinue(isEnabled)
    End Sub

    ''' <summary>
    ''' Same as the products handler, but tagged with the Record call status.
    ''' </summary>
    Private Sub dcRecord1_CallBrowseDir(ByVal sender As Object, ByVal e As DialogControls.DcRecord.CallBrowseDirEventArgs) Handles dcRecord1.CallBrowseDir
        Dim blDestinationPath As String = e.DestinationPath
        Dim blBrowseInstructionLabel As ParameterFiles.IniFiles.Resources.ResourceId = e.BrowseInstructionLabel
        Dim blSelectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour = e.SelectBehaviour
        RaiseEvent ShowBrowseDir(blDestinationPath, blBrowseInstructionLabel, blSelectBehaviour, Main.MainTemplateEnum.DialogCallStatus.Record)
    End Sub

    ''' <summary>
    ''' The rich text control's value is forwarded unchanged.
    ''' </summary>
    Private Sub dcRichTxtInformation1_EnableButtonContinue(ByVal sender As Object, ByVal e As DialogControls.DcRichTxtInformation.EnableButtonContinueEventArgs) Handles dcRichTxtInformation1.EnableButtonContinue
        Dim blnValue As Boolean = e.blnValue
        RaiseEvent EnableButtonContinue(blnValue)
    End Sub

    ''' <summary>
    ''' RaiseEvent runs handlers synchronously, so FinishedSsfFilesRead listeners finish before
    ''' NextDialog advances the flow.
    ''' </summary>
    Private Sub dcSearch1_NextDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcSearch1.NextDialog
        RaiseEvent FinishedSsfFilesRead()
        RaiseEvent NextDialog()
    End Sub

    ''' <summary>
    ''' Forwards a language change; the continue handler locks this control before proceeding.
    ''' </summary>
    Private Sub dcSetupLanguage1_ChangeSetupLanguage(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcSetupLanguage1.ChangeSetupLanguage
        RaiseEvent ChangeSetupLanguage()
    End Sub

    ''' <summary>
    ''' Tagged UserPackageSaveAs so the listener can treat this browse result differently from the
    ''' other two.
    ''' </summary>
    Private Sub dcUserOrPackage1_CallBrowseDir(ByVal sender As Object, ByVal e As DialogControls.DcUserOrPackage.CallBrowseDirEventArgs) Handles dcUserOrPackage1.CallBrowseDir
        Dim blDestinationPath As String = e.DestinationPath
        Dim blBrowseInstructionLabel As ParameterFiles.IniFiles.Resources.ResourceId = e.BrowseInstructionLabel
        Dim blSelectBehaviour As DialogBL.BlBrowseDir.BrowseDirBehaviour = e.SelectBehaviour
        RaiseEvent ShowBrowseDir(blDestinationPath, blBrowseInstructionLabel, blSelectBehaviour, Main.MainTemplateEnum.DialogCallStatus.UserPackageSaveAs)
    End Sub
End Class
End Namespace
