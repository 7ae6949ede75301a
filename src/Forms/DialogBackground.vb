' Builds a full-screen backdrop form for dialogs, laid out from write-only settings that callers
' assign before calling Initialize. Initialize picks one of two layouts: a single background image
' stretched across the screen, or a top stripe made of a fixed-width left image plus a second
' image filling the rest of the width. Both layouts place the bundle title label through
' SetBundleTitle and then set the window text and caption colour in SetTexts. Resize keeps the
' form over the primary screen's working area unless the command line asks for silent, invisible
' running, in which case the form stays minimized. Each step logs and swallows its own exceptions.
Option Strict Off
Option Explicit On
Namespace Forms
Friend Class DialogBackground
#Region "API Declarations"
	Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
	Private Const SwMaximize As Short = 3
#End Region

#Region "Member Variables"
	''' <summary>
	''' These fields are read only inside Initialize and the helpers it calls, so assigning a
	''' property after Initialize has no effect until Initialize runs again.
	''' </summary>
	Private _backGroundImageFullPath As String = String.Empty
	Private _backGroundImage2FullPath As String = String.Empty
	Private _bundleTitle As String = String.Empty
	Private _isBundleTitleNotShow As Boolean
	Private _appTitle As String = String.Empty
	''' <summary>
	''' Only the values 1 and 2 change the label colour in SetTexts; any other value leaves the
	''' label's existing colour in place.
	''' </summary>
	Private _backgroundCaptionColor As Integer
	Private _backgroundCaptionTop As Integer
	Private _isBackgroundTopStripe As Boolean
#End Region

