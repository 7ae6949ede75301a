Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports System.Resources
Imports System.Linq
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.FileSystem
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Tools
    ''' <summary>
    ''' Groups setup pre-checks that read the parsed setups configuration held in MainTemplateData.
    ''' Every method catches its own exceptions and logs them instead of passing them on. The
    ''' package, UNC and Internet Explorer checks end a failed check by calling KillApplication(0)
    ''' rather than by returning a status.
    ''' </summary>
    Public NotInheritable Class EnviromentTools
        ''' <summary>
        ''' This instance is shared by CheckPackage and PreCheckForIe. Each sets a path before
        ''' reading, but the view chosen by SetRegView in CheckPackage stays on the instance when
        ''' PreCheckForIe runs after it.
        ''' </summary>
        Private ReadOnly _registry As New Registry(Registry.RegView.ModeSameAsApplication)
        ''' <summary>
        ''' Check Framelicense Correct
        ''' </summary>
        Public Sub CheckFrameLicense(ByVal cdTitle As String, ByVal frameLicense As String)
            Dim md5 As New HashMd5
            Try
                'remove Incl in cdtitle
                Dim indexincl As Integer = cdTitle.IndexOf("incl.", StringComparison.OrdinalIgnoreCase)
                ' Cuts the title just before the 'incl.' suffix: for 'Basic Kit incl. Docs' the
                ' index is 10, and Substring(0, 9) gives 'Basic Kit'. A title that lacks 'incl.'
                ' or starts with it (index 0) is hashed unchanged.
                If (indexincl > 0) Then
                    cdTitle = cdTitle.Substring(0, indexincl - 1).Trim
                End If

                ' A mismatch gets a second try through the ' upd' variant. The notice appears only
                ' when both fail, and nothing here stops the setup afterwards.
                If (md5.VerifyMd5Hash(cdTitle, frameLicense) = False) Then
                    If (CheckFrameLicenseUPD(cdTitle, frameLicense) = False) Then
                        MsgBox("Rahmensetup not registered. Please contact your local setup dealer.", MsgBoxStyle.OkOnly, "Info")
                    End If
                End If
            Catch ex As Exception
                ' Errors, including a Nothing title, are only logged and no message is shown.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' Reads mainTemplateData but never assigns it, despite ByRef.
        ''' </summary>
        Public Sub CheckPackage(ByRef mainTemplateData As MainTemplateData)
            Dim checkpackagedep As String = String.Empty
            Try
                Dim setupsIni As SetupsIni2 = mainTemplateData.Setupsini2
                Dim resourceData As Resources = mainTemplateData.Resources
                ' An empty or whitespace ChkPackage turns the check off. A Nothing value makes
                ' Trim throw, which ends in the Catch and also skips the check.
                If (Not (String.IsNullOrEmpty((setupsIni.Params.Checks.ChkPackage.Trim)))) Then

                    ' The key is looked up under the HKLM root, in the view selected from
                    ' ChkPackageItems.Is64Bit.
                    _registry.SetRegPath(setupsIni.Params.Checks.ChkPackageItems.Key, Core.Tools.RegistryEx.MsiRootKey.HklmView)
                    _registry.SetRegView(setupsIni.Params.Checks.ChkPackageItems.Is64Bit)
                    ' A missing value reads as Nothing, which never equals a non-empty configured
                    ' Value. So only an existing value that matches, ignoring case, counts as
                    ' found.
                    If (String.Equals(_registry.GetValue(Of String)(setupsIni.Params.Checks.ChkPackageItems.ValueName, Nothing),
                                        setupsIni.Params.Checks.ChkPackageItems.Value, StringComparison.OrdinalIgnoreCase)) Then
                        'Package found -> abort
                        CommonFunction.PrintLog("Package " & setupsIni.Params.Checks.ChkPackage & " Value: " & setupsIni.Params.Checks.ChkPackageItems.Value, True)
                        ' Both message branches below are followed by KillApplication(0) once
                        ' CustomMessageBox.Show returns.
                        CommonFunction.PrintLog(" Setup is stopped!", True)

                        'Terminal Text anzeigen lassen
                        checkpackagedep = setupsIni.Params.ActualLanguageDepent.ChkPackageText
                        ' Uses the built-in Checkpackage resource text when the language section
                        ' gives no ChkPackageText.
                        If (String.IsNullOrEmpty(checkpackagedep)) Then
                            CustomMessageBox.Show(StaticClasses.CommonFunction.MakeMultipleLine(resourceData.GetResource(Resources.ResourceId.Checkpackage)),
                                            setupsIni.Params.ActualLanguageDepent.AppTitle & resourceData.GetResource(Resources.ResourceId.Checkpackageform),
                                            MsgBoxStyle.OkOnly, MessageBoxIcon.None, MsgBoxStyle.OkOnly)
                        Else
                            CustomMessageBox.Show(StaticClasses.CommonFunction.MakeMultipleLine(checkpackagedep),
                                            setupsIni.Params.ActualLanguageDepent.AppTitle & resourceData.GetResource(Resources.ResourceId.Checkpackageform),
                                            MsgBoxStyle.OkOnly, MessageBoxIcon.None, MsgBoxStyle.OkOnly)
                        End If
                        'Terminieren
                        StaticClasses.CommonFunction.KillApplication(0)
                    End If
                End If
            Catch ex As Exception
                ' A registry or configuration error is logged, and setup continues as if the
                ' package were absent.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' Check Unc path from Rs root
        ''' </summary>
        ''' <param name="mainTemplateData"></param>
        Public Function CheckUncStart(ByRef mainTemplateData As MainTemplateData) As Boolean
            ' Stays True on every path that returns; only an exception turns it False. A rejected
            ' UNC start calls KillApplication(0) instead of returning False.
            Dim retVal As Boolean = True
            Try
                ' With AllowUncPath set, BundlePath is used as it stands.
                If (mainTemplateData.Setupsini2.Params.Bundle.AllowUncPath = False) Then
                    ' In VB "\\" is a literal pair of backslashes, and IndexOf matches it anywhere
                    ' in the path, not only at the start.
                    If (mainTemplateData.Setupsini2.Params.Bundle.BundlePath.IndexOf("\\", StringComparison.OrdinalIgnoreCase) <> -1) Then
                        ' For a mapped share, the whole path is lower-cased and the share prefix
                        ' is replaced by its drive. If UncPathMappedName were '\\Srv\Share' and
                        ' UncPathMappedDrive 'Z:', then '\\Srv\Share\Kit' becomes 'z:\kit'. The
                        ' result is written back into the shared configuration object.
                        If (StaticClasses.PublicInstances.PFileDisk.IsUncPathMapped(mainTemplateData.Setupsini2.Params.Bundle.BundlePath) = False) Then
                            'The Startpath ist UNC -> not allowed
                            CustomMessageBox.Show(mainTemplateData.Resources.GetResource(Resources.ResourceId.Checkuncstart), "", MsgBoxStyle.OkOnly, MessageBoxIcon.Exclamation, MsgBoxStyle.OkOnly)
                            StaticClasses.CommonFunction.KillApplication(0)
                        Else
                            'allow unc path and substitute unc drive letter
                            mainTemplateData.Setupsini2.Params.Bundle.BundlePath = mainTemplateData.Setupsini2.Params.Bundle.BundlePath.ToLowerInvariant().Replace(StaticClasses.PublicInstances.PFileDisk.UncPathMappedName.ToLowerInvariant(), StaticClasses.PublicInstances.PFileDisk.UncPathMappedDrive.ToLowerInvariant())
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Returning False here is the only failure signal the caller receives.
                CommonFunction.PrintLogError(ex, "")
                retVal = False
            End Try
            Return retVal
        End Function
        ''' <summary>
        ''' Applies the same 'incl.' truncation as CheckFrameLicense before hashing, so both methods
        ''' hash the same text for a given title. A ' upd' suffix is not stripped here.
        ''' </summary>
        Public Function GetFrameLicense(ByVal cdTitle As String) As String
            Dim md5 As New HashMd5
            Try
                Dim indexincl As Integer = cdTitle.IndexOf("incl.", StringComparison.OrdinalIgnoreCase)
                If (indexincl > 0) Then
                    cdTitle = cdTitle.Substring(0, indexincl - 1).Trim
                End If
                Return md5.GetMd5Hash(cdTitle)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Any failure, such as a Nothing title, yields String.Empty instead of a hash.
                Return String.Empty
            End Try
        End Function
        ''' <summary>
        ''' Compares the Internet Explorer build read from the registry with IE.MinVersion.
        ''' Depending on IE.Warning, it then asks the user, aborts, or only logs.
        ''' </summary>
        Public Sub PreCheckForIe(ByRef mainTemplateData As MainTemplateData)
            Dim terminaltitle As String = String.Empty
            Dim terminaltext As String = String.Empty
            Dim ieversion As String = String.Empty
            Dim ieword As String = String.Empty
            Try
                Dim setupsIni As SetupsIni2 = mainTemplateData.Setupsini2
                Dim resourceData As Resources = mainTemplateData.Resources
                If (setupsIni.Params.IE.Check) Then
                    'Internet Explorer
                    CommonFunction.PrintLogHeader("Internet Explorer", False)
                    _registry.SetRegPath(Registry.KnownRegPath.WindowsInternetExplorer)
                    ' A missing value comes back as Nothing.
                    ieversion = _registry.GetValue(Of String)("Build", Nothing)

                    ' Val reads only the leading number: '9.5.1' gives 9.5, and Nothing or ''
                    ' gives 0. So a missing build is below any positive MinVersion.
                    If (Val(ieversion) < Val(setupsIni.Params.IE.MinVersion)) Then


                        terminaltitle = setupsIni.Params.ActualLanguageDepent.AppTitle & mainTemplateData.Resources.GetResource(Resources.ResourceId.Iecheckform)
                        terminaltext = CommonFunction.MakeMultipleLine(Placeholder2.CheckForPlaceholder(resourceData.GetResource(Resources.ResourceId.Iechecklabel), True))
                        ' ieword is the Yes/No question used in warning mode, and terminaltext is
                        ' the plain abort notice used in strict mode.
                        ieword = CommonFunction.MakeMultipleLine(Placeholder2.CheckForPlaceholder(resourceData.GetResource(Resources.ResourceId.Iechecklabelsoft1), False) &
                                                        resourceData.GetResource(Resources.ResourceId.Iechecklabelsoft2))
                        'Warning wenn eine vorhandene Version vorliegt
                        If (setupsIni.Params.IE.Warning) Then
                            ' No continues with a log entry. Yes aborts only when a build was
                            ' found, so a missing browser never stops setup in this mode.
                            If (CustomMessageBox.Show(ieword, terminaltitle, MsgBoxStyle.YesNo, MessageBoxIcon.None, MsgBoxStyle.OkOnly) = MsgBoxResult.No) Then
                                If (String.IsNullOrEmpty(ieversion)) Then
                                    CommonFunction.PrintLog("Internet Explorer not found. Setup continued. Expected version: " & setupsIni.Params.IE.MinVersion, True)
                                Else
                                    CommonFunction.PrintLog("The installed internet explorer is not the expected version. Setup continued. Expected version: " &
                                             setupsIni.Params.IE.MinVersion & "  Installed version: " & ieversion, True)
                                End If
                            Else
                                If (String.IsNullOrEmpty(ieversion)) Then
                                    CommonFunction.PrintLog("Internet Explorer not found. Setup continued. Expected version: " & setupsIni.Params.IE.MinVersion, True)
                                Else
                                    CommonFunction.PrintLog("The installed internet explorer is not the expected version. Setup abort of user. Expected version: " &
                                             setupsIni.Params.IE.MinVersion & "  Installed version: " & ieversion, True)

                                    'Terminieren
                                    StaticClasses.CommonFunction.KillApplication(0)
                                End If
                            End If
                        Else
                            'Warning wenn eine vorhandene Version vorliegt

                            If (String.IsNullOrEmpty(ieversion)) Then
                                ' Strict mode: a missing browser is logged and tolerated. An older
                                ' one shows terminaltext and calls KillApplication(0) without
                                ' offering a choice.
                                CommonFunction.PrintLog("Internet Explorer not found. Setup continued. Expected version: " & setupsIni.Params.IE.MinVersion, True)
                            Else
                                CommonFunction.PrintLog("The installed internet explorer is not the expected version. Setup is terminated. Expected version: " &
                                         setupsIni.Params.IE.MinVersion & "  Installed version: " & ieversion, True)
                                'Abort title
                                CustomMessageBox.Show(terminaltext, terminaltitle, MsgBoxStyle.OkOnly, MessageBoxIcon.None, MsgBoxStyle.OkOnly)
                                'Terminieren
                                StaticClasses.CommonFunction.KillApplication(0)

                            End If
                        End If
                    Else
                        ' Reached when the parsed build is at least the parsed MinVersion.
                        CommonFunction.PrintLog("Internet-Explorer Version: " & ieversion & " found.", True)
                    End If
                End If
            Catch ex As Exception
                ' Registry or resource errors skip the rest of the check, and setup continues.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Check the Framelicense with Updates and eTools suffix ' upd'
        ''' </summary>
        ''' <param name="cdTitle">CdTitle</param>
        ''' <param name="frameLicense">FrameLicense</param>
        ''' <returns>True if found</returns>
        Private Function CheckFrameLicenseUPD(ByVal cdTitle As String, ByVal frameLicense As String) As Boolean
            Dim md5 As New HashMd5
            Dim upd As Integer
            Try
                ' Matching is ordinal and ignores case, so ' Upd' and ' UPD' both count; only the
                ' first occurrence is used.
                Dim indexupd As Integer = cdTitle.IndexOf(" upd", StringComparison.OrdinalIgnoreCase)
                If (indexupd = -1) Then
                    Return False
                End If
                ' The five characters after the marker, once trimmed, must convert with CInt.
                ' Fewer than five remaining characters, or non-numeric text, throws, and the Catch
                ' turns that into False.
                upd = CInt(cdTitle.Substring(indexupd + 4, 5).Trim)
                ' Zero or a negative number is not accepted as an update suffix.
                If (upd > 0) Then
                    cdTitle = cdTitle.Substring(0, indexupd - 1).Trim
                    ' Only the shortened title changes; frameLicense is passed on unchanged.
                    Return md5.VerifyMd5Hash(cdTitle, frameLicense)
                End If
                Return False
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
    End Class
End Namespace
