' Shows a splash image as one step of the setup dialog sequence. A BlSplash business object is set
' up through Initialize, and SetImage swaps in bitmaps loaded from files. Navigation and title
' members return default values, so the step takes no action and shows no title.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Namespace UI.DialogControls
Public Class DcSplash
    Implements IDialogUserControl

    ''' <summary>
    ''' Created with the control, so Initialize can use it at once.
    ''' </summary>
    Private _bl As New BlSplash

#Region "IDialogUserControl Implementations"

    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    ''' <summary>
    ''' Keeps a reference to the old bitmap until the new one is shown, then disposes it so its
    ''' handle is freed.
    ''' </summary>
    Public Sub SetImage(ByRef picturePath As String)
        Dim oldImage As Image = Image1.Image
        Image1.Image = Bitmap.FromFile(picturePath)
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Frees the last bitmap set by SetImage when the control is disposed.
    ''' </summary>
    Private Sub ReleaseImageOnDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Image1.Image IsNot Nothing Then Image1.Image.Dispose()
    End Sub

    ''' <summary>
    ''' Empty body, so the result is the default False.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction

    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
    End Function

    ''' <summary>
    ''' None indicates this step has no subtitle text.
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

#End Region

End Class
End Namespace
