' Builds the summary of products about to be installed: a two-column list of product titles with
' their disk space, plus totals for space and estimated install time. Initialize stores the shared
' setup data, sets the label texts, optionally shows the unattended-install checkbox, and then
' calls FillList. FillList first rebuilds _listProductOrder through OrderApplication, which takes
' the order either from the setup ini's product tree view entries or from the actual package's
' tree view. It then turns each stored path into a row by its last backslash segment. The
' unattended checkbox writes its state straight into the shared PIsUnattendedInstall variable.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace UI.DialogBL
Friend Class BlProductSelected
#Region "Private members"
    Private _listView As ListView
    ''' <summary>
    ''' Position-keyed product entries built by OrderApplication; each value is a backslash path or
    ''' a plain name whose last segment is the product key looked up in ListSsfParams.
    ''' </summary>
    Private ReadOnly _listProductOrder As New Dictionary(Of Integer, StringItem)
    Private _spaceNeeded As Integer
    ''' <summary>
    ''' Running sum of the listed products' estimated times, reset at the start of FillList and
    ''' shown as hours:minutes.
    ''' </summary>
    Private _estimatedTime As Integer
    ''' <summary>
    ''' This and _timeFormatForLabel are filled by SetTexts and appended to the total labels in
    ''' FillList, so SetTexts has to run before FillList.
    ''' </summary>
    Private _megaByteLongText As String = String.Empty
    Private _timeFormatForLabel As String = String.Empty
    Private _setupsIni As ParameterFiles.IniFiles.SetupsIni2
    Private WithEvents _dcProductSelection As DcProductsSelected
    Private _resources As ParameterFiles.IniFiles.Resources
    Private _ssfProducts As SsfProducts2
    Private _ssfMain As SsfMain
#End Region

#Region "Properties"
    Public Property IsTest As Boolean
    Public Property TestForm As Boolean
#End Region

#Region "Properties Dialogtitel"
    Public ReadOnly Property DialogTitle As ResourceId
        Get
            Return ResourceId.Productselectioninstruction
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle As ResourceId
        Get
            Return ResourceId.Productselectioninstruction2
        End Get
    End Property

#End Region

#Region "Methods"

