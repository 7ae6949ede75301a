' Part of SsfProducts2 that turns the parameter lists parsed from a product's SSF data into
' settings for the product being set up. GetListStartAppOn builds StartAppOnItem objects from
' numbered keys such as SetupFile_1 and SetupFile_2. The Ini*Section subs read from
' _activeProductData and write to _activeProduct, so both fields must be set before they run.
' IniSeconSection also collects security XML entries with their terms and placeholders. Every
' method here catches exceptions and logs them instead of passing them on.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles

Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions

#Region " Fields "
#End Region

#Region " Methods "

        ''' <summary>
        ''' This function returns a list of StartAppOn-Items to install
        ''' </summary>
        ''' <param name="listStartAppOn">The list of StartAppOn parameters</param>
        ''' <returns>The list of StartAppOn-Items; an empty list if an error occurred</returns>
        Public Function GetListStartAppOn(ByVal listStartAppOn As List(Of String)) As List(Of StartAppOnItem)
            ' Item numbers start at 1, and the loop stops at the first missing or empty
            ' SetupFile_i, so a gap ends the list: SetupFile_1 and SetupFile_3 give only one item.
            Dim i As Integer = 1
            Dim currentValue As String = String.Empty
            Dim sItem As StartAppOnItem
            Dim k As Integer = 0
            Dim saveExeValue As String = String.Empty
            ' Used only to resolve each SaveExe path against the bundle's Setups.ini.
            Dim checkFileExists As New SystemClasses.FileDisk()
            Dim listStartAppOnItem As New List(Of StartAppOnItem)

            Try
                Do
                    ' An empty default stands for a missing key, so a key with an empty value also
                    ' ends the list.
                    currentValue = GetParameterValueInList("SetupFile_" & i, listStartAppOn, "")
                    If Not String.IsNullOrEmpty(currentValue) Then
                        sItem = New StartAppOnItem()
                        sItem.SetupFile = currentValue
                        sItem.SetupFileParameters = GetParameterValueInList("SetupFileParameters_" & i, listStartAppOn, "")
                        ' CBool accepts Boolean words and numeric text; any other text throws, and
                        ' the catch then discards every item read so far.
                        sItem.SetupFileHideWindow = CBool(GetParameterValueInList("SetupFileHideWindow_" & i, listStartAppOn, "False"))
                        ' The words are matched in any case. Unknown text gives InstallType.All.
                        Select Case GetParameterValueInList("InstallType_" & i, listStartAppOn, CStr(CInt(Tools.RsEnums.InstallType.All))).ToLowerInvariant
                            ' Each case accepts either a word or a digit, so the key can be
                            ' written either way.
                            Case "all", "-1"
                                sItem.InstallType = Tools.RsEnums.InstallType.All
                            Case "onlyinst", "0"
                                sItem.InstallType = Tools.RsEnums.InstallType.OnlyInst
                            Case "onlyupdate", "1"
                                sItem.InstallType = Tools.RsEnums.InstallType.OnlyUpdate
                            Case "onlyuninstall", "2"
                                sItem.InstallType = Tools.RsEnums.InstallType.OnlyUninstall
                            Case Else
                                sItem.InstallType = Tools.RsEnums.InstallType.All
                        End Select

                        ' Placeholders are resolved for DelExe, SaveExeTo and RegistryKey, while
                        ' DelAutoStartLink and DelRegistryValue are stored as written.
                        sItem.DelExe = StaticClasses.Placeholder2.CheckForPlaceholder(GetParameterValueInList("DelExe_" & i, listStartAppOn, ""), False)
                        sItem.DelAutoStartLink = GetParameterValueInList("DelAutoStartLink_" & i, listStartAppOn, "")
                        sItem.DelRegistryValue = GetParameterValueInList("DelRegistryValue_" & i, listStartAppOn, "")
                        sItem.SaveExeNeedIniFile = CBool(GetParameterValueInList("SaveExeNeedIniFile_" & i, listStartAppOn, "False"))
                        ' The SaveExe counter restarts for each item; SaveExe_2_1 and SaveExe_2_2
                        ' add two entries to item 2, and reading stops at the first empty one.
                        k = 1
                        Do
                            saveExeValue = GetParameterValueInList("SaveExe_" & i & "_" & k, listStartAppOn, "")
                            If Not String.IsNullOrEmpty(saveExeValue) Then
                                ' Each path is checked against the Setups.ini in the bundle path,
                                ' so _setupsIni and its bundle data must already be set when this
                                ' is called.
                                sItem.SaveExe.Add(checkFileExists.CheckSetupFilePath(saveExeValue, Path.Combine(_setupsIni.Params.Bundle.BundlePath, "Setups.ini")))
                                k += 1
                            End If
                        Loop While saveExeValue <> String.Empty
                        sItem.SaveExeLinkToAutoStart = GetParameterValueInList("SaveExeLinkToAutoStart_" & i, listStartAppOn, "")
                        ' Placeholders are replaced first, and the resulting path is then
                        ' normalized.
                        sItem.SaveExeTo = SystemClasses.FileDisk.NormalizePath(StaticClasses.Placeholder2.CheckForPlaceholder(GetParameterValueInList("SaveExeTo_" & i, listStartAppOn, ""), False))
                        sItem.RegistryKey = StaticClasses.Placeholder2.CheckForPlaceholder(GetParameterValueInList("RegistryKey_" & i, listStartAppOn, ""), False)
                        listStartAppOnItem.Add(sItem)
                    End If
                    ' The counter also advances after the last item, which is harmless because the
                    ' loop condition already sees the empty value.
                    i += 1
                Loop While Not String.IsNullOrEmpty(currentValue)


                ' A normal run returns the gathered items here.
                Return listStartAppOnItem

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
            ' Reached only after an exception, so a failing entry yields an empty list, the same
            ' result as having no SetupFile_1.
            Return New List(Of StartAppOnItem)
        End Function

        ''' <summary>
        ''' Copies the three SQL settings only when the product data has a Sql section; otherwise
        ''' _activeProduct.Sql keeps the values it already had.
        ''' </summary>
        Private Sub IniSQLSection()
            Try
                If _activeProductData.Sql IsNot Nothing Then
                    _activeProduct.Sql.DefaultInstanceName = _activeProductData.Sql.DefaultInstanceName
                    _activeProduct.Sql.ProductName = _activeProductData.Sql.ProductName
                    _activeProduct.Sql.ShowSQLDialog = _activeProductData.Sql.ShowSQLDialog
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies the Simco message setting only when the product data contains a Simco section.
        ''' </summary>
        Private Sub IniSimcoSection()
            Try
                If _activeProductData.Simco IsNot Nothing Then
                    _activeProduct.Simco.MsgAgentServiceDown = _activeProductData.Simco.MsgAgentServiceDown
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies the already-installed path check only when a SilentInstall section exists.
        ''' </summary>
        Private Sub IniSilentInstallSection()
            Try
                If _activeProductData.SilentInstall IsNot Nothing Then
                    _activeProduct.SilentInstall.ChkAlreadyInstPath = _activeProductData.SilentInstall.ChkAlreadyInstPath
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the Secon section: first the Handling mode, then each XML_n entry with its
        ''' XMLTerm_n_m and XMLPlaceHolder_n_m values, and finally runs the term check over the
        ''' collected entries.
        ''' </summary>
        Private Sub IniSeconSection()

            Dim handlingValue As String = String.Empty
            Dim xmlFull As String = String.Empty
            Dim xmlSplitted() As String
            Dim currentValue As String = String.Empty
            Dim xmlNo As Integer = 1
            Dim termNo As Integer = 1
            Dim plhNo As Integer = 1

            Try
                Dim seconItem As SsfProductParams.SeconSecurityXML
                If StaticClasses.CommonFunction.IsInDebugMode AndAlso _activeProduct.Unit.SsfCode = "WINCCRUNTIME" Then
                    ' Special for debugging
                    Dim debugMessage As String = ""
                    StaticClasses.CommonFunction.PrintLog(debugMessage, True)
                End If

                If _activeProductData.Secon IsNot Nothing Then
                    ' A missing Handling key yields an empty string, which maps to NoParameter, as
                    ' does any unknown text.
                    handlingValue = GetParameterValueInList("Handling", _activeProductData.Secon.ListSecon, "")
                    Select Case handlingValue.ToLowerInvariant()
                        Case String.Empty, "-1"
                            _activeProduct.Secon.Handling = IniFiles.SetupsIni2.SeconHandling.NoParameter
                        Case "none", "0"
                            _activeProduct.Secon.Handling = IniFiles.SetupsIni2.SeconHandling.None
                        Case "onlyrs", "1"
                            _activeProduct.Secon.Handling = IniFiles.SetupsIni2.SeconHandling.Rahmensetup
                        Case "onlyproduct", "2"
                            _activeProduct.Secon.Handling = IniFiles.SetupsIni2.SeconHandling.ProductSetup
                        Case "productshowxml", "3"
                            _activeProduct.Secon.Handling = IniFiles.SetupsIni2.SeconHandling.ProductShowXML
                        Case Else
                            _activeProduct.Secon.Handling = IniFiles.SetupsIni2.SeconHandling.NoParameter
                    End Select

                    ' XML_n entries are read from 1 until the first missing one.
                    Do
                        xmlFull = GetParameterValueInList("XML_" & xmlNo, _activeProductData.Secon.ListSecon, "")
                        If Not String.IsNullOrEmpty(xmlFull) Then
                            seconItem = New SsfProductParams.SeconSecurityXML()
                            seconItem.XMLUnmodified = xmlFull
                            'Split Path and -[RS] | -[PS]
                            xmlSplitted = xmlFull.Split(New String() {"]-["}, StringSplitOptions.None)
                            ' Only exactly one separator counts as a path and mode pair; no
                            ' separator, or more than one, falls to the branch that treats the
                            ' whole text as the path.
                            If xmlSplitted.Length = 2 Then
                                ' Paths are taken relative to the folder of the product data file.
                                ' A leading backslash is dropped because Path.Combine returns a
                                ' rooted second part on its own and would discard that folder.
                                If xmlSplitted(0).StartsWith("\") Then
                                    ' Leading backslash is removed
                                    seconItem.XmlFullpath = Path.Combine(Path.GetDirectoryName(_activeProductData.FullPath), xmlSplitted(0).Substring(1))
                                    seconItem.XML = Path.Combine(Path.GetDirectoryName(_activeProductData.FullPath), xmlSplitted(0).Substring(1))
                                Else
                                    seconItem.XML = Path.Combine(Path.GetDirectoryName(_activeProductData.FullPath), xmlSplitted(0))
                                    seconItem.XmlFullpath = Path.Combine(Path.GetDirectoryName(_activeProductData.FullPath), xmlSplitted(0))
                                End If

                                ' Matching ignores case, and any mode other than rs, including ps,
                                ' gives PS.
                                If xmlSplitted(1).ToLowerInvariant() = "rs" Then
                                    seconItem.XMLHandling = SsfProductParams.SeconSecurityXML.XMLHandlingStatus.RS
                                ElseIf xmlSplitted(1).ToLowerInvariant() = "ps" Then
                                    seconItem.XMLHandling = SsfProductParams.SeconSecurityXML.XMLHandlingStatus.PS
                                Else
                                    seconItem.XMLHandling = SsfProductParams.SeconSecurityXML.XMLHandlingStatus.PS
                                End If
                            Else
                                'No Path but terms
                                seconItem.XML = Path.Combine(Path.GetDirectoryName(_activeProductData.FullPath), If(xmlFull.StartsWith("\"), xmlFull.Substring(1), xmlFull))
                                ' Without a mode part, the whole text is used as the path and
                                ' handling defaults to PS.
                                seconItem.XmlFullpath = seconItem.XML
                                seconItem.XMLHandling = SsfProductParams.SeconSecurityXML.XMLHandlingStatus.PS
                            End If

                            ' Skip nonexistent xml-files
                            If (File.Exists(seconItem.XmlFullpath)) Then

                                ' Terms for this entry are read as XMLTerm_n_1, XMLTerm_n_2 and so
                                ' on, until the first empty value.
                                termNo = 1
                                Do
                                    currentValue = GetParameterValueInList("XMLTerm_" & xmlNo & "_" & termNo, _activeProductData.Secon.ListSecon, "")
                                    If Not String.IsNullOrEmpty(currentValue) Then
                                        seconItem.ListXMLTerms.Add(currentValue)
                                    Else
                                        Exit Do
                                    End If
                                    termNo += 1
                                Loop

                                ' Placeholders are read the same way, from XMLPlaceHolder_n_1
                                ' onward.
                                plhNo = 1
                                Do
                                    currentValue = GetParameterValueInList("XMLPlaceHolder_" & xmlNo & "_" & plhNo, _activeProductData.Secon.ListSecon, "")
                                    If Not String.IsNullOrEmpty(currentValue) Then
                                        seconItem.ListXMLPlaceholder.Add(currentValue)
                                    Else
                                        Exit Do
                                    End If
                                    plhNo += 1
                                Loop

                                ' Entries are keyed by their XML number, so keys follow the file's
                                ' numbering even when some files are skipped: if XML_1's file is
                                ' absent and XML_2's exists, the only key is 2.
                                _activeProduct.Secon.ListSecurityXML.Add(xmlNo, seconItem)
                            End If
                        Else
                            ' The first missing XML_n ends the whole section.
                            Exit Do
                        End If
                        xmlNo += 1
                    Loop

                    ' The term check runs only when at least one XML file was found.
                    If _activeProduct.Secon.ListSecurityXML.Count > 0 Then
                        _activeProduct.AllSeconXmlCheckTerms()
                    End If
                End If
            Catch ex As Exception
                ' An exception stops the section part way; any entries and the Handling value
                ' already set stay on _activeProduct.
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies the AutSwName setting only when the product data has a Registry section.
        ''' </summary>
        Private Sub IniRegistrySection()
            Try
                If _activeProductData.Registry IsNot Nothing Then
                    _activeProduct.Registry.AutSwName = _activeProductData.Registry.AutSwName
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class
End Namespace
