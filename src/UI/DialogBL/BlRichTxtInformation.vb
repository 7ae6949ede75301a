' Drives an information page that shows an RTF document named by the shared PSecon instance, with
' an accept checkbox whose label depends on the Secon FillOnlyRepository setting. Initialize
' stores the control set and template data, sets the checkbox text, loads the document and focuses
' the checkbox. It must run before ButtonBrowseDirClickAfter, which copies the same RTF file into
' a folder chosen by the caller. Each method logs and swallows its own exceptions.
Option Explicit On
Option Strict On
Imports Siemens.Automation.Setup.RaSetup.Main
Imports System.IO

Namespace UI.DialogBL

    Friend NotInheritable Class BlRichTxtInformation
#Region "Properties"

        Public Property IsTest As Boolean

        Public Property EnableButtonContinue As Boolean

        ''' <summary>
        ''' DisplayRtf sets this from PSecon.RtfFullpath, so it stays empty until Initialize has
        ''' run. ButtonBrowseDirClickAfter copies from this path.
        ''' </summary>
        Private _rtfFullpath As String = String.Empty

        Private _rtfFileName As String = String.Empty

        Public ReadOnly Property RtfFileName As String
            Get
                Return _rtfFileName
            End Get
        End Property

        Public ReadOnly Property DialogTitle As ParameterFiles.IniFiles.Resources.ResourceId
            Get
                DialogTitle = ParameterFiles.IniFiles.Resources.ResourceId.Seconlabel
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle As ParameterFiles.IniFiles.Resources.ResourceId
            Get
                DialogSubTitle = ParameterFiles.IniFiles.Resources.ResourceId.Seconlabel2
            End Get
        End Property


#Region " Private Properties "

        Public ReadOnly Property RtfFullpath As String
            Get
                Return _rtfFullpath
            End Get
        End Property

        Private WithEvents _dcRichTxtInformation As DialogControls.DcRichTxtInformation

        Private _mainTemplateData As MainTemplateData

        Private _resources As ParameterFiles.IniFiles.Resources

#End Region

#End Region 'Properties

#Region "Public Sub"

        ''' <summary>
        ''' Use this method to initialize some local variables in this.dialog 
        ''' </summary>

        Public Sub Initialize(ByRef dcRichTxtInformation As DialogControls.DcRichTxtInformation, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcRichTxtInformation = dcRichTxtInformation
                _mainTemplateData = mainTemplateData
                _resources = mainTemplateData.Resources

                ' SetTexts depends on _mainTemplateData, so it must come after the fields above
                ' are assigned.
                SetTexts()

                DisplayRtf()

                _dcRichTxtInformation.CheckBoxAccept.Focus()

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Appends the RTF file name directly to the destination, so the folder string must already
        ''' end in a separator. For example, 'C:\Out\' with 'info.rtf' gives 'C:\Out\info.rtf',
        ''' while 'C:\Out' would give 'C:\Outinfo.rtf'. An empty path, or a copy that throws,
        ''' returns the default False.
        ''' </summary>
        Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
            Try

                If String.IsNullOrEmpty(newDestinationPath) = False Then
                    StaticClasses.PublicInstances.PFileDisk.CopyFile(_rtfFullpath, newDestinationPath + Path.GetFileName(_rtfFullpath))
                    ButtonBrowseDirClickAfter = True
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Function

#End Region

#Region "Private Sub"

        Private Sub DisplayRtf()
            Try
                _rtfFullpath = StaticClasses.PublicInstances.PSecon.RtfFullpath
                ' The file name is stored even when the file is missing, so RtfFileName can be set
                ' while the text box shows nothing.
                _rtfFileName = Path.GetFileName(_rtfFullpath)
                If StaticClasses.PublicInstances.PFileDisk.FileExists(_rtfFullpath) = True Then
                    ' LoadFile with a path reads the file as RTF. A file in another format raises
                    ' an exception, which is caught and logged below.
                    _dcRichTxtInformation.RichTextBox1.LoadFile(_rtfFullpath)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub SetTexts()
            Try
                ' In repository-only mode the checkbox reads as continuing without changes.
                ' Otherwise it asks the user to accept the change.
                If _mainTemplateData.Setupsini2.Params.Secon.FillOnlyRepository = True Then
                    _dcRichTxtInformation.CheckBoxAccept.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.SeconNoChangeContinue)
                Else
                    _dcRichTxtInformation.CheckBoxAccept.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.SeconAcceptChange)
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
