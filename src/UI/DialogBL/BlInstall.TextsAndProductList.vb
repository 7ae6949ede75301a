' Builds the localized message texts for the install dialog, fills its install list with the
' queued products, and removes products through MSIExec. ShowToInstallPrograms first calls
' CheckWaitNode, so an optional wait entry is added ahead of the products. It then walks the
' action list and adds each visible product, keyed by its SSF code, redrawing any icon already
' recorded on that product. SetExcludedProductInfo stores the italic icon that a later
' ShowToInstallPrograms redraws. Most methods catch and log their own exceptions, so a failure
' only skips the rest of that method.
#If WithDCNew = True Then
Imports Setup.Core
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace UI.DialogBL
Partial Friend NotInheritable Class BlInstall

#Region "Set texts"

    ''' <summary>
    ''' Any exception stops the remaining assignments, so the later message fields keep their
    ''' earlier values.
    ''' </summary>
    Private Sub SetTexts()
        Try
            _fileNotFoundMessage1 = _resources.GetResource(Resources.ResourceId.FILENOTFOUNDMSG)
            _fileNotFoundMessage2 = _resources.GetResource(Resources.ResourceId.FILENOTFOUNDMSG2)
            _fileCheckMessage = _resources.GetResource(Resources.ResourceId.FILECHECKMSG)
            _setupFailedMessage = _resources.GetResource(Resources.ResourceId.SETUPFAILEDMSG)
            _criticalComponentFailedMessage1 = _resources.GetResource(Resources.ResourceId.CRITICALCOMPONENTFAILED1)
            _criticalComponentFailedMessage2 = _resources.GetResource(Resources.ResourceId.CRITICALCOMPONENTFAILED2)
            ' Each of the three reboot resources goes through MakeMultipleLine, and the three are
            ' joined with line breaks. Only the middle one is first passed through
            ' Placeholder2.CheckForPlaceholder.
            _rebootMessage = CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.REBOOTMSG1)) &
                                 Environment.NewLine &
                                 CommonFunction.MakeMultipleLine(
                                     Placeholder2.CheckForPlaceholder(_resources.GetResource(Resources.ResourceId.REBOOTMSG2), True)) &
                                 Environment.NewLine &
                                 CommonFunction.MakeMultipleLine(_resources.GetResource(Resources.ResourceId.REBOOTMSG3))

            ' The dialog control may be absent, so it receives the main template data for its own
            ' texts only when it exists.
            If _dcInstallation IsNot Nothing Then
                _dcInstallation.InitText(_mainTemplateData)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub
#End Region

