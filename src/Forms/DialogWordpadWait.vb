' Opens a document with its associated application and keeps this dialog up until that application
' closes. On the first activation, Start copies a .chm file to the temp folder, then CallDocument
' launches the file through CallFile and, except for .chm and .mht files, waits for the launched
' process; the dialog then closes itself, also after an error. DocumentFullpath must be set before
' the form is activated, and Resources fills the label text.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Microsoft.VisualBasic.FileIO
Imports Siemens.Automation.Setup.RaSetup.ShellClass

Namespace Forms
Friend Class DialogWordpadWait

    Public Property DocumentFullpath As String = String.Empty

    Private _initialized As Boolean

    Private _resources As Resources
    Public Property Resources() As Resources
        Get
            Return _resources
        End Get
        Set(ByVal value As Resources)
            _resources = value
            ' Setting Resources updates the label at once, so the form's controls must already
            ' exist when this is assigned.
            WordpadLabel1.Text = _resources.GetResource(Resources.ResourceId.Wordpad)
        End Set
    End Property

    Private Sub CallDocument()
        Dim fileCaller As New CallFile
        Dim ext As String = String.Empty
        Try
            If fileCaller.Call_File(DocumentFullpath, Me.Handle.ToInt32) Then
                'call ok
                'wait until the app has been closed
                ext = System.IO.Path.GetExtension(DocumentFullpath)
                'it seems that a CHM viewer is launched as task that finishes immediately
                'ax for *.mht, the mht-viewer of the WebBrowserWindow window seems to do the same
                If Not String.Equals(ext, ".CHM", StringComparison.OrdinalIgnoreCase) _
                    AndAlso Not String.Equals(ext, ".MHT", StringComparison.OrdinalIgnoreCase) Then _
                    WaitUntilAppClosed(fileCaller.Process)
            End If
        Catch Ex As Exception
            PrintLogError("DialogWordpadWait", "CallDocument", "", Ex)
        End Try
    End Sub

    Private Sub DialogWordpadWait_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form regains focus; the flag limits the launch to the
        ' first one.
        If Not _initialized Then
            Start()
            _initialized = True
        End If
    End Sub

    Private Sub Start()
        Dim targetFile As String = String.Empty
        Dim ext As String = String.Empty
        Try
            If Not String.IsNullOrEmpty(DocumentFullpath) Then
                ext = System.IO.Path.GetExtension(DocumentFullpath)
                ' Example: a document at Docs\help.chm is copied to the temp folder as help.chm,
                ' overwriting any earlier copy, and that copy is opened instead.
                If String.Equals(ext, ".CHM", StringComparison.OrdinalIgnoreCase) Then
                    targetFile = System.IO.Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), System.IO.Path.GetFileName(DocumentFullpath))
                    File.Copy(DocumentFullpath, targetFile, True)
                    DocumentFullpath = targetFile
                End If
                CallDocument()
            End If

            Close()

        Catch Ex As Exception
            PrintLogError("DialogWordpadWait", "Start", "", Ex)
            Close()
        End Try
    End Sub
End Class
End Namespace
