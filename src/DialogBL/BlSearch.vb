' Finds the setup's .ssf files, reads each one into the shared product or package collections, and
' then prepares the product and package selection for the next step. Initialize is the only entry
' point and runs a fixed sequence: clear the collections, optionally set up the dialog, search and
' parse the files, check placeholder paths, read uninstall data and start-client entries, select
' packages, check MSI, then pick products by update mode or the answer file. Two flags control the
' run: OnlyFillTheCollection, and the withoutDialog argument to Initialize. The dialog control is
' used only when both are False, and the process can be ended only when OnlyFillTheCollection is
' False. Progress runs on a 0 to 1000 bar: one point per found file, then an equal share of what
' remains for each parsed file.
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Resources
Imports Siemens.Automation.Setup.RaSetup.Component
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ShellClass
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace DialogBL
Friend Class BlSearch

#Region "Enumerations"

#End Region

#Region "Constants"

#End Region

#Region "Properties"

    Public Property IsTest As Boolean

    ''' <summary>
    ''' Must be set before Initialize. When True, the dialog is not touched and an empty search does
    ''' not end the process. Product selection, the default copy and the next dialog are also
    ''' skipped unless withoutDialog is True as well.
    ''' </summary>
    Public Property OnlyFillTheCollection As Boolean

    Public ReadOnly Property DialogTitle() As ResourceId
        Get
            Return ResourceId.Searchinstruction
        End Get
    End Property

    Public ReadOnly Property DialogSubTitle() As ResourceId
        Get
            Return ResourceId.Searchinstruction2
        End Get
    End Property

#End Region

#Region "Private properties"

    ''' <summary>
    ''' Accessed only when both OnlyFillTheCollection and _withoutDialog are False; each use is
    ''' guarded by one or both flags.
    ''' </summary>
    Private WithEvents _dcSearch As DcSearch

#End Region

#Region "MemberFields"

    ''' <summary>
    ''' One reader is reused for every file. GetSsfInformation points it at the next file through
    ''' FullPath before reading.
    ''' </summary>
    Private ReadOnly _iniFile As New IniFile
    Private _listDir As ArrayString
    ''' <summary>
    ''' Full paths built as directory plus file name, in directory order, with the search root's
    ''' files added last.
    ''' </summary>
    Private _listSsfFile As New ArrayString
    Private _searchMessageNoFoundSsfFiles As String = String.Empty
    ''' <summary>
    ''' Progress points added per parsed file; computed in Initialize once the file count is known.
    ''' </summary>
    Private _barStep As Integer
    Private _setupsIni As SetupsIni
    Private _resources As Resources
    Private _ssfProducts As SsfProducts
    Private _ssfPackages As SsfPackages
    Private _ssfMain As SsfMain
    Private _mainTemplateData As Main.MainTemplateData
    ''' <summary>
    ''' Keeps the withoutDialog argument so the helper methods can check it after Initialize has
    ''' passed it on.
    ''' </summary>
    Private _withoutDialog As Boolean

#End Region


