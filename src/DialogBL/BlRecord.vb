' Backs the record dialog: it fills the dialog's texts, mirrors the shared record-mode flag into
' the record checkbox and browse button, and keeps the record destination folder in step between
' the dialog label and PublicVariable.PRecordFilePath. Initialize must run before any other
' method, because every other method reads the control stored there. Browsing is split into two
' calls: ButtonBrowseDirClick hands out the start folder, prompt and behaviour, and
' ButtonBrowseDirClickAfter takes the chosen path back. Every method logs its exceptions instead
' of passing them on.
Option Explicit On
Option Strict On
Option Infer Off

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogBL.BlBrowseDir
Namespace DialogBL
Friend NotInheritable Class BlRecord

#Region "Fields and Properties "
    ' other fields
    Private _resources As Resources
    Private WithEvents _dcRecord As DcRecord

    'ProertyLikeFields
    Friend Property IsTest As Boolean
#End Region

#Region "Properties for Dialog Behavior"

    Friend ReadOnly Property DialogTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Recordinstruction
        End Get
    End Property

    Friend ReadOnly Property DialogSubTitle As Resources.ResourceId
        Get
            Return Resources.ResourceId.Recordinstruction2
        End Get
    End Property

#End Region

#Region "Constructor"
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' This only ever turns the checkbox on; when record mode is off, the checkbox and button keep
    ''' whatever state they already had. An empty shared path is replaced by the normalized temp
    ''' folder and stored back, so the label and the shared path start out equal.
    ''' </summary>
    Friend Sub Initialize(ByRef dcRecord As DcRecord, ByRef mainTemplateData As MainTemplateData)
        Try
            _dcRecord = dcRecord
            _resources = mainTemplateData.Resources

            SetTexts()
            If PublicInstances.PCommandline.RecordMode Then
                _dcRecord.CheckBoxRecord.Checked = True
                _dcRecord.ButtonBrowseDir.Enabled = True
            End If
            If PublicVariable.PRecordFilePath.Length = 0 Then
                _dcRecord.LabelDestination.Text = FileDisk.NormalizePath(System.IO.Path.GetTempPath)
                PublicVariable.PRecordFilePath = _dcRecord.LabelDestination.Text
            Else
                _dcRecord.LabelDestination.Text = PublicVariable.PRecordFilePath
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRecord", "Initialize", "", ex)
        End Try
    End Sub

    Friend Sub ButtonBrowseDirClick(ByRef outDestinationPath As String, ByRef outBrowseInstructionLabel As Resources.ResourceId, ByRef outSelectBehaviour As BrowseDirBehaviour)
        Try

            ' If the label path is not an existing folder, the browser starts at the label's first
            ' three characters, the drive root; for example "C:\Records\old" gives "C:\". A label
            ' shorter than three characters raises an exception, which is logged, and the out
            ' values stay as the caller passed them.
            If Not IO.Directory.Exists(_dcRecord.LabelDestination.Text) Then
                outDestinationPath = _dcRecord.LabelDestination.Text.Substring(0, 3)
            Else
                outDestinationPath = _dcRecord.LabelDestination.Text
            End If
            outBrowseInstructionLabel = Resources.ResourceId.BrowseSaveas
            outSelectBehaviour = BrowseDirBehaviour.Delete
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRecord", "ButtonBrowseDirClick", "", ex)
        End Try
    End Sub

    Friend Function ButtonBrowseDirClickAfter(ByRef newDestinationPath As String) As Boolean
        Try
            Dim result As Boolean = False
            ' Null or empty means nothing was chosen: the label and the shared path stay unchanged
            ' and False is returned.
            If Not String.IsNullOrEmpty(newDestinationPath) Then
                _dcRecord.LabelDestination.Text = newDestinationPath
                PublicVariable.PRecordFilePath = newDestinationPath
                result = True
            End If
            Return result
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRecord", "ButtonBrowseDirClickAfter", "", ex)
            Return False
        End Try
    End Function

    Friend Sub CheckBoxRecordClick()
        Try
            ' Any state other than Checked, including Indeterminate, turns record mode off and
            ' disables browsing.
            If _dcRecord.CheckBoxRecord.CheckState = CheckState.Checked Then
                PublicInstances.PCommandline.RecordMode = True
                _dcRecord.ButtonBrowseDir.Enabled = True
            Else
                PublicInstances.PCommandline.RecordMode = False
                _dcRecord.ButtonBrowseDir.Enabled = False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRecord", "CheckBoxRecordClick", "", ex)
        End Try
    End Sub

#End Region

#Region "Private Methods"

    Private Sub SetTexts()
        Try
            _dcRecord.CheckBoxRecord.Text = _resources.GetResource(Resources.ResourceId.Recordcheckbox)

            ' Only the description goes through placeholder substitution; the other two texts are
            ' used as stored.
            _dcRecord.LabelDescription.Text =
            PublicInstances.PPlaceholder.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.Recorddescription), True)
            _dcRecord.ButtonBrowseDir.Text = _resources.GetResource(Resources.ResourceId.CustomBrowsedirbtn)
        Catch ex As Exception
            CommonFunction.PrintLogError("BlRecord", "SetTexts", "", ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
