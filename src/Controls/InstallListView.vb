' Shows the products of an install or uninstall run as list rows keyed by product code, and marks
' the progress of the current row through its font, image index and status subitem text.
' Initialized caches the status texts and the template data first, and PositionAdd fills the rows.
' PositionNext then moves the current position, after first closing the previous row as successful
' unless a failure was recorded for it. ActualPositionProductCode and the can't-change flag are
' the state these calls share. Every row lookup uses Items.Find on a product code inside a Try, so
' an unknown code makes indexing the empty result throw, and the exception is only logged.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Controls
Public Class InstallListView

#Region "Variables and properties for the list view"

    ' Font name and size
    Private Const FontName As String = "Segoe UI"
    ''' <summary>
    ''' The ! suffix types the literal as Single; each font change builds a new Font from these two
    ''' values, so restyling a row also resets its family and size.
    ''' </summary>
    Private Const FontSize As Single = 9.0!
    Private _deinstallationInProgressText As String = String.Empty
    Private _installationInProgressText As String = String.Empty
    Private _installationFailedText As String = String.Empty
    ''' <summary>
    ''' Set by Initialized and read by PositionSuccesfull2 to reach the product list when the stored
    ''' product has a different code.
    ''' </summary>
    Private _mainTemplateData As Main.MainTemplateData
    Private _actualListViewItem As ListViewItem
    ''' <summary>
    ''' Product passed to the last PositionNext; PositionSuccesfull2 sets its install icon directly
    ''' when the codes match.
    ''' </summary>
    Private _actualProduct As ParameterFiles.SsfProduct
    ' A text cannot be modified afterwards if it is set on true, otherwise the text can be modified to every time. NOTE only use for the status text for the end of the entry
    Private _isCantChangeText As Boolean

    ''' <summary>
    ''' Key of the current row; when empty, the methods that take no product code do nothing, except
    ''' PositionNextStrikeThruAll, which then starts at the first row.
    ''' </summary>
    Public Property ActualPositionProductCode As String = String.Empty


