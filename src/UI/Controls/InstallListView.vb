Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfProducts2
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace UI.Controls
Public Partial Class InstallListView : Inherits ListView

#Region "Members"

  Private Const FontName As String = "Segoe UI"
  Private Const FontSize As Single = 8.25

  Private _deinstallationInProgressText As String = String.Empty
  Private _installationInProgressText As String = String.Empty
  Private _installationFailedText As String = String.Empty
  Private _mainTemplateData As MainTemplateData
  Private _actualListViewItem As ListViewItem

  ''' <summary>
  ''' When set and of the given code, PositionSuccesfull2 records the Ok icon on this product instead
  ''' of looking the code up in ListSsfParams.
  ''' </summary>
  Private _actualProduct As SsfProductParams

  ''' <summary>
  ''' Set when an item ends as failed or skipped, so the next PositionNext leaves that item's
  ''' display alone. It is cleared once it has been read.
  ''' </summary>
  Private _isCantChangeText As Boolean

#End Region

#Region "Properties"

  ''' <summary>
  ''' Key of the current item. When empty, the single-argument Position methods do nothing.
  ''' </summary>
  Public Property ActualPositionSSFCode As String = String.Empty

#End Region

#Region "Constructor"

  ''' <summary>
  ''' Initializes a new instance of the <see cref="InstallListView"/> class.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

#End Region

#Region "Internal Methods"

  ''' <summary>
  ''' Initializeds the specified main template data.
  ''' </summary>
  ''' <param name="mainTemplateData">The main template data.</param>
  Friend Sub Initialized(ByRef mainTemplateData As MainTemplateData)
    ' Until this runs, the status texts stay empty and PositionSuccesfull2 has no template data
    ' for products without _actualProduct.
    Try
      _mainTemplateData = mainTemplateData
      _deinstallationInProgressText = mainTemplateData.Resources.GetResource(Resources.ResourceId.Deinstallationinprogress)
      _installationInProgressText = mainTemplateData.Resources.GetResource(Resources.ResourceId.Installationinprogress)
      _installationFailedText = mainTemplateData.Resources.GetResource(Resources.ResourceId.Installationfailed)

    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Positions the next.
  ''' </summary>
  ''' <param name="isInstall">if set to <c>true</c> [is install].</param>
  ''' <param name="actualProduct"></param>
  Friend Sub PositionNext(ByRef isInstall As Boolean, ByRef actualProduct As SsfProductParams)
    Try
      ' This closes the previous item before moving on. A failed or skipped item keeps its failure
      ' or skip display instead of being marked as successful.
      If Not _isCantChangeText Then
        PositionSuccesfull()
      Else
        _isCantChangeText = False
      End If

      ' This must come after the success step above, so the Ok icon is written to the previous
      ' product and not the new one.
      _actualProduct = actualProduct

      ActualPositionSSFCode = actualProduct.Unit.SsfCode
      If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
        ' Find matches the item Name, which PositionAdd sets to the SSF code. An unknown code
        ' throws on (0); that is caught and logged.
        Dim listViewitem As ListViewItem = Me.Items.Find(ActualPositionSSFCode, True)(0)
        listViewitem.Font = New Font(FontName, FontSize, FontStyle.Bold)
        ' Image index 1 marks the item in progress. PositionAdd uses 0, success uses 2 and failure
        ' uses 3.
        listViewitem.ImageIndex = 1
        If isInstall Then
          PositionChangeText(InstallListText.Install)
        Else
          PositionChangeText(InstallListText.Uninstall)
        End If

      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Positions the add.
  ''' </summary>
  ''' <param name="description">The description.</param>
  ''' <param name="ssfCode">The SSF code.</param>
  Public Function PositionAdd(ByVal description As String, ByVal ssfCode As String) As Integer
    Dim lvi As New ListViewItem
    Try
      lvi.Text = description
      lvi.Tag = ssfCode
      lvi.Name = ssfCode
      lvi.ImageIndex = 0
      ' This creates SubItems(1), the status column that PositionChangeText2 writes to.
      lvi.SubItems.Add("")
      Me.Items.Add(lvi)
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Function

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' Positions the bold.
  ''' </summary>
  ''' <param name="isBold">if set to <c>true</c> [is bold].</param>
  Public Sub PositionBold(ByRef isBold As Boolean)
    Try
      If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
        Dim listViewitem As ListViewItem = Me.Items.Find(ActualPositionSSFCode, True)(0)
        If isBold Then
          listViewitem.Font = New Font(FontName, FontSize, FontStyle.Bold)
        Else
          listViewitem.Font = New Font(FontName, FontSize)
        End If
      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Positions the change text.
  ''' </summary>
  ''' <param name="installListTextValue">The install list text value.</param>
  Public Sub PositionChangeText(ByVal installListTextValue As InstallListText)
    If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
      PositionChangeText2(ActualPositionSSFCode, installListTextValue)
    End If
  End Sub

  ''' <summary>
  ''' Positions the change text.
  ''' </summary>
  ''' <param name="ssfCode">The SSF code.</param>
  ''' <param name="installListTextValue">The install list text value.</param>
  Public Sub PositionChangeText2(ByVal ssfCode As String, ByRef installListTextValue As InstallListText)
    Try
      _actualListViewItem = Me.Items.Find(ssfCode, True)(0)
      Select Case installListTextValue
        Case InstallListText.Uninstall
          _actualListViewItem.SubItems(1).Text = _deinstallationInProgressText
          _actualListViewItem.Selected() = True
        Case InstallListText.Empty
          _actualListViewItem.SubItems(1).Text = String.Empty
          _actualListViewItem.Selected() = False
        Case InstallListText.ErrorText
          _actualListViewItem.SubItems(1).Text = _installationFailedText
          _actualListViewItem.Selected() = False
          ' Keeps the failure text from being replaced by the success step in the next
          ' PositionNext.
          _isCantChangeText = True
        Case InstallListText.Install
          _actualListViewItem.SubItems(1).Text = _installationInProgressText
          _actualListViewItem.Selected() = True
        Case InstallListText.Skip
          _actualListViewItem.SubItems(1).Text = String.Empty
          _actualListViewItem.Selected() = False
          _isCantChangeText = True
        Case Else
          _actualListViewItem.SubItems(1).Text = String.Empty
          _actualListViewItem.Selected() = False
      End Select
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Positions the failed.
  ''' </summary>
  Public Sub PositionFailed()
    If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
      PositionFailed2(ActualPositionSSFCode)
    End If
  End Sub

  ''' <summary>
  ''' Positions the failed.
  ''' </summary>
  ''' <param name="ssfCode">The SSF code.</param>
  Public Sub PositionFailed2(ByVal ssfCode As String)
    Try
      If Not String.IsNullOrEmpty(ssfCode) Then
        Dim listViewitem As ListViewItem = Me.Items.Find(ssfCode, True)(0)
        'warning set new icon
        listViewitem.ImageIndex = 3
        PositionChangeText2(ssfCode, InstallListText.ErrorText)
      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try

  End Sub

  ''' <summary>
  ''' Positions the italic.
  ''' </summary>
  Public Sub PositionItalic()
    If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
      PositionItalic2(ActualPositionSSFCode)
    End If
  End Sub

  ''' <summary>
  ''' Positions the italic.
  ''' </summary>
  ''' <param name="ssfCode">The SSF code.</param>
  Public Sub PositionItalic2(ByVal ssfCode As String)
    Try
      If Not String.IsNullOrEmpty(ssfCode) Then
        Dim listViewitem As ListViewItem = Me.Items.Find(ssfCode, True)(0)
        listViewitem.ImageIndex = 0
        listViewitem.Font = New Font(FontName, FontSize, FontStyle.Bold Or FontStyle.Italic)
        PositionChangeText2(ssfCode, InstallListText.Skip)
      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Positions the next strike thru all.
  ''' </summary>
  Public Sub PositionNextStrikeThruAll()
    Try
      Dim lvi As ListViewItem
      Dim index As Integer
      If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
        lvi = Me.Items.Find(ActualPositionSSFCode, True)(0)
        index = lvi.Index
      Else
        index = 0
      End If

      ' Starts at the current item, inclusive, and leaves ActualPositionSSFCode on the last item.
      For i As Integer = index To Me.Items.Count - 1
        lvi = Me.Items.Item(i)
        ActualPositionSSFCode = lvi.Name

        PositionStrikeThru()
      Next
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try

  End Sub

  ''' <summary>
  ''' Positions the strike thru.
  ''' </summary>
  Public Sub PositionStrikeThru()
    Try
      If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
        Dim listViewitem As ListViewItem = Me.Items.Find(ActualPositionSSFCode, True)(0)
        listViewitem.Font = New Font(FontName, FontSize, FontStyle.Strikeout)
      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Positions the succesfull.
  ''' </summary>
  Public Sub PositionSuccesfull()
    If Not String.IsNullOrEmpty(ActualPositionSSFCode) Then
      PositionSuccesfull2(ActualPositionSSFCode)
    End If
  End Sub


  ''' <summary>
  ''' Positions the succesfull.
  ''' </summary>
  ''' <param name="ssfCode">The SSF code.</param>
  Public Sub PositionSuccesfull2(ByVal ssfCode As String)
    Try
      If Not String.IsNullOrEmpty(ssfCode) Then
        Dim listViewitem As ListViewItem = Me.Items.Find(ssfCode, True)(0)
        listViewitem.ImageIndex = 2

        If _actualProduct IsNot Nothing AndAlso _actualProduct.Unit.SsfCode = ssfCode Then
          _actualProduct.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Ok
        Else
          _mainTemplateData.SsfMain.SsfProducts2.ListSsfParams(ssfCode).DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Ok
        End If

        PositionChangeText2(ssfCode, InstallListText.Empty)

        ' PositionBold acts on ActualPositionSSFCode, so the current position is moved to ssfCode
        ' first.
        ActualPositionSSFCode = ssfCode
        PositionBold(False)

      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try
  End Sub

  ''' <summary>
  ''' Handles the <see cref="E:System.Windows.Forms.Control.MouseDown" /> event.
  ''' </summary>
  ''' <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"></see> that contains the event data.</param>
  Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    MyBase.OnMouseDown(e)
    'add to avoid bug double mouse click
    Me.Refresh()
  End Sub

#End Region
End Class
End Namespace
