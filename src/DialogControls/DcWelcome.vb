' Shows the welcome page of the setup wizard. Initialize binds a BlWelcome object to this control
' and the template data, and SetImage replaces the picture in Image1. The page supplies no title
' or subtitle, and each dialog action returns False.
Option Strict Off
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles

Namespace DialogControls
Friend Class DcWelcome
    Inherits System.Windows.Forms.UserControl
    Implements IDialogUserControl

    Private _bl As New BlWelcome()

    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    ''' <summary>
    ''' Loads the new picture before disposing the old one, so Image1 never shows a disposed image;
    ''' if FromFile throws, the old image stays in place.
    ''' </summary>
    Public Sub SetImage(ByRef picturePath As String)
        Dim oldImage As System.Drawing.Image = Image1.Image
        Image1.Image = System.Drawing.Image.FromFile(picturePath)
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Disposes the image that is current when the control goes away; SetImage disposes only the
    ''' ones it replaces.
    ''' </summary>
    Private Sub ReleaseImageOnDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Image1.Image IsNot Nothing Then Image1.Image.Dispose()
    End Sub

    Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
        Return False
    End Function

    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements Interfaces.IDialogUserControl.DialogSubTitle
        Get
            Return Resources.ResourceId.None
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.None
        End Get
    End Property

End Class
End Namespace