#Region "Show to install programs"

    ''' <summary>
    ''' Write all selected programs into the installation list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowToInstallPrograms()
        ' VB identifiers are case-insensitive, so the ssfcode loop variable below reuses this
        ' local, and the log entry at the end of the loop shows the current code.
        Dim ssfCode As String = String.Empty
        Dim ssfParamsActual As SsfProducts2.SsfProductParams

        Try

            ' This runs first so that a wait entry, if any, is placed in the list before any
            ' product rows.
            CheckWaitNode()


            For Each ssfcode In _ssfMain.ActionList.GetList
                ' Codes that are empty or have no parameter entry are only logged and get no row.
                If Not String.IsNullOrEmpty(ssfcode) AndAlso _ssfProducts.ListSsfParams.ContainsKey(ssfcode) Then
                    ssfParamsActual = _ssfProducts.ListSsfParams(ssfcode)
                    ' Title choice: the component pool gets a fixed resource text, and a product
                    ' with a title uses its install-dialog title when one is set. A product
                    ' without a title falls back to its code, so Title "" with code "ABC" shows as
                    ' "ABC".
                    If String.Equals(ssfParamsActual.Unit.SsfCode, "ComponentPool", StringComparison.OrdinalIgnoreCase) Then
                        ssfParamsActual.ActualLanguageDepent.Title =
                            _resources.GetResource(Resources.ResourceId.COMPONENTPOOL)
                    Else
                        If Not String.IsNullOrEmpty(ssfParamsActual.ActualLanguageDepent.Title) Then
                            If Not String.IsNullOrEmpty(ssfParamsActual.ActualLanguageDepent.TitleDialogInstall) Then
                                ssfParamsActual.ActualLanguageDepent.Title = ssfParamsActual.ActualLanguageDepent.TitleDialogInstall
                            End If
                        Else
                            ssfParamsActual.ActualLanguageDepent.Title = ssfParamsActual.Unit.SsfCode
                        End If
                    End If
                    ' Products flagged HideInstallList, or without a code, are neither listed nor
                    ' counted.
                    If Not String.IsNullOrEmpty(ssfParamsActual.Unit.SsfCode) AndAlso
                     Not ssfParamsActual.DuringInstall.HideInstallList Then

                        ' The null-conditional calls skip the list when there is no dialog
                        ' control, but the product is still counted below.
                        _dcInstallation?.InstallList.PositionAdd(ssfParamsActual.ActualLanguageDepent.Title,
                                                                ssfParamsActual.Unit.SsfCode)
                        ' This redraws a state already stored in IconInstall: error, success, or
                        ' italic for excluded. Any other icon value leaves the row plain.
                        Select Case ssfParamsActual.DuringInstall.IconInstall
                            Case RsEnums.CheckBoxIcons.ErrorIcon
                                _dcInstallation?.InstallList.PositionFailed2(ssfParamsActual.Unit.SsfCode)
                            Case RsEnums.CheckBoxIcons.Ok
                                _dcInstallation?.InstallList.PositionSuccesfull2(ssfParamsActual.Unit.SsfCode)
                            Case RsEnums.CheckBoxIcons.Excl
                                _dcInstallation?.InstallList.PositionItalic2(ssfParamsActual.Unit.SsfCode)
                        End Select

                        ' Products are counted only on a first run, not when setup continues after
                        ' a restart.
                        If Not PublicVariable.PIsContinuedAfterRestart Then
                            VisibleProductsCount += 1
                        End If
                    End If
                Else
                    CommonFunction.PrintLog("ShowToInstallPrograms: not exist->" & ssfCode, True)
                End If


            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub
#End Region

#Region "Check Wait-Node"
    ''' <summary>
    ''' Add a fictive node (Activation of hardlock), if it is the first action in the ssf
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckWaitNode()
        Try
            ' The wait entry is optional and is controlled by the ini setting ShowNodeSetting.
            If Not _setupsIni.Params.DialogInstallation.ShowNodeSetting Then
                Return
            End If

            ' Only the first action decides. A wait row is added when that action's product is
            ' hidden from the list, so the list does not open on nothing visible.
            Dim actionName As String = _ssfMain.ActionList(0)
            If Not String.IsNullOrEmpty(actionName) AndAlso
               _ssfProducts.ListSsfParams.ContainsKey(actionName) Then
                If _ssfProducts.ListSsfParams(actionName).DuringInstall.HideInstallList Then
                    _dcInstallation?.InstallList.PositionAdd(_mainTemplateData.Resources.GetResource(Resources.ResourceId.WAITTEXT), "WaitNode")

                    ' This sets the image of row 0, which is the wait entry only if the list was
                    ' empty before it was added. The image index used depends on reboot mode.
                    If PublicInstances.PCommandline.RebootMode Then
                        If _dcInstallation IsNot Nothing Then
                            _dcInstallation.InstallList.Items(0).ImageIndex = 2
                        End If
                    Else
                        If _dcInstallation IsNot Nothing Then
                            _dcInstallation.InstallList.Items(0).ImageIndex = 1
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Set NOZONECHECKS variable"

    Private Sub StartEnviromentSettingsNoZoneChecks()
        ' The process-level variable is inherited by processes started afterwards. The Windows
        ' shell reads SEE_MASK_NOZONECHECKS=1 as a request to skip zone checks when it launches
        ' files.
        Environment.SetEnvironmentVariable("SEE_MASK_NOZONECHECKS", "1")
    End Sub
#End Region

