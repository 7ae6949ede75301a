' Reads the numbered start-application entries of one section of an ini file into StartAppOnItem
' objects and appends them to a collection supplied by the caller. Add walks SetupFile1,
' SetupFile2 and so on until a key is missing or empty. For each index it reads the parameters,
' install type, delete targets, registry data and a nested numbered list of SaveExe files,
' replacing placeholders and resolving paths along the way. An exception is logged and ends the
' scan, and items already appended stay in the collection.
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace ParameterFiles
    Friend NotInheritable Class StartAppOnStartAndEnd
        ''' <summary>
        ''' add items of StartAppOn section to the list
        ''' </summary>
        ''' <param name="listStartAppOnItem">the list to add the items</param>
        ''' <param name="iniFile">the ini file to read from</param>
        ''' <param name="sectionName">the section name to read from</param>
        ''' <param name="setupsIniPath">path of the setups.ini file</param>
        Public Sub Add(ByVal listStartAppOnItem As ICollection(Of StartAppOnItem), _
                       ByVal iniFile As IniFile, _
                       ByVal sectionName As String, _
                       ByVal setupsIniPath As String)

            ' Entry indices start at 1, and the first missing SetupFile{index} ends the scan, so
            ' later entries after a gap are ignored.
            Dim intCounterEntries As Integer = 1
            Dim strKey As String = String.Empty
            Dim strValueSetupFile As String = String.Empty

            Dim curStartAppOnItem As StartAppOnItem
            Dim intSaveExeCounter As Integer = 0
            Dim strSaveExeValue As String = String.Empty
            ' A single FileDisk instance resolves every SaveExe path of all entries against the
            ' setups.ini path.
            Dim curFilesAndPath As New FileDisk
            Try
                ' All following reads use this section, so the same routine serves whichever
                ' StartAppOn section the caller names.
                iniFile.SectionName = sectionName

                Do
                    strKey = "SetupFile" & intCounterEntries
                    strValueSetupFile = iniFile.GetString(strKey, String.Empty, False)
                    If Not String.IsNullOrEmpty(strValueSetupFile) Then
                        curStartAppOnItem = New StartAppOnItem
                        curStartAppOnItem.SetupFile = strValueSetupFile
                        curStartAppOnItem.SetupFileParameters = iniFile.GetString("SetupFileParameters" & intCounterEntries, _
                                                                                  String.Empty, False)
                        ' Enum.Parse accepts a member name or a number; any other text throws,
                        ' which the Catch logs, ending the whole scan and dropping this entry.
                        curStartAppOnItem.InstallType = CType([Enum].Parse(GetType(RsEnums.InstallType), _
                                                                           iniFile.GetString("InstallType" & intCounterEntries, _
                                                                                             -1, False)), _
                                                                                             RsEnums.InstallType)
                        ' DelExe and later SaveExeTo and RegistryValue go through placeholder
                        ' replacement, while DelLinkAutoStart and DelRegistryValue are stored
                        ' exactly as read.
                        curStartAppOnItem.DelExe = Placeholder2.CheckForPlaceholder(iniFile.GetString("DelExe_" & intCounterEntries, _
                                                                                                String.Empty, False))
                        curStartAppOnItem.DelAutoStartLink = iniFile.GetString("DelLinkAutoStart_" & intCounterEntries, _
                                                                String.Empty, False)
                        curStartAppOnItem.DelRegistryValue = iniFile.GetString("DelRegistryValue_" & intCounterEntries, _
                                                               String.Empty, False)
                        curStartAppOnItem.SaveExeNeedIniFile = iniFile.GetBoolean("SaveExeNeedIniFile_" & intCounterEntries, False)
                        intSaveExeCounter = 1
                        ' Reads SaveExe_{index}_1, SaveExe_{index}_2 and so on until a value is
                        ' empty, resolving each against setupsIniPath; e.g. SaveExe_2_1 and
                        ' SaveExe_2_2 give two paths for entry 2.
                        Do
                            strSaveExeValue = iniFile.GetString("SaveExe_" & intCounterEntries & "_" & intSaveExeCounter, _
                                                           String.Empty, False)
                            If Not String.IsNullOrEmpty(strSaveExeValue) Then
                                curStartAppOnItem.SaveExe.Add(curFilesAndPath.CheckSetupFilePath(strSaveExeValue, setupsIniPath))
                                intSaveExeCounter += 1
                            End If
                        Loop While strSaveExeValue <> String.Empty
                        curStartAppOnItem.SaveExeLinkToAutoStart = iniFile.GetString("SaveExeLinkToAutoStart_" & intCounterEntries, _
                                                               String.Empty, False)
                        ' Placeholders are replaced first so that the path being normalised is the
                        ' expanded one.
                        curStartAppOnItem.SaveExeTo = FileDisk.NormalizePath(Placeholder2.CheckForPlaceholder(iniFile.GetString("SaveExeTo_" & intCounterEntries, _
                                                                              String.Empty, False)))
                        curStartAppOnItem.RegistryKey = iniFile.GetString("RegistryKey_" & intCounterEntries, _
                                                                       String.Empty, False)
                        curStartAppOnItem.RegistryValueName = iniFile.GetString("RegistryValueName_" & intCounterEntries, _
                                                               String.Empty, False)
                        ' The raw text is always kept, while RegistryValue is filled with the
                        ' placeholder-replaced text only when a value exists.
                        curStartAppOnItem.RegistryValueUnmodified = iniFile.GetString("RegistryValue_" & intCounterEntries, _
                                                               String.Empty, False)
                        If (Not String.IsNullOrEmpty(curStartAppOnItem.RegistryValueUnmodified)) Then
                            curStartAppOnItem.RegistryValue = Placeholder2.CheckForPlaceholder(curStartAppOnItem.RegistryValueUnmodified)
                        End If

                        ' The item is appended only after all its keys were read, so an exception
                        ' partway through an entry leaves that entry out.
                        listStartAppOnItem.Add(curStartAppOnItem)
                    End If

                    intCounterEntries += 1
                Loop While Not String.IsNullOrEmpty(strValueSetupFile)
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex)
            End Try
        End Sub
    End Class
End Namespace
