' Shows an image in the welcome dialog. Initialize stores the dialog control and the setup ini,
' then loads the image file named by WelcomeBmp. The file is looked up first in the home path and
' then in the bundle path. If it is in neither, no image is set and nothing is logged.
Option Explicit On

Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace DialogBL

    Friend NotInheritable Class BlWelcome

#Region "Fields"
        Private _setupsIni As SetupsIni
#End Region

#Region "Properties"

        ''' <summary>
        ''' Set by Initialize; LoadPictures calls SetImage on it, so Initialize must run before any
        ''' image can load.
        ''' </summary>
        Property Welcome As DcWelcome

#End Region


        ''' <summary>
        ''' Initializes the dialog and loads the pictures
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize(ByRef dcWelcome As DcWelcome, ByRef mainTemplateData As MainTemplateData)
            Try
                Welcome = dcWelcome
                _setupsIni = mainTemplateData.Setupsini
                LoadPictures()
            Catch ex As Exception
                CommonFunction.PrintLogError("BlWelcome", "Initialize", String.Empty, ex)
            End Try
        End Sub

#Region "Private Methods"
        ''' <summary>
        ''' Loads the pictures
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadPictures()
            Dim imagePath As String = String.Empty
            Try
                imagePath = Path.Combine(PublicVariable.PHomePath, _setupsIni.WelcomeBmp)
                If File.Exists(imagePath) Then
                    Welcome.SetImage(imagePath)
                Else
                    ' Fallback, used only when the file is missing from the home path.
                    imagePath = Path.Combine(PublicInstances.PCommandline.BundlePath, _setupsIni.WelcomeBmp)
                    ' If the file is missing here too, the dialog keeps whatever image it already
                    ' had.
                    If File.Exists(imagePath) Then Welcome.SetImage(imagePath)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlWelcome", "LoadPictures", String.Empty, ex)
            End Try
        End Sub
#End Region
    End Class

End Namespace