#Region "Uninstall component"
    ''' <summary>
    ''' Uninstall component
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UnInstallComponent(uninstallString As String)

        Dim command As String = String.Empty
        Dim param As String = String.Empty
        Dim startParam As Integer
        Dim sa As New ShellAdapter

        Try
            ' The match ignores case. For "msiexec.exe /x{ABC}", startParam is 12 and the
            ' parameter becomes "/x{ABC}". A string with no "/X" runs and logs nothing.
            startParam = uninstallString.IndexOf("/X", StringComparison.OrdinalIgnoreCase)
            If startParam > -1 Then
                CommonFunction.PrintLog(Environment.NewLine & "------------- b e g i n - u n i n s t a l l - c o m p o n e n t------------", True)
                ' PSystemDir is joined without a separator, so it must already end with one.
                command = PublicVariable.PSystemDir & "MSIExec.exe"
                param = uninstallString.Substring(startParam)

                CommonFunction.PrintLog("Uninstall File     : " & command, True)
                CommonFunction.PrintLog("Uninstall Parameter: " & param, True)

                sa.CallShellExeAndWait(_mainHWnd, command, param, False, False, "", False, True, True)
                CommonFunction.PrintLog("--------------- e n d - u n i n s t a l l - c o m p o n e n t------------" & Environment.NewLine, True)

            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

#End Region

#Region "Uninstall"

    Private Sub UninstallProductsList()
        Dim strCommand As String = String.Empty
        Dim msiExec As String = String.Empty
        Dim strParam As String = String.Empty
        Dim sa As New MsiFunctions

        Try
            ' Each upgrade code of the current product is resolved to installed product codes. An
            ' empty result means nothing is installed and the code is skipped.
            For Each uninstall As SsfProducts2.SsfProductParams.SectionUninstallUpgradecodes In _ssfProductActual.ListUninstallUpgradecodes
                strCommand = sa.RelatedProductCodes(uninstall.UpgradeCode)
                If Not String.IsNullOrEmpty(strCommand) Then

                    CommonFunction.PrintLog(Environment.NewLine & "------------- b e g i n - u n i n s t a l l ------------", True)
                    msiExec = PublicVariable.PSystemDir & "MSIExec.exe"
                    ' /qn runs MSIExec without UI. With AddParameter "REBOOT=ReallySuppress", the
                    ' result is "/x <code> ADS_DEINST=1 /qn REBOOT=ReallySuppress". An empty
                    ' AddParameter leaves a trailing space.
                    strParam = "/x " & strCommand & " ADS_DEINST=1 /qn " & uninstall.AddParameter
                    CommonFunction.PrintLog("Uninstall guid     : " & strCommand, True)
                    CommonFunction.PrintLog("Uninstall file     : " & msiExec, True)
                    CommonFunction.PrintLog("Uninstall parameter: " & strParam, True)
                    ' This uses the shared _shellAdapter field with a different flag set than
                    ' UnInstallComponent. An exception here ends the loop, leaving later upgrade
                    ' codes untouched.
                    _shellAdapter.CallShellExeAndWait(_mainHWnd, msiExec, strParam, False, False, "", True, False, True)
                    CommonFunction.PrintLog("--------------- e n d - u n i n s t a l l ------------" & Environment.NewLine, True)
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#Region "Write registry RunOnce"
    Private Sub WriteRegRunOnce()
        Dim rc As New RegistryCommon
        Try
            ' The RunOnce entry for the bundle path is written only when the virtual install ini
            ' is not initialized and the command line is not UnderSmcControl.
            If Not PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
                If Not PublicInstances.PCommandline.UnderSmcControl Then
                    rc.RebootWriteRegRunOnce(_mainTemplateData.Setupsini2.Params.Bundle.BundlePath)
                End If
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Set Excluded action"
    ''' <summary>
    ''' Is the actual product not to install
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetExcludedProductInfo()
        ' Hidden products have no row, so nothing is marked for them.
        If Not _ssfProductActual.DuringInstall.HideInstallList Then

            _ssfProductActual.DuringInstall.InstallationComment = String.Empty
            _dcInstallation?.InstallList.PositionItalic2(_ssfProductActual.SSFCode)
            ' Storing Excl lets ShowToInstallPrograms redraw this row in italics when the list is
            ' rebuilt.
            _ssfProductActual.DuringInstall.IconInstall = RsEnums.CheckBoxIcons.Excl

        End If
    End Sub

#End Region


End Class
End Namespace
#End If
