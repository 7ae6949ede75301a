' Holds the logic behind a browse-for-folder dialog control. Initialize must run first: it stores
' the control, template data and resources and fills the label texts. CheckNewPath then validates
' the typed path through FileDisk.CheckPath. On success it normalizes the folder names and stores
' the result in NewPath; otherwise it shows a critical message box. The dialog subtitle uses a
' default resource unless a label id was assigned.
Option Compare Text
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main


Namespace DialogBL
    Friend NotInheritable Class BlBrowseDir
#Region "Properties"
        Public Enum BrowseDirBehaviour
            Product = 0
            Delete = 1
            Secon = 2
        End Enum
        ''' <summary>
        ''' Stays empty until CheckNewPath succeeds, then holds the normalized path, which always
        ''' ends in a backslash.
        ''' </summary>
        Public Property NewPath As String = String.Empty
        Public Property SelectBehaviour As BrowseDirBehaviour

        Public WriteOnly Property BrowseInstructuionLabel As Resources.ResourceId
            Set(ByVal value As Resources.ResourceId)
                _browseInstructionLabel = value
            End Set
        End Property
        Private _browseInstructionLabel As Resources.ResourceId = Resources.ResourceId.None
        ''' <summary>
        ''' Returns BrowseInstructions while no label was assigned through the write-only property,
        ''' because the backing field starts as None.
        ''' </summary>
        Public ReadOnly Property DialogSubTitle As Resources.ResourceId
            Get
                If _browseInstructionLabel = Resources.ResourceId.None Then
                    Return Resources.ResourceId.BrowseInstructions
                Else
                    Return _browseInstructionLabel
                End If
            End Get
        End Property
        Public ReadOnly Property DialogTitle As Resources.ResourceId
            Get
                Return Resources.ResourceId.Browseinstructions2
            End Get
        End Property
        Private WithEvents _dcBrowseDir As DcBrowseDir
        Private _resources As Resources
        Private _mainTemplateData As MainTemplateData
#End Region
#Region "Methods"

        ''' <summary>
        ''' The raw textbox text is validated, but trimming runs afterwards, so NewPath receives the
        ''' trimmed form rather than the exact text that was checked. Any exception is logged and
        ''' gives False, so callers cannot tell it apart from a rejected path.
        ''' </summary>
        Public Function CheckNewPath() As Boolean
            Dim fileDisk As New FileDisk
            Try
                If fileDisk.CheckPath(_dcBrowseDir.TextBoxPath.Text, _resources.GetResource(Resources.ResourceId.BrowsePathnotvalid1), _
                 MakeMultipleLine(_resources.GetResource(Resources.ResourceId.BrowsePathnotvalid2)), _mainTemplateData) Then
                    TrimFolderNames()
                    NewPath = _dcBrowseDir.TextBoxPath.Text
                    Return True
                Else
                    ' The text shown is the first resource, then the typed path in single quotes,
                    ' then the second resource passed through MakeMultipleLine.
                    Dim errorMessage As String = _
                        _resources.GetResource(Resources.ResourceId.BrowsePathnotvalid1) + " '" + _
                        _dcBrowseDir.TextBoxPath.Text + "' " + _
                        MakeMultipleLine(_resources.GetResource(Resources.ResourceId.BrowsePathnotvalid2))
                    MsgBox(errorMessage, MsgBoxStyle.Critical, "Setup")
                    Return False
                End If
            Catch ex As Exception
                PrintLogError("BlBrowseDir", "OKbtnClick", "", ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Must be called before CheckNewPath, since that method reads the control and the
        ''' resources set here. A failure is only logged, so fields may be left partly assigned.
        ''' </summary>
        Public Sub Initialize(ByRef dcBrowseDir As DcBrowseDir, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcBrowseDir = dcBrowseDir
                _mainTemplateData = mainTemplateData
                _resources = mainTemplateData.Resources
                SetTexts()
            Catch ex As Exception
                PrintLogError("BlBrowseDir", "Initialize", "", ex)
            End Try
        End Sub

        Private Sub SetTexts()
            Try
                _dcBrowseDir.LabelPath.Text = _resources.GetResource(Resources.ResourceId.BrowsePath)
                _dcBrowseDir.LabelDrives.Text = _resources.GetResource(Resources.ResourceId.BrowseDrives)

            Catch ex As Exception
                PrintLogError("BlBrowseDir", "SetTexts", "", ex)
            End Try
        End Sub


        ''' <summary>
        ''' For example, "C:\ Program Files \\App " splits into "C:", " Program Files ", "" and "App
        ''' ". The empty segment is skipped and the others are trimmed, giving "C:\Program
        ''' Files\App\".
        ''' </summary>
        Private Sub TrimFolderNames()
            Dim trimmedPath As String = String.Empty
            Dim splittedString() As String
            Try

                ' Empty text is left untouched, so no lone backslash is produced.
                If Not String.IsNullOrEmpty(_dcBrowseDir.TextBoxPath.Text) Then

                    splittedString = Split(_dcBrowseDir.TextBoxPath.Text, "\")
                    For Each foldername As String In splittedString
                        If Not String.IsNullOrEmpty(foldername) Then
                            trimmedPath += foldername.Trim + "\"
                        End If
                    Next
                    ' Writing back to the textbox lets CheckNewPath copy the normalized text into
                    ' NewPath and shows the user the cleaned path.
                    _dcBrowseDir.TextBoxPath.Text = trimmedPath
                End If
            Catch ex As Exception
                PrintLogError("BlBrowseDir", "TrimFolderNames", "", ex)
            End Try
        End Sub
#End Region

    End Class
End Namespace
