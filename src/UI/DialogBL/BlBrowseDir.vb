' Backs a directory-browse dialog by filling in the labels of a DcBrowseDir control and checking
' the path the user types into it. Initialize must run first: it stores the control and the shared
' MainTemplateData, takes Resources from that data and calls SetTexts. CheckNewPath then validates
' the text box through FileDisk.CheckPath. On success it normalizes the folder names and stores
' the result in NewPath; on failure it shows a message box. DialogTitle and DialogSubTitle give
' the resource ids for the dialog caption. Every method logs exceptions through
' CommonFunction.PrintLogError instead of throwing them.
Option Compare Text

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogBL

    Public NotInheritable Class BlBrowseDir

#Region "Enum"


        ''' <summary>
        ''' Kinds of browse request a caller can set through SelectBehaviour.
        ''' </summary>
        Public Enum BrowseDirBehaviour
            Product = 0
            Delete = 1
            Secon = 2
        End Enum

#End Region

#Region "Public Variables"

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '   Public Properties

        '   NewPath:    Returns the New Path
        '               Any time that this pass is checked (DialogOk)
        '   BrowseInstructuionLabel:   Instructions that are displayed between the browseTree and path text Box
        '               If not set, generic instruction is shown

        Public Property NewPath As String = String.Empty
        Public Property SelectBehaviour As BrowseDirBehaviour

        ''' <summary>
        ''' None means no custom instruction was given, and DialogSubTitle then falls back to the
        ''' generic BrowseInstructions text.
        ''' </summary>
        Private _browseInstructionLabel As ResourceId = ResourceId.None
        ''' <summary>
        ''' Write-only, so the value set here can be read back only through DialogSubTitle.
        ''' </summary>
        Public WriteOnly Property BrowseInstructuionLabel() As ResourceId
            Set(ByVal value As ResourceId)
                _browseInstructionLabel = value
            End Set
        End Property

#End Region

#Region "Private Variables"

        Private WithEvents _dcBrowseDir As DcBrowseDir
        Private _resources As Resources
        Private _mainTemplateData As MainTemplateData

#End Region

#Region "Proprieties"
        Public ReadOnly Property DialogSubTitle() As ResourceId
            Get
                ' For example, with nothing set this returns BrowseInstructions, and after setting
                ' BrowseInstructuionLabel to some other id it returns that id.
                If (Me._browseInstructionLabel = ResourceId.None) Then
                    Return ResourceId.BrowseInstructions
                End If
                Return Me._browseInstructionLabel
            End Get
        End Property

        Public ReadOnly Property DialogTitle() As ResourceId
            Get
                Return ResourceId.Browseinstructions2
            End Get
        End Property
#End Region

#Region "Public Functions"

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '                           PUBLIC FUNCTIONS
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'Initialize:    "dcBrowseDir" is the dialog that is used for the browse function
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Sub Initialize(ByRef dcBrowseDir As DcBrowseDir, ByRef mainTemplateData As MainTemplateData)

            Dim itemIdText As String = ""
            Try

                ' These fields are read later by CheckNewPath and SetTexts. If mainTemplateData is
                ' Nothing, the Resources read on the next line throws, the exception is logged,
                ' and SetTexts never runs.
                _dcBrowseDir = dcBrowseDir
                _mainTemplateData = mainTemplateData
                _resources = mainTemplateData.Resources

                SetTexts()

            Catch ex As Exception

                CommonFunction.PrintLogError(ex, itemIdText)

            End Try
        End Sub

        'CheckNewPath: Verify that the new Path is valid and if is valid, copy it on "NewPath" variable
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Public Function CheckNewPath() As Boolean
            Dim itemIdText As String = ""

            ' A new FileDisk is created on each call and is used only for the path check.
            Dim fileDisk As New FileDisk

            Try

                ' CheckPath gets the raw, untrimmed text together with both localized error
                ' strings and the template data. The second string is first passed through
                ' MakeMultipleLine.
                If fileDisk.CheckPath(_dcBrowseDir.TextBoxPath.Text, _
                                      _resources.GetResource(ResourceId.BrowsePathnotvalid1), _
                                      CommonFunction.MakeMultipleLine(_resources.GetResource(ResourceId.BrowsePathnotvalid2)), _mainTemplateData) Then

                    'update _dcBrowseDir and save the NewPath
                    TrimFolderNames()
                    NewPath = _dcBrowseDir.TextBoxPath.Text

                    Return True

                Else

                    ' The message is built as the first resource text, then the path in single
                    ' quotes, then the multi-line second text, with "Setup" as the caption.
                    CustomMessageBox.Show(_resources.GetResource(ResourceId.BrowsePathnotvalid1) & " '" & _
                                    _dcBrowseDir.TextBoxPath.Text & "' " & CommonFunction.MakeMultipleLine(_resources.GetResource(ResourceId.BrowsePathnotvalid2)), "Setup", _
                                    MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.OkOnly)
                    Return False

                End If

            Catch ex As Exception

                ' When an exception occurs, no message box is shown and NewPath keeps its previous
                ' value.
                CommonFunction.PrintLogError(ex, itemIdText)
                Return False

            End Try

        End Function

#End Region

#Region "Private Functions"

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '                           PRIVATE FUNCTIONS
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'SetTexts: Set the correct language string for each label
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Private Sub SetTexts()
            Dim itemIdText As String = ""
            Try

                'browse tree
                _dcBrowseDir.LabelPath.Text = _resources.GetResource(ResourceId.BrowsePath)
                ' Only the path and drives labels are localized here; the dialog caption comes
                ' from DialogTitle and DialogSubTitle.
                _dcBrowseDir.LabelDrives.Text = _resources.GetResource(ResourceId.BrowseDrives)


            Catch ex As Exception

                CommonFunction.PrintLogError(ex, itemIdText)

            End Try
        End Sub

        'TrimFolderNames:   trims space on begin and end of the foldernames
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Private Sub TrimFolderNames()
            Dim strArray() As String
            Dim newPath As String = String.Empty
            Try

                ' An empty text box is left as it is rather than being turned into a lone
                ' backslash.
                If Not (String.IsNullOrEmpty(_dcBrowseDir.TextBoxPath.Text)) Then

                    ' Worked example: "C:\ Program Files \App" splits into "C:", " Program Files "
                    ' and "App", and the loop rebuilds it as "C:\Program Files\App\". Empty
                    ' segments, which come from doubled or trailing backslashes, are skipped, so
                    ' "C:\\A\" becomes "C:\A\".
                    strArray = Split(_dcBrowseDir.TextBoxPath.Text, "\")
                    For Each item As String In strArray
                        If (Not String.IsNullOrEmpty(item)) Then
                            newPath = newPath & item.Trim & "\"

                        End If
                    Next
                    ' The text box is rewritten in place, so CheckNewPath reads the normalized
                    ' value right after this call returns.
                    _dcBrowseDir.TextBoxPath.Text = newPath

                End If

            Catch ex As Exception

                ' If an exception occurs, the text box is left unchanged.
                CommonFunction.PrintLogError(ex, "")

            End Try
        End Sub

#End Region

    End Class

End Namespace
