' User control for a wizard page that shows rich text, an accept checkbox, a print document and
' save-as helpers, and delegates page data to BlRichTxtInformation. The constructor creates _bl
' with EnableButtonContinue set to False, and Initialize hands the control to _bl and then raises
' EnableButtonContinue, so the host learns whether Continue may be enabled. Each change of
' chkFillOnlyRepository raises the event again and copies the new state into _bl. Printing is
' paged: BeginPrint resets _checkPrint, and each PrintPage prints from that offset until the whole
' text is done.
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.QuestionsAnswers
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Globals
Imports System.Runtime.InteropServices

Namespace UI.DialogControls
Public Class DcRichTxtInformation
    Implements IDialogUserControl

#Region "Constants"
#End Region

#Region "Variables"
    Private _bl As BlRichTxtInformation
    ''' <summary>
    ''' Character offset where the next printed page starts; BeginPrint sets it to 0 and each
    ''' PrintPage moves it on.
    ''' </summary>
    Private _checkPrint As Integer

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

#Region "IDialogUserControl Implementation"

    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction

    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction

    End Function

    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As ResourceId Implements IDialogUserControl.DialogTitle
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property RichTextControl() As RichTextBox

        Get
            Return RichTextBox1
        End Get
    End Property

    Public ReadOnly Property PrintDocument() As Printing.PrintDocument

        Get
            Return PrintDocument1
        End Get
    End Property

    ''' <summary>
    ''' This is the same checkbox whose state drives EnableButtonContinue.
    ''' </summary>
    Public ReadOnly Property CheckBoxAccept() As System.Windows.Forms.CheckBox
        Get
            Return chkFillOnlyRepository
        End Get
    End Property

    Public ReadOnly Property HWnd() As Integer
        Get
            Return Me.Handle.ToInt32
        End Get
    End Property
#End Region

#Region "Public Interface"

    Public Function Initialize(ByRef mainTemplateData As MainTemplateData, Optional ByRef isProductLicense As Boolean = False) As Boolean

        _bl.Initialize(Me, mainTemplateData)

        ' Raised after _bl.Initialize, so it carries the flag as _bl left it: False from the
        ' constructor unless something has changed it since.
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))

        Return True
    End Function

    Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean

        Return (_bl.ButtonBrowseDirClickAfter(newDestinationPath))

    End Function

    Public Function ButtonPrint() As Boolean

    End Function

    ''' <summary>
    ''' Returns _bl.RtfFullpath as it is, with no checking.
    ''' </summary>
    Public Function FullPathDocument() As String

        Return (_bl.RtfFullpath)

    End Function


    ''' <summary>
    ''' Fills the three ByRef outputs for a browse request: label BrowseSaveas, start path
    ''' PublicVariable.PSystemDrive, behaviour Secon. Any exception is logged with an empty context
    ''' string and then swallowed, so outputs set before the failure stay as they are.
    ''' </summary>
    Public Sub ButtonSaveAsClick(ByRef strOutDestinationPath As String, ByRef intOutBrowseInstructionLabel As ResourceId, ByRef intOutSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)

        Try

            ' Set parameters of CallBrowseDir change events
            intOutBrowseInstructionLabel = ResourceId.BrowseSaveas
            strOutDestinationPath = PublicVariable.PSystemDrive
            intOutSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Secon

        Catch ex As Exception

            CommonFunction.PrintLogError(ex, "")

        End Try

    End Sub

    ''' <summary>
    ''' Same as ButtonSaveAsClick but with label SaveFilename, and it also copies _bl.RtfFileName
    ''' into Placeholder2.FileNameProperty.
    ''' </summary>
    Public Sub ButtonSaveAsClick2Filename(ByRef strOutDestinationPath As String, ByRef intOutBrowseInstructionLabel As ResourceId, ByRef intOutSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
        Try

            ' Set parameters of CallBrowseDir change events
            intOutBrowseInstructionLabel = ResourceId.SaveFilename
            strOutDestinationPath = PublicVariable.PSystemDrive
            intOutSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Secon

            Placeholder2.FileNameProperty = _bl.RtfFileName

        Catch ex As Exception

            CommonFunction.PrintLogError(ex, "")

        End Try

    End Sub


#End Region


#Region "UserControl Methods"

    ' UserControl is starting
    Private Sub UserControl_Initialize()

        _bl = New BlRichTxtInformation
        ' Continue starts disabled; only checking chkFillOnlyRepository turns it on.
        _bl.EnableButtonContinue = False

    End Sub
    ' UserControl is terminating
    Private Sub UserControl_Terminate()

        _bl = Nothing

    End Sub

#End Region


#Region "UserControl Events"
    'declares the event.
    Public Shadows Event EnableButtonContinue(sender As Object, e As EnableButtonContinueEventArgs)

    <ProgId("EnableButtonContinueEventArgs_NET.EnableButtonContinueEventArgs")> _
    Public NotInheritable Class EnableButtonContinueEventArgs : Inherits System.EventArgs
        Public blnValue As Boolean

        ''' <summary>
        ''' Although declared ByRef, the argument is only copied into the field.
        ''' </summary>
        Sub New(ByRef blnValue As Boolean)
            Me.blnValue = blnValue
        End Sub
    End Class


    Private Sub chkFillOnlyRepository_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFillOnlyRepository.CheckStateChanged

        ' Only Checked enables Continue; Unchecked and Indeterminate both disable it. The event is
        ' raised before _bl is updated, so a handler that reads _bl.EnableButtonContinue during
        ' the event still sees the old value.
        If chkFillOnlyRepository.CheckState = CheckState.Checked Then
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(True))
            _bl.EnableButtonContinue = True
        Else
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(False))
            _bl.EnableButtonContinue = False
        End If

    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Without this reset, a second print job would start from the offset where the last one
        ' ended instead of from the first character.
        _checkPrint = 0
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The return value is used as the start offset for the next page. For example, with
        ' TextLength 5000, a call that returns 2100 gives 2100 < 5000, so another page is
        ' requested and the next call starts at 2100.
        _checkPrint = Me.RichTextBox1.Print(_checkPrint, Me.RichTextBox1.TextLength, e)
        If _checkPrint < RichTextBox1.TextLength Then
            e.HasMorePages = True
            Return
        End If
        ' Reached once the returned offset is no longer below TextLength, which ends the print
        ' job.
        e.HasMorePages = False
    End Sub
#End Region

End Class
End Namespace
