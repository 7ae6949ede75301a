' Converts settings from an older INI layout into a newer one. ReadStartAppOn and ReadOSSettings
' read keys from a source IniFile2 and add renamed, reformatted keys to a target section, while
' GetLanguages and GetParameterValueInList turn short codes and name=value entries into plain
' values. CheckForPlaceholder rewrites old placeholder tokens, bracketed or percent-delimited,
' into new bracketed names: two regex passes hand each match to MatchEval, which looks the token
' up in three dictionaries keyed by the same enum. CheckForPlaceholder and MatchEval share the
' instance fields _original and _placeholder as working storage, so calls on one instance must not
' overlap. Each public member catches its own exceptions and logs them through
' CommonFunction.PrintLogError, so a failure yields an empty string or a partly filled section
' instead of an exception.
Imports System.Text.RegularExpressions
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Converter
''' <summary>
''' Helper functions for the conversion
''' </summary>
Public Class ConvertFunctions
    ''' <summary>
    ''' Working copy of the string CheckForPlaceholder is converting; it is overwritten on every
    ''' call and holds the result after each regex pass.
    ''' </summary>
    Private _original As String = String.Empty
    ''' <summary>
    ''' Upper-cased group 1 of the current match, set by MatchEval; MatchEval's catch block returns
    ''' it and includes it in the log message.
    ''' </summary>
    Private _placeholder As String = String.Empty
    ''' <summary>
    ''' Built once per instance and bound to this instance's MatchEval, so both regex passes in
    ''' CheckForPlaceholder send every match through the same lookup.
    ''' </summary>
    Private ReadOnly _myEvaluator As New MatchEvaluator(AddressOf MatchEval)

   
    ''' <summary>
    ''' Keys shared by the three placeholder dictionaries; each member names one placeholder, and
    ''' its old bracketed, old percent and new spellings are found by looking up the same member in
    ''' the matching dictionary.
    ''' </summary>
    Public Enum PlaceHolderValues
        AppTitleShort
        AppSsfSourcePath
        CdUpdate
        CommonAppData
        CommonFiles
        IeMinimumCondition
        InstallDir
        ProgramFilesFolder
        ProgramPath
        QuotationMark
        RaSetupFolder
        RaSourceFolder
        RecordFilePath
        S7Bin
        SetupDiscId
        SharedPath
        SharedRoot
        SsfDescription
        SsfInstallDir
        SsfOpfile
        SsfOpFileOld
        SystemFolder
        SystemRoot
        TempFolder
        VersionString
        WindowsFolder
        ProductBuild
        AutInstlog
        MediaName
        FileName
        ProductCodeDefaultPath
    End Enum

    ''' <summary>
    ''' New spellings that MatchEval returns. ProgramFilesFolder and ProgramPath share one new name,
    ''' and QuotationMark maps to a literal double-quote character rather than a token. Several
    ''' entries keep the old name (S7BIN, SHAREDPATH, WINDOWSFOLDER, OPFILE, OPFILEOLD, MEDIANAME,
    ''' FILENAME, APPTITLESHORT), so for those the conversion only normalises case and drops a
    ''' following backslash.
    ''' </summary>
    Private Shared ReadOnly ListPlaceHolderNew As Dictionary(Of PlaceHolderValues, String) = _
       New Dictionary(Of PlaceHolderValues, String) _
       From {
             {PlaceHolderValues.AppTitleShort, "[APPTITLESHORT]"},
             {PlaceHolderValues.AppSsfSourcePath, "[SSFFOLDER]"},
             {PlaceHolderValues.CdUpdate, "[DISCNAME]"},
             {PlaceHolderValues.CommonAppData, "[PROGRAMDATAFOLDER]"},
             {PlaceHolderValues.CommonFiles, "[COMMONFILESFOLDER32BIT]"},
             {PlaceHolderValues.IeMinimumCondition, "[IEMINVERSIONTEXT]"},
             {PlaceHolderValues.InstallDir, "[INSTALLFOLDER]"},
             {PlaceHolderValues.ProgramFilesFolder, "[PROGRAMFILESFOLDER32BIT]"},
             {PlaceHolderValues.ProgramPath, "[PROGRAMFILESFOLDER32BIT]"},
             {PlaceHolderValues.QuotationMark, """"},
             {PlaceHolderValues.RaSetupFolder, "[RSEXEFOLDER]"},
             {PlaceHolderValues.RaSourceFolder, "[BUNDLEFOLDER]"},
             {PlaceHolderValues.RecordFilePath, "[RECORDFILEFOLDER]"},
             {PlaceHolderValues.S7Bin, "[S7BIN]"},
             {PlaceHolderValues.SetupDiscId, "[MEDIAID]"},
             {PlaceHolderValues.SharedPath, "[SHAREDPATH]"},
             {PlaceHolderValues.SharedRoot, "[SHAREDRIVE]"},
             {PlaceHolderValues.SsfDescription, "[SSFTITLE]"},
             {PlaceHolderValues.SsfInstallDir, "[ALREADYINSTALLEDFOLDER]"},
             {PlaceHolderValues.SsfOpfile, "[OPFILE]"},
             {PlaceHolderValues.SsfOpFileOld, "[OPFILEOLD]"},
             {PlaceHolderValues.SystemFolder, "[SYSTEMFOLDER32BIT]"},
             {PlaceHolderValues.SystemRoot, "[SYSTEMDRIVE]"},
             {PlaceHolderValues.TempFolder, "[USERTEMPFOLDER]"},
             {PlaceHolderValues.VersionString, "[INSTALLEDVERSIONSTRING]"},
             {PlaceHolderValues.WindowsFolder, "[WINDOWSFOLDER]"},
             {PlaceHolderValues.ProductBuild, "[RELEASE]"},
             {PlaceHolderValues.AutInstlog, "[RSLOGFOLDER]"},
             {PlaceHolderValues.MediaName, "[MEDIANAME]"},
             {PlaceHolderValues.FileName, "[FILENAME]"},
             {PlaceHolderValues.ProductCodeDefaultPath, "[DEFAULTPATH="}
             }

    ''' <summary>
    ''' Old bracketed spellings, read by the Case labels in MatchEval; an entry added here is only
    ''' converted once it also has a Case arm there.
    ''' </summary>
    Private Shared ReadOnly ListPlaceHolder As Dictionary(Of PlaceHolderValues, String) = _
        New Dictionary(Of PlaceHolderValues, String) _
        From {
              {PlaceHolderValues.AppTitleShort, "[APPTITLESHORT]"},
              {PlaceHolderValues.AppSsfSourcePath, "[APPSSFSOURCEPATH]"},
              {PlaceHolderValues.CdUpdate, "[CD_]"},
              {PlaceHolderValues.CommonAppData, "[COMMONAPPDATA]"},
              {PlaceHolderValues.CommonFiles, "[COMMONFILES]"},
              {PlaceHolderValues.IeMinimumCondition, "[IEMINIMUMCONDITION]"},
              {PlaceHolderValues.InstallDir, "[INSTALLDIR]"},
              {PlaceHolderValues.ProgramFilesFolder, "[PROGRAMFILESFOLDER]"},
              {PlaceHolderValues.ProgramPath, "[PROGRAMPATH]"},
              {PlaceHolderValues.QuotationMark, "[QM]"},
              {PlaceHolderValues.RaSetupFolder, "[RASETUPFOLDER]"},
              {PlaceHolderValues.RaSourceFolder, "[RASOURCEFOLDER]"},
              {PlaceHolderValues.RecordFilePath, "[RECORDFILEPATH]"},
              {PlaceHolderValues.S7Bin, "[S7BIN]"},
              {PlaceHolderValues.SetupDiscId, "[SETUPSDISCID]"},
              {PlaceHolderValues.SharedPath, "[SHAREDPATH]"},
              {PlaceHolderValues.SharedRoot, "[SHAREDROOT]"},
              {PlaceHolderValues.SsfDescription, "[SSFDESCRIPTION]"},
              {PlaceHolderValues.SsfInstallDir, "[SSFINSTALLDIR]"},
              {PlaceHolderValues.SsfOpfile, "[OPFILE]"},
              {PlaceHolderValues.SsfOpFileOld, "[OPFILEOLD]"},
              {PlaceHolderValues.SystemFolder, "[SYSTEMFOLDER]"},
              {PlaceHolderValues.SystemRoot, "[SYSTEMROOT]"},
              {PlaceHolderValues.TempFolder, "[TEMPFOLDER]"},
              {PlaceHolderValues.VersionString, "[VERSIONSTRING]"},
              {PlaceHolderValues.WindowsFolder, "[WINDOWSFOLDER]"},
              {PlaceHolderValues.ProductBuild, "[BUILD]"},
              {PlaceHolderValues.AutInstlog, "[AUTINSTLOG]"},
              {PlaceHolderValues.MediaName, "[MEDIANAME]"},
              {PlaceHolderValues.FileName, "[FILENAME]"},
              {PlaceHolderValues.ProductCodeDefaultPath, "[DEFAULTPATH="}
              }
    ''' <summary>
    ''' Old percent spellings, the same names as the bracketed list with % delimiters. MatchEval
    ''' maps them to the same new bracketed names, so "%TEMPFOLDER%" and "[TEMPFOLDER]" both become
    ''' "[USERTEMPFOLDER]". The DEFAULTPATH entry has no closing % and is not read by MatchEval.
    ''' </summary>
    Private Shared ReadOnly ListPlaceHolderPercent As Dictionary(Of PlaceHolderValues, String) = _
    New Dictionary(Of PlaceHolderValues, String) _
    From {
          {PlaceHolderValues.AppTitleShort, "%APPTITLESHORT%"},
          {PlaceHolderValues.AppSsfSourcePath, "%APPSSFSOURCEPATH%"},
          {PlaceHolderValues.CdUpdate, "%CD_%"},
          {PlaceHolderValues.CommonAppData, "%COMMONAPPDATA%"},
          {PlaceHolderValues.CommonFiles, "%COMMONFILES%"},
          {PlaceHolderValues.IeMinimumCondition, "%IEMINIMUMCONDITION%"},
          {PlaceHolderValues.InstallDir, "%INSTALLDIR%"},
          {PlaceHolderValues.ProgramFilesFolder, "%PROGRAMFILESFOLDER%"},
          {PlaceHolderValues.ProgramPath, "%PROGRAMPATH%"},
          {PlaceHolderValues.QuotationMark, "%QM%"},
          {PlaceHolderValues.RaSetupFolder, "%RASETUPFOLDER%"},
          {PlaceHolderValues.RaSourceFolder, "%RASOURCEFOLDER%"},
          {PlaceHolderValues.RecordFilePath, "%RECORDFILEPATH%"},
          {PlaceHolderValues.S7Bin, "%S7BIN%"},
          {PlaceHolderValues.SetupDiscId, "%SETUPSDISCID%"},
          {PlaceHolderValues.SharedPath, "%SHAREDPATH%"},
          {PlaceHolderValues.SharedRoot, "%SHAREDROOT%"},
          {PlaceHolderValues.SsfDescription, "%SSFDESCRIPTION%"},
          {PlaceHolderValues.SsfInstallDir, "%SSFINSTALLDIR%"},
          {PlaceHolderValues.SsfOpfile, "%OPFILE%"},
          {PlaceHolderValues.SsfOpFileOld, "%OPFILEOLD%"},
          {PlaceHolderValues.SystemFolder, "%SYSTEMFOLDER%"},
          {PlaceHolderValues.SystemRoot, "%SYSTEMROOT%"},
          {PlaceHolderValues.TempFolder, "%TEMPFOLDER%"},
          {PlaceHolderValues.VersionString, "%VERSIONSTRING%"},
          {PlaceHolderValues.WindowsFolder, "%WINDOWSFOLDER%"},
          {PlaceHolderValues.ProductBuild, "%BUILD%"},
          {PlaceHolderValues.AutInstlog, "%AUTINSTLOG%"},
          {PlaceHolderValues.MediaName, "%MEDIANAME%"},
          {PlaceHolderValues.FileName, "%FILENAME%"},
          {PlaceHolderValues.ProductCodeDefaultPath, "%DEFAULTPATH="}
          }

    ''' <summary>
    ''' Group 1 is a bracketed token of word characters and group 2 is an optional backslash right
    ''' after it. For a mapped token MatchEval returns a replacement for group 1 only, so that backslash is dropped:
    ''' "[INSTALLDIR]\bin" becomes "[INSTALLFOLDER]bin".
    ''' </summary>
    Private Shared ReadOnly Regex As New Regex("(\[[\w0-9]+])(\\?)")
    ''' <summary>
    ''' Same grouping as Regex but for percent-delimited tokens: "%INSTALLDIR%\bin" becomes
    ''' "[INSTALLFOLDER]bin", so a percent token always comes out in bracketed form.
    ''' </summary>
    Private Shared ReadOnly RegexPercent As New Regex("(\%[\w0-9]+%)(\\?)")

#Region "ReadStartAppOn"
    ''' <summary>
    ''' Class to read the StartAppOn and transfer the data
    ''' </summary>
    ''' <param name="_readIni"></param>
    ''' <param name="sectionItem"></param>
    ''' <param name="oldName"></param>
    ''' <remarks></remarks>
    Public Sub ReadStartAppOn(_readIni As IniFile2, _
                              sectionItem As IniFile2.IniSection, _
                              oldName As String)
        ' One Try covers every group below. An exception in any group is logged and stops the
        ' remaining groups, while keys already added to sectionItem stay.
        Try
            Dim i As Integer = 1
            Dim x As Integer = 1
            Dim keyValue As String
            ' Start of the code for the DelExe
            Do
                ' Numbered keys are read from index 1 upward, and the loop ends at the first index
                ' whose value is missing or empty. With DelExe_1 and DelExe_3 present but no
                ' DelExe_2, only DelExe_1 is copied. The other numbered groups below follow the
                ' same rule.
                keyValue = _readIni.GetKeyValue(oldName, "DelExe_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    ' Only DelExe, SaveExeTo, SetupFile and SetupFileParameters values go through
                    ' CheckForPlaceholder, so old tokens in their paths are rewritten; the other
                    ' groups are copied as read.
                    sectionItem.AddKey("DelExe_" & i).Value = CheckForPlaceholder(keyValue)
                End If
                i += 1
            Loop
            ' End of the code for the DelExe

            ' Start of the code for the DelLinkAutoStart
            i = 1
            Do
                ' The old key name DelLinkAutoStart_ is written under the new name
                ' DelAutoStartLink_ with the same index.
                keyValue = _readIni.GetKeyValue(oldName, "DelLinkAutoStart_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    sectionItem.AddKey("DelAutoStartLink_" & i, "", True, False).Value = keyValue
                End If
                i += 1
            Loop
            ' End of the code for the DelLinkAutoStart
            ' Start of the code for the DelRegistryValue
            i = 1
            Do
                keyValue = _readIni.GetKeyValue(oldName, "DelRegistryValue_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    sectionItem.AddKey("DelRegistryValue_" & i, "", True, False).Value = keyValue
                End If
                i += 1
            Loop
            ' End of the code for the DelRegistryValue
            ' Start of the code for the RegistryKey, RegistryValueName and RegistryValue
            i = 1
            Do
                ' A RegistryKey_ index is written only when its RegistryValueName_ and
                ' RegistryValue_ partners are both non-empty; otherwise that index is skipped.
                ' Only a missing RegistryKey_ ends the loop.
                keyValue = _readIni.GetKeyValue(oldName, "RegistryKey_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    Dim regValue As String = _readIni.GetKeyValue(oldName, "RegistryValueName_" & i, "")
                    If Not String.IsNullOrEmpty(regValue) Then
                        Dim regValueTo As String = _readIni.GetKeyValue(oldName, "RegistryValue_" & i, "")
                        If Not String.IsNullOrEmpty(regValueTo) Then
                            ' The three old keys merge into one value: key "HKLM\Software\X", name
                            ' "Ver" and value "1" give "HKLM\Software\X\Ver]-[1]-[32Bit".
                            ' Path.Combine adds the backslash only when the key lacks a trailing
                            ' separator, and returns the name alone if the name is rooted. The
                            ' bitness is always written as 32Bit.
                            sectionItem.AddKey("RegistryKey_" & i, "(Optional) Valid:{Registrykey with value name]-[Value]-[32bit or 64Bit}. Old name: RegistryKey_, RegistryValueName_ and RegistryValue_").Value = System.IO.Path.Combine(keyValue, regValue) & "]-[" & regValueTo & "]-[32Bit"
                        End If

                    End If

                End If
                ' Incremented outside the inner checks, so a skipped index does not stall the
                ' loop.
                i += 1
            Loop

            ' End of the code for the RegistryKey, RegistryValueName and RegistryValue

            i = 1
            ' Start of the code for the SaveExeTo
            Do
                keyValue = _readIni.GetKeyValue(oldName, "SaveExeTo_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    sectionItem.AddKey("SaveExeTo_" & i).Value = CheckForPlaceholder(keyValue)
                End If
                i += 1
            Loop
            ' End of the code for the SaveExeTo

            ' Start of the code for the SaveExe
            If _readIni.Sections.ContainsKey(oldName) Then
                ' SaveExe_ keys are not read by index; every key in the old section is scanned
                ' instead, so gaps in numbering do not stop the copy. The ContainsKey check comes
                ' before GetSection, for a source file without that section.
                For Each sectionKey In _readIni.GetSection(oldName).Keys
                    ' A case-insensitive substring test: "SaveExe_2" and "saveexe_x" match, but
                    ' "SaveExeTo_1", "SaveExeNeedIniFile_1" and "SaveExeLinkToAutoStart_1" do not,
                    ' because the character after "SaveExe" is not an underscore. So those groups
                    ' are not copied twice.
                    If sectionKey.Key.IndexOf("SaveExe_", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        ' The key keeps its old name, and its value is copied without placeholder
                        ' conversion.
                        sectionItem.AddKey(sectionKey.Key, "", True, False).Value = _readIni.GetKeyValue(oldName, sectionKey.Key)
                    End If
                Next
            End If
            ' End of the code for the SaveExe
            ' Start of the code for the SaveExeNeedIniFile
            i = 1
            Do
                keyValue = _readIni.GetKeyValue(oldName, "SaveExeNeedIniFile_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    sectionItem.AddKey("SaveExeNeedIniFile_" & i).Value = keyValue
                End If
                i += 1
            Loop

            ' End of the code for the SaveExeNeedIniFile
            ' Start of the code for the SaveExeLinkToAutoStart
            i = 1
            Do
                keyValue = _readIni.GetKeyValue(oldName, "SaveExeLinkToAutoStart_" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    sectionItem.AddKey("SaveExeLinkToAutoStart_" & i, "", True, False).Value = keyValue
                End If
                i += 1
            Loop

            ' End of the code for the SaveExeLinkToAutoStart
            ' Start of the code for the SetupFile + SetupFileParameters
            i = 1
            Do
                ' Old SetupFile and SetupFileParameters keys have no underscore before the index
                ' ("SetupFile1"), while the new keys do ("SetupFile_1").
                keyValue = _readIni.GetKeyValue(oldName, "SetupFile" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    sectionItem.AddKey("SetupFile_" & i).Value = CheckForPlaceholder(keyValue)
                    ' A parameters key is added for every setup file found. When the old
                    ' parameters value is empty, CheckForPlaceholder returns that empty string and
                    ' the key is written empty.
                    sectionItem.AddKey("SetupFileParameters_" & i, "", True, False) _
                                                     .Value = CheckForPlaceholder( _
                                                              _readIni.GetKeyValue(oldName, "SetupFileParameters" & i, ""))
                End If
                i += 1
            Loop
            ' End of the code for the SetupFile + SetupFileParameters
            ' Start of the code for the InstallType
            i = 1
            Do
                ' As with SetupFile, the old InstallType key has no underscore before its index.
                keyValue = _readIni.GetKeyValue(oldName, "InstallType" & i, "")
                If keyValue = "" Then
                    Exit Do
                Else
                    ' Old numeric codes become names: -1 All, 0 OnlyInst, 1 OnlyUpdate, 2
                    ' OnlyUninstall. Any other value, such as an already-named "OnlyInst" or an
                    ' unknown "5", is written unchanged.
                    Select Case keyValue
                        Case "-1"
                            keyValue = "All"
                        Case "0"
                            keyValue = "OnlyInst"
                        Case "1"
                            keyValue = "OnlyUpdate"
                        Case "2"
                            keyValue = "OnlyUninstall"
                    End Select
                    sectionItem.AddKey("InstallType_" & i, "(Optional) Valid:{All (Default), OnlyInst, OnlyUpdate, OnlyUninstall}.", True, False).Value = keyValue
                End If
                i += 1
            Loop
        Catch e As Exception
            ' Logging takes the place of the exception, so the caller gets no sign beyond the log
            ' that the section is incomplete.
            CommonFunction.PrintLogError(e)
        End Try

    End Sub
#End Region

#Region "GetLanguages"
    ''' <summary>
    ''' Method to take both input
    ''' </summary>
    ''' <param name="oldLangChar">take the old language Char</param>
    ''' <param name="languageName">take the language Name</param>
    ''' <example>GetLanguages("JK")</example>
    ''' <returns>It return value : jp;zh-CN</returns>
    ''' <remarks></remarks>
    Public Function GetLanguages(Optional oldLangChar As String = "", Optional languageName As String = "") As String
        ' Both parameters are optional; oldLangChar takes precedence, and languageName is used
        ' only when oldLangChar is empty.
        Dim returnString As String = String.Empty
        Try
            'Scenario for oldLangChar
            If Not String.IsNullOrEmpty(oldLangChar) Then
                ' Each letter of the upper-cased code adds one language plus a separator; unmapped
                ' letters are ignored and repeats are kept. Before trimming, "axb" gives "de;en;"
                ' and "AA" gives "de;de;".
                For Each langChar As Char In oldLangChar.ToUpper()
                    If (langChar = "A") Then returnString = (returnString & "de;")
                    If (langChar = "B") Then returnString = (returnString & "en;")
                    If (langChar = "C") Then returnString = (returnString & "fr;")
                    If (langChar = "D") Then returnString = (returnString & "es;")
                    If (langChar = "E") Then returnString = (returnString & "it;")
                    If (langChar = "J") Then returnString = (returnString & "jp;")
                    If (langChar = "K") Then returnString = (returnString & "zh-CN;")
                    If (langChar = "P") Then returnString = (returnString & "zh-TW;")
                    If (langChar = "Q") Then returnString = (returnString & "ko;")
                Next
                ' Drops the trailing separator, so "jp;zh-CN;" becomes "jp;zh-CN". With no
                ' recognised letter the string stays empty.
                If returnString.Length > 0 Then
                    returnString = returnString.Substring(0, (returnString.Length - 1))
                End If
                ' Returns here even when no letter matched, so a non-empty oldLangChar never falls
                ' through to the languageName lookup.
                Return returnString
            End If
            'Scenario for language name
            If Not String.IsNullOrEmpty(languageName) Then
                ' Full names are matched case-insensitively, so "German" and "GERMAN" both give
                ' "de". An unknown name leaves the Select without a return and ends with an empty
                ' string.
                Dim langName As String = languageName.ToLowerInvariant()
                Select Case langName
                    Case "german"
                        Return "de"
                    Case "english"
                        Return "en"
                    Case "french"
                        Return "fr"
                    Case "italian"
                        Return "it"
                    Case "spanish"
                        Return "es"
                    Case "japanese"
                        Return "jp"
                    Case "chinese"
                        Return "zh-CN"
                    Case "taiwanese"
                        Return "zh-TW"
                    Case "korean"
                        Return "ko"
                End Select
            End If
            ' Nothing matched, so the return string is empty
            returnString = String.Empty
        Catch exe As Exception
            ' Any exception is logged and yields an empty string, the same result as no match.
            CommonFunction.PrintLogError(exe)
            returnString = String.Empty
        End Try
        Return returnString
    End Function

#End Region

#Region "ReadOSSettings"
    ''' <summary>
    ''' Class to read the settings for the OS and transfer the data
    ''' </summary>
    ''' <param name="_readIni"></param>
    ''' <param name="sectionItem"></param>
    ''' <param name="PrefixOS"></param>
    ''' <param name="ReadOS"></param>
    ''' <remarks></remarks>
    Public Sub ReadOSSettings(_readIni As IniFile2, sectionItem As IniFile2.IniSection, PrefixOS As String, ReadOS As String)
        Dim resultValue As String
        Dim returnValue As String = String.Empty
        Try
            ' The flag is read under the old key name ReadOS from the source section whose name
            ' equals the target section's; the new keys use PrefixOS.
            resultValue = _readIni.GetKeyValue(sectionItem.SectionName, ReadOS, "")
            ' Accepts "true" and "false" in any case, plus "1" and "0". Any other or missing value
            ' leaves returnValue empty, and nothing is written.
            If resultValue.ToLower() = "false" Or resultValue = "0" Then
                returnValue = "False"
            ElseIf resultValue.ToLower() = "true" Or resultValue = "1" Then
                returnValue = "True"
            End If
            ' The three list keys are written only together with the flag, and then always, empty
            ' when the source has no value. With ReadOS R and PrefixOS P, old keys R=1 and
            ' RExclude=a;b give P=True, PExcluded=a;b and empty PAllowed and PWarning.
            If Not String.IsNullOrEmpty(returnValue) Then
                ' OS.[Name]=[True,False]
                ' OS.[Name]Excluded=[value]        List of exclude values, separated by comma and/or semicolons
                ' OS.[Name]Allowed=[value]         List of allowed values
                ' OS.[Name]Warning=[value]         List of warning messages for short name values separated by comma and/or semicolons
                sectionItem.AddKey(PrefixOS).Value = returnValue
                ' The source key ends in "Exclude" while the target key ends in "Excluded";
                ' Allowed and Warning keep their names.
                sectionItem.AddKey(PrefixOS & "Excluded", "", True, False).Value = _
               _readIni.GetKeyValue(sectionItem.SectionName, ReadOS & "Exclude", "")
                sectionItem.AddKey(PrefixOS & "Allowed", "", True, False).Value = _
                    _readIni.GetKeyValue(sectionItem.SectionName, ReadOS & "Allowed", "")
                sectionItem.AddKey(PrefixOS & "Warning", "", True, False).Value = _
                    _readIni.GetKeyValue(sectionItem.SectionName, ReadOS & "Warning", "")
            End If
        Catch e As Exception
            CommonFunction.PrintLogError(e)
        End Try

    End Sub
#End Region

#Region "CheckForPlaceholder"

    ''' <summary>
    ''' Convert the old values to new placeholder
    ''' </summary>
    ''' <param name="checkString">value of the code</param>
    ''' <returns>value of the string as output</returns>
    ''' <remarks></remarks>
    Public Function CheckForPlaceholder(checkString As String) As String
        Try
            ' The input is copied to the shared field, and every later step reads and replaces
            ' that field.
            _original = checkString
            If Not String.IsNullOrEmpty(_original) Then
                ' The IndexOf test skips the regex when no bracket is present. This Replace
                ' overload converts at most 520 matches per pass; any matches beyond that stay as
                ' written.
                If _original.IndexOf("[", StringComparison.OrdinalIgnoreCase) <> -1 Then _original = Regex.Replace(_original, _myEvaluator, 520)
                ' The percent pass runs on the output of the bracket pass. "%INSTALLDIR%\[QM]"
                ' first becomes "%INSTALLDIR%\" plus a quote character, then "[INSTALLFOLDER]"
                ' plus the quote, because the percent token's backslash is dropped too. New
                ' bracketed names contain no percent sign, so the first pass never creates input
                ' for the second.
                If _original.IndexOf("%", StringComparison.OrdinalIgnoreCase) <> -1 Then _original = RegexPercent.Replace(_original, _myEvaluator, 520)
                Return _original
            End If
            ' Reached only for null or empty input, which is returned unchanged.
            Return _original
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            ' On failure the caller gets an empty string, not the original input.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' It will convert the old placeholder to new placeholder
    ''' </summary>
    ''' <param name="m">RegEx match string value</param>
    ''' <returns>New converted string value</returns>
    ''' <remarks></remarks>
    Private Function MatchEval(m As Match) As String
        Try
            ' Every key in the tables is upper-case, so upper-casing here makes matching
            ' independent of the input's case. Unknown tokens come back exactly as written:
            ' "[myVar]\" stays "[myVar]\".
            _placeholder = m.Groups(1).Value.ToUpperInvariant()

            ' A token containing the bracketed DEFAULTPATH= prefix is returned in its upper-cased
            ' form, without any following backslash, ahead of the table lookup.
            If Not _placeholder.IndexOf(ListPlaceHolder(PlaceHolderValues.ProductCodeDefaultPath), StringComparison.OrdinalIgnoreCase) = -1 Then
                Return _placeholder
            End If
            ' Select Case tests each Case list in order, and the first equal string wins. Each arm
            ' lists the old bracketed and percent spellings of one placeholder and returns its new
            ' spelling. That spelling replaces the whole match, group 1 and group 2 together.
            Select Case _placeholder
                Case ListPlaceHolder(PlaceHolderValues.ProgramPath),
                    ListPlaceHolder(PlaceHolderValues.ProgramFilesFolder),
                    ListPlaceHolderPercent(PlaceHolderValues.ProgramPath),
                    ListPlaceHolderPercent(PlaceHolderValues.ProgramFilesFolder)
                    ' Both old program-folder names collapse into one new name, so "[PROGRAMPATH]"
                    ' and "%PROGRAMFILESFOLDER%" both become "[PROGRAMFILESFOLDER32BIT]".
                    Return ListPlaceHolderNew(PlaceHolderValues.ProgramPath)
                Case ListPlaceHolder(PlaceHolderValues.AutInstlog),
                    ListPlaceHolderPercent(PlaceHolderValues.AutInstlog)
                    Return ListPlaceHolderNew(PlaceHolderValues.AutInstlog)
                Case ListPlaceHolder(PlaceHolderValues.SystemFolder),
                    ListPlaceHolderPercent(PlaceHolderValues.SystemFolder)
                    Return ListPlaceHolderNew(PlaceHolderValues.SystemFolder)
                Case ListPlaceHolder(PlaceHolderValues.SystemRoot),
                    ListPlaceHolderPercent(PlaceHolderValues.SystemRoot)
                    Return ListPlaceHolderNew(PlaceHolderValues.SystemRoot)
                Case ListPlaceHolder(PlaceHolderValues.SharedPath),
                    ListPlaceHolderPercent(PlaceHolderValues.SharedPath)
                    Return ListPlaceHolderNew(PlaceHolderValues.SharedPath)
                ' Here the old and new spellings are equal, so "[s7bin]\tools" only becomes
                ' "[S7BIN]tools". An unmapped token would instead keep its case and backslash.
                Case ListPlaceHolder(PlaceHolderValues.S7Bin),
                    ListPlaceHolderPercent(PlaceHolderValues.S7Bin)
                    Return ListPlaceHolderNew(PlaceHolderValues.S7Bin)
                Case ListPlaceHolder(PlaceHolderValues.WindowsFolder),
                    ListPlaceHolderPercent(PlaceHolderValues.WindowsFolder)
                    Return ListPlaceHolderNew(PlaceHolderValues.WindowsFolder)
                Case ListPlaceHolder(PlaceHolderValues.TempFolder),
                    ListPlaceHolderPercent(PlaceHolderValues.TempFolder)
                    Return ListPlaceHolderNew(PlaceHolderValues.TempFolder)
                Case ListPlaceHolder(PlaceHolderValues.AppTitleShort),
                    ListPlaceHolderPercent(PlaceHolderValues.AppTitleShort)
                    Return ListPlaceHolderNew(PlaceHolderValues.AppTitleShort)
                Case ListPlaceHolder(PlaceHolderValues.IeMinimumCondition),
                    ListPlaceHolderPercent(PlaceHolderValues.IeMinimumCondition)
                    Return ListPlaceHolderNew(PlaceHolderValues.IeMinimumCondition)
                Case ListPlaceHolder(PlaceHolderValues.SharedRoot),
                    ListPlaceHolderPercent(PlaceHolderValues.SharedRoot)
                    Return ListPlaceHolderNew(PlaceHolderValues.SharedRoot)
                Case ListPlaceHolder(PlaceHolderValues.AppSsfSourcePath),
                    ListPlaceHolderPercent(PlaceHolderValues.AppSsfSourcePath)
                    Return ListPlaceHolderNew(PlaceHolderValues.AppSsfSourcePath)
                Case ListPlaceHolder(PlaceHolderValues.CdUpdate),
                    ListPlaceHolderPercent(PlaceHolderValues.CdUpdate)
                    Return ListPlaceHolderNew(PlaceHolderValues.CdUpdate)
                Case ListPlaceHolder(PlaceHolderValues.VersionString),
                    ListPlaceHolderPercent(PlaceHolderValues.VersionString)
                    Return ListPlaceHolderNew(PlaceHolderValues.VersionString)
                Case ListPlaceHolder(PlaceHolderValues.SsfDescription),
                    ListPlaceHolderPercent(PlaceHolderValues.SsfDescription)
                    Return ListPlaceHolderNew(PlaceHolderValues.SsfDescription)
                Case ListPlaceHolder(PlaceHolderValues.SetupDiscId),
                    ListPlaceHolderPercent(PlaceHolderValues.SetupDiscId)
                    Return ListPlaceHolderNew(PlaceHolderValues.SetupDiscId)
                Case ListPlaceHolder(PlaceHolderValues.RaSetupFolder),
                    ListPlaceHolderPercent(PlaceHolderValues.RaSetupFolder)
                    Return ListPlaceHolderNew(PlaceHolderValues.RaSetupFolder)
                Case ListPlaceHolder(PlaceHolderValues.RaSourceFolder),
                    ListPlaceHolderPercent(PlaceHolderValues.RaSourceFolder)
                    Return ListPlaceHolderNew(PlaceHolderValues.RaSourceFolder)
                Case ListPlaceHolder(PlaceHolderValues.RecordFilePath),
                    ListPlaceHolderPercent(PlaceHolderValues.RecordFilePath)
                    Return ListPlaceHolderNew(PlaceHolderValues.RecordFilePath)
                Case ListPlaceHolder(PlaceHolderValues.CommonFiles),
                    ListPlaceHolderPercent(PlaceHolderValues.CommonFiles)
                    Return ListPlaceHolderNew(PlaceHolderValues.CommonFiles)
                Case ListPlaceHolder(PlaceHolderValues.CommonAppData),
                    ListPlaceHolderPercent(PlaceHolderValues.CommonAppData)
                    Return ListPlaceHolderNew(PlaceHolderValues.CommonAppData)
                Case ListPlaceHolder(PlaceHolderValues.QuotationMark),
                    ListPlaceHolderPercent(PlaceHolderValues.QuotationMark)
                    ' The replacement is a literal double-quote character, so "[QM]C:\Path[QM]"
                    ' becomes C:\Path surrounded by double quotes.
                    Return ListPlaceHolderNew(PlaceHolderValues.QuotationMark)
                Case ListPlaceHolder(PlaceHolderValues.SsfInstallDir),
                    ListPlaceHolderPercent(PlaceHolderValues.SsfInstallDir)
                    Return ListPlaceHolderNew(PlaceHolderValues.SsfInstallDir)
                Case ListPlaceHolder(PlaceHolderValues.SsfOpfile),
                    ListPlaceHolderPercent(PlaceHolderValues.SsfOpfile)
                    Return ListPlaceHolderNew(PlaceHolderValues.SsfOpfile)
                Case ListPlaceHolder(PlaceHolderValues.SsfOpFileOld),
                    ListPlaceHolderPercent(PlaceHolderValues.SsfOpFileOld)
                    Return ListPlaceHolderNew(PlaceHolderValues.SsfOpFileOld)
                Case ListPlaceHolder(PlaceHolderValues.InstallDir),
                    ListPlaceHolderPercent(PlaceHolderValues.InstallDir)
                    Return ListPlaceHolderNew(PlaceHolderValues.InstallDir)
                Case ListPlaceHolder(PlaceHolderValues.ProductBuild),
                    ListPlaceHolderPercent(PlaceHolderValues.ProductBuild)
                    Return ListPlaceHolderNew(PlaceHolderValues.ProductBuild)
                Case ListPlaceHolder(PlaceHolderValues.MediaName),
                    ListPlaceHolderPercent(PlaceHolderValues.MediaName)
                    Return ListPlaceHolderNew(PlaceHolderValues.MediaName)
                Case ListPlaceHolder(PlaceHolderValues.FileName),
                    ListPlaceHolderPercent(PlaceHolderValues.FileName)
                    Return ListPlaceHolderNew(PlaceHolderValues.FileName)
                ' Tokens with no mapping are kept as written, with any following backslash.
                Case Else
                    Return m.Value
            End Select
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "SelectPlaceholder Placeholdervalue=" & _placeholder)
            ' On failure the upper-cased token is returned without its backslash, so the text
            ' changes case even though no mapping was applied.
            Return _placeholder
        End Try
    End Function

#End Region


#Region "GetInstallValue"
    ''' <summary>
    ''' Get the parameter value from a list
    ''' </summary>
    ''' <param name="parameter">parameter to search (e.g. DEFAULTPATH=)</param>
    ''' <param name="list">list where the param should be searched</param>
    ''' <param name="defaultValue">value returned if the parameter is not found</param>
    ''' <returns></returns>
    Public Function GetParameterValueInList(parameter As String, list As List(Of String), Optional defaultValue As String = "") As String

        Try
            Dim [return] As String
            Dim position As Integer

            ' Entries are checked in list order, and the first one that starts with the parameter
            ' wins.
            For Each entry As String In list

                [return] = entry
                position = [return].IndexOf(parameter, 0, StringComparison.OrdinalIgnoreCase)
                If (position <> -1) Then

                    ' An entry that contains the parameter only further in, such as
                    ' "X_DEFAULTPATH=...", is skipped and the search continues.
                    If (position = 0) Then
                        ' Splits the whole entry on "=" and takes the second piece. With parameter
                        ' "DEFAULTPATH=", the entry "DefaultPath=C:\App" gives "C:\App" and
                        ' "DEFAULTPATH=a=b" gives only "a". If the entry holds no "=", index 1
                        ' fails and the catch returns an empty string instead of defaultValue.
                        Return [return].Split(New Char() {"="c})(1)
                    End If
                End If
            Next entry

            ' Reached when no entry starts with the parameter, including when the list is empty.
            Return defaultValue
        Catch ex As Exception
            CommonFunction.PrintLogError(ex)
            ' Errors, including a null list, give an empty string rather than defaultValue.
            Return String.Empty
        End Try

    End Function

#End Region

End Class
End Namespace
