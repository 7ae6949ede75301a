' Builds the product selection page, which shows a two-column list of the products to be
' installed, the total disk space they need and the estimated installation time. Initialize wires
' the DcProductSelected control to the SetupsIni and SsfMain data, loads the resource texts,
' optionally shows the unattended-installation check box, and calls FillList. FillList first calls
' OrderApplication, which fills _listProductOrder with one path per arrangement position. It then
' walks those positions in ascending order, looks up each product in SsfProducts by the
' upper-cased last path segment, and adds the product's description, space and time. The order
' comes from the global arrangement list in SetupsIni or, when that list is empty, from the
' arrangement of the current SsfPackage.
Imports Siemens.Automation.Setup.RaSetup.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Tools
Namespace DialogBL
Friend Class BlProductSelected
    '********************************************************************************
    '*********  VARIABLES ***********************************************************
    '********************************************************************************
#Region " Variables "
    Public Property IsTest() As Boolean
    ''' <summary>
    ''' Selects the matching rule in OrderApplication's global-arrangement branch. True matches by
    ''' substring and stores the action path; False matches the last path segment and stores the
    ''' whole arrangement entry.
    ''' </summary>
    Public Property TestForm As Boolean
    Private _listView As ListView
    ''' <summary>
    ''' The key is the arrangement position, and Add throws on a repeated key. FillList walks the
    ''' entries sorted by key.
    ''' </summary>
    Private ReadOnly _listProductOrder As New Dictionary(Of Integer, StringItem)
    Private _spaceNeeded As Integer
    ''' <summary>
    ''' Sum of the EstimatedTime of the listed products, reset to zero on each FillList and shown in
    ''' a 00:00 form.
    ''' </summary>
    Private _estimatedTime As Integer
    ''' <summary>
    ''' Filled by SetTexts and appended to label text by FillList, so SetTexts must run first.
    ''' </summary>
    Private _megaByteLongText As String = String.Empty
    Private _timeFormatForLabel As String = String.Empty
    Private _setupsIni As SetupsIni
    Private WithEvents _dcProductSelection As DcProductSelected
    Private _resources As Resources
    Private _ssfProducts As SsfProducts
    Private _ssfMain As SsfMain
#End Region

    '********************************************************************************
    '*********  EXTERN PROPERTIES ***************************************************
    '********************************************************************************
#Region " Extern Properties "
    Public ReadOnly Property DialogTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Productselectioninstruction
        End Get
    End Property
    Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
        Get
            Return Resources.ResourceId.Productselectioninstruction2
        End Get
    End Property
#End Region

    '********************************************************************************
    '*********  INIT ****************************************************************
    '********************************************************************************
#Region " Init "
    Public Sub Initialize(ByRef dcProductSelection As DcProductSelected, ByRef mainTemplateData As MainTemplateData)
        Try
            _dcProductSelection = dcProductSelection
            _setupsIni = mainTemplateData.Setupsini
            _ssfMain = mainTemplateData.SsfMain
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts
            _resources = mainTemplateData.Resources
            ' SetTexts runs before FillList because FillList appends the megabyte and time-format
            ' texts it loads.
            SetTexts()
            _listView = _dcProductSelection.TreeListView
            _listView.Items.Clear()
            If _setupsIni.ShowUnattendedInstallationCheckBox Then
                ' When the check box is shown, the list shrinks by 20 and the space and time
                ' labels move up by 20 to make room for it; the box starts from the shared
                ' PIsUnattendedInstallation value.
                _dcProductSelection.TreeViewListHeight = _dcProductSelection.TreeViewListHeight - 20
                _dcProductSelection.LabelUsesCount.Top = _dcProductSelection.LabelUsesCount.Top - 20
                _dcProductSelection.LabelRequired.Top = _dcProductSelection.LabelRequired.Top - 20
                _dcProductSelection.LabelEstimatedTime.Top = _dcProductSelection.LabelEstimatedTime.Top - 20
                _dcProductSelection.LabelEstimatedTimeCount.Top = _dcProductSelection.LabelEstimatedTimeCount.Top - 20
                _dcProductSelection.CheckBoxUnattendedInstallation.Visible = True
                _dcProductSelection.CheckBoxUnattendedInstallation.Checked = PublicVariable.PIsUnattendedInstallation
            End If
            FillList()
        Catch ex As Exception
            ' Errors from this class are logged under the name BlProductSelection.
            CommonFunction.PrintLogError("BlProductSelection", "Initialize", "", ex)
        End Try
    End Sub
#End Region

    '********************************************************************************
    '*********  EXTERN METHODS ******************************************************
    '********************************************************************************
