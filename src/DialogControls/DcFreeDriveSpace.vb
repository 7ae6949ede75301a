' Shows a wizard page that lists drives with their total and free space, filled once on first
' initialization. The rows come either from the local fixed drives or, when a client file is given
' on the command line, from the target drive entries that the client ini exposes. Both paths add
' the same three columns, headed with localized resource strings, before adding rows. This page
' never cancels, steps back or advances on its own, because all three navigation actions return
' False.
Namespace UI.DialogControls
Public NotInheritable Class DcFreeDriveSpace
	Implements Siemens.Automation.Setup.RaSetup.DialogControls.IDialogUserControl
	''' <summary>
	''' Resource lookup for the column headers and size formatting, refreshed on every Initialize
	''' call.
	''' </summary>
	Dim _resources As ParameterFiles.IniFiles.Resources
	''' <summary>
	''' Kept so FillListTarget can read the target drive entries from the client ini.
	''' </summary>
	Dim _mainTemplateData As Main.MainTemplateData
	''' <summary>
	''' Stays False until a fill has run, so later Initialize calls only refresh the two references
	''' and do not add duplicate columns or rows.
	''' </summary>
	Dim _isInitialized As Boolean
	Public Function CancelDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
		Return False
	End Function
    Public Function PreviousDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
		Return False
	End Function
    Public Function NextDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.NextDialogAction
		Return False
	End Function
    Public ReadOnly Property DialogSubTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
		Get
			DialogSubTitle = ParameterFiles.IniFiles.Resources.ResourceId.Freedriveinstructions2
		End Get
	End Property
    Public ReadOnly Property DialogTitle() As ParameterFiles.IniFiles.Resources.ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogTitle
		Get
			DialogTitle = ParameterFiles.IniFiles.Resources.ResourceId.Freedriveinstructions
		End Get
	End Property
    ''' <summary>
    ''' The references are reassigned on each call, but the list view is set up and filled only
    ''' once.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        Try
            _resources = mainTemplateData.Resources
            _mainTemplateData = mainTemplateData
            If _isInitialized = False Then
                ListView1.View = View.Details
                ListView1.GridLines = True
                ListView1.FullRowSelect = True
                ListView1.HideSelection = False
                ListView1.MultiSelect = False
                ' A non-empty client file name on the command line selects the client-file drive
                ' data over the drives of the running machine.
                If (String.IsNullOrEmpty(StaticClasses.PublicInstances.PCommandline.ClientFile) = False) Then
                    FillListTarget()
                Else
                    FillList()
                End If
                ' /cf tool to set freespace. If clientfile is used, the drives and free space information has to be found inside the clientfile
                _isInitialized = True
            End If
        Catch ex As Exception
            ' Any failure is logged and swallowed, so the page still appears, possibly with an
            ' empty list.
            StaticClasses.CommonFunction.PrintLogError("DcFreeDriveSpace", "Initialize", "", ex)
        End Try
    End Function

    Private Sub FillList()
        Dim FileDisk As New SystemClasses.FileDisk
        Try
            ' The fixed drives arrive as one semicolon-separated string, so a trailing separator
            ' yields an empty last element. For example, "C;D;" splits into "C", "D" and "".
            Dim drives() As String = FileDisk.GetAllFixedDrives().Split(";"c)
            Dim i As Integer
            Dim item As ListViewItem

            ListView1.Columns.Add(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Drivelabel), 120)
            ListView1.Columns.Add(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Disksize), 120, HorizontalAlignment.Right)
            ListView1.Columns.Add(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Diskfree), 120, HorizontalAlignment.Right)

            For i = 0 To drives.Length - 1
                ' Blank or whitespace-only elements, such as the empty tail after a trailing
                ' separator, are skipped and add no row.
                If (String.IsNullOrEmpty(Trim(drives(i))) = False) Then

                    item = New ListViewItem
                    ' Entries are bare drive letters, so a colon is appended for display. For
                    ' example, "C" is shown as "C:".
                    item.Text = drives(i) + ":"
                    ' Capacity and free space are both requested in megabytes and then turned into
                    ' display text by GetDiskSpaceFormat using the current resources.
                    item.SubItems.Add(FileDisk.GetDiskSpaceFormat((FileDisk.GetDriveCapacity(drives(i), SystemClasses.FileDisk.SpaceMeasurement.SpaceInMb)), _resources))
                    item.SubItems.Add(FileDisk.GetDiskSpaceFormat((FileDisk.GetFreeSpace(drives(i), SystemClasses.FileDisk.SpaceMeasurement.SpaceInMb)), _resources))
                    ListView1.Items.Add(item)
                End If
            Next

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("DcFreeDriveSpace", "FillList", "", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fill the drives and free space inside the list based on the clientfile
    ''' </summary>
    ''' <remarks>This method is only used for generate clientfile tool</remarks>
    Private Sub FillListTarget()
        Dim i As Integer
        Dim dataTarget As String = String.Empty
        Dim dataFreeSpace() As String
        Dim driveArray As New Tools.ArrayString
        Dim capacityArray As New Tools.ArrayString
        Dim freeSpaceArray As New Tools.ArrayString

        Dim Item As ListViewItem

        Try
            'Load current target data drives and path
            i = 0
            ' Target entries are read at increasing indexes, starting at 0, until the first null
            ' or empty one. Later entries after a gap are never read.
            Do
                dataTarget = _mainTemplateData.CheckClientIni.GetTargetDrive(i)
                If (String.IsNullOrEmpty(dataTarget) = False) Then
                    ' Each entry must hold at least three semicolon-separated fields: drive,
                    ' capacity, free space. With fewer fields the index raises an exception, which
                    ' is logged, and no columns or rows are added. For example, "X; 500; 120"
                    ' gives "X", "500" and "120".
                    dataFreeSpace = dataTarget.Split(";"c)
                    ' The drive field is kept untrimmed and shown without an added colon, unlike
                    ' the locally detected drives.
                    driveArray.Add(dataFreeSpace(0))
                    capacityArray.Add(dataFreeSpace(1).Trim)
                    freeSpaceArray.Add(dataFreeSpace(2).Trim)
                    i = i + 1
                Else
                    Exit Do
                End If
            Loop

            ListView1.Columns.Add(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Drivelabel), 120)
            ListView1.Columns.Add(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Disksize), 120, HorizontalAlignment.Right)
            ListView1.Columns.Add(_resources.GetResource(ParameterFiles.IniFiles.Resources.ResourceId.Diskfree), 120, HorizontalAlignment.Right)

            ' The three arrays are filled together and stay aligned by index, so row i pairs
            ' driveArray(i) with capacityArray(i) and freeSpaceArray(i). Size values are shown as
            ' read, without GetDiskSpaceFormat.
            For i = 0 To driveArray.Count - 1
                If (String.IsNullOrEmpty(Trim(driveArray(i))) = False) Then
                    Item = New ListViewItem
                    Item.Text = driveArray(i)
                    Item.SubItems.Add(capacityArray(i))
                    Item.SubItems.Add(freeSpaceArray(i))
                    ListView1.Items.Add(Item)
                End If
            Next

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("DcFreeDriveSpace", "FillListTarget", "", ex)
        End Try

    End Sub

End Class
End Namespace
