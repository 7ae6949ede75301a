' Drives the record-mode page of the setup dialog. It fills a DcRecord control set with resource
' texts, mirrors the shared command-line RecordMode flag onto the checkbox and browse button, and
' keeps the destination label matched to the shared PRecordFilePath variable. Initialize must run
' first, because it stores the control set and the resources that every other method reads.
' Browsing happens in two steps: ButtonBrowseDirClick supplies the start folder, instruction text
' and behaviour for a directory picker, and ButtonBrowseDirClickAfter applies the folder that was
' chosen. Each method catches exceptions and logs them instead of rethrowing.
Option Explicit On
Option Strict On
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogBL

    Friend NotInheritable Class BlRecord

#Region "Properties"

        Public Property IsTest As Boolean

        ''' <summary>
        ''' Returns only a resource id, and no text lookup happens here.
        ''' </summary>
        Public ReadOnly Property DialogTitle As ParameterFiles.IniFiles.Resources.ResourceId
            Get
                Return ParameterFiles.IniFiles.Resources.ResourceId.Recordinstruction
            End Get
        End Property

        Public ReadOnly Property DialogSubTitle As ParameterFiles.IniFiles.Resources.ResourceId
            Get
                Return ParameterFiles.IniFiles.Resources.ResourceId.Recordinstruction2
            End Get
        End Property

#Region " Private Properties "

        ''' <summary>
        ''' This is the control set handed to Initialize, and every other method reads or writes its
        ''' controls through this field.
        ''' </summary>
        Private WithEvents _dcRecord As DialogControls.DcRecord

        Private _resources As ParameterFiles.IniFiles.Resources

#End Region

#End Region 'Properties

#Region "Public Sub"

        ''' <summary>
        ''' Use this method to initialize some local variables in this.dialog 
        ''' </summary>

        Public Sub Initialize(ByRef dcRecord As DialogControls.DcRecord, ByRef mainTemplateData As MainTemplateData)
            Try
                _dcRecord = dcRecord
                _resources = mainTemplateData.Resources

                SetTexts()

                ' Only a true RecordMode changes the controls. When it is false, the checkbox and
                ' the browse button keep the state they already had.
                If StaticClasses.PublicInstances.PCommandline.RecordMode Then
                    _dcRecord.CheckBoxRecord.Checked = True
                    _dcRecord.ButtonBrowseDir.Enabled = True
                End If

                ' An empty shared path falls back to the system temp folder, normalized by
                ' FileDisk.NormalizePath. That value is written back so that later pages and the
                ' browse handlers see the same folder.
                If StaticClasses.PublicVariable.PRecordFilePath.Length = 0 Then
                    _dcRecord.LabelDestination.Text = SystemClasses.FileDisk.NormalizePath(System.IO.Path.GetTempPath())
                    StaticClasses.PublicVariable.PRecordFilePath = _dcRecord.LabelDestination.Text
                Else
                    _dcRecord.LabelDestination.Text = StaticClasses.PublicVariable.PRecordFilePath
                End If


            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")

            End Try
        End Sub

        Public Sub ButtonBrowseDirClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As ParameterFiles.IniFiles.Resources.ResourceId, ByRef outSelectBehaviour As BlBrowseDir.BrowseDirBehaviour)
            Try
                ' When the label's folder does not exist, the picker starts at the first three
                ' characters of the text, so a label of 'D:\Setup\Rec' starts at 'D:\'. A label
                ' shorter than three characters makes Substring throw. That exception is logged,
                ' and the out parameters keep their previous values.
                If Not System.IO.Directory.Exists(_dcRecord.LabelDestination.Text) Then
                    outDestinationPath = _dcRecord.LabelDestination.Text.Substring(0, 3)
                Else
                    outDestinationPath = _dcRecord.LabelDestination.Text
                End If
                outBrowseInstructionLabel = ParameterFiles.IniFiles.Resources.ResourceId.BrowseSaveas
                outSelectBehaviour = BlBrowseDir.BrowseDirBehaviour.Delete
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Public Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
            Try
                ' The result stays False for an empty or Nothing path, so a cancelled picker
                ' leaves both the label and PRecordFilePath untouched. True means the new folder
                ' went into both.
                ButtonBrowseDirClickAfter = False
                If String.IsNullOrEmpty(newDestinationPath) = False Then
                    _dcRecord.LabelDestination.Text = newDestinationPath
                    StaticClasses.PublicVariable.PRecordFilePath = newDestinationPath
                    ButtonBrowseDirClickAfter = True
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        Public Sub CheckBoxRecordClick()
            Try
                ' The browse button is enabled only while recording is checked. An Indeterminate
                ' state takes the Else branch and counts as off.
                If _dcRecord.CheckBoxRecord.CheckState = System.Windows.Forms.CheckState.Checked Then
                    StaticClasses.PublicInstances.PCommandline.RecordMode = True
                    _dcRecord.ButtonBrowseDir.Enabled = True
                Else
                    StaticClasses.PublicInstances.PCommandline.RecordMode = False
                    _dcRecord.ButtonBrowseDir.Enabled = False
                End If

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

#Region "Private Sub"

        Private Sub SetTexts()
            Try
                _dcRecord.CheckBoxRecord.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Recordcheckbox)
                ' Only the description text is passed through Placeholder2.CheckForPlaceholder
                ' before display. The checkbox and button texts are used exactly as the resources
                ' return them.
                _dcRecord.LabelDescription.Text = StaticClasses.Placeholder2.CheckForPlaceholder(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Recorddescription), True)
                _dcRecord.ButtonBrowseDir.Text = _resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.CustomBrowsedirbtn)
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