#Region " Extern Methods "
    Public Sub FillList()
        Dim path As String = String.Empty
        Dim pathParts As String()
        Dim pathLastPosition As Integer
        Dim key As String = String.Empty
        Dim spaceNeeded As Integer
        Dim pos As Integer
        Dim absPathList As List(Of String)
        Try
            ' OrderApplication rebuilds _listProductOrder and the columns and items are cleared,
            ' so each FillList call redraws the whole list from scratch.
            OrderApplication()
            _estimatedTime = 0
            _listView.View = View.Details
            _listView.GridLines = True
            _listView.FullRowSelect = True
            _listView.HideSelection = False
            _listView.MultiSelect = False
            _listView.Columns.Clear()
            _listView.Items.Clear()
            _listView.Columns.Add("Program", 510)
            _listView.Columns.Add("Required", 120, HorizontalAlignment.Right)
            ' Keys can have gaps, because skipped or unmatched arrangement entries still use a
            ' position, so the keys are sorted and walked directly instead of being counted up
            ' from 1.
            Dim orderKeys As New List(Of Integer)(_listProductOrder.Keys)
            orderKeys.Sort()
            For Each orderKey As Integer In orderKeys
                Dim stringItem As StringItem = _listProductOrder(orderKey)
                path = stringItem.Value
                pathParts = path.Split(New [Char]() {"\"c})
                pathLastPosition = pathParts.Length - 1
                ' Only the last backslash-separated segment is the product key. For example, a
                ' stored value D:\Tools\ProdA gives the key PRODA, and a value without a backslash
                ' is used whole.
                key = pathParts(pathLastPosition).ToUpperInvariant()
                Dim listItem As New ListViewItem()
                listItem.Text = _ssfProducts.[Key](key).Description
                If pathLastPosition <> -1 Then
                    absPathList = New List(Of String)
                    spaceNeeded = _ssfProducts.CalculateSpaceNeededProduct(key, absPathList)
                    ' A product that needs 0 gets an empty Required cell instead of 0 plus the
                    ' short megabyte unit.
                    If spaceNeeded <> 0 Then
                        listItem.SubItems.Add(spaceNeeded.ToString() + _resources.GetResource(Resources.ResourceId.MegabyteShort))
                    Else
                        listItem.SubItems.Add(String.Empty)
                    End If
                    _estimatedTime = _estimatedTime + _ssfProducts.[Key](key).EstimatedTime
                End If
                _listView.Items.Add(listItem)
            Next
            ' The total comes from CalculateSpaceNeeded, not from the per-row values, and a total
            ' of 0 hides both space labels.
            _spaceNeeded = _ssfProducts.CalculateSpaceNeeded()

            If _spaceNeeded = 0 Then
                _dcProductSelection.LabelUsesCount.Visible = False
                _dcProductSelection.LabelRequired.Visible = False
            Else
                _dcProductSelection.LabelUsesCount.Text = CType(_spaceNeeded, String) & " " & _megaByteLongText
            End If
            ' Minutes part: for _estimatedTime 135, Int(135 / 60) is 2, so pos is 135 - 120 = 15.
            ' The hours part is 135 \ 60 = 2, so the label reads 02:15 followed by the time-format
            ' text.
            pos = CInt((_estimatedTime) - (Int(_estimatedTime / 60) * 60))
            If pos < 0 Then pos = pos * (-1)
            _dcProductSelection.LabelEstimatedTimeCount.Text = [String].Format("{0:00}:{1:00}", _estimatedTime \ 60, pos) + " " + _timeFormatForLabel
        Catch ex As Exception
            CommonFunction.PrintLogError("BlProductSelection", "FillList", "", ex)
        End Try
    End Sub
    Public Sub OrderApplication()
        Dim enumerator As List(Of String).Enumerator
        Dim enumerator3 As List(Of String).Enumerator
        Dim currentPath As String = String.Empty
        Dim item As StringItem
        Dim pos As Integer
        Dim ssfPackage As SsfPackage
        Dim count As Integer
        Dim product As String
        Dim spliter As String()
        Dim absPath As String = String.Empty
        Try
            ' Cleared first so that repeated calls do not Add an existing key.
            _listProductOrder.Clear()
            'if global arrangment in setups.ini exist
            If _setupsIni.ListGlobalProductArrangement.Count > 0 Then
                Try
                    enumerator = _setupsIni.ListGlobalProductArrangement.GetList.GetEnumerator()
                    While enumerator.MoveNext()
                        product = enumerator.Current()
                        ' pos starts at 1 and counts every arrangement entry, including skipped
                        ' ones, so each entry keeps its own position.
                        pos += 1
                        ' Entries ending in a backslash are not matched against actions, but they
                        ' still use up a position.
                        If product.EndsWith("\", StringComparison.OrdinalIgnoreCase) = False Then
                            Try
                                ' Only products present in the action list are added. The inner
                                ' loop stops at the first action that matches, so each arrangement
                                ' entry adds at most one item and pos is never reused.
                                enumerator3 = _ssfMain.ActionList.GetList.GetEnumerator()
                                While enumerator3.MoveNext()
                                    currentPath = enumerator3.Current()
                                    If (Not String.IsNullOrEmpty(currentPath)) Then
                                        If TestForm Then
                                            If (product.IndexOf(currentPath, StringComparison.OrdinalIgnoreCase) <> -1) Then
                                                item = New StringItem()
                                                item.Value = currentPath
                                                _listProductOrder.Add(pos, item)
                                                Exit While
                                            End If
                                        Else
                                            ' For example, an entry D:\Tools\ProdA matches the
                                            ' action ProdA regardless of case, and the whole entry
                                            ' is stored.
                                            spliter = product.Split(New [Char]() {"\"c})
                                            absPath = spliter(spliter.Length - 1)
                                            If String.Equals(absPath, currentPath, StringComparison.OrdinalIgnoreCase) Then
                                                item = New StringItem()
                                                'adds the absolute path instead of product name because the program could not be installed with default directory (for example SINEC NCM)
                                                item.Value = product
                                                _listProductOrder.Add(pos, item)
                                                Exit While
                                            End If
                                        End If
                                    End If
                                End While
                            Finally
                                enumerator3.Dispose()
                            End Try
                        End If
                    End While
                Finally
                    enumerator.Dispose()
                End Try
            Else
                ' Without a global list, the order comes from arrangement slots 1 through
                ' ArrangementCount - 1 of the current package.
                ssfPackage = _ssfMain.SsfPackages.ActualPackage
                count = ssfPackage.ArrangementCount
                'zero was the master so start with one
                Try
                    enumerator3 = _ssfMain.ActionList.GetList.GetEnumerator()
                    While enumerator3.MoveNext()
                        currentPath = enumerator3.Current()
                        If (Not String.IsNullOrEmpty(currentPath)) Then
                            ' Arrangement index 0, the master, is skipped; the last index is count - 1.
                            For i As Integer = 1 To count - 1
                                ' Each action whose product ArrangementStructur equals slot i is
                                ' stored under key i. With an ArrangementCount of 1 or less the
                                ' loop body never runs and the list stays empty.
                                If String.Equals(_ssfProducts.[Key](currentPath).ArrangementStructur, ssfPackage.GetArrangement(i), StringComparison.OrdinalIgnoreCase) Then
                                    item = New StringItem()
                                    'find all for the distance of i
                                    item.Value = _ssfProducts.[Key](currentPath).ArrangementStructur
                                    ' A second product with the same arrangement structure reaches
                                    ' the same i and is not added again.
                                    If Not _listProductOrder.ContainsKey(i) Then
                                        _listProductOrder.Add(i, item)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End While
                Finally
                    enumerator3.Dispose()
                End Try
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("BlProductSelection", "OrderApplication", "", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the check box state to the shared PIsUnattendedInstallation, which Initialize reads
    ''' back the next time the page is built.
    ''' </summary>
    Public Sub CheckBoxUnattendedInstallationClick(ByRef value As Boolean)
        PublicVariable.PIsUnattendedInstallation = value
    End Sub
#End Region

    '********************************************************************************
    '*********  PRIVATE METHODS *****************************************************
    '********************************************************************************
#Region " Private Methods "
    Private Sub SetTexts()
        Try
            ' The check box text is loaded only when the box is shown.
            If _setupsIni.ShowUnattendedInstallationCheckBox Then
                _dcProductSelection.CheckBoxUnattendedInstallation.Text = _resources.GetResource(Resources.ResourceId.ProductSelCheckBoxUnattendedInstallation)
            End If
            _dcProductSelection.LabelRequired.Text = _resources.GetResource(Resources.ResourceId.CustomRequiredon2)
            _dcProductSelection.LabelEstimatedTime.Text = _resources.GetResource(Resources.ResourceId.ProductSelEstimatetime)
            ' These two texts are kept in fields for FillList instead of being assigned to a
            ' control here.
            _megaByteLongText = _resources.GetResource(Resources.ResourceId.Megabyte)
            _timeFormatForLabel = _resources.GetResource(Resources.ResourceId.CustomTimeformat)
        Catch ex As Exception
            CommonFunction.PrintLogError("BlProductSelection", "SetTexts", "", ex)
        End Try

    End Sub
#End Region

End Class
End Namespace