#End Region 'Variables for the list view

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Public functions from the list view"

    ''' <summary>
    ''' Must run before positions change, because until it does the three status texts stay empty
    ''' and PositionSuccesfull2 has no template data for its product-list path.
    ''' </summary>
    Friend Sub Initialized(ByRef mainTemplateData As Main.MainTemplateData)
        Try
            _mainTemplateData = mainTemplateData

            _deinstallationInProgressText = mainTemplateData.Resources.GetResource(ParameterFiles.Resources.ResourceId.Deinstallationinprogress)
            _installationInProgressText = mainTemplateData.Resources.GetResource(ParameterFiles.Resources.ResourceId.Installationinprogress)
            _installationFailedText = mainTemplateData.Resources.GetResource(ParameterFiles.Resources.ResourceId.Installationfailed)

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(Initialized), String.Empty, ex)
        End Try
    End Sub

    Friend Sub PositionNext(ByRef isInstall As Boolean, ByRef actualProduct As ParameterFiles.SsfProduct)
        Try
            'change text
            If _isCantChangeText = False Then
                PositionSuccesfull()
            Else
                _isCantChangeText = False
            End If

            _actualProduct = actualProduct
            ActualPositionProductCode = actualProduct.ProductCode

            If String.IsNullOrEmpty(Me.ActualPositionProductCode) = False Then
                Dim item As ListViewItem
                item = Me.Items.Find(Me.ActualPositionProductCode, True)(0)
                item.Font = New Drawing.Font(FontName, FontSize, FontStyle.Bold)
                ' Image index 1 marks the running row; PositionAdd sets 0, PositionSuccesfull2
                ' sets 2 and PositionFailed2 sets 3.
                item.ImageIndex = 1

                If isInstall Then
                    PositionChangeText(InstallListText.Install)
                Else
                    PositionChangeText(InstallListText.Uninstall)
                End If
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionNext), String.Empty, ex)
        End Try
    End Sub

    Public Function PositionAdd(description As String, productcode As String) As Integer

        Dim oItem As New ListViewItem()

        Try
            oItem.Text = description
            oItem.Tag = productcode
            ' Name is the key every Items.Find call matches; with duplicate codes, Find's first
            ' result is taken, so only the earliest matching row is ever changed.
            oItem.Name = productcode
            oItem.ImageIndex = 0
            ' Creates subitem 1, the status column that PositionChangeText2 writes; without it
            ' that index would be out of range.
            oItem.SubItems.Add("")

            Me.Items.Add(oItem)
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionAdd), String.Empty, ex)
        End Try
    End Function

    Public Sub PositionBold(ByRef isBold As Boolean)
        Try
            If (String.IsNullOrEmpty(Me.ActualPositionProductCode) = False) Then
                Dim oItem As ListViewItem
                oItem = Me.Items.Find(Me.ActualPositionProductCode, True)(0)
                If isBold = True Then
                    oItem.Font = New Font(FontName, FontSize, FontStyle.Bold)
                Else
                    oItem.Font = New Font(FontName, FontSize)
                End If
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionBold), String.Empty, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Try of its own; errors are caught and logged inside PositionChangeText2.
    ''' </summary>
    Public Sub PositionChangeText(installListTextValue As InstallListText)
        If Not String.IsNullOrEmpty(Me.ActualPositionProductCode) Then
            PositionChangeText2(Me.ActualPositionProductCode, installListTextValue)
        End If
    End Sub

    Public Sub PositionChangeText2(productCode As String, ByRef installListTextValue As InstallListText)
        Try
            _actualListViewItem = Me.Items.Find(productCode, True)(0)
            Select Case installListTextValue
                Case InstallListText.Uninstall
                    _actualListViewItem.SubItems(1).Text = _deinstallationInProgressText
                    _actualListViewItem.Selected = True
                ' Empty and any unlisted value both clear the status text and deselect the row.
                Case InstallListText.Empty
                    _actualListViewItem.SubItems(1).Text = String.Empty
                    _actualListViewItem.Selected = False
                Case InstallListText.ErrorText
                    _actualListViewItem.SubItems(1).Text = _installationFailedText
                    _actualListViewItem.Selected = False
                    ' Only this case sets the flag, and only PositionNext clears it, so one
                    ' failure blocks exactly one automatic success marking.
                    _isCantChangeText = True
                Case InstallListText.Install
                    _actualListViewItem.SubItems(1).Text = _installationInProgressText
                    _actualListViewItem.Selected = True
                Case Else
                    _actualListViewItem.SubItems(1).Text = String.Empty
                    _actualListViewItem.Selected = False
            End Select
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionChangeText2), String.Empty, ex)
        End Try
    End Sub

    Public Sub PositionFailed()
        If Not String.IsNullOrEmpty(ActualPositionProductCode) Then
            PositionFailed2(Me.ActualPositionProductCode)
        End If
    End Sub

    Public Sub PositionFailed2(productCode As String)
        Try
            If Not String.IsNullOrEmpty(productCode) Then
                Dim item As ListViewItem
                item = Me.Items.Find(productCode, True)(0)
                item.ImageIndex = 3

                PositionChangeText2(productCode, InstallListText.ErrorText)
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionFailed2), String.Empty, ex)
        End Try
    End Sub

    Public Sub PositionItalic()
        If Not String.IsNullOrEmpty(ActualPositionProductCode) Then
            PositionItalic2(ActualPositionProductCode)
        End If
    End Sub

    Public Sub PositionItalic2(productCode As String)
        Try
            If Not String.IsNullOrEmpty(productCode) Then
                Dim oItem As ListViewItem
                oItem = Me.Items.Find(productCode, True)(0)
                ' Bold and Italic are combined as flags, so the row keeps the bold running style
                ' and adds italics.
                oItem.Font = New Font(FontName, FontSize, FontStyle.Bold Or FontStyle.Italic)
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionItalic2), String.Empty, ex)
        End Try
    End Sub

    Public Sub PositionNextStrikeThruAll()
        Try
            Dim I As Integer
            Dim oItem As ListViewItem
            Dim indexToStart As Integer

            ' Strikes through from the current row, inclusive, to the end: with 5 rows and the
            ' current one at index 2, rows 2, 3 and 4 are struck. ActualPositionProductCode is
            ' moved along and ends on the last row's code; an empty list runs no iterations.
            If Not String.IsNullOrEmpty(ActualPositionProductCode) Then
                oItem = Me.Items.Find(ActualPositionProductCode, True)(0)
                indexToStart = oItem.Index
            Else
                indexToStart = 0
            End If

            For I = indexToStart To Me.Items.Count - 1
                oItem = Me.Items.Item(I)
                ActualPositionProductCode = oItem.Name
                PositionStrikeThru()
            Next I
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionNextStrikeThruAll), String.Empty, ex)
        End Try
    End Sub

    Public Sub PositionStrikeThru()
        Try
            If String.IsNullOrEmpty(ActualPositionProductCode) = False Then
                Dim oItem As ListViewItem
                oItem = Me.Items.Find(ActualPositionProductCode, True)(0)
                oItem.Font = New Font(FontName, FontSize, FontStyle.Strikeout)
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionStrikeThru), String.Empty, ex)
        End Try
    End Sub

    Public Sub PositionSuccesfull()
        If Not String.IsNullOrEmpty(ActualPositionProductCode) Then
            PositionSuccesfull2(ActualPositionProductCode)
        End If
    End Sub

    Public Sub PositionSuccesfull2(productCode As String)
        Try
            If Not String.IsNullOrEmpty(productCode) Then
                Dim item As ListViewItem

                item = Me.Items.Find(productCode, True)(0)
                item.ImageIndex = 2

                ' The product icon is updated through the stored product when it has this code,
                ' otherwise through the product list by code.
                If _actualProduct IsNot Nothing AndAlso _actualProduct.ProductCode = productCode Then
                    _actualProduct.IconInstall = RsEnums.CheckBoxIcons.Ok
                Else
                    _mainTemplateData.SsfMain.SsfProducts.ListProducts(productCode).IconInstall = RsEnums.CheckBoxIcons.Ok
                End If

                PositionChangeText2(productCode, InstallListText.Empty)
                ' Set before PositionBold, which reads this property instead of taking a code, so
                ' the un-bolding reaches this row even when PositionSuccesfull2 was called with a
                ' code other than the current one.
                Me.ActualPositionProductCode = productCode
                PositionBold(False)
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(GetType(InstallListView).Name, NameOf(PositionSuccesfull2), String.Empty, ex)
        End Try
    End Sub

#End Region 'Public functions from the list view

#Region "Overridden functions for the list view"

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Forces a full repaint right after the base mouse handling has run.
        Refresh()
    End Sub

#End Region 'Overridden functions for the list view
End Class
End Namespace
