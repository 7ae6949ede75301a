' Edits a bundle XML file in a Windows Forms editor. The file is loaded into one BundleXmlAdapter,
' which is handed to each child user control and written back on save. A top-level tab switches
' between the product and package SSF code lists, and TabProductVisible rebuilds the property tabs
' for whichever list is active. Selecting a code sets SSFCodeId, whose setter passes the id to the
' children of the active mode before their views are refilled. Children raise EditMode to lock the
' rest of the form, and raise SaveRows or IsChanged to mark unsaved work, which turns the Save
' button red.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Data.Editor
Public Class BundleXmlEditor
    ''' <summary>
    ''' A single adapter instance serves the whole form; every successful read reuses it and
    ''' reassigns the same reference to the children, so they all view and edit the data that
    ''' WriteXML saves.
    ''' </summary>
    Private _bundleXmlAdapter As BundleXmlAdapter = New BundleXmlAdapter()
    Private Const MsgBoxTitle As String = "RS Bundle.xml"
    ''' <summary>
    ''' Values follow the tab order of TabControlSSFCode, with the product list at index 0 and the
    ''' package list at index 1, and SelectedIndexChanged compares SelectedIndex against them.
    ''' </summary>
    Private Enum TabControlSSFCodeSelTabIndex
        Product = 0
        Package = 1
    End Enum

    ''' <summary>
    ''' Indexes into TabControlProperties as TabProductVisible(True) lays it out; they only match
    ''' while the product pages are shown, because in package mode index 0 is the include-SSF-codes
    ''' page.
    ''' </summary>
    Private Enum TabPageIndex
        Dependencies = 0
        Update = 1
        Uninstall = 2
    End Enum

    ''' <summary>
    ''' TabProductVisible(False) adds the include page first, so it sits at index 0 in package mode.
    ''' </summary>
    Private Enum TabPagePackageIndex
        IncludeSSFCodes = 0
    End Enum

    ''' <summary>
    ''' A value of True disables each listed control and the window's control box while a child
    ''' control is editing, and False enables them again; every EditMode handler calls this together
    ''' with setting IsEditMode.
    ''' </summary>
    Private Sub DisableControls(ByVal value As Boolean)
        Try
            Me.TextBoxBundleName.Enabled = Not value
            Me.TextBoxProductXMLPath.Enabled = Not value
            Me.TextBoxXMLVersion.Enabled = Not value

            Me.ButtonRead.Enabled = Not value
            Me.ButtonSave.Enabled = Not value
            Me.ButtonClose.Enabled = Not value
            Me.ButtonReset.Enabled = Not value

            Me.UscSSFCodeListProduct.Enabled = Not value
            Me.UscSSFCodeListPackage.Enabled = Not value

            Me.ControlBox = Not value
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the product-side child views and returns the properties tabs to their first page
    ''' before new data is shown. SSFCodeId is cleared only after SelectTab, because the Selecting
    ''' handler cancels tab changes while the id is empty; clearing it then pushes the empty id to
    ''' the active mode's children.
    ''' </summary>
    Private Sub ResetControls()
        Try
            Me.UscDependencies1.ResetControls()
            Me.UscListSSFCodeAddRemoveUninstall.ResetControls()
            Me.UscListSSFCodeAddRemoveUpdate.ResetControls()
            ' In package mode the include page is at index 0; otherwise Dependencies is selected
            ' and both titles are reset, dropping any " !!!" marker left from the previous code.
            If Me.IsPackageActive = True Then
                Me.TabControlProperties.SelectTab(TabPagePackageIndex.IncludeSSFCodes)
            Else
                Me.TabControlProperties.SelectTab(TabPageIndex.Dependencies)
                Me.TabPageUpdateDependencies.Text = "Update Dependencies"
                Me.TabPageUninstallDependencies.Text = "Uninstall Dependencies"
            End If
            Me.SSFCodeId = String.Empty
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Paints a tab for both tab controls once Load switches them to OwnerDrawFixed: the selected
    ''' tab gets a white background and the page's ForeColor text, others the page BackColor and
    ''' black text. Text is centred in a rectangle moved down 2 px and shortened by 2 px, so bounds
    ''' (0,0,80,20) give (0,2,80,18); each brush is disposed right after use.
    ''' </summary>
    Private Sub ChangeTabDrawItem(ByVal drawTabControl As TabControl, ByVal e As DrawItemEventArgs)
        Dim grfx As Graphics = e.Graphics
        Dim tabPage As TabPage = drawTabControl.TabPages(e.Index)
        Dim brush As Brush
        Dim StrF = New StringFormat()
        Dim rect = New RectangleF(e.Bounds.X, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height - 2)
        Dim strText As String = tabPage.Text

        Try
            StrF.Alignment = StringAlignment.Center
            If drawTabControl.SelectedIndex = e.Index Then
                brush = New SolidBrush(Color.White)
                grfx.FillRectangle(brush, e.Bounds)
                brush.Dispose()
                brush = New SolidBrush(tabPage.ForeColor)
                grfx.DrawString(strText, drawTabControl.Font, brush, rect, StrF)
                brush.Dispose()
            Else
                brush = New SolidBrush(tabPage.BackColor)
                grfx.FillRectangle(brush, e.Bounds)
                brush.Dispose()
                brush = New SolidBrush(Color.Black)
                grfx.DrawString(strText, drawTabControl.Font, brush, rect, StrF)
                brush.Dispose()
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        Finally
            StrF.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Set by the child EditMode handlers; while it is True both Selecting handlers cancel every
    ''' tab change.
    ''' </summary>
    Private Property IsEditMode As Boolean
    ''' <summary>
    ''' True while the package tab is active; it decides which children the SSFCodeId setter updates
    ''' and which page ResetControls selects.
    ''' </summary>
    Private Property IsPackageActive As Boolean


    Private _isListViewSSFCodesAction As Boolean
    ''' <summary>
    ''' The setter copies the flag to UscDependencies1 so both hold the same value; the
    ''' LVItemSelectionChanged handlers of the two SSF code lists set it.
    ''' </summary>
    Private Property IsListViewSSFCodesAction() As Boolean
        Get
            Return _isListViewSSFCodesAction
        End Get
        Set(ByVal value As Boolean)
            Try
                _isListViewSSFCodesAction = value
                Me.UscDependencies1.IsListViewSSFCodesAction = value
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, "")
            End Try
        End Set
    End Property

    Private _ssfCodeId As String = String.Empty
    ''' <summary>
    ''' The setter only updates the children that belong to the active mode, so the inactive mode's
    ''' children keep their old id; UscDependencies1 gets the id in both modes because its page
    ''' appears in both tab sets.
    ''' </summary>
    Private Property SSFCodeId() As String
        Get
            Return _ssfCodeId
        End Get
        Set(ByVal value As String)
            Try
                _ssfCodeId = value
                If IsPackageActive Then
                    Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.SSFCodeId = value
                    Me.UscPackageLanguageDependent1.SSFCodeId = value
                    Me.UscPackageSettings1.SSFCodeId = value
                    Me.UscDependencies1.SSFCodeId = value
                    Me.UscTerm1.SSFCodeId = value
                Else
                    Me.UscDependencies1.SSFCodeId = value
                    Me.UscListSSFCodeAddRemoveUninstall.SSFCodeId = value
                    Me.UscListSSFCodeAddRemoveUpdate.SSFCodeId = value
                End If
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, "")
            End Try
        End Set
    End Property

    Private _isChanged As Boolean
    ''' <summary>
    ''' Unsaved-change flag checked by Save and FormClosing; the setter also shows it as the Save
    ''' button colour, red while changes are pending and light gray after a save or reset.
    ''' </summary>
    Private Property IsChanged() As Boolean
        Get
            Return _isChanged
        End Get
        Set(ByVal value As Boolean)
            Try
                _isChanged = value
                If _isChanged Then
                    Me.ButtonSave.BackColor = Color.Red
                Else
                    Me.ButtonSave.BackColor = Color.LightGray
                End If
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, "")
            End Try
        End Set
    End Property



    Private Sub ButtonRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRead.Click
        Call Me.ButtonReadClick()
    End Sub

    ''' <summary>
    ''' Does nothing when the path does not exist or ReadXML returns False, so the previous data and
    ''' views stay as they were. On success it resets the views and fills the info boxes, then gives
    ''' the adapter to each child before calling that child's fill method. The Read button, the
    ''' Reset button and Load all use it.
    ''' </summary>
    Private Sub ButtonReadClick()
        Try
            If IO.File.Exists(Me.TextBoxProductXMLPath.Text) Then
                If _bundleXmlAdapter.ReadXML(Me.TextBoxProductXMLPath.Text) Then
                    ResetControls()
                    Call Me.FillInfo()

                    Me.UscSSFCodeListProduct.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscSSFCodeListProduct.FillListViewSSFCode()
                    Me.UscSSFCodeListPackage.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscSSFCodeListPackage.FillListViewSSFCode()

                    Me.UscDependencies1.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscDependencies1.FillListBoxSSFCode()

                    Me.UscListSSFCodeAddRemoveUninstall.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscListSSFCodeAddRemoveUpdate.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscPackageLanguageDependent1.BundleXmlAdapter = Me._bundleXmlAdapter

                    ' Only the source lists are filled here, with False, the same argument the
                    ' IsChanged handlers pass; target lists are filled once a code is selected.
                    Me.UscListSSFCodeAddRemoveUninstall.FillListBoxSSFCodeSource(False)
                    Me.UscListSSFCodeAddRemoveUpdate.FillListBoxSSFCodeSource(False)
                    Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.FillListBoxSSFCodeSource(False)
                    ' These two controls only receive the adapter here; UscTerm1 is filled by
                    ' FillTermView when a package code is selected.
                    Me.UscPackageSettings1.BundleXmlAdapter = Me._bundleXmlAdapter
                    Me.UscTerm1.BundleXmlAdapter = Me._bundleXmlAdapter

                End If
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when there are changes and the user answers OK. The path must contain
    ''' "bundle.xml" anywhere, compared case-insensitively, so "C:\b\Bundle.xml" passes and
    ''' "C:\b\product.xml" does not. IsChanged is cleared only after WriteXML returns; if it throws,
    ''' the catch logs and reports the error and the button stays red.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try
            If IsChanged Then
                If MsgBox("Do you want to save the changes?", CType(MsgBoxStyle.Question + MsgBoxStyle.OkCancel, MsgBoxStyle)) = MsgBoxResult.Ok Then
                    If Me.TextBoxProductXMLPath.Text.IndexOf("bundle.xml", 0, StringComparison.OrdinalIgnoreCase) <> -1 Then
                        _bundleXmlAdapter.WriteXML(Me.TextBoxProductXMLPath.Text)
                        IsChanged = False
                    Else
                        MsgBox("Please check your path. The filename product.xml is fix.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    End If
                End If
            Else
                MsgBox("Nothing is changed!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            End If

        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
            MsgBox("The file could not be saved: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Handles the Reset button: it clears the change flag and rereads the file from disk,
    ''' replacing in-memory edits. The Selecting handler still applies to the SelectedIndex change,
    ''' so the switch to the product tab happens only while a code is selected. Selecting the first
    ''' product row afterwards gives the list a current row again.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReset.Click
        Try
            IsChanged = False
            TabControlSSFCode.SelectedIndex = TabControlSSFCodeSelTabIndex.Product
            ButtonReadClick()
            If UscSSFCodeListProduct.ListViewControl.Items.Count > 0 Then
                UscSSFCodeListProduct.ListViewControl.Items(0).Selected = True
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each row overwrites the two text boxes, so with several rows the last one wins, and a null
    ''' table leaves them unchanged; a missing BundleName or XMLVersion column throws, and the catch
    ''' logs it.
    ''' </summary>
    Private Sub FillInfo()
        Try
            Dim dt As DataTable = _bundleXmlAdapter.GetDataTable(BundleXmlAdapter.DataTableNames.Info)

            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    Me.TextBoxBundleName.Text = dr("BundleName").ToString()
                    Me.TextBoxXMLVersion.Text = dr("XMLVersion").ToString()
                Next
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub
    Private Sub TabControlProperties_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControlProperties.DrawItem
        ChangeTabDrawItem(TabControlProperties, e)
    End Sub
    ''' <summary>
    ''' Property tabs cannot be changed before a code is selected or while a child is editing;
    ''' either condition cancels the change.
    ''' </summary>
    Private Sub TabControlProperties_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControlProperties.Selecting
        Try
            If String.IsNullOrEmpty(Me.SSFCodeId) Then
                e.Cancel = True
            Else
                If IsEditMode Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub TabControlSSFCode_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControlSSFCode.DrawItem
        ChangeTabDrawItem(TabControlSSFCode, e)
    End Sub
    ''' <summary>
    ''' IsPackageActive is set before the pages are rebuilt, so later SSFCodeId assignments and
    ''' ResetControls already use the new mode; any other index leaves the state unchanged.
    ''' </summary>
    Private Sub TabControlSSFCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlSSFCode.SelectedIndexChanged
        Try
            Select Case TabControlSSFCode.SelectedIndex
                Case TabControlSSFCodeSelTabIndex.Product
                    IsPackageActive = False
                    TabProductVisible(True)
                Case TabControlSSFCodeSelTabIndex.Package
                    IsPackageActive = True
                    TabProductVisible(False)
            End Select
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same rule for the top tabs: switching between product and package is possible only with a
    ''' current code and no open edit.
    ''' </summary>
    Private Sub TabControlSSFCode_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControlSSFCode.Selecting
        Try
            If String.IsNullOrEmpty(Me.SSFCodeId) Then
                e.Cancel = True
            Else
                If IsEditMode Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes every page from last to first so the remaining indexes stay valid inside the loop,
    ''' then adds the page set for the mode. The TabPage objects remain form fields, so they can be
    ''' added again later. Dependencies comes first in product mode, matching TabPageIndex, and last
    ''' in package mode. UscDependencies1 is cleared, pointed at the matching list view and refilled
    ''' from it.
    ''' </summary>
    Private Sub TabProductVisible(ByVal visible As Boolean)
        Try
            For visibleIndex = TabControlProperties.TabPages.Count - 1 To 0 Step -1
                TabControlProperties.TabPages.Remove(TabControlProperties.TabPages(visibleIndex))
            Next

            Me.UscDependencies1.ClearAll()
            If visible Then
                TabControlProperties.TabPages.Add(TabPageDependencies)
                TabControlProperties.TabPages.Add(TabPageUpdateDependencies)
                TabControlProperties.TabPages.Add(TabPageUninstallDependencies)
                Me.UscDependencies1.ListViewSSFCodes = Me.UscSSFCodeListProduct.ListViewControl
            Else
                TabControlProperties.TabPages.Add(TabPagePackageIncludeSSFCodes)
                TabControlProperties.TabPages.Add(TabPageLanguageDependent)
                TabControlProperties.TabPages.Add(TabPagePackageSettings)
                TabControlProperties.TabPages.Add(TabPageTerms)
                TabControlProperties.TabPages.Add(TabPageDependencies)
                Me.UscDependencies1.ListViewSSFCodes = Me.UscSSFCodeListPackage.ListViewControl
            End If
            UscDependencies1.FillListBoxSSFCode()
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Yes saves, No closes without saving. A path without "bundle.xml" cancels the close. An
    ''' exception from WriteXML is logged and shown, and the close is cancelled.
    ''' </summary>
    Private Sub ProductXMLEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If IsChanged Then
                If MsgBox("Do you want to save befor you close the dialog?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then

                    If Me.TextBoxProductXMLPath.Text.IndexOf("bundle.xml", 0, StringComparison.OrdinalIgnoreCase) <> -1 Then

                        _bundleXmlAdapter.WriteXML(Me.TextBoxProductXMLPath.Text)
                        IsChanged = False
                    Else
                        MsgBox("Please check your path. The filename product.xml is fix.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
            MsgBox("The file could not be saved: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' A command-line bundle path always means "bundle.xml" in that folder. A read-only file ends
    ''' the application before anything is read. The placeholder path fails File.Exists, so Read
    ''' does nothing until a real path is typed.
    ''' </summary>
    Private Sub ProductXMLEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The product pages are built before any read, so the TabPageIndex values are valid
            ' when ButtonReadClick and the selection handlers run.
            TabProductVisible(True)
            If Not String.IsNullOrEmpty(PublicInstances.PCommandline.BundlePath) Then
                Me.TextBoxProductXMLPath.Text = IO.Path.Combine(PublicInstances.PCommandline.BundlePath, "bundle.xml")
                If IO.File.Exists(Me.TextBoxProductXMLPath.Text) Then
                    Dim bundleXMLFile As New System.IO.FileInfo(Me.TextBoxProductXMLPath.Text)
                    If bundleXMLFile.IsReadOnly = True Then
                        CommonFunction.PrintLog("Error : Bundle.xml file is read only.", True)
                        MsgBox("Bundle.xml file is read only. Please remove read only attribute and launch the setup again", MsgBoxStyle.Information, "RS Editor")
                        CommonFunction.KillApplication(0)
                    End If
                    ButtonReadClick()
                    ' After a successful read the first product row is selected, so a code is
                    ' current without any user action.
                    If UscSSFCodeListProduct.ListViewControl.Items.Count > 0 Then
                        UscSSFCodeListProduct.ListViewControl.Items(0).Selected = True
                    End If
                End If
            Else
                Me.TextBoxProductXMLPath.Text = "<BundlePath>\Bundle.xml"
            End If

            ' Owner drawing is enabled last; from then on both DrawItem handlers paint through
            ' ChangeTabDrawItem.
            Me.TabControlProperties.DrawMode = TabDrawMode.OwnerDrawFixed
            Me.TabControlSSFCode.DrawMode = TabDrawMode.OwnerDrawFixed
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' After InitializeComponent, every list-based child takes the product list view as its SSF
    ''' code source; TabProductVisible later re-points only UscDependencies1 when the mode changes.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Try

            InitializeComponent()
            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Me.UscDependencies1.ListViewSSFCodes = Me.UscSSFCodeListProduct.ListViewControl

            Me.UscListSSFCodeAddRemoveUninstall.ListViewSSFCodes = Me.UscSSFCodeListProduct.ListViewControl
            Me.UscListSSFCodeAddRemoveUpdate.ListViewSSFCodes = Me.UscSSFCodeListProduct.ListViewControl
            Me.UscListSSFCodeAddRemovePackageIncludeSSFCodes.ListViewSSFCodes = Me.UscSSFCodeListProduct.ListViewControl
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' Each EditMode handler follows this pattern: it locks the other controls and sets IsEditMode,
    ''' so tab switches stay cancelled until the child reports False. Each SaveRows handler only
    ''' marks the data as changed.
    ''' </summary>
    Private Sub UscPackageLanguageDependent1_EditMode(ByVal value As Boolean) Handles UscPackageLanguageDependent1.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscPackageLanguageDependent1_SaveRows() Handles UscPackageLanguageDependent1.SaveRows
        IsChanged = True
    End Sub

    Private Sub UscPackageSettings1_EditMode(ByVal value As Boolean) Handles UscPackageSettings1.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscPackageSettings1_SaveRows() Handles UscPackageSettings1.SaveRows
        IsChanged = True
    End Sub

    Private Sub UscListSSFCodeAddRemovePackageIncludeSSFCodes_EditMode(ByVal value As Boolean) Handles UscListSSFCodeAddRemovePackageIncludeSSFCodes.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscListSSFCodeAddRemovePackageIncludeSSFCodes_SaveRows() Handles UscListSSFCodeAddRemovePackageIncludeSSFCodes.SaveRows
        IsChanged = True
    End Sub

    Private Sub UscTerm1_EditMode(ByVal value As Boolean) Handles UscTerm1.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscTerm1_SaveRows() Handles UscTerm1.SaveRows
        IsChanged = True
    End Sub


    ''' <summary>
    ''' A change to the package list marks the data unsaved and refreshes the source list of the
    ''' include-codes control.
    ''' </summary>
    Private Sub UscSSFCodeListPackage_IsChanged() Handles UscSSFCodeListPackage.IsChanged
        Try
            IsChanged = True
            UscListSSFCodeAddRemovePackageIncludeSSFCodes.FillListBoxSSFCodeSource(False)
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    Private Sub UscSSFCodeListPackage_LVItemSelectionChanged(ByVal isAction As Boolean) Handles UscSSFCodeListPackage.LVItemSelectionChanged
        IsListViewSSFCodesAction = isAction
    End Sub
    ''' <summary>
    ''' Setting SSFCodeId first passes the id to the package-mode children; the include target list,
    ''' dependencies and terms are then filled for it, and the language view returns to English.
    ''' </summary>
    Private Sub UscSSFCodeListPackage_SSFCodeIdChanged(ByVal changedSsfCodeId As String) Handles UscSSFCodeListPackage.SSFCodeIdChanged
        Try
            SSFCodeId = changedSsfCodeId
            UscListSSFCodeAddRemovePackageIncludeSSFCodes.FillListBoxSSFCodeTarget(SSFCodeId)

            UscPackageLanguageDependent1.SetLanguage(uscPackageLanguageDependent.Languages.ENGLISH)
            UscDependencies1.FillDependenciesView(SSFCodeId)
            UscTerm1.FillTermView(SSFCodeId)
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub UscDependencies1_EditMode(ByVal value As Boolean) Handles UscDependencies1.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscDependencies1_SaveRows() Handles UscDependencies1.SaveRows
        IsChanged = True
    End Sub

    Private Sub UscListSSFCodeAddRemoveUpdate_EditMode(ByVal value As Boolean) Handles UscListSSFCodeAddRemoveUpdate.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscListSSFCodeAddRemoveUpdate_SaveRows() Handles UscListSSFCodeAddRemoveUpdate.SaveRows
        IsChanged = True
    End Sub

    Private Sub UscListSSFCodeAddRemoveUninstall_EditMode(ByVal value As Boolean) Handles UscListSSFCodeAddRemoveUninstall.EditMode
        DisableControls(value)
        IsEditMode = value
    End Sub
    Private Sub UscListSSFCodeAddRemoveUninstall_SaveRows() Handles UscListSSFCodeAddRemoveUninstall.SaveRows
        IsChanged = True
    End Sub

    ''' <summary>
    ''' A change to the product list refreshes every SSF code source list, including the package
    ''' include list, because the constructor points that control at the product list view too.
    ''' </summary>
    Private Sub UscSSFCodeListProduct_IsChanged() Handles UscSSFCodeListProduct.IsChanged
        Try
            IsChanged = True
            Me.UscDependencies1.FillListBoxSSFCode()
            Me.UscListSSFCodeAddRemoveUpdate.FillListBoxSSFCodeSource(False)
            Me.UscListSSFCodeAddRemoveUninstall.FillListBoxSSFCodeSource(False)
            UscListSSFCodeAddRemovePackageIncludeSSFCodes.FillListBoxSSFCodeSource(False)
        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
    Private Sub UscSSFCodeListProduct_LVItemSelectionChanged(ByVal isAction As Boolean) Handles UscSSFCodeListProduct.LVItemSelectionChanged
        IsListViewSSFCodesAction = isAction
    End Sub
    ''' <summary>
    ''' Fills dependencies and both add/remove target lists for the selected product code, then
    ''' marks the Update and Uninstall titles with " !!!" when the adapter has rows for this id in
    ''' the matching table. For example, an id with update rows but no uninstall rows shows "Update
    ''' Dependencies !!!" and a plain "Uninstall Dependencies".
    ''' </summary>
    Private Sub UscSSFCodeListProduct_SSFCodeIdChanged(ByVal changedSsfCodeId As String) Handles UscSSFCodeListProduct.SSFCodeIdChanged
        Try
            SSFCodeId = changedSsfCodeId
            ' SSFCodeId is already set at this point, so the Selecting handler does not cancel
            ' this change for an empty id.
            Me.TabControlProperties.SelectTab(TabPageIndex.Dependencies)
            Me.UscDependencies1.FillDependenciesView(Me.SSFCodeId)

            Me.UscListSSFCodeAddRemoveUninstall.FillListBoxSSFCodeTarget(Me.SSFCodeId)
            Me.UscListSSFCodeAddRemoveUpdate.FillListBoxSSFCodeTarget(Me.SSFCodeId)

            If _bundleXmlAdapter.HasTableEntries(BundleXmlAdapter.DataTableNames.UpdateDependencies, "SSFCodeId", SSFCodeId) Then
                TabControlProperties.TabPages(TabPageIndex.Update).Text = "Update Dependencies !!!"
            Else
                TabControlProperties.TabPages(TabPageIndex.Update).Text = "Update Dependencies"
            End If

            If _bundleXmlAdapter.HasTableEntries(BundleXmlAdapter.DataTableNames.UninstallDependencies, "SSFCodeId", SSFCodeId) Then
                TabControlProperties.TabPages(TabPageIndex.Uninstall).Text = "Uninstall Dependencies !!!"
            Else
                TabControlProperties.TabPages(TabPageIndex.Uninstall).Text = "Uninstall Dependencies"
            End If

        Catch ex As Exception
            Call CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
End Class
End Namespace
