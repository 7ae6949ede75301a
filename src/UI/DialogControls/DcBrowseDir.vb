' A directory-picker dialog page: it lists the fixed drives, shows the chosen drive in a directory
' tree, and copies the directory picked in the tree into the path text box. The BlBrowseDir object
' created at construction supplies the titles, the resulting path, path checking and the browse
' settings. The constructor builds that object and fills the drive list. Initialize then hands
' this control and the template data to it.
#Region " Imports "

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
#End Region ' Imports

Namespace UI.DialogControls

Partial Public Class DcBrowseDir
  Implements RaSetup.DialogControls.IDialogUserControl

#Region "     Windows Form Designer generated code "
  ''' <summary>
  ''' The designer controls must exist before UserControl_Initialize runs, because FillDriveBox
  ''' writes into DriveList1.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    UserControl_Initialize()
  End Sub
#End Region

    ''' <summary>
    ''' Every title, path and behaviour member forwards to this object, so it is created before the
    ''' drive list is filled.
    ''' </summary>
    Private _bl As DialogBL.BlBrowseDir


#Region "Methods"

    ''' <summary>
    ''' All three navigation hooks return False and take no other action on this control.
    ''' </summary>
    Public Function CancelDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.CancelDialogAction
        Return False
    End Function

    Public Function PreviousDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.PreviousDialogAction
        Return False
    End Function

    Public Function NextDialogAction() As Boolean Implements RaSetup.DialogControls.IDialogUserControl.NextDialogAction
        Return False
    End Function

#End Region ' Methods

#Region "Properties"

    Public ReadOnly Property DialogSubTitle() As ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogSubTitle
        Get
            Return _bl.DialogSubTitle
        End Get
    End Property

    Public ReadOnly Property DialogTitle() As ResourceId Implements RaSetup.DialogControls.IDialogUserControl.DialogTitle
        Get
            Return _bl.DialogTitle
        End Get
    End Property

    Public ReadOnly Property LabelDrives() As System.Windows.Forms.Label
        Get
            Return Me.lblDrives
        End Get
    End Property

    Public ReadOnly Property LabelPath() As System.Windows.Forms.Label
        Get
            Return Me.lblPath
        End Get
    End Property

    Public ReadOnly Property TextBoxPath() As System.Windows.Forms.TextBox
        Get
            Return Me.txtPath
        End Get
    End Property

    Public ReadOnly Property NewPath() As String
        Get
            Return Me._bl.NewPath
        End Get
    End Property

    ''' <summary>
    ''' This setter and BrowseInstructuionLabel are write-only and only pass the value on to _bl.
    ''' </summary>
    Public WriteOnly Property SelectBehaviour() As DialogBL.BlBrowseDir.BrowseDirBehaviour
        Set(ByVal Value As DialogBL.BlBrowseDir.BrowseDirBehaviour)
            Me._bl.SelectBehaviour = Value
        End Set
    End Property

    Public WriteOnly Property BrowseInstructuionLabel() As ResourceId
        Set(ByVal Value As ResourceId)
            Me._bl.BrowseInstructuionLabel = Value
        End Set
    End Property

#End Region ' Properties

#Region "Initialize"

    ''' <summary>
    ''' Returns True regardless of what _bl.Initialize does with this control and the data.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
        _bl.Initialize(Me, mainTemplateData)
        Return True
    End Function

    Public Function CheckNewPath() As Boolean
        Return _bl.CheckNewPath()
    End Function

    Private Sub UserControl_Initialize()
        _bl = New DialogBL.BlBrowseDir()
        FillDriveBox()
    End Sub

    ''' <summary>
    ''' Only fixed drives are listed. Setting index 0 selects the first one and raises
    ''' SelectedIndexChanged, which loads that drive into the tree. Any exception here is logged and
    ''' not rethrown.
    ''' </summary>
    Private Sub FillDriveBox()
        Try
            For Each drive As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                If drive.DriveType = System.IO.DriveType.Fixed Then
                    DriveList1.Items.Add(drive.Name)
                End If
            Next
            DriveList1.SelectedIndex = 0
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' The item is a DriveInfo.Name string, for example a root such as "C:\", and it becomes the
    ''' tree's drive.
    ''' </summary>
    Private Sub DriveList1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    DriveList1.SelectedIndexChanged
        Try
            Me.DirectoryTree1.Drive = DriveList1.SelectedItem().ToString
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only the visible text box is updated here. NewPath itself is read from _bl.
    ''' </summary>
    Private Sub DirectoryTree1_DirectorySelected(ByVal sender As Object, ByVal e As Siemens.Automation.Setup.RaSetup.UI.Controls.DirectorySelectedEventArgs) Handles DirectoryTree1.DirectorySelected
        Try
            Me.txtPath.Text = e.DirectoryName
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region
End Class
End Namespace
