Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.DialogBL
''' <summary>
''' Class represents the business logic of the Splash-Screen
''' </summary>
Friend NotInheritable Class BlSplash

#Region "Fields"
    Public Property Splash As DcSplash
    Private _setupsIni As SetupsIni2
    Private _mainTemplateData As MainTemplateData

#End Region

#Region "Public - Methods"

    Public Sub Initialize(ByRef dcSplash As DcSplash, ByRef mainTemplateData As MainTemplateData)
        Try
            ' LoadPictures reads Splash and _setupsIni, so both must be assigned before it runs.
            Splash = dcSplash
            _mainTemplateData = mainTemplateData
            _setupsIni = mainTemplateData.Setupsini2
            LoadPictures()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "Private - Methods"
    ''' <summary>
    ''' Reads Setupsini and finds the right Image for the Splash and put it to the DialogControl
    ''' </summary>
    Private Sub LoadPictures()
        Dim imageFile As String = String.Empty
        Try
            'first search in HomePath
            imageFile = Path.Combine(_mainTemplateData.HomePath, _setupsIni.Params.DialogSettings.ImageSplash)
            ' The home path takes precedence, and the bundle path is tried only when no file
            ' exists there. If neither file exists, no image is set and nothing is logged.
            If File.Exists(imageFile) Then
                Splash.SetImage(imageFile)
            Else
                'then search in BundlePath ' only for networksetups
                imageFile = Path.Combine(PublicInstances.PCommandline.BundlePath, _setupsIni.Params.DialogSettings.ImageSplash)
                If File.Exists(imageFile) Then
                    Splash.SetImage(imageFile)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

End Class
End Namespace
