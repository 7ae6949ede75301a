' Fills the readme page's labels from the resources and opens the readme when the user asks for
' it. Initialize stores the dialog control and the shared setup data and sets the texts. The
' WithEvents control then raises YesReadClick, handled here to show the configured readme in a
' modal viewer, or to open it when it is a folder.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.forms

Namespace UI.DialogBL
Friend NotInheritable Class BlReadMe
#Region "Private members"
    Private _setupsIni As ParameterFiles.IniFiles.SetupsIni2
    Private WithEvents _dcReadMe As DcReadMe
    Private _resources As ParameterFiles.IniFiles.Resources
#End Region

#Region "Properties"
    Public Property IsTest As Boolean
#End Region

#Region "Properties Dialogtitel"
    Public ReadOnly Property DialogTitle As ResourceId
        Get
            Return ResourceId.Readmeinstruction
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle As ResourceId
        Get
            Return ResourceId.Readmeinstruction2
        End Get
    End Property

#End Region

#Region "Methods"

#Region "public methods"
    Public Sub Initialize(ByRef dcReadMe As DcReadMe, ByRef mainTemplateData As Main.MainTemplateData)
        Try
            ' Register the controls with this class
            Me._dcReadMe = dcReadMe
            Me._setupsIni = mainTemplateData.Setupsini2
            Me._resources = mainTemplateData.Resources

            SetTexts()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "private methods"
    Private Sub SetTexts()
        Try
            Me._dcReadMe.LabelReadMeContain.Text = Me._resources.GetResource(ResourceId.ReadmeContain)
            Me._dcReadMe.LabelWantYou.Text = Me._resources.GetResource(ResourceId.ReadmeWantyou)
            ' The path labels are made visible and filled only when the setup ini asks for them;
            ' otherwise they are left in whatever state the control already has.
            If Me._setupsIni.Params.DialogReadMe.ShowReadMePath Then
                Me._dcReadMe.LabelYouFind.Visible = True
                Me._dcReadMe.LabelReadmeFilePath.Visible = True
                Me._dcReadMe.LabelReadmeFilePath.Text = Me._setupsIni.ReadMeFile
                Me._dcReadMe.LabelYouFind.Text = Me._resources.GetResource(ResourceId.ReadmeYoufind)
            End If
            Me._dcReadMe.ButtonYesRead.Text = Me._resources.GetResource(ResourceId.ReadmeReadmebtn2)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "Handles"
    ''' <summary>
    ''' A file path opens in the modal viewer, a folder path is handed to Process.Start, and a path
    ''' that is neither does nothing.
    ''' </summary>
    Private Sub dcReadMe_YesReadClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _dcReadMe.YesReadClick
        Dim readmAFullpath As String = String.Empty
        Try
            'Readmefile
            'Here use the ssfx file index for get the whole filename inclusive path
            readmAFullpath = Me._setupsIni.ReadMeFile
            ' In test mode a fixed log file path replaces the configured readme.
            If Me.IsTest Then
                readmAFullpath = "C:\RASETUP.log"
            End If

            If IO.File.Exists(readmAFullpath) Then
                ' The shared variable gets the name GetReadMeFileName derives from the path, while
                ' the viewer gets the full path.
                PublicVariable.PWordpadFile = CommonFunction.GetReadMeFileName(readmAFullpath)
                Using dialogWordpadWait As New DialogWordpadWait
                    dialogWordpadWait.Resources = Me._resources
                    dialogWordpadWait.DocumentFullpath = readmAFullpath
                    dialogWordpadWait.ShowDialog()
                End Using
            ElseIf IO.Directory.Exists(readmAFullpath) Then
                ' Process.Start on a folder path lets the shell open it, e.g. in a file browser
                ' window.
                Process.Start(readmAFullpath)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#End Region

End Class
End Namespace