#Region "Properties"
    Public WriteOnly Property BackgroundCaptionTop() As Integer
        Set(ByVal Value As Integer)
            _backgroundCaptionTop = Value
        End Set
    End Property

    Public WriteOnly Property BackgroundTopStripe() As Boolean
        Set(ByVal Value As Boolean)
            _isBackgroundTopStripe = Value
        End Set
    End Property

    ''' <summary>
    ''' The Short value is widened into the Integer field.
    ''' </summary>
    Public WriteOnly Property BackgroundCaptionColor() As Short
        Set(ByVal Value As Short)
            _backgroundCaptionColor = Value
        End Set
    End Property

    Public WriteOnly Property AppTitle() As String
        Set(ByVal Value As String)
            _appTitle = Value
        End Set
    End Property

    Public WriteOnly Property BundleTitleNotShow() As Boolean
        Set(ByVal Value As Boolean)
            _isBundleTitleNotShow = Value
        End Set
    End Property

    Public WriteOnly Property BundleTitle() As String
        Set(ByVal Value As String)
            _bundleTitle = Value
        End Set
    End Property

    Public WriteOnly Property BackGroundImageFullPath() As String
        Set(ByVal Value As String)
            _backGroundImageFullPath = Value
        End Set
    End Property

    Public WriteOnly Property BackGroundImage2FullPath() As String
        Set(ByVal Value As String)
            _backGroundImage2FullPath = Value
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Failures are logged and not rethrown; returns True on success and False on failure.
    ''' </summary>
    Public Function Initialize() As Boolean
        Try
            ' The stripe layout leaves TopStripe2 visible because LoadPicturesStripe may fill it,
            ' while the full-image layout hides it. Both widen the title label to the form's
            ' current width before positioning it.
            If _isBackgroundTopStripe Then
                Me.LabelBundleTitle.Width = Me.Width
                LoadPicturesStripe()
                SetTexts()
            Else
                Me.LabelBundleTitle.Width = Me.Width
                Me.TopStripe2.Visible = False
                LoadPictures()
                SetTexts()
            End If
            Return True
        Catch ex As Exception
           StaticClasses.CommonFunction.PrintLogError("DialogBackground", "Initialize", "", ex)
            Return False
        End Try
    End Function

    Public Sub MinimizeWindow()
        Try
            ' Both flags must be true; the Boolean And evaluates both operands.
            If (StaticClasses.PublicInstances.PCommandline.SilentMode And StaticClasses.PublicInstances.PCommandline.InvisibleMode) Then
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
                ' Inside this branch InvisibleMode is True, so the form is hidden as well as
                ' minimized.
                Me.Visible = Not StaticClasses.PublicInstances.PCommandline.InvisibleMode
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Private Methods"
    Private Sub LoadPictures()
        Try
            SetBundleTitle()

            ' The label is reparented onto the image and made transparent only when an image
            ' actually loaded; otherwise it keeps its current parent and background.
            If LoadImages(_backGroundImageFullPath) Then
                Background.Left = 0
                Background.Top = 0
                ' Width comes from the full screen bounds but height from the working area, so the
                ' image stops above a taskbar.
                Background.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                Background.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Size.Height
                LabelBundleTitle.Parent = Background
                LabelBundleTitle.BackColor = System.Drawing.Color.Transparent
                Background.SendToBack()
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("DialogBackground", "LoadPictures", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for an empty or missing path, or when loading throws, and leaves the current
    ''' image unchanged in those cases. The ByRef argument is never modified.
    ''' </summary>
    Private Function LoadImages(ByRef fullPath As String) As Boolean
        Try
            If Not String.IsNullOrEmpty(fullPath) AndAlso System.IO.File.Exists(fullPath) Then
                ' A copy of the file's image is shown so the file is not kept open.
                Dim oldImage As System.Drawing.Image = Background.Image
                Using fileImage As System.Drawing.Image = System.Drawing.Bitmap.FromFile(fullPath)
                    Background.Image = New System.Drawing.Bitmap(fileImage)
                End Using
                If oldImage IsNot Nothing Then oldImage.Dispose()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
           StaticClasses.CommonFunction.PrintLogError("DialogBackground", "LoadImages", "", ex)
            Return False
        End Try
    End Function

    Private Sub SetBundleTitle()
        Try
            ' With an empty title the label is neither filled nor moved. When BundleTitleNotShow
            ' is set, the label still gets its position and height but keeps its existing text.
            If Not String.IsNullOrEmpty(_bundleTitle) Then
                If _isBundleTitleNotShow = False Then
                    LabelBundleTitle.Text = StaticClasses.CommonFunction.MakeMultipleLine(_bundleTitle)
                End If
                LabelBundleTitle.Top = Background.Top + 20
                LabelBundleTitle.Left = Background.Left + 20
                ' The height is multiplied on every call; for example, a 23-pixel label becomes
                ' 69, and a second Initialize would make it 207.
                LabelBundleTitle.Height = LabelBundleTitle.Height * 3
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("DialogBackground", "SetBundleTitle", "", ex)
        End Try
    End Sub

    Private Sub SetTexts()
        Try
            ' With no app title, the window text falls back to the assembly title from the
            ' application info.
            If _appTitle = String.Empty Then
                Me.Text = My.Application.Info.Title
            Else
                Me.Text = StaticClasses.CommonFunction.MakeMultipleLine(_appTitle)
            End If

            If Me._backgroundCaptionColor = 1 Then
                LabelBundleTitle.ForeColor = System.Drawing.ColorTranslator.FromOle(&H0S)
            ElseIf Me._backgroundCaptionColor = 2 Then
                LabelBundleTitle.ForeColor = System.Drawing.ColorTranslator.FromOle(&H4B4B4B)
            End If

        Catch ex As Exception
           StaticClasses.CommonFunction.PrintLogError("DialogBackground", "SetTexts", "", ex)
        End Try
    End Sub

    Private Sub LoadPicturesStripe()
        Try
            SetBundleTitle()

            ' Nothing in the stripe layout, including the back colour and the label move below,
            ' happens when the first image path is empty.
            If Not String.IsNullOrEmpty(_backGroundImageFullPath) Then
                Dim ImageHeight As Integer
                ' For example, a 1024-pixel-wide screen gets a 60-pixel stripe and a 1280-pixel
                ' one an 87-pixel stripe.
                If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width < 1066 Then  '1024*768
                    ImageHeight = 60
                Else
                    ImageHeight = 87
                End If

                'Display color stripe
                 If Not String.IsNullOrEmpty(_backGroundImage2FullPath) Then
                    If System.IO.File.Exists(_backGroundImageFullPath) Then 'make sure IntroBG.jpg would not move during upgrade
                        Background.Image = System.Drawing.Bitmap.FromFile(_backGroundImageFullPath)
                        Background.Left = 0
                        Background.Top = 0
                        Background.Width = 206
                        Background.Height = ImageHeight

                        TopStripe2.Image = System.Drawing.Bitmap.FromFile(_backGroundImage2FullPath)
                        TopStripe2.Left = Background.Left + Background.Width
                        TopStripe2.Top = Background.Top
                        TopStripe2.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Background.Width
                        TopStripe2.Height = Background.Height
                    End If
                Else 'blue stripe bkgd

                    ' Without a second image, the first image alone spans the full screen width
                    ' and goes behind the other controls.
                    If System.IO.File.Exists(_backGroundImageFullPath) Then
                        Background.Image = System.Drawing.Bitmap.FromFile(_backGroundImageFullPath)
                        Background.Left = 0
                        Background.Top = 0
                        Background.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                        Background.Height = ImageHeight
                        Background.SendToBack()
                    End If

                End If

                ' The back colour is set even if the image file was not found, since only a
                ' non-empty path is required to reach here.
                Me.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(&H99, &H99, &H99))

                ' This overrides the top set by SetBundleTitle and places the title 20 pixels
                ' below the stripe, for example at 80 for a 60-pixel stripe.
                LabelBundleTitle.Top = ImageHeight + 20
            End If
        Catch ex As Exception
           StaticClasses.CommonFunction.PrintLogError("DialogBackground", "LoadPictures", "", ex)
        End Try
    End Sub
#End Region

#Region "Event Handler"
	Private Sub DialogBackground_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Try
            ' Only a close with reason None is cancelled; user, owner, task manager, application
            ' exit and shutdown closes proceed. If the check throws, closing is allowed.
            If UnloadMode <> CloseReason.None Then
                eventArgs.Cancel = False
            Else
                eventArgs.Cancel = True
            End If
        Catch ex As Exception
           StaticClasses.CommonFunction.PrintLogError("DialogBackground", "DialogBackground_FormClosing", "", ex)
            eventArgs.Cancel = False
        End Try
	End Sub

	Private Sub DialogBackground_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Resize
        Try
            ' In silent invisible mode any resize, including a restore attempt, sends the form
            ' back to minimized.
            If (StaticClasses.PublicInstances.PCommandline.SilentMode And StaticClasses.PublicInstances.PCommandline.InvisibleMode) Then
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            Else
                Me.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top
                ' The form is placed 8 pixels left of the working area and made 16 wider and 8
                ' taller. For a 1920 by 1040 working area at the origin, it sits at x = -8 with
                ' size 1936 by 1048.
                Me.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left - 8
                Me.Size = New System.Drawing.Size(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Size.Width + 16, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Size.Height + 8)
            End If
        Catch ex As Exception
           StaticClasses.CommonFunction.PrintLogError("DialogBackground", "DialogBackground_Resize", "", ex)
        End Try
	End Sub
#End Region
End Class
End Namespace
