' Backs an information dialog that shows an RTF document. Initialize sets the accept checkbox
' text, loads the file whose path comes from PublicInstances.PSecon into the rich text box, and
' focuses the checkbox. The path and file name found during loading are kept in fields and exposed
' read-only, and ButtonBrowseDirClickAfter copies that same file into a folder the user picked.
' Initialize must therefore run first; before it runs, both path fields are empty.
Option Explicit On
Option Strict On
Option Infer Off

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports System.IO

Namespace DialogBL
Friend NotInheritable Class BlRichTxtInformation

#Region "Fields and Properties "
    ' other fields
    Private WithEvents _dcRichTxtInformation As DcRichTxtInformation
    Private _mainTemplateData As MainTemplateData
    Private _resources As Resources

    ' Property Like Fields
    Friend Property IsTest As Boolean
    Friend Property EnableButtonContinue As Boolean

    Private _rtfFullpath As String = String.Empty
    Private _rtfFileName As String = String.Empty

#End Region

#Region "Properties for Dialog Behavior"

    Friend ReadOnly Property DialogTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Seconlabel
        End Get
    End Property

    Friend ReadOnly Property DialogSubTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Seconlabel2
        End Get
    End Property

#End Region

#Region "Constructor"

#End Region

#Region "Public Methods"
    Friend Sub Initialize(ByRef dcRichTxtInformation As DcRichTxtInformation, ByRef mainTemplateData As MainTemplateData)
        Try
            _dcRichTxtInformation = dcRichTxtInformation
            _mainTemplateData = mainTemplateData
            _resources = mainTemplateData.Resources

            SetTexts()
            DisplayRtf()
            _dcRichTxtInformation.CheckBoxAccept.Focus()
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRichTxtInformation", "Initialize", "", ex)
        End Try
    End Sub


    Friend Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
        Try
            If Not String.IsNullOrEmpty(newDestinationPath) Then
                ' The folder and file name are joined by plain concatenation, so the folder must
                ' already end with a separator; for example "D:\Export\" and "info.rtf" give
                ' "D:\Export\info.rtf". True is returned once the copy call comes back without an
                ' exception.
                PublicInstances.PFileDisk.CopyFile(_rtfFullpath, newDestinationPath + System.IO.Path.GetFileName(_rtfFullpath))
                Return True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRichTxtInformation", "ButtonBrowseDirClickAfter", "", ex)
        End Try
        ' Reached on null or empty input, or after a logged exception.
        Return False
    End Function

    Friend ReadOnly Property RtfFileName() As String
        Get
            Return _rtfFileName
        End Get
    End Property

    Friend ReadOnly Property RtfFullpath() As String
        Get
            Return _rtfFullpath
        End Get
    End Property

#End Region

#Region "Private Methods"

    Private Sub DisplayRtf()
        Try
            'Load RTF file
            _rtfFullpath = PublicInstances.PSecon.RtfFullpath

            ' The path and name are kept even when the file is missing; in that case the box keeps
            ' its previous content.
            _rtfFileName = System.IO.Path.GetFileName(_rtfFullpath)
            If PublicInstances.PFileDisk.FileExists(_rtfFullpath) Then
                _dcRichTxtInformation.RichTextBox1.LoadFile(_rtfFullpath)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRichTxtInformation", "DisplayInfoFileContent", "", ex)
        End Try
    End Sub

    Private Sub SetTexts()
        Try
            ' The checkbox wording depends on the SeconFillOnlyRepository setting: one text when
            ' only the repository is filled, another asking to accept the change.
            If _mainTemplateData.Setupsini.SeconFillOnlyRepository Then
                _dcRichTxtInformation.CheckBoxAccept.Text = _resources.GetResource(Resources.ResourceId.SeconNoChangeContinue)
            Else
                _dcRichTxtInformation.CheckBoxAccept.Text = _resources.GetResource(Resources.ResourceId.SeconAcceptChange)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRichTxtInformation", "SetTexts", "", ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
