#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports System.IO

#End Region

Namespace UI.Forms
	Friend Class DialogSplash

#Region "Member variables"
		Private _isFirsttime As Boolean
#End Region

#Region "Methods"

		''' <summary>
		''' Loads the pictures
		''' </summary>
		''' <param name="homePath"></param>
		''' <param name="welcomeBmp"></param>
		Public Sub LoadPictures(ByRef homePath As String, ByVal welcomeBmp As String)
			Dim strLogoFullpath As String = String.Empty
			Try
				If Not String.IsNullOrEmpty(welcomeBmp) Then
					strLogoFullpath = Path.Combine(homePath, welcomeBmp)
					Dim bFileExist As Boolean = File.Exists(strLogoFullpath)

					' If the picture is not under homePath, the same file name is tried under the
					' bundle path.
					If Not bFileExist Then
						strLogoFullpath = Path.Combine(PublicInstances.PCommandline.BundlePath, welcomeBmp)
						bFileExist = File.Exists(strLogoFullpath)
					End If
					If bFileExist Then
						Image1.Image = Bitmap.FromFile(strLogoFullpath)

						'Resize if necessary
						Me.Height = Image1.Image.Height
						Me.Width = Image1.Image.Width
						' With no border, the window matches the image, e.g. a 500x300 bitmap
						' gives a 500x300 form.
						Image1.Height = Me.Height
						Image1.Width = Me.Width
					End If
				End If
			Catch ex As Exception
				' On error no picture is shown, but the splash still waits.
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Initialize Form
		''' </summary>
		Private Sub DialogSplash_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
			' Activated fires again whenever the form regains focus; the flag makes the wait and
			' Close run once.
			If Not _isFirsttime Then
				_isFirsttime = True

				'Show the Welcome Screen for 3 seconds
				SetTimer(3)
				Dim welcomeImage As Image = Image1.Image
				Image1.Image = Nothing
				If welcomeImage IsNot Nothing Then welcomeImage.Dispose()
				Close()
			End If
		End Sub

		''' <summary>
		''' Shows Splash screen for welcomeTimeOut in seconds
		''' </summary>
		''' <param name="welcomeTimeOut"></param>
		Private Sub SetTimer(ByVal welcomeTimeOut As Integer)
			Try
				' use a while loop to trap it for a few seconds
				Dim startTime As DateTime = DateTime.UtcNow
				While (DateTime.UtcNow - startTime).TotalSeconds < welcomeTimeOut
					Application.DoEvents()
				End While
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

	End Class
End Namespace