#Region "public methods"
    Public Sub Initialize(ByRef dcProductSelection As DcProductsSelected, ByRef mainTemplateData As Main.MainTemplateData)
        Try
            ' Register the controls with this class
            Me._dcProductSelection = dcProductSelection
            Me._setupsIni = mainTemplateData.Setupsini2
            Me._ssfMain = mainTemplateData.SsfMain
            Me._ssfProducts = mainTemplateData.SsfMain.SsfProducts2
            Me._resources = mainTemplateData.Resources

            SetTexts()

            Me._listView = Me._dcProductSelection.TreeListView
            Me._listView.Items.Clear()

            '  Here create sort items and the header columns....
            If Me._setupsIni.Params.DialogProductSelected.ShowUnattendedInstChkBox Then
                ' The list shrinks by 20 pixels and the four labels below it move up by the same
                ' amount to leave room for the checkbox; the shift is relative, so each Initialize
                ' call on the same control moves them another 20 pixels.
                Me._dcProductSelection.TreeViewListHeight -= 20
                Me._dcProductSelection.LabelUsesCount.Top -= 20
                Me._dcProductSelection.LabelRequired.Top -= 20
                Me._dcProductSelection.LabelEstimatedTime.Top -= 20
                Me._dcProductSelection.LabelEstimatedTimeCount.Top -= 20

                Me._dcProductSelection.CheckBoxUnattendedInstallation.Visible = True
                ' The checkbox is preset from the shared flag that
                ' CheckBoxUnattendedInstallationClick updates.
                Me._dcProductSelection.CheckBoxUnattendedInstallation.Checked = PublicVariable.PIsUnattendedInstall
            End If

            FillList()
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Public Sub FillList()
        Dim delim As String = String.Empty
        Dim delimListParts() As String
        Dim pos As Integer
        Dim productUpperCase As String = String.Empty
        Dim spaceNeeded As Integer
        Dim estimatedTimeInMinutes As Integer
        Try

            ' Rebuilding the order first makes each FillList call reflect the current action list.
            OrderApplication()
            Me._listView.View = View.Details
            Me._listView.GridLines = True
            Me._listView.FullRowSelect = True
            Me._listView.HideSelection = False
            Me._listView.MultiSelect = False

            ' Clearing the columns keeps repeated FillList calls from adding duplicate headers.
            Me._listView.Columns.Clear()
            Me._listView.Columns.Add("Program", 510) 'the leftover 20 is for the scrollbar on the right side
            Me._listView.Columns.Add("Required", 120, HorizontalAlignment.Right)

            Me._estimatedTime = 0
            ' The string array list containing all items of the treeview
            For Each sListItem As StringItem In Me._listProductOrder.Values
                delim = sListItem.Value
                ' Split up the string....
                delimListParts = delim.Split("\"c)
                ' Find out how many parts...
                pos = delimListParts.Length - 1
                ' The last backslash segment is the product key, e.g. a value GROUP\ProductA gives
                ' PRODUCTA; a value without a backslash is used whole.
                productUpperCase = delimListParts(pos).ToUpperInvariant()
                Dim listViewItem As New ListViewItem
                ' The row text is the product's title in the current language, taken from the
                ' product parameters.
                listViewItem.Text = Me._ssfProducts.ListSsfParams(productUpperCase).ActualLanguageDepent.Title

                If Not pos = -1 Then
                    ' Space is computed per product, passing a new empty list as the second
                    ' argument; a result of 0 leaves the size cell blank instead of showing 0.
                    spaceNeeded = Me._ssfProducts.CalculateSpaceNeededProduct(productUpperCase, New List(Of String))
                    If Not spaceNeeded = 0 Then
                        listViewItem.SubItems.Add(spaceNeeded.ToString() & Me._resources.GetResource(ResourceId.MegabyteShort))
                    Else
                        listViewItem.SubItems.Add(String.Empty)
                    End If
                    ' Only listed products add to the time total, whereas the space total below
                    ' comes from a separate CalculateSpaceNeeded call, not from summing these
                    ' rows.
                    Me._estimatedTime += Me._ssfProducts.ListSsfParams(productUpperCase).Measurement.EstimatedTime
                End If
                Me._listView.Items.Add(listViewItem)

            Next

            ' Fill the labels with data....
            Me._spaceNeeded = Me._ssfProducts.CalculateSpaceNeeded()
            ' With no space needed, both space labels are hidden rather than showing 0.
            If Me._spaceNeeded = 0 Then
                Me._dcProductSelection.LabelUsesCount.Visible = False
                Me._dcProductSelection.LabelRequired.Visible = False
            Else
                Me._dcProductSelection.LabelUsesCount.Text = Me._spaceNeeded & " " & Me._megaByteLongText
            End If

            ' Minutes are the remainder after whole hours: a total of 135 gives Int(2.25) = 2
            ' hours and 135 - 120 = 15 minutes, shown as 02:15 followed by the time format text.
            estimatedTimeInMinutes = CInt(Me._estimatedTime - Int(Me._estimatedTime / 60) * 60)
            If estimatedTimeInMinutes < 0 Then
                estimatedTimeInMinutes *= -1
            End If
            Me._dcProductSelection.LabelEstimatedTimeCount.Text = String.Format("{0:00}:{1:00}", CUInt(Int(Me._estimatedTime / 60)), estimatedTimeInMinutes) & " " & Me._timeFormatForLabel
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order comes from one of two sources. If the setups ini lists tree view entries, their
    ''' order wins. Otherwise positions 1 to Count - 1 of the actual package's ListTreeView are
    ''' matched against each unit's ArrangementStructur; position 0 is the master and is skipped.
    ''' </summary>
    Public Sub OrderApplication()
        '   This sub is not clear just an workaround to get right order
        Dim bResult As Boolean
        Dim ssfPackageParams As SsfPackages2.SsfPackageParams
        Dim countTreeListInsert As Integer
        Dim counterInsertValue As Integer
        Dim specificNameFromListTreeView As String = String.Empty
        Dim firstSplitList() As String
        Dim positionSplitList As Integer

        Try
            ' Clearing first lets OrderApplication run again on every FillList without Add meeting
            ' keys left from an earlier run.
            Me._listProductOrder.Clear()
            ' Determine first if the order comes from the packagesetup.ini or from the ssfProduct-packagsetup.ini
            bResult = Me._setupsIni.Params.ListProductTreeView.Count > 0

            ' Every ini entry advances the position, including entries ending in a backslash,
            ' which are skipped, so positions can have gaps but keep the ini order.
            If bResult Then
                ' Overriding with the setupini files !!
                For Each listingUpperItem As String In Me._setupsIni.Params.ListProductTreeView
                    counterInsertValue += 1
                    bResult = listingUpperItem.EndsWith("\", StringComparison.OrdinalIgnoreCase)
                    If Not bResult Then
                        For Each ssfSoftWareUnit As String In Me._ssfMain.ActionList.GetList
                            If Not String.IsNullOrEmpty(ssfSoftWareUnit) Then
                                ' In TestForm mode an entry matches when it contains the unit name
                                ' anywhere, and the unit name itself is stored; otherwise its last
                                ' backslash segment must equal the unit name ignoring case, and
                                ' the full entry is stored.
                                If Me.TestForm Then
                                    ' Find a part of the listitem string inside the listProduct order
                                    bResult = CBool(listingUpperItem.IndexOf(ssfSoftWareUnit, StringComparison.OrdinalIgnoreCase) <> -1)
                                    If bResult Then
                                        Dim ssfListView As New StringItem
                                        ssfListView.Value = ssfSoftWareUnit
                                        ' Each position is added at most once, because the unit
                                        ' loop ends at the first match.
                                        Me._listProductOrder.Add(counterInsertValue, ssfListView)
                                        Exit For 'exit loop if found!
                                    End If
                                Else
                                    ' Split up the string....
                                    firstSplitList = listingUpperItem.Split("\"c)
                                    positionSplitList = firstSplitList.Length - 1
                                    ' First product to insert into the listview
                                    specificNameFromListTreeView = firstSplitList(positionSplitList)
                                    ' Find the propper word for the UI.....
                                    bResult = String.Equals(specificNameFromListTreeView, ssfSoftWareUnit, StringComparison.OrdinalIgnoreCase)
                                    If bResult Then
                                        Dim ssfListView As New StringItem
                                        ssfListView.Value = listingUpperItem
                                        Me._listProductOrder.Add(counterInsertValue, ssfListView)
                                        Exit For 'exit loop if found!
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Else
                ' The actual package's tree view gives the positions; a unit lands at the first
                ' position equal to its ArrangementStructur, and units matching no position are
                ' left out.
                ssfPackageParams = Me._ssfMain.SsfPackages2.ActualPackage
                countTreeListInsert = ssfPackageParams.ListTreeView.Count
                For Each ssfSoftWareUnit As String In Me._ssfMain.ActionList.GetList
                    ' Find first the suggested package...
                    If Not String.IsNullOrEmpty(ssfSoftWareUnit) Then
                        ' Starting at 1 means position 0 is never matched; with a tree view of 0
                        ' or 1 entries the loop runs zero times and nothing is added.
                        For counterInsertValue = 1 To countTreeListInsert - 1
                            bResult = String.Equals(Me._ssfProducts.ListSsfParams(ssfSoftWareUnit).ArrangementStructur, ssfPackageParams.ListTreeView(CInt(counterInsertValue)), StringComparison.OrdinalIgnoreCase)
                            If bResult Then
                                Dim tiemItem As New StringItem
                                tiemItem.Value = Me._ssfProducts.ListSsfParams(ssfSoftWareUnit).ArrangementStructur
                                ' A second unit matching the same position carries the same
                                ' arrangement structure and is not added again.
                                If Not Me._listProductOrder.ContainsKey(counterInsertValue) Then
                                    Me._listProductOrder.Add(counterInsertValue, tiemItem)
                                End If
                                Exit For 'exit loop if found!
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The checkbox state is written straight into the shared flag that Initialize reads to preset
    ''' the checkbox.
    ''' </summary>
    Public Sub CheckBoxUnattendedInstallationClick(ByRef value As Boolean)
        PublicVariable.PIsUnattendedInstall = value
    End Sub
#End Region

#Region "private methods"
    Private Sub SetTexts()
        Try
            ' The checkbox text is loaded only when the setup ini asks for the checkbox, matching
            ' the visibility set in Initialize.
            If Me._setupsIni.Params.DialogProductSelected.ShowUnattendedInstChkBox Then
                Me._dcProductSelection.CheckBoxUnattendedInstallation.Text = Me._resources.GetResource(ResourceId.ProductSelCheckBoxUnattendedInstallation)
            End If

            Me._dcProductSelection.LabelRequired.Text = Me._resources.GetResource(ResourceId.CustomRequiredon2)
            Me._dcProductSelection.LabelEstimatedTime.Text = Me._resources.GetResource(ResourceId.ProductSelEstimatetime)

            Me._megaByteLongText = Me._resources.GetResource(ResourceId.Megabyte)
            Me._timeFormatForLabel = Me._resources.GetResource(ResourceId.CustomTimeformat)

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#End Region
End Class
End Namespace
