' Shows a screen-filling backdrop form with a bundle title over either one full-size background
' image or a top stripe built from one or two images. Callers set the write-only properties and
' then call Initialize, because Initialize reads them to pick the stripe or full-image layout and
' then applies the window caption and title colour. The Resize handler keeps the form stretched
' over the primary screen's working area. When both silent and invisible command-line modes are
' set, the Resize handler and MinimizeWindow keep the form minimized instead. Closing the form is
' refused when the close reason is None.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.SetupsIni2
Namespace UI.Forms
Partial Friend Class DialogBackground
    Inherits System.Windows.Forms.Form

    Private Const SwMaximize As Short = 3
    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer

    Dim _backGroundImageFullPath As String = String.Empty
    Dim _backGroundImage2FullPath As String = String.Empty
    Dim _backgroundCaptionTop As Integer
    Dim _bundleTitle As String = String.Empty
    Dim _isBackgroundTopStripe As Boolean
    Dim _isBundleTitleNotShow As Boolean
    Dim _appTitle As String = String.Empty
    ''' <summary>
    ''' Holds the SetupsIniParams.BackgroundCaptionColor value as an Integer; SetTexts compares it
    ''' with the enum members.
    ''' </summary>
    Dim _backgroundCaptionColor As Integer

    Public WriteOnly Property BackgroundCaptionTop() As Integer
        Set(ByVal Value As Integer)
            _backgroundCaptionTop = Value
        End Set
    End Property

    Public WriteOnly Property ShowTopStripe() As Boolean
        Set(ByVal Value As Boolean)
            _isBackgroundTopStripe = Value
        End Set
    End Property

    Public WriteOnly Property BackgroundCaptionColor() As SetupsIniParams.BackgroundCaptionColor
        Set(ByVal Value As SetupsIniParams.BackgroundCaptionColor)
            _backgroundCaptionColor = Value
        End Set
    End Property

    Public WriteOnly Property AppTitle() As String
        Set(ByVal Value As String)
            _appTitle = Value
        End Set
    End Property

    Public WriteOnly Property ShowNoTitle() As Boolean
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

    ''' <summary>
    ''' Returns True once a layout is applied. If an exception escapes the branches, it is logged
    ''' and the function ends without a Return, so the Boolean default False is returned.
    ''' </summary>
    Public Function Initialize() As Boolean
        Try
            ' The stripe layout positions both picture boxes itself. The full-image layout hides
            ' TopStripe2 so that only Background shows.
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
        Catch exception As Exception
            CommonFunction.PrintLogError(exception, "")
        End Try
    End Function

    Public Sub MinimizeWindow()
        Try
            ' Both flags must be set. Inside the branch InvisibleMode is True, so Visible becomes
            ' False and the minimized form is also hidden.
            If (PublicInstances.PCommandline.SilentMode And PublicInstances.PCommandline.InvisibleMode) Then
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
                Me.Visible = Not PublicInstances.PCommandline.InvisibleMode
            End If
        Catch cliex As Exception
        End Try
    End Sub

