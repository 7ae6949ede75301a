Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Namespace Forms
Friend Class DialogSplash

    'Create methods for mainform to set picture
    Public Sub LoadPictures(ByRef homePath As String, ByVal welcomeBmp As String)
        Dim welcomeBmpFullpath As String = String.Empty ' welcomeBmp is filename without path

        Try
            If Not String.IsNullOrEmpty(welcomeBmp) Then
                welcomeBmpFullpath = System.IO.Path.Combine(homePath, welcomeBmp)

                'if the file does Not exist in the extraction folder, use the one delivered in the bundle
                If Not System.IO.File.Exists(welcomeBmpFullpath) Then welcomeBmpFullpath = System.IO.Path.Combine(PCommandline.BundlePath, welcomeBmp)

                'now let's if it really exists...
                If System.IO.File.Exists(welcomeBmpFullpath) Then
                    Image1.Image = System.Drawing.Image.FromFile(welcomeBmpFullpath)
                    Height = Image1.Image.Height
                    Width = Image1.Image.Width
                    Image1.Height = Height
                    Image1.Width = Width
                End If
            End If
        Catch Ex As Exception
            PrintLogError("DialogSplash", "LoadPictures", "", Ex)

            ' Don't disturb the user if the bitmap does Not exist, just show the window without a picture
        End Try
    End Sub


    Private _isFirsttime As Boolean
    ''' <summary>
    ''' Activated fires again whenever the form regains focus; the flag keeps the wait-and-close to
    ''' the first activation, so the splash shows about 3 seconds and then closes itself.
    ''' </summary>
    Private Sub DialogSplash_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If Not _isFirsttime Then
            _isFirsttime = True
            SetTimer(3)
            Dim welcomeImage As System.Drawing.Image = Image1.Image
            Image1.Image = Nothing
            If welcomeImage IsNot Nothing Then welcomeImage.Dispose()
            Me.Close()
        End If
    End Sub

    Private Sub SetTimer(ByVal welcomeTimeOut As Integer)
        Try
            ' The wait is measured with a stopwatch that does not depend on the time of day,
            ' so a timeout of 3 waits about 3 seconds.
            Dim CurrentTime As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
            'Have To Wait For time foe the welcome rs

            Do While CurrentTime.Elapsed.TotalSeconds < welcomeTimeOut
                ' Keeps the splash painting while this loop holds the UI thread.
                Application.DoEvents()
            Loop
        Catch Ex As Exception
            PrintLogError("DialogSplash", "SetTimer", "", Ex)
        End Try
    End Sub
End Class
End Namespace
