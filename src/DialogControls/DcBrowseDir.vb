' Provides a wizard page for choosing a directory on a local fixed drive. The drive list is filled
' when the control is built, and selecting a drive points the directory tree at it. Picking a
' directory in the tree copies its name into the path text box. A BlBrowseDir object, created in
' the constructor, supplies the titles, selection behaviour, resulting path and path check, and
' `Initialize` passes it this control together with the template data.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles

Namespace DialogControls
Friend Class DcBrowseDir
  Inherits UserControl
  Implements IDialogUserControl

#Region "Private member"
  ''' <summary>
  ''' Created in `UserControl_Initialize` from the constructor, so it is set before any property or
  ''' method here delegates to it.
  ''' </summary>
  Private _bl As BlBrowseDir
#End Region

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponent()
    ' Must follow `InitializeComponent`, because filling the drive list uses `DriveList1`, which
    ' the designer code creates.
    UserControl_Initialize()
  End Sub

#Region "Public interface: Dialog"
  ''' <summary>
  ''' All three dialog actions return False unconditionally and do no work.
  ''' </summary>
  Public Function CancelDialogAction() As Boolean Implements Interfaces.IDialogUserControl.CancelDialogAction
    Return False
  End Function

  Public Function PreviousDialogAction() As Boolean Implements Interfaces.IDialogUserControl.PreviousDialogAction
    Return False
  End Function

  Public Function NextDialogAction() As Boolean Implements Interfaces.IDialogUserControl.NextDialogAction
    Return False
  End Function

  Public ReadOnly Property DialogSubTitle() As ParameterFiles.Resources.ResourceId Implements Interfaces.IDialogUserControl.DialogSubTitle
    Get
      Return Me._bl.DialogSubTitle
    End Get
  End Property

  ''' <summary>
  ''' Unlike `DialogSubTitle`, this property is not bound to the interface.
  ''' </summary>
  Public ReadOnly Property DialogTitle() As ParameterFiles.Resources.ResourceId
    Get
      Return Me._bl.DialogTitle
    End Get
  End Property
#End Region

#Region "Public propeties"
  Public ReadOnly Property LabelDrives() As Windows.Forms.Label
    Get
      Return lblDrives
    End Get
  End Property

  Public ReadOnly Property LabelPath() As Windows.Forms.Label
    Get
      Return Me.lblPath
    End Get
  End Property

  Public ReadOnly Property TextBoxPath() As Windows.Forms.TextBox
    Get
      Return Me.txtPath
    End Get
  End Property

  Public ReadOnly Property NewPath() As String
    Get
      Return Me._bl.NewPath
    End Get
  End Property

  Public WriteOnly Property SelectBehaviour() As BlBrowseDir.BrowseDirBehaviour
    Set(ByVal value As BlBrowseDir.BrowseDirBehaviour)
      Me._bl.SelectBehaviour = value
    End Set
  End Property

  Public WriteOnly Property BrowseInstructuionLabel() As Setup.RaSetup.ParameterFiles.Resources.ResourceId
    Set(ByVal value As Setup.RaSetup.ParameterFiles.Resources.ResourceId)
      Me._bl.BrowseInstructuionLabel = value
    End Set
  End Property
#End Region

#Region "Public Methods"
  ''' <summary>
  ''' Always returns True; the business-logic call gives no result that is checked here.
  ''' </summary>
  Public Function Initialize(ByRef mainTemplateData As Setup.RaSetup.Main.MainTemplateData) As Boolean
    Me._bl.Initialize(Me, mainTemplateData)
    Return True
  End Function

  Public Function CheckNewPath() As Boolean
    Return Me._bl.CheckNewPath()
  End Function
#End Region

#Region "User events"
  Private Sub UserControl_Initialize()
    Me._bl = New BlBrowseDir
    Me.FillDriveBox()
  End Sub

  Private Sub FillDriveBox()
    Try
      Dim di() As DriveInfo = DriveInfo.GetDrives()
      For Each driv As DriveInfo In di
        ' Only fixed drives are listed, so removable, network and optical drives are skipped.
        If driv.DriveType = IO.DriveType.Fixed Then
          Me.DriveList1.Items.Add(driv.Name)
        End If
      Next
      ' Selecting the first entry raises `SelectedIndexChanged`, which loads that drive into the
      ' tree. Any exception from enumerating or selecting is logged, and the list keeps whatever
      ' drives were already added.
      Me.DriveList1.SelectedIndex = 0
    Catch ex As Exception
      StaticClasses.CommonFunction.PrintLogError("DcBrowseDir", "FillDriveBox", "", ex)
    End Try
  End Sub

#End Region

#Region " AppControls events"
  Private Sub DriveList1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DriveList1.SelectedIndexChanged
    Try
      ' The selected item is a drive name such as "C:\" as added by `FillDriveBox`.
      Me.DirectoryTree1.Drive = Me.DriveList1.SelectedItem.ToString
    Catch ex As Exception
      StaticClasses.CommonFunction.PrintLogError("DcBrowseDir", "DriveList1_SelectedIndexChanged", "", ex)
    End Try
  End Sub

  Private Sub DirectoryTree1_DirectorySelected(ByVal sender As System.Object, ByVal e As Controls.DirectorySelectedEventArgs) Handles DirectoryTree1.DirectorySelected
    Try
      ' The chosen directory replaces any text typed earlier; the same box is exposed through
      ' `TextBoxPath`.
      Me.txtPath.Text = e.DirectoryName
    Catch ex As Exception
      StaticClasses.CommonFunction.PrintLogError("DcBrowseDir", "DirectoryTree1_DirectorySelected", "", ex)
    End Try
  End Sub

#End Region
End Class
End Namespace
