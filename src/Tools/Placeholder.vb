' Expands setup placeholders in strings, written either as bracketed tokens such as [INSTALLDIR]
' or as percent tokens such as %INSTALLDIR%. CheckForPlaceholder runs the bracket regex and then
' the percent regex over the input. Each match goes to MatchEval, which uppercases the token and
' resolves it from system folders, global setup state, the assigned SsfProduct or the
' MainTemplateData. The input string, the current token and the product are kept in instance
' fields, so ActualSsfProduct and MainTemplateData must be set before expanding strings that use
' them. Unknown tokens come back uppercased rather than removed.
Imports System.Text.RegularExpressions
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.IO

Namespace Tools
    ''' <summary>
    ''' One instance holds the product and template data that its expansions resolve against, and
    ''' all of its working state lives in instance fields.
    ''' </summary>
    Friend NotInheritable Class Placeholder

        ''' <summary>
        ''' Uppercased group-1 text of the match being resolved. The catch in MatchEval and the
        ''' unknown-token case return it as is.
        ''' </summary>
        Private _placeholder As String = String.Empty
        ''' <summary>
        ''' The string under expansion. The parameterless CheckMediaName reads it while matches are
        ''' resolved. During the bracket pass it still holds the raw input, and during the percent
        ''' pass it holds the result of the bracket pass.
        ''' </summary>
        Private _original As String = String.Empty
        ''' <summary>
        ''' Product whose file name, paths, version, build and disc id feed the SSF-related tokens.
        ''' While it is Nothing, those tokens raise an exception inside MatchEval, which is caught
        ''' there and leaves the token in the text.
        ''' </summary>
        Private _actualSsfProduct As SsfProduct

        ''' <summary>
        ''' Bound to this instance so that MatchEval, which both shared regexes call, can read and
        ''' write the fields above; expansions on one instance must therefore not interleave.
        ''' </summary>
        Private ReadOnly _myEvaluator As New MatchEvaluator(AddressOf MatchEval)

        ''' <summary>
        ''' Keys shared by both token tables; each member has one bracket spelling and one percent
        ''' spelling.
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
            SetupMsiFile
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
        ''' Write-only; assigning another product between calls expands the same text for that
        ''' product.
        ''' </summary>
        Public WriteOnly Property ActualSsfProduct() As SsfProduct
            Set(value As SsfProduct)
                _actualSsfProduct = value
            End Set
        End Property

        ''' <summary>
        ''' Liste aller im Programm unterstützten Platzhalter
        ''' </summary>
        Private Shared ReadOnly ListPlaceHolder As New Dictionary(Of PlaceHolderValues, String) From {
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
            {PlaceHolderValues.SetupMsiFile, "[SETUPMSIFILE]"},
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
        ''' Percent spellings of the same tokens. MatchEval puts each bracket label and its percent
        ''' label in the same Case, so both spellings resolve identically.
        ''' </summary>
        Private Shared ReadOnly ListPlaceHolderPercent As New _
            Dictionary(Of PlaceHolderValues, String) From {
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
                {PlaceHolderValues.SetupMsiFile, "%SETUPMSIFILE%"},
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
        ''' Group 1 is the bracketed token and group 2 an optional backslash right after it. The
        ''' whole match is replaced by what MatchEval returns, so that backslash is consumed:
        ''' "[SYSTEMROOT]\Data" becomes the system drive value followed directly by "Data". A
        ''' resolved value has to carry its own trailing separator where one is wanted; the shared
        ''' root and the install folder, which have none, get the backslash back. \w already
        ''' covers digits and underscore, so "[CD_]" matches.
        ''' </summary>
        Private Shared ReadOnly Regex As _
            New Regex("(\[[\w0-9=]+])(\\?)")

        ''' <summary>
        ''' Same shape for percent tokens. Any %NAME% matches, including names not in the list;
        ''' those come back uppercased and with the backslash that followed them.
        ''' </summary>
        Private Shared ReadOnly RegexPercent As _
           New Regex("(\%[\w0-9]+%)(\\?)")

        ''' <summary>
        ''' Check string for placeholder and return replaced values
        ''' </summary>
        ''' <param name="checkString">String to check for placeholder</param>
        ''' <returns></returns>
        Public Function CheckForPlaceholder(ByVal checkString As String, _
            Optional ByRef isWithoutBackslash As Boolean = False) As String
            ' Returns the input unchanged when it is Nothing or empty, and an empty string if
            ' anything in the method throws.
            Try
                ' Stored in the field before replacing, so that MatchEval can inspect the whole
                ' string being expanded through CheckMediaName().
                _original = checkString

                If Not String.IsNullOrEmpty(_original) Then
                    ' The IndexOf checks skip a regex pass when its delimiter does not occur at
                    ' all.
                    If _original.IndexOf("[", System.StringComparison.OrdinalIgnoreCase) > -1 Then
                        ' At most 520 matches are replaced in this pass; any further tokens stay
                        ' as written.
                        _original = Regex.Replace(_original, _myEvaluator, 520)
                    End If

                    ' The percent pass runs on the output of the bracket pass, so a percent token
                    ' that appears inside a resolved bracket value is expanded as well.
                    If _original.IndexOf("%", System.StringComparison.OrdinalIgnoreCase) > -1 Then
                        _original = RegexPercent.Replace(_original, _myEvaluator, 520)
                    End If

                    Return _original
                Else
                    Return _original
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("Placeholder", "CheckForPlaceholder", "", Nothing)
                ' On failure the caller gets an empty string, not the original text.
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' The Path or the String can come with MediaName.
        ''' In a Path will the MediaName replaced.
        ''' In a String will the last part removed.
        ''' </summary>
        ''' <param name="path">The string with path or not</param>
        ''' <returns>The MediaName or empty</returns>
        Public Function CheckMediaName(ByVal path As String) As String
            ' Takes the first backslash-separated segment that is exactly five characters long and
            ' contains the media name placeholder, compared case-insensitively. Example with a
            ' placeholder of "AB_": "E:\AB_02\Setup\" splits into "E:", "AB_02", "Setup" and an
            ' empty last segment, and "AB_02" is returned.
            Try
                Dim arrPath = Split(path, "\")
                For howMany = 0 To arrPath.Length - 1
                    ' Only five-character segments are candidates, so a media folder with a longer
                    ' or shorter name is never found.
                    If arrPath(howMany).Length = 5 Then
                        If (Not arrPath(howMany).IndexOf(MainTemplateData.Setupsini.PlaceholderMediaName, StringComparison.OrdinalIgnoreCase) = -1) Then
                            Return arrPath(howMany)
                        End If
                    End If
                Next

                ' No qualifying segment was found.
                Return String.Empty
            Catch ex As Exception
                ' Any failure, for example template data that is not set, yields the same empty
                ' result as "not found".
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' The String _original can come with MediaName.
        ''' In a String will the last part removed.
        ''' </summary>
        ''' <returns>The MediaName or empty</returns>
        Public Function CheckMediaName() As String
            Try
                ' Looks at _original, the string passed to CheckForPlaceholder, not at the token
                ' being resolved.
                Return CheckMediaName(_original)
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Retrieves the correct some value for the provided placeholders
        ''' </summary>
        ''' <param name="m">A <see cref="Match" /> object from the function executed by the <see cref="MatchEvaluator" /></param>
        Private Function MatchEval(ByVal m As Match) As String
            ' Filled only by the source path and disc id cases, which swap the media segment for
            ' the product's disc id.
            Dim tmpMediaName As String = String.Empty
            Dim tmpDiscId As String = String.Empty

            Try
                Dim returnvalue As String
                ' Uppercasing makes token matching case-insensitive, so "[installdir]" compares
                ' equal to "[INSTALLDIR]" in the Select Case below. The backslash in group 2 is
                ' not part of this value.
                _placeholder = m.Groups(1).Value.ToUpperInvariant
                'Check for Productcodepath in defaultpathkey 
                'Is Productcode in Defaultpath? like this "[DEFAULTPATH=PCS7Master1Product100]"
                If _placeholder.IndexOf(ListPlaceHolder(PlaceHolderValues.ProductCodeDefaultPath), StringComparison.OrdinalIgnoreCase) > -1 Then
                    ' Handled before the Select because the product code varies. Example:
                    ' "[DEFAULTPATH=PCS7Master1Product100]" is uppercased and split at "=" into
                    ' "[DEFAULTPATH" and "PCS7MASTER1PRODUCT100]", and the trailing "]" is then
                    ' cut off to give the lookup key.
                    Dim StringSplit() As String = Split(_placeholder, "=", -1, CompareMethod.Text)
                    If Not String.IsNullOrEmpty(StringSplit(1)) Then
                        'Delete "]"
                        StringSplit(1) = StringSplit(1).Substring(0, StringSplit(1).Length - 1).ToUpperInvariant
                        ' A known product yields its DefaultPath. The backslash that followed the
                        ' token is dropped, so that path must carry its own separator. An unknown
                        ' key leaves the uppercased token in the text.
                        If _MainTemplateData.SsfMain.SsfProducts.ExistKey(StringSplit(1)) Then
                            Return _MainTemplateData.SsfMain.SsfProducts.Key(StringSplit(1)).DefaultPath
                        Else
                            Return _placeholder
                        End If
                    Else
                        Return _placeholder
                    End If

                End If

                ' Used only by the SSF install dir case, yet created for every match.
                Dim objIniFile As New IniFile

                ' Cases that assign returnvalue fall out of the Select to the final Return, while
                ' the others return directly. In both kinds the matched backslash is lost unless
                ' the case appends group 2.
                Select Case _placeholder
                    Case ListPlaceHolder(PlaceHolderValues.ProgramPath), _
                    ListPlaceHolder(PlaceHolderValues.ProgramFilesFolder), _
                    ListPlaceHolderPercent(PlaceHolderValues.ProgramPath), _
                    ListPlaceHolderPercent(PlaceHolderValues.ProgramFilesFolder)

                        ' The program path and the program files folder resolve to the same
                        ' folder.
                        returnvalue = NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.ProgramFiles)
                    Case ListPlaceHolder(PlaceHolderValues.AutInstlog), ListPlaceHolderPercent(PlaceHolderValues.AutInstlog)
                        returnvalue = StaticClasses.PublicInstances.PRsLog.LogfilePath
                    Case ListPlaceHolder(PlaceHolderValues.SystemFolder), ListPlaceHolderPercent(PlaceHolderValues.SystemFolder)
                        returnvalue = PublicVariable.PSystemDir
                    Case ListPlaceHolder(PlaceHolderValues.SystemRoot), ListPlaceHolderPercent(PlaceHolderValues.SystemRoot)
                        returnvalue = PublicVariable.PSystemDrive
                    Case ListPlaceHolder(PlaceHolderValues.SharedPath), ListPlaceHolderPercent(PlaceHolderValues.SharedPath)
                        returnvalue = PublicInstances.PFileDisk.GetSharedPath(False)
                    Case ListPlaceHolder(PlaceHolderValues.S7Bin), ListPlaceHolderPercent(PlaceHolderValues.S7Bin)
                        returnvalue = PublicInstances.PFileDisk.GetS7BinPath()
                    Case ListPlaceHolder(PlaceHolderValues.WindowsFolder), ListPlaceHolderPercent(PlaceHolderValues.WindowsFolder)
                        returnvalue = PublicVariable.PWindowsDir
                    Case ListPlaceHolder(PlaceHolderValues.TempFolder), ListPlaceHolderPercent(PlaceHolderValues.TempFolder)
                        returnvalue = NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp)
                    Case ListPlaceHolder(PlaceHolderValues.AppTitleShort), ListPlaceHolderPercent(PlaceHolderValues.AppTitleShort)
                        returnvalue = MainTemplateData.Setupsini.AppTitleShort
                    Case ListPlaceHolder(PlaceHolderValues.IeMinimumCondition), ListPlaceHolderPercent(PlaceHolderValues.IeMinimumCondition)
                        returnvalue = MainTemplateData.Setupsini.IeMinimumCondition
                    Case ListPlaceHolder(PlaceHolderValues.SharedRoot), ListPlaceHolderPercent(PlaceHolderValues.SharedRoot)
                        ' First two characters of the shared path, e.g. "D:\Shared" gives "D:",
                        ' followed by the matched backslash if any. A path shorter than two
                        ' characters throws, and the token stays in place.
                        returnvalue = StaticClasses.PublicInstances.PFileDisk.GetSharedPath(False).Substring(0, 2) & m.Groups(2).Value
                    Case ListPlaceHolder(PlaceHolderValues.AppSsfSourcePath), _
                    ListPlaceHolderPercent(PlaceHolderValues.AppSsfSourcePath)
                        ' The folder of the product's SSF file gets a backslash appended, because
                        ' the direct Return below drops the one matched after the token.
                        Dim sourcePath As String = Path.GetDirectoryName(_actualSsfProduct.SsfFileName) + "\"
                        'Replace MediaName with current Discid
                        tmpMediaName = CheckMediaName(sourcePath)
                        If Not String.IsNullOrEmpty(tmpMediaName) Then
                            tmpDiscId = _actualSsfProduct.SetupDiscId
                            If Not String.IsNullOrEmpty(tmpDiscId) Then
                                ' Each occurrence of the media segment in the path is replaced by
                                ' the product's disc id, so "E:\AB_02\Setup\" becomes the disc id
                                ' between "E:\" and "\Setup\". Without a disc id, the path keeps
                                ' its media segment.
                                sourcePath = sourcePath.Replace(tmpMediaName, tmpDiscId)
                            End If
                        End If

                        Return sourcePath
                    Case ListPlaceHolder(PlaceHolderValues.CdUpdate), ListPlaceHolderPercent(PlaceHolderValues.CdUpdate)
                        ' Passes GetInfo the media name placeholder followed by the CD update
                        ' number, together with the key DiscName.
                        Return MainTemplateData.Setupsini.GetInfo(MainTemplateData.Setupsini.PlaceholderMediaName & _
                          PublicVariable.PCdUpdateNo, "DiscName")
                        'Begin SSF
                    Case ListPlaceHolder(PlaceHolderValues.VersionString), _
                        ListPlaceHolderPercent(PlaceHolderValues.VersionString)
                        Return _actualSsfProduct.VersionString
                    Case ListPlaceHolder(PlaceHolderValues.SsfDescription), _
                        ListPlaceHolderPercent(PlaceHolderValues.SsfDescription)
                        Return _actualSsfProduct.Description
                    Case ListPlaceHolder(PlaceHolderValues.SetupDiscId), ListPlaceHolderPercent(PlaceHolderValues.SetupDiscId)
                        'Replace MediaName with current Discid
                        tmpMediaName = CheckMediaName()
                        If Not String.IsNullOrEmpty(tmpMediaName) Then
                            tmpDiscId = _actualSsfProduct.SetupDiscId
                            If Not String.IsNullOrEmpty(tmpDiscId) Then
                                Return tmpDiscId
                            End If
                        End If

                        Return String.Empty
                        'Ende Ssf
                    Case ListPlaceHolder(PlaceHolderValues.RaSetupFolder), ListPlaceHolderPercent(PlaceHolderValues.RaSetupFolder)
                        Return PublicVariable.PHomePath
                        'Path for RaSourceFolder directory: SetupMedia or Offline-Path
                    Case ListPlaceHolder(PlaceHolderValues.RaSourceFolder), ListPlaceHolderPercent(PlaceHolderValues.RaSourceFolder)
                        ' The bundle path from the command line wins, then the setup ini path,
                        ' then the setup's home path.
                        If (Not [String].IsNullOrEmpty(StaticClasses.PublicInstances.PCommandline.BundlePath)) Then
                            Return StaticClasses.PublicInstances.PCommandline.BundlePath
                        End If
                        If ([String].IsNullOrEmpty(_MainTemplateData.Setupsini.Path)) Then
                            Return PublicVariable.PHomePath
                        End If
                        Return _MainTemplateData.Setupsini.Path
                    Case ListPlaceHolder(PlaceHolderValues.RecordFilePath), ListPlaceHolderPercent(PlaceHolderValues.RecordFilePath)
                        Return PublicVariable.PRecordFilePath
                    Case ListPlaceHolder(PlaceHolderValues.CommonFiles), ListPlaceHolderPercent(PlaceHolderValues.CommonFiles)
                        Return NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonProgramFiles)
                    Case ListPlaceHolder(PlaceHolderValues.CommonAppData), ListPlaceHolderPercent(PlaceHolderValues.CommonAppData)
                        Return NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonAppData)
                    Case ListPlaceHolder(PlaceHolderValues.QuotationMark), ListPlaceHolderPercent(PlaceHolderValues.QuotationMark)
                        ' Expands to a single double-quote character.
                        Return """"
                        'PRs
                    Case ListPlaceHolder(PlaceHolderValues.SsfInstallDir), ListPlaceHolderPercent(PlaceHolderValues.SsfInstallDir)
                        ' The registry location is read straight from the product's SSF file,
                        ' section GENERAL, not from the product's own properties. Both sets are
                        ' logged one after the other.
                        objIniFile.FullPath = _actualSsfProduct.SsfFileName
                        objIniFile.SectionName = "GENERAL"
                        CommonFunction.PrintLog("")
                        CommonFunction.PrintLog("Replace SSFINSTALLDIR")
                        CommonFunction.PrintLog("ProductCode=" + _actualSsfProduct.ProductCode)
                        CommonFunction.PrintLog("DefaultpathRegPath=" + _actualSsfProduct.DefaultPathRegPath)
                        CommonFunction.PrintLog("DefaultPathRegKey=" + _actualSsfProduct.DefaultPathRegKey)
                        CommonFunction.PrintLog("DefaultPathReg64Bit=" + _actualSsfProduct.DefaultPathReg64Bit.ToString())
                        CommonFunction.PrintLog("DefaultpathRegPathDirect=" + _
                            objIniFile.GetString("DefaultPathRegPath", String.Empty, False))
                        CommonFunction.PrintLog("DefaultPathRegKeyDirect=" + _
                            objIniFile.GetString("DefaultPathRegKey", String.Empty, False))
                        CommonFunction.PrintLog("DefaultPathReg64BitDirect=" + _
                            objIniFile.GetBoolean("DefaultPathReg64Bit", False).ToString())
                        ' Passes the registry path, key and 64-bit flag read from the file, with
                        ' an empty string and False as the defaults when an entry is absent.
                        Return _actualSsfProduct.SsfProducts.GetDefaultPathfromRegistry( _
                            objIniFile.GetString("DefaultPathRegPath", String.Empty, False), _
                            objIniFile.GetString("DefaultPathRegKey", String.Empty, False), _
                            objIniFile.GetBoolean("DefaultPathReg64Bit", False))
                    Case ListPlaceHolder(PlaceHolderValues.SetupMsiFile), _
                        ListPlaceHolderPercent(PlaceHolderValues.SetupMsiFile)
                        Return _actualSsfProduct.SetupMsiFile
                        'End PRs
                        'Begin SSF
                    Case ListPlaceHolder(PlaceHolderValues.SsfOpfile), ListPlaceHolderPercent(PlaceHolderValues.SsfOpfile)
                        ' Built at each match from the current temp folder.
                        Return Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "OPFILE.TXT")
                    Case ListPlaceHolder(PlaceHolderValues.SsfOpFileOld), ListPlaceHolderPercent(PlaceHolderValues.SsfOpFileOld)
                        ' A fixed path that does not depend on the machine's temp folder.
                        Return "C:\Temp\OPFILE.TXT"
                        'End Ssf
                    Case ListPlaceHolder(PlaceHolderValues.InstallDir), ListPlaceHolderPercent(PlaceHolderValues.InstallDir)
                        'Begin PRs
                        Return _actualSsfProduct.DestPath & m.Groups(2).Value
                        'End PRs
                        'Begin SSF
                    Case ListPlaceHolder(PlaceHolderValues.ProductBuild), ListPlaceHolderPercent(PlaceHolderValues.ProductBuild)
                        Return _actualSsfProduct.Build
                        'End SSF
                    Case ListPlaceHolder(PlaceHolderValues.MediaName), ListPlaceHolderPercent(PlaceHolderValues.MediaName)
                        ' A trailing underscore is stripped, so a placeholder of "AB_" gives "AB";
                        ' a placeholder without one is returned unchanged.
                        If MainTemplateData.Setupsini.PlaceholderMediaName.EndsWith("_", StringComparison.OrdinalIgnoreCase) Then
                            Return MainTemplateData.Setupsini.PlaceholderMediaName.Substring(0, MainTemplateData.Setupsini.PlaceholderMediaName.Length - 1)
                        End If
                        Return MainTemplateData.Setupsini.PlaceholderMediaName
                    Case ListPlaceHolder(PlaceHolderValues.FileName), ListPlaceHolderPercent(PlaceHolderValues.FileName)
                        ' Whatever was last assigned through FileNameProperty.
                        Return _FileNameProperty
                    Case Else
                        'No valid placeholder present
                        Return _placeholder & m.Groups(2).Value
                End Select

                ' Reached only by the cases that assign returnvalue.
                Return returnvalue

            Catch ex As Exception
                ' Covers a missing product or template, a shared path that is too short and any
                ' failing lookup. The match is replaced by the uppercased token without its
                ' backslash, and the expansion goes on with the next match.
                CommonFunction.PrintLogError("Placeholder", _
                                             "SelectPlaceholder Placeholdervalue=" + _placeholder, "", Nothing)
                Return _placeholder
            End Try

        End Function

        ''' <summary>
        ''' Value returned for the FILENAME token; callers set it through FileNameProperty before
        ''' expanding.
        ''' </summary>
        Private _FileNameProperty As String

        Public Property FileNameProperty() As String
            Get
                Return _FileNameProperty
            End Get
            Set(ByVal value As String)
                _FileNameProperty = value
            End Set
        End Property

        ''' <summary>
        ''' Template data whose setup ini and SSF product list several tokens read; CheckMediaName
        ''' also reads it for the media name placeholder.
        ''' </summary>
        Private _MainTemplateData As MainTemplateData

        Public Property MainTemplateData() As MainTemplateData
            Get
                Return _MainTemplateData
            End Get
            Set(ByVal value As MainTemplateData)
                _MainTemplateData = value
            End Set
        End Property
    End Class

End Namespace