#Region "Methods"

    ''' <summary>
    ''' mainTemplateData must already carry Setupsini, SsfMain with its products and packages, and
    ''' Resources. Any exception is logged and ends the sequence early without telling the caller,
    ''' so later steps such as selection or the next dialog are then not run.
    ''' </summary>
    Public Sub Initialize(ByRef dcSearch As DcSearch, ByRef mainTemplateData As Main.MainTemplateData,
                          Optional withoutDialog As Boolean = False)
        Dim iBarMax As Integer
        Dim unInstall As New UninstallEntries

        Try
            _mainTemplateData = mainTemplateData

            _dcSearch = dcSearch

            _setupsIni = mainTemplateData.Setupsini
            _ssfMain = mainTemplateData.SsfMain
            _ssfProducts = mainTemplateData.SsfMain.SsfProducts
            ' Gives the product collection the shared template data before any file is added to
            ' it; the package collection gets the same below.
            _ssfProducts.MainTemplateData = mainTemplateData

            _ssfPackages = mainTemplateData.SsfMain.SsfPackages
            _ssfPackages.MainTemplateData = mainTemplateData

            _resources = mainTemplateData.Resources
            _withoutDialog = withoutDialog

            ' lists clear
            DelAllItemsInCollection()


            ' The interactive path sets the labels and starts the bar at 1 of 1000 before the
            ' search.
            If Not OnlyFillTheCollection AndAlso Not withoutDialog Then
                SetTexts()
                InitializeBarControl()

                _dcSearch.LabelStatus.Text = _resources.GetResource(ResourceId.Statuslabelreadinfo)
            End If

            ' ssf files in array hangen
            Application.DoEvents()
            ' The search is rooted at the Path from the setups ini; the same path is added to the
            ' directory list so its own files are found too.
            FindSsfFiles(_setupsIni.Path)

            ' When nothing is found, the message is shown unless invisible or dialog-less, and it
            ' is always logged. The process is then killed unless only filling, in which case the
            ' run continues with empty collections.
            If _listSsfFile.Count = 0 Then
                _searchMessageNoFoundSsfFiles = _resources.GetResource(ResourceId.Searchmsg)
                If Not PCommandline.InvisibleMode AndAlso Not withoutDialog Then
                    MessageFunction.Msg(_searchMessageNoFoundSsfFiles, MsgBoxStyle.Exclamation, "", "", 0, -1, False)
                End If
                PrintLog("SearchMessage: " & _searchMessageNoFoundSsfFiles)
                If Not OnlyFillTheCollection Then KillApplication(0)
            Else
                If Not OnlyFillTheCollection AndAlso Not withoutDialog Then
                    iBarMax = _dcSearch.BarControl.Maximum - _dcSearch.BarControl.Value
                    ' Splits the remaining bar among the files; Count is above zero in this
                    ' branch, so there is no division by zero. Example: bar at 41 after the
                    ' search, 8 files: (1000-41)/8 = 119.875, CInt gives 120. Eight steps would
                    ' reach 1001, and the last step is clamped to 1000 by SetStatusBarPoint.
                    _barStep = CInt(iBarMax / _listSsfFile.Count)
                End If
            End If

            PrintLogHeader("SSF-Files version comparison")

            If Not OnlyFillTheCollection AndAlso Not withoutDialog Then
                _dcSearch.LabelStatus.Text = _resources.GetResource(ResourceId.Statuslabelanalyseinfo)
            End If

            ' Files are parsed in search order. DoEvents lets the form repaint between files.
            For Each item In _listSsfFile.GetList
                Application.DoEvents()
                GetSsfInformation(item)
                If Not OnlyFillTheCollection Then
                    SetStatusBar()
                End If
            Next

            ' SSF-Dateien analysieren
            _mainTemplateData.SsfMain.SsfProducts.CheckPlaceholderDefaultPath()

            ' Infos aus Uninstallbereich holen 
            PUnInstallProducts.MainTemplateData = _mainTemplateData
            ' Uninstall data is read only after every .ssf file is parsed, using the uninstall key
            ' from the setups ini.
            unInstall.GetDeinstallInformation(_setupsIni.UninstallKey, _mainTemplateData)

            ' start client
            If PComponentenPool.ListOfPool.Count > 0 Then PComponentenPool.ReadStartClientEntries()

            ' Package are check
            CheckPackageTerm()
            CheckMsiAndDotNet()

            ' This runs in interactive mode and whenever withoutDialog is True, even when only
            ' filling. It is skipped only when OnlyFillTheCollection is True and withoutDialog is
            ' False.
            If Not OnlyFillTheCollection OrElse withoutDialog Then
                'Update only
                If PCommandline.OnlyUpdate Then
                    ' Update-only mode takes precedence: the answer file is not read then.
                    SelectOnlyUpdateProducts()
                Else
                    ReadAutoIni()
                End If

                ' The default snapshot is taken after selection, so it holds the selection made
                ' above.
                SetDefaultObjects()
                ' next dialog
                If Not withoutDialog Then
                    _dcSearch.CallNextDialog()
                End If
            End If
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(Initialize), "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects upgradeable products and resolves their dependencies as an update installation. It
    ''' then builds the action list and checks drive space. With too little space it writes a
    ''' failure, the space message and code 1001 through the silent-mode output, and ends the
    ''' process with 1001 unless debugging.
    ''' </summary>
    Private Sub SelectOnlyUpdateProducts()

        Dim checkBox As New CheckBoxLogic

        Try
            PrintLog("Only Updatemode is active.")

            _mainTemplateData.SsfMain.SsfProducts.SelectOnlyUpgradeProducts()

            checkBox.ListSsfFile = _mainTemplateData.SsfMain.SsfProducts

            checkBox.CheckAllSetupDependencies2(RsEnums.InstallType.UpdateInstallation)

            ' is there free space on the drive
            _mainTemplateData.SsfMain.ActionList = _mainTemplateData.SsfMain.SsfProducts.SelectItemsToInstall(True)
            _mainTemplateData.SsfMain.SsfProducts.CalculateProgramSize()

            If Not _mainTemplateData.SsfMain.SsfProducts.CheckDriveSpace() Then
                PSilentMode.WriteSuccess(False)


                PSilentMode.WriteErrorGeneral(_mainTemplateData.SsfMain.SsfProducts.MsgNoSpaceOnDrive)

                PSilentMode.WriteErrorCode("1001")

                If Not CommonFunction.IsInDebugMode Then
                    StaticFunctions.ExitCodeProcess(1001)
                End If
            End If

        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), "SetOnlyUpdateProducts", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the answer file only in silent mode. After a successful read it runs the same size
    ''' and space check as update mode, exiting with 1001. A failed read is logged, and under SMC
    ''' control it is reported with code 1003 and the process exits with 1003 unless debugging.
    ''' </summary>
    Private Sub ReadAutoIni()
        Try
            ' RaAuto.ini
            If Not PCommandline.SilentMode Then
                Return
            End If


            If PSilentMode.ReadAutoIni2(PCommandline.RaAutoFullPath, _mainTemplateData) Then

                PrintLog("Ra_Auto.ini is succesfully read in.")
                _mainTemplateData.SsfMain.SsfProducts.CalculateProgramSize()

                If Not _mainTemplateData.SsfMain.SsfProducts.CheckDriveSpace() Then

                    PSilentMode.WriteSuccess(False)

                    PSilentMode.WriteErrorGeneral(_mainTemplateData.SsfMain.SsfProducts.MsgNoSpaceOnDrive)

                    PSilentMode.WriteErrorCode("1001")

                    If Not CommonFunction.IsInDebugMode Then
                        StaticFunctions.ExitCodeProcess(1001)
                    End If
                End If
            Else

                PrintLog("<Error> with read in of Ra_Auto.ini")

                ' Outside SMC control a failed read is only logged, and setup continues with the
                ' selection the search left.
                If Not PCommandline.UnderSmcControl Then
                    Return
                End If

                PSilentMode.WriteSuccess(False)

                PSilentMode.WriteErrorGeneral("Error: file Ra_Auto.ini can't be read.")

                PSilentMode.WriteErrorCode("1003")

                If Not CommonFunction.IsInDebugMode Then
                    StaticFunctions.ExitCodeProcess(1003)
                End If
            End If
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(ReadAutoIni), "", ex)
        End Try
    End Sub

    Private Sub SetDefaultObjects()
        ' Stores what GetObjectCopy returns from the current products as SsfProductsCopyDefault.
        _ssfMain.SsfProductsCopyDefault = _ssfMain.SsfProducts.GetObjectCopy
    End Sub


    Private Sub InitializeBarControl()
        Try

            ' A fixed scale of 1000 points, so the per-file step in Initialize is a share of 1000.
            _dcSearch.BarControl.Maximum = 1000

            _dcSearch.BarControl.Minimum = 0

            _dcSearch.BarControl.Value = 0

            SetStatusBarPoint(1)
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(InitializeBarControl), "", ex)
        End Try
    End Sub

    Private Sub CheckMsiAndDotNet()
        Dim msi As New MsiSetup
        Try

            ' The MSI check runs only when CheckMsi is set in the setups ini.
            If _setupsIni.CheckMsi Then

                PrintLogHeader("Check MSI")
                msi.CheckMsi(_ssfProducts)
            End If

        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), "CheckMSIAndDotNet", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides package selection from two three-state conditions. The registry condition is None
    ''' without a RegKey, otherwise True or False from RegValueFound. The OS condition is None when
    ''' Item.Initialize is False, otherwise the result of CheckOsVersion. A package is selected when
    ''' neither condition is False and at least one is True. If no package qualifies,
    ''' ResetPackageSelect is called.
    ''' </summary>
    Private Sub CheckPackageTerm()

        Dim packageSelected As Boolean

        Try
            If _ssfPackages.Count > 0 Then

                ' all package unselect
                For Each package In _ssfPackages.ListPackages.Values
                    ' Clearing every package first means packages skipped below, and those that
                    ' fail, end up unselected.
                    package.Selected = False
                Next


                ' welches package selectieren
                For Each package In _ssfPackages.ListPackages.Values
                    Dim boolRegKey = BooleanStatus.None
                    Dim osVersion = BooleanStatus.None

                    If Not String.IsNullOrEmpty(package.RegKey) AndAlso package.RegValueFound Then
                        boolRegKey = BooleanStatus.TrueValue
                    ElseIf Not String.IsNullOrEmpty(package.RegKey) AndAlso Not package.RegValueFound Then
                        boolRegKey = BooleanStatus.FalseValue
                    End If

                    If package.Item.Initialize Then
                        If PublicInstances.POsExtensions.CheckOsVersion(package) Then
                            osVersion = BooleanStatus.TrueValue
                        Else
                            osVersion = BooleanStatus.FalseValue
                        End If
                    End If

                    ' Example: RegKey set and found (True) with Initialize False (None) selects
                    ' the package. RegKey set but not found (False) with a matching OS (True) does
                    ' not.
                    Dim regOsKey = (boolRegKey = BooleanStatus.None AndAlso osVersion = BooleanStatus.TrueValue) OrElse
                                   (boolRegKey = BooleanStatus.TrueValue AndAlso osVersion = BooleanStatus.TrueValue) OrElse
                                   (boolRegKey = BooleanStatus.TrueValue AndAlso osVersion = BooleanStatus.None)

                    If regOsKey Then
                        package.Selected = True
                        packageSelected = True
                    ElseIf boolRegKey = BooleanStatus.None AndAlso
                           osVersion = BooleanStatus.None Then
                        ' A package with neither condition keeps the unselected state set by the
                        ' first loop and does not count toward packageSelected.
                        Continue For
                    Else
                        package.Selected = False
                    End If

                Next

                ' When no package met its conditions, the collection's own reset decides the
                ' selection instead.
                If Not packageSelected Then
                    _ssfPackages.ResetPackageSelect()
                End If

            End If
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(CheckPackageTerm), "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs at the start of every Initialize so that repeated searches do not add the same files
    ''' twice. It also resets PIsBackProductSelection.
    ''' </summary>
    Private Sub DelAllItemsInCollection()
        Try
            ' alle einträge lösen
            _ssfPackages.RemoveAllItem()
            _ssfProducts.RemoveAllItem()

            _listSsfFile = New ArrayString
            _listDir = New ArrayString

            PIsBackProductSelection = False
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(DelAllItemsInCollection), "", ex)
        End Try
    End Sub

    Private Sub FindSsfFiles(ByRef searchPath As String)
        Dim sFile As String = String.Empty

        Dim array As ArrayString
        Dim fileDisk As New FileDisk

        Try

            If OnlyFillTheCollection OrElse _withoutDialog Then
                ' Directories are collected to the depth given by the setups ini Level. The bar is
                ' passed to GetDirsEx only in interactive mode.
                _listDir = fileDisk.GetDirsEx(searchPath, _setupsIni.Level, Nothing)
            Else
                _listDir = fileDisk.GetDirsEx(searchPath, _setupsIni.Level, _dcSearch.BarControl)
            End If


            ' Ssf datei lagert auch in diesem verzeichnis
            _listDir.Add(_setupsIni.Path)

            PrintLogHeader("Founded SSF-Files")

            For Each iListDir In _listDir.GetList
                ' Empty directory entries are skipped so an empty path is never listed.
                If String.IsNullOrEmpty(iListDir) Then Continue For

                array = fileDisk.FilesToArray(iListDir, False, False, ".ssf", String.Empty)

                For Each iFile In array.GetList
                    sFile = iFile
                    If String.IsNullOrEmpty(sFile) Then Continue For

                    PrintLog(iListDir & sFile)
                    ' Built by plain concatenation, so a directory entry must already end with a
                    ' separator for this to form a valid path, e.g. "dir\" & "a.ssf".
                    _listSsfFile.Add(iListDir & sFile)

                    If Not OnlyFillTheCollection Then SetStatusBarPoint(1)

                Next

            Next

        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), "FindSSFFiles", "", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Reads FileType from [General], lowercased, and reads the ProdInfo section for every file
    ''' whatever its type. "collection" adds a package, and "ssf" or "component" adds a product. A
    ''' missing or unknown type adds nothing.
    ''' </summary>
    Private Sub GetSsfInformation(ByRef ssfFullpath As String)
        Dim fileType As String = String.Empty

        Try
            _iniFile.FullPath = ssfFullpath
            _iniFile.SectionName = "General"

            ' datei typ feststellen - ssf oder collection
            fileType = _iniFile.GetString("FileType", String.Empty, False).ToLowerInvariant

            _ssfMain.SsfCommon.SsfIniFile = _iniFile

            ' Einträge in [Prodinfo] lesen (shared general information) 
            _ssfMain.SsfCommon.ReadProdInfoSection()

            Select Case fileType.ToLowerInvariant
                Case "collection"
                    _ssfPackages.SsfIniFile = _iniFile

                    _ssfPackages.ProdInfoSection = _ssfMain.SsfCommon.ProdInfoSectionName
                    ' [Collection] 
                    _ssfPackages.Add()
                Case "ssf", "component"
                    _ssfProducts.IniFile = _iniFile

                    _ssfProducts.SsfName = ssfFullpath

                    Dim ssfProduct As SsfProduct = _ssfProducts.Add()

                    ' A component not marked UninstallOnlyUninstall joins the component pool by
                    ' product code. If it names a registry key and does have a client uninstall,
                    ' that key is also passed to ListNotUninstall.AddWithExistTest.
                    If String.Equals(fileType, "component", StringComparison.OrdinalIgnoreCase) Then
                        If Not ssfProduct.UninstallOnlyUninstall Then
                            PComponentenPool.AddToListOfPool(ssfProduct.ProductCode)
                            If Not String.IsNullOrEmpty(ssfProduct.ComponentRegKeyName) AndAlso
                                Not ssfProduct.ComponentHasNoClientUninstall Then

                                PComponentenPool.ListNotUninstall.AddWithExistTest(ssfProduct.ComponentRegKeyName)
                            End If
                        End If

                    End If

            End Select

        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), "GetSSFInformation", "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Advances the bar by the per-file step computed in Initialize.
    ''' </summary>
    Private Sub SetStatusBar()
        SetStatusBarPoint(_barStep)
    End Sub

    ''' <summary>
    ''' set the progress bar
    ''' </summary>
    Private Sub SetStatusBarPoint(ByRef width As Integer)
        ' Does nothing without a dialog or once the bar is full, and clamps at Maximum. Example:
        ' value 990 plus width 120 sets 1000 rather than 1110.
        Try
            If Not _withoutDialog Then
                If _dcSearch.BarControl.Value < _dcSearch.BarControl.Maximum Then
                    If (_dcSearch.BarControl.Value + width) > _dcSearch.BarControl.Maximum Then
                        _dcSearch.BarControl.Value = _dcSearch.BarControl.Maximum
                    Else
                        _dcSearch.BarControl.Value += width
                    End If
                End If
            End If
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(SetStatusBarPoint), "", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the status and search labels and the no-files message from the resources.
    ''' </summary>
    Private Sub SetTexts()
        Try
            _dcSearch.LabelStatus.Text = _resources.GetResource(ResourceId.Statuslabel)
            _dcSearch.LabelSearch.Text = _resources.GetResource(ResourceId.Search)

            _searchMessageNoFoundSsfFiles = _resources.GetResource(ResourceId.Searchmsg)
        Catch ex As Exception

            PrintLogError(NameOf(BlSearch), NameOf(SetTexts), "", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Three-state result for each package condition in CheckPackageTerm: None means the package
    ''' defines no such condition.
    ''' </summary>
    Public Enum BooleanStatus

        None
        FalseValue
        TrueValue
    End Enum

End Class
End Namespace
