' Shows a rich-text document on a wizard page, prints it, and enables the host's Continue button
' only while a checkbox is ticked. The constructor creates a BlRichTxtInformation object with its
' continue flag off. Initialize then hands this control and the template data to that object and
' raises EnableButtonContinue with the object's flag, so the host starts in step with it. Checkbox
' changes raise the same event and copy the new state back into the logic object. Printing runs
' through PrintDocument1: BeginPrint resets a character offset that each PrintPage call advances
' until the whole text has been printed.
Imports System.Printing
Imports System.Drawing.Printing
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Setup.Core.AutomationUnits

Namespace DialogControls
Friend Class DcRichTxtInformation
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl
    '----------------------------------------------------------------------------------------------------
    '----                                  PUBLIC PART
    '----------------------------------------------------------------------------------------------------
    Public Event EnableButtonContinue(ByVal sender As System.Object, ByVal e As EnableButtonContinueEventArgs)

    ''' <summary>
    ''' Carries the enabled state that the host should apply to its Continue button.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("EnableButtonContinueEventArgs_NET.EnableButtonContinueEventArgs")> _
    Public NotInheritable Class EnableButtonContinueEventArgs
        Inherits System.EventArgs
        Public blnValue As Boolean
        ''' <summary>
        ''' The argument is only read, so passing a property such as _bl.EnableButtonContinue ByRef
        ''' leaves that property unchanged.
        ''' </summary>
        Public Sub New(ByRef blnValue As Boolean)
            Me.blnValue = blnValue
        End Sub
    End Class

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' Creates _bl, which every title property, Initialize and the save-as helpers read, so it
        ' must run before any of them.
        UserControl_Initialize()
    End Sub

#Region "IDialogUserControl"
    ''' <summary>
    ''' Always returns False, and this page takes no action of its own on cancel, previous or next.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return (False)
    End Function
    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return (False)
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return (False)
    End Function
    Public ReadOnly Property DialogSubTitle() As ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            Return (_bl.DialogSubTitle)
        End Get
    End Property
    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            Return (_bl.DialogTitle)
        End Get
    End Property
    ''' <summary>
    ''' The accessors from here on expose the inner controls to code holding this control, such as
    ''' the logic object that Initialize passes Me to.
    ''' </summary>
    Public ReadOnly Property RichTextControl() As System.Windows.Forms.RichTextBox
        Get
            Return Me.RichTextBox1
        End Get
    End Property
    Public ReadOnly Property PrintDocument() As System.Drawing.Printing.PrintDocument
        Get
            Return Me.PrintDocument1
        End Get
    End Property
    Public ReadOnly Property CheckBoxAccept() As System.Windows.Forms.CheckBox
        Get
            Return Me.chkFillOnlyRepository
        End Get
    End Property
    Public ReadOnly Property HWnd() As Integer
        Get
            ' Reading Handle creates the window handle if the control does not have one yet.
            Return Me.Handle.ToInt32
        End Get
    End Property

#End Region
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData, _
                                Optional ByRef isProductLicense As Boolean = False) As Boolean
        _bl.Initialize(Me, mainTemplateData)

        ' Raised after _bl.Initialize, so the host gets the flag as the logic object left it,
        ' which is False from the constructor unless Initialize changed it.
        RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(_bl.EnableButtonContinue))
        Return True
    End Function

    Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
        Return _bl.ButtonBrowseDirClickAfter(newDestinationPath)
    End Function
    Public Function ButtonPrint() As Boolean
        Return (Nothing)
    End Function
    Public Function FullPathDocument() As String
        Return (_bl.RtfFullpath)
    End Function
    ''' <summary>
    ''' Fills the three ByRef outputs for the folder browser: the save-as label, the system drive as
    ''' start path and the Secon behaviour. An exception is logged and not rethrown, so the outputs
    ''' may be only partly set.
    ''' </summary>
    Public Sub ButtonSaveAsClick(ByRef strOutDestinationPath As String, ByRef intOutBrowseInstructionLabel As ResourceId, ByRef intOutSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
        Try
            intOutBrowseInstructionLabel = ResourceId.BrowseSaveas
            strOutDestinationPath = PublicVariable.PSystemDrive
            intOutSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Secon
        Catch ex As Exception
            CommonFunction.PrintLogError("DcRichTxtInformation", "ButtonBrowseDirClick", , ex)
        End Try

    End Sub
    Public Sub ButtonSaveAsClick2Filename(ByRef strOutDestinationPath As String, ByRef intOutBrowseInstructionLabel As ResourceId, ByRef intOutSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
        Try
            intOutBrowseInstructionLabel = ResourceId.SaveFilename
            strOutDestinationPath = PublicVariable.PSystemDrive
            intOutSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Secon
            ' Unlike ButtonSaveAsClick, this variant also puts the document's file name into the
            ' shared placeholder before the browser is shown.
            PublicInstances.PPlaceholder.FileNameProperty = _bl.RtfFileName
        Catch ex As Exception
            CommonFunction.PrintLogError("DcRichTxtInformation", "ButtonBrowseDirClick", , ex)
        End Try

    End Sub


    '----------------------------------------------------------------------------------------------------
    '----                                  PRIVATE PART
    '----------------------------------------------------------------------------------------------------
    Private _bl As BlRichTxtInformation
    Private Sub UserControl_Initialize()
        _bl = New BlRichTxtInformation
        ' The Continue button stays disabled until the checkbox is ticked.
        _bl.EnableButtonContinue = False
    End Sub
    Private Sub UserControl_Terminate()
        _bl = Nothing
    End Sub
    Private Sub chkFillOnlyRepository_CheckStateChanged( _
                _
                ByVal eventSender As System.Object, _
                ByVal eventArgs As System.EventArgs _
                ) Handles chkFillOnlyRepository.CheckStateChanged

        ' Only Checked enables Continue, and Unchecked or Indeterminate disables it. The event is
        ' raised before _bl is updated, so a handler that reads _bl.EnableButtonContinue still
        ' sees the previous value.
        If chkFillOnlyRepository.CheckState = System.Windows.Forms.CheckState.Checked Then
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(True))
            _bl.EnableButtonContinue = True
        Else
            RaiseEvent EnableButtonContinue(Me, New EnableButtonContinueEventArgs(False))
            _bl.EnableButtonContinue = False
        End If
    End Sub
    ''' <summary>
    ''' Offset of the next character to print, carried between PrintPage calls of one print job.
    ''' </summary>
    Private _checkPrint As Integer
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Each new print job starts again from character 0, even after an earlier job finished at
        ' the end of the text.
        _checkPrint = 0
    End Sub
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'Print the content of RichTextBox. Store the last character printed.
        _checkPrint = RichTextBox1.Print(_checkPrint, RichTextBox1.TextLength, e)

        'Check for more pages
        If _checkPrint < RichTextBox1.TextLength Then
            ' More pages are requested while the returned offset is below the text length. For
            ' example, with 5000 characters, a page that returns 2200 leads to another page
            ' starting at 2200, and printing stops once a page returns 5000.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub
End Class
End Namespace
