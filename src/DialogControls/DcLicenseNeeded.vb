' Lists the license key names needed by the selected products and writes that list to a text file
' for saving or viewing. Initialize fills the list once and resets the saved flag. SaveText
' appends a dated copy to AuthorizationList.txt and records success in _isSavedText.
' CancelDialogAction checks that flag, so cancelling saves to the system drive unless a save
' already succeeded. CallNotepad saves there on first use, keeps the file path in _savePath, and
' opens it in Notepad.
#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogControls

#End Region

Namespace UI.DialogControls
Partial Public Class DcLicenseNeeded
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl

#Region "Attributes"
    ''' <summary>
    ''' True once SaveText has written the list. Initialize clears it, so each new visit to the page
    ''' is saved again on cancel.
    ''' </summary>
    Private _isSavedText As Boolean
    ''' <summary>
    ''' Empty until CallNotepad first runs. After that it holds the full file path SaveText built,
    ''' so later calls open the same file without saving again.
    ''' </summary>
    Private _savePath As String = String.Empty
    Private _resources As Resources
    ''' <summary>
    ''' Set only by FillList: both become True when the list has at least one entry, and False
    ''' otherwise.
    ''' </summary>
    Private _isButtonSaveAsEnabled As Boolean
    Private _isButtonNotepadEnabled As Boolean
    Private _isInitialized As Boolean
    Private _ssfProducts As SSFFiles.SsfProducts2
#End Region

#Region "Properties"

    Public ReadOnly Property ButtonSaveAsEnabled() As Boolean
        Get
            ButtonSaveAsEnabled = _isButtonSaveAsEnabled
        End Get
    End Property

    Public ReadOnly Property ButtonNotepadEnabled() As Boolean
        Get
            ButtonNotepadEnabled = _isButtonNotepadEnabled
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
        Get
            DialogSubTitle = Resources.ResourceId.Licenseneeded2
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
        Get
            DialogTitle = Resources.ResourceId.Licenseneeded
        End Get
    End Property

#End Region

#Region "Methods Interface"

    ''' <summary>
    ''' There is no Return statement, so Visual Basic returns False. The save is the only effect,
    ''' and it happens only while no earlier save has succeeded.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction

        If Not _isSavedText Then
            Dim savePath As String = PublicVariable.PSystemDrive
            SaveText(savePath)
        End If
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return False
    End Function


#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns False on every path because no Return is present. Errors are logged rather than
    ''' rethrown.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean

        Try
            ' FillList appends to AuthorList.Text, so this guard keeps repeated calls from
            ' duplicating lines. Product data and resources are captured only on this first call.
            If Not _isInitialized Then
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2

                _resources = mainTemplateData.Resources

                FillList()
                _isInitialized = True
            End If

            _isSavedText = False

        Catch exception As Exception
            CommonFunction.PrintLogError("DcLicenseNeeded", "Initialize", "", exception)
        End Try
        
    End Function

    Public Sub CallNotepad()
        Try
            ' SaveText takes the path ByRef, so after this call _savePath holds the folder plus
            ' AuthorizationList.txt rather than the bare drive.
            If String.IsNullOrEmpty(_savePath) Then
                _savePath = PublicVariable.PSystemDrive
                SaveText(_savePath)
            End If

            ' Notepad starts only when a file exists at that path, so a skipped save opens
            ' nothing.
            If Not String.IsNullOrEmpty(_savePath) AndAlso File.Exists(_savePath) Then
                Shell("Notepad.exe " + "" + _savePath, AppWinStyle.MaximizedFocus)
            End If

        Catch exception As Exception
            CommonFunction.PrintLogError("DcLicenseNeeded", "cmdNotepadClick", "", exception)
        End Try
    End Sub

    ''' <summary>
    ''' Saves nothing itself. It only fills the out parameters for a folder browser, starting at the
    ''' system drive with the save-as instruction and Product behaviour.
    ''' </summary>
    Public Sub ButtonSaveAsClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As Resources.ResourceId, ByRef outSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
        Try
            outDestinationPath = PublicVariable.PSystemDrive
            outBrowseInstructionLabel = Resources.ResourceId.BrowseSaveas
            outSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Product

        Catch exception As Exception
            CommonFunction.PrintLogError("DcLicenseNeeded", "ButtonBrowseDirClick", "", exception)
        End Try
    End Sub


    Public Sub SaveText(ByRef fullPath As String)
        Try
            ' An empty or Nothing path skips writing and leaves _isSavedText unchanged.
            If Not String.IsNullOrEmpty(fullPath) Then
                ' The file name is appended with no separator, so the caller's folder must already
                ' end in one. For example, D:\Out\ becomes D:\Out\AuthorizationList.txt, and the
                ' caller sees that value through ByRef.
                fullPath = fullPath + "AuthorizationList.txt"
                If fullPath.IndexOf(".txt", StringComparison.OrdinalIgnoreCase) = -1 Then
                    fullPath = fullPath + ".txt"
                End If
                ' The text is appended, so each save adds another block headed by the current date
                ' and time. _isSavedText takes the result of the append.
                _isSavedText = PublicInstances.PFileDisk.AppendToTextFile(fullPath, _
                    "Created Date: " + CStr(Today) + " " + CStr(TimeOfDay) + Environment.NewLine + _
                    Environment.NewLine + _
                    AuthorList.Text)
            End If
        Catch exception As Exception
            CommonFunction.PrintLogError("DcLicenseNeeded", "SaveText", "", exception)
        End Try
    End Sub
#End Region

#Region "Private Methods"


    Private Sub FillList()
        Dim separator As String = String.Empty
        Dim descriptionLength As Integer

        Try
            ' Lists only selected products that have a license key name, as one "title, tabs,
            ' colon, key name" line each.
            For Each product As SSFFiles.SsfProducts2.SsfProductParams In _ssfProducts.ListSsfParams.Values
                If product.Selected Then
                    If Not String.IsNullOrEmpty(product.License.LicenseKeyName) Then
                        descriptionLength = product.ActualLanguageDepent.Title.Trim().Length

                        ' Shorter titles get more tabs so the key names start nearer one
                        ' column. For example, 5 characters gives three tabs, 10 gives two, and 15
                        ' or more gives one.
                        If descriptionLength >= 15 Then
                            separator = "" + vbTab + ""
                        ElseIf descriptionLength <= 7 Then
                            separator = "" + vbTab + "" + vbTab + "" + vbTab + ""
                        Else
                            separator = "" + vbTab + "" + vbTab + ""
                        End If

                        AuthorList.Text = AuthorList.Text + product.ActualLanguageDepent.Title.Trim() + separator + ": " + product.License.LicenseKeyName + Environment.NewLine
                    End If
                End If
            Next

            ' An empty list here means no selected product has a key name, so the placeholder text
            ' is shown and both buttons are reported disabled.
            If String.IsNullOrEmpty(AuthorList.Text) Then
                AuthorList.Text = _resources.GetResource(Resources.ResourceId.NoAutorization)
                _isButtonNotepadEnabled = False
                _isButtonSaveAsEnabled = False
            Else
                _isButtonNotepadEnabled = True
                _isButtonSaveAsEnabled = True
            End If

        Catch exception As Exception
            CommonFunction.PrintLogError("DcLicenseNeeded", "FillList", "", exception)
        End Try
    End Sub

#End Region


End Class
End Namespace