#Region "SetDialogPictures"

    Private Sub LoadPictures()
        Try
            ' This runs before Background is moved to 0,0, so the title offsets use Background's
            ' position at this moment.
            SetBundleTitle()

            ' The picture is resized only when the image actually loads. Otherwise Background and
            ' the label keep their current layout.
            If LoadImages(_backGroundImageFullPath) Then
                Me.Background.Left = 0
                Me.Background.Top = 0
                Me.Background.Width = Screen.PrimaryScreen.Bounds.Width
                Me.Background.Height = Screen.PrimaryScreen.WorkingArea.Size.Height

                ' Moving the label onto the picture box lets its transparent back colour show the
                ' image behind it rather than the form.
                Me.LabelBundleTitle.Parent = Me.Background
                Me.LabelBundleTitle.BackColor = System.Drawing.Color.Transparent
                Me.Background.SendToBack()

            End If

        Catch exception As Exception
            CommonFunction.PrintLogError(exception, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a non-empty path to an existing file that loads without error. Missing
    ''' paths and load failures leave the current image in place.
    ''' </summary>
    Private Function LoadImages(ByRef fullPath As String) As Boolean
        Try
            If (Not String.IsNullOrEmpty(fullPath)) Then
                If (System.IO.File.Exists(fullPath)) Then
                    ' A copy of the file's image is shown so the file is not kept open.
                    Dim oldImage As System.Drawing.Image = Me.Background.Image
                    Using fileImage As System.Drawing.Image = System.Drawing.Image.FromFile(fullPath)
                        Me.Background.Image = New System.Drawing.Bitmap(fileImage)
                    End Using
                    ' The previous image is disposed only after the new one is assigned, so
                    ' Background never points at a disposed image.
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                    Return True
                End If
            End If

            Return False
        Catch exception As Exception
            CommonFunction.PrintLogError(exception, "")
            Return False
        End Try
    End Function

    Private Sub SetBundleTitle()
        Try
            ' An empty title skips all label changes. With ShowNoTitle set, the label is still
            ' positioned and enlarged but keeps its existing text.
            If Not String.IsNullOrEmpty(_bundleTitle) Then
                If Not _isBundleTitleNotShow Then
                    Me.LabelBundleTitle.Text = CommonFunction.MakeMultipleLine(_bundleTitle)
                End If
                Me.LabelBundleTitle.Top = Me.Background.Top + 20
                Me.LabelBundleTitle.Left = Me.Background.Left + 20
                ' Tripling the height makes room for the text produced by MakeMultipleLine.
                Me.LabelBundleTitle.Height = Me.LabelBundleTitle.Height * 3
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub SetTexts()
        Try
            ' An empty AppTitle falls back to the application's assembly title for the form
            ' caption.
            If _appTitle = String.Empty Then
                Me.Text = My.Application.Info.Title
            Else
                Me.Text = (CommonFunction.MakeMultipleLine(_appTitle))
            End If


            ' Only these two enum values change the colour. Any other value leaves the label's
            ' designer colour.
            If _backgroundCaptionColor = SetupsIniParams.BackgroundCaptionColor.Black Then
                Me.LabelBundleTitle.ForeColor = System.Drawing.ColorTranslator.FromOle(0) 'Black
            ElseIf _backgroundCaptionColor = SetupsIniParams.BackgroundCaptionColor.DarkGray Then
                Me.LabelBundleTitle.ForeColor = System.Drawing.ColorTranslator.FromOle(4934475) 'DarkGray
            End If

        Catch exception As Exception
            CommonFunction.PrintLogError(exception, "")
        End Try
    End Sub


    Private Sub LoadPicturesStripe()
        Try
            SetBundleTitle()

            If (Not String.IsNullOrEmpty(_backGroundImageFullPath)) Then
                Dim height As Integer
                '1024*768 EPF 1066
                If (Screen.PrimaryScreen.Bounds.Width < 1066) Then
                    height = 60
                Else
                    height = 87
                End If


                ' With a second image, Background becomes a fixed corner piece and TopStripe2
                ' fills the rest of the row. For example, on a 1280-wide screen TopStripe2 starts
                ' at x 206 and is 1074 wide.
                If (Not String.IsNullOrEmpty(_backGroundImage2FullPath)) Then
                    If System.IO.File.Exists(_backGroundImageFullPath) Then
                        Me.Background.Image = System.Drawing.Image.FromFile(_backGroundImageFullPath)
                        Me.Background.Left = 0
                        Me.Background.Top = 0
                        Me.Background.Width = 206 'The Top-Left-Corner is 206 Pixel-Constant
                        Me.Background.Height = height

                        Me.TopStripe2.Image = System.Drawing.Image.FromFile(_backGroundImage2FullPath)
                        Me.TopStripe2.Left = Me.Background.Left + Me.Background.Width
                        Me.TopStripe2.Top = Me.Background.Top
                        Me.TopStripe2.Width = Screen.PrimaryScreen.Bounds.Width - Me.Background.Width
                        Me.TopStripe2.Height = Me.Background.Height
                    End If

                Else
                    ' With only one image, Background alone spans the full screen width at stripe
                    ' height.
                    If System.IO.File.Exists(_backGroundImageFullPath) Then
                        Me.Background.Image = System.Drawing.Image.FromFile(_backGroundImageFullPath)
                        Me.Background.Left = 0
                        Me.Background.Top = 0
                        Me.Background.Width = Screen.PrimaryScreen.Bounds.Width
                        Me.Background.Height = height
                        Me.Background.SendToBack()
                    End If

                End If


                ' The grey form colour and the title position are applied whenever a first image
                ' path is given, even if the file does not exist.
                Me.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(153, 153, 153))
                ' This overrides the Top set by SetBundleTitle and places the title 20 pixels
                ' below the stripe, for example at 107 when the height is 87.
                Me.LabelBundleTitle.Top = height + 20

            End If
        Catch exception As Exception
            CommonFunction.PrintLogError(exception, "")
        End Try
    End Sub

    Private Sub DialogBackground_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Try
            ' Closes with a known reason, such as the user, application exit or Windows shutdown,
            ' go ahead. A close with reason None is cancelled.
            If UnloadMode <> System.Windows.Forms.CloseReason.None Then
                eventArgs.Cancel = False
            Else
                eventArgs.Cancel = True
            End If
        Catch exception As Exception
            CommonFunction.PrintLogError(exception, "")
            ' If the check itself throws, the close is allowed so the form cannot get stuck open.
            eventArgs.Cancel = False
        End Try
    End Sub

#End Region

    Private Sub DialogBackground_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Try
            ' Every resize in silent invisible mode forces the form back to minimized, so
            ' restoring it has no lasting effect.
            If (PublicInstances.PCommandline.SilentMode And PublicInstances.PCommandline.InvisibleMode) Then
                Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            Else
                Me.Top = Screen.PrimaryScreen.WorkingArea.Top
                ' The form overhangs the working area by 8 pixels on the left, right and bottom.
                ' For example, a 1920x1040 working area at 0,0 gives Left -8 and size 1936x1048.
                Me.Left = Screen.PrimaryScreen.WorkingArea.Left - 8
                Me.Size = New System.Drawing.Size(Screen.PrimaryScreen.WorkingArea.Size.Width + 16, Screen.PrimaryScreen.WorkingArea.Size.Height + 8)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
End Class
End Namespace
