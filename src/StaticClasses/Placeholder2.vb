' Expands bracketed tokens such as "[WINDOWSFOLDER]" in setup strings into concrete folders,
' product data and setups.ini values. CheckForPlaceholder sends the text through a regex replace,
' which calls MatchEval once per token. MatchEval picks the value source by comparing the
' upper-cased token with the texts in ListPlaceHolder. The module keeps the text being expanded
' and the current token in shared fields, and CheckMediaName reads the text back from them.
' ActualSsfProduct and MainTemplateData must be assigned before tokens that read them are
' expanded. Otherwise those tokens stay in the text as upper-case placeholders.
Option Strict On
Option Explicit On

Imports System.Text.RegularExpressions
Imports Siemens.Automation.Setup.RaSetup.Main

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles

Namespace StaticClasses
Friend Module Placeholder2

    Private _actualSsfProduct As SsfProducts2.SsfProductParams 'Das aktuelle Produkt aus dem SSF welches erstellt wird
    Public Property FileNameProperty As String 'Der aktuell zu bearbeitenden Dateinamen; derzeit verwendet für unterschiedliche OPFiles
    Public Property MainTemplateData As MainTemplateData 'Der Zugriff auf alle Templates

    ''' <summary>
    ''' Keys are the enum values and values are the token texts. All texts are upper case because
    ''' MatchEval upper-cases each match before comparing. The DefaultPathProductCode entry has no
    ''' closing bracket because it is a prefix, matched with IndexOf rather than by Select Case.
    ''' </summary>
    Private ReadOnly ListPlaceHolder As New Dictionary(Of PlaceHolderValues, String) From {
            {PlaceHolderValues.AppTitleShort, "[APPTITLESHORT]"},
            {PlaceHolderValues.SsfFolder, "[SSFFOLDER]"},
            {PlaceHolderValues.DiscName, "[DISCNAME]"},
            {PlaceHolderValues.ProgramDataFolder, "[PROGRAMDATAFOLDER]"},
            {PlaceHolderValues.CommonFilesFolder32Bit, "[COMMONFILESFOLDER32BIT]"},
            {PlaceHolderValues.IeMinVersionText, "[IEMINVERSIONTEXT]"},
            {PlaceHolderValues.InstallFolder, "[INSTALLFOLDER]"},
            {PlaceHolderValues.ProgramFilesFolder32Bit, "[PROGRAMFILESFOLDER32BIT]"},
            {PlaceHolderValues.ProgramFilesFolder64Bit, "[PROGRAMFILESFOLDER64BIT]"},
            {PlaceHolderValues.RSExeFolder, "[RSEXEFOLDER]"},
            {PlaceHolderValues.BundleFolder, "[BUNDLEFOLDER]"},
            {PlaceHolderValues.RecordFileFolder, "[RECORDFILEFOLDER]"},
            {PlaceHolderValues.S7Bin, "[S7BIN]"},
            {PlaceHolderValues.MediaID, "[MEDIAID]"},
            {PlaceHolderValues.SharedPath, "[SHAREDPATH]"},
            {PlaceHolderValues.SharedDrive, "[SHAREDRIVE]"},
            {PlaceHolderValues.SsfTitle, "[SSFTITLE]"},
            {PlaceHolderValues.AlreadyInstalledFolder, "[ALREADYINSTALLEDFOLDER]"},
            {PlaceHolderValues.Opfile, "[OPFILE]"},
            {PlaceHolderValues.OpFileOld, "[OPFILEOLD]"},
            {PlaceHolderValues.OpFileFullPath, "[OPFILEFULLPATH]"},
            {PlaceHolderValues.SystemFolder32Bit, "[SYSTEMFOLDER32BIT]"},
            {PlaceHolderValues.SystemDrive, "[SYSTEMDRIVE]"},
            {PlaceHolderValues.UserTempFolder, "[USERTEMPFOLDER]"},
            {PlaceHolderValues.InstalledVersionString, "[INSTALLEDVERSIONSTRING]"},
            {PlaceHolderValues.WindowsFolder, "[WINDOWSFOLDER]"},
            {PlaceHolderValues.Release, "[RELEASE]"},
            {PlaceHolderValues.RSLogFolder, "[RSLOGFOLDER]"},
            {PlaceHolderValues.MediaName, "[MEDIANAME]"},
            {PlaceHolderValues.FileName, "[FILENAME]"},
            {PlaceHolderValues.DefaultPathProductCode, "[DEFAULTPATH="},
            {PlaceHolderValues.RaSourceFolder, "[RASOURCEFOLDER]"} _
        }
    ''' <summary>
    ''' Holds the upper-cased token of the match MatchEval is handling. The catch block also uses
    ''' it, both for the log message and as the fallback result.
    ''' </summary>
    Private _placeholder As String = String.Empty
    ''' <summary>
    ''' Holds the text passed to CheckForPlaceholder. During the regex replace it still holds the
    ''' unreplaced input, because the result is assigned only after Replace returns. This lets the
    ''' parameterless CheckMediaName inspect the whole input while a token is being evaluated.
    ''' </summary>
    Private _original As String = String.Empty
#Region "replace Text"

    ''' <summary>
    ''' The values serve only as dictionary keys into ListPlaceHolder, so their order carries no
    ''' meaning.
    ''' </summary>
    Public Enum PlaceHolderValues
        AppTitleShort
        SsfFolder
        DiscName
        ProgramDataFolder
        CommonFilesFolder32Bit
        IeMinVersionText
        InstallFolder
        ProgramFilesFolder32Bit
        ProgramFilesFolder64Bit
        ProgramPath
        RSExeFolder
        BundleFolder
        RecordFileFolder
        S7Bin
        MediaID
        SharedPath
        SharedDrive
        SsfTitle
        AlreadyInstalledFolder
        Opfile
        OpFileOld
        OpFileFullPath
        SystemFolder32Bit
        SystemDrive
        UserTempFolder
        InstalledVersionString
        WindowsFolder
        Release
        RSLogFolder
        MediaName
        FileName
        DefaultPathProductCode
        RaSourceFolder
    End Enum

    ''' <summary>
    ''' Group 1 is the bracketed token and group 2 is one optional backslash after it. The backslash
    ''' is part of the match, so it is dropped when a value is substituted, except after
    ''' [SHAREDRIVE], [INSTALLFOLDER] and an unknown token. Most folder values already end in "\", so
    ''' "[WINDOWSFOLDER]\inf" gives "C:\Windows\inf". Token names allow word characters and "="
    ''' only.
    ''' </summary>
    Private ReadOnly _regex As New Regex("(\[[\w0-9=]+])(\\?)")
    ''' <summary>
    ''' Created once and reused for every Replace call.
    ''' </summary>
    Private ReadOnly _myEvaluator As New MatchEvaluator(AddressOf MatchEval)

    ''' <summary>
    ''' Splits the path at "\" and returns the first segment that is exactly five characters long
    ''' and contains the setups.ini media name, ignoring case. For example, with media name "DVD_",
    ''' the path "E:\DVD_1\Setup\" gives the segments "E:", "DVD_1", "Setup" and "", and "DVD_1" is
    ''' returned.
    ''' </summary>
    Public Function CheckMediaName(path As String) As String
        Try
            Dim folder() As String = Split(path, "\")
            For i As Integer = 0 To folder.Length - 1
                If folder(i).Length = 5 Then
                    If folder(i).IndexOf(MainTemplateData.Setupsini2.Params.Placeholder.MediaName, StringComparison.OrdinalIgnoreCase) <> -1 Then
                        Return folder(i)
                    End If
                End If
            Next

            ' No segment qualified. Any exception, for example when MainTemplateData is not set,
            ' also ends in an empty result.
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Checks the text currently being expanded rather than a given path. Because of this, the
    ''' [MEDIAID] result depends on the whole input string.
    ''' </summary>
    Public Function CheckMediaName() As String
        Try
            Return CheckMediaName(_original)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Null or empty input is returned unchanged, and a failure is logged and gives an empty
    ''' string.
    ''' </summary>
    Public Function CheckForPlaceholder(checkString As String, Optional ByRef isWithoutBackslash As Boolean = False) As String
        Try
            _original = checkString
            If Not String.IsNullOrEmpty(_original) Then
                ' A cheap test for "[" lets plain strings skip the regex entirely.
                If _original.IndexOf("[", StringComparison.OrdinalIgnoreCase) <> -1 Then

                    ' The count 520 caps how many tokens are replaced in one call. Any tokens
                    ' after the 520th are left as they are.
                    _original = _regex.Replace(_original, _myEvaluator, 520)
                End If
                Return _original
            End If
            Return _original
        Catch ex As Exception
            Call PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the value for one matched token. Any exception, such as ActualSsfProduct not having
    ''' been set, is logged and the token is returned upper-cased, so the text keeps a visible
    ''' placeholder. Unknown tokens are also returned upper-cased, with their following
    ''' backslash.
    ''' </summary>
    Private Function MatchEval(m As Match) As String
        Dim pfXX As String = String.Empty
        Dim mediaName As String = String.Empty
        Try
            ' Upper-casing lets "[installfolder]" and "[INSTALLFOLDER]" hit the same case.
            _placeholder = m.Groups(1).Value.ToUpperInvariant

            ' Handles "[DEFAULTPATH=code]". For example, "[DEFAULTPATH=ABC]" splits at "=" into
            ' "[DEFAULTPATH" and "ABC]".
            If _placeholder.IndexOf(ListPlaceHolder.Item(PlaceHolderValues.DefaultPathProductCode), StringComparison.OrdinalIgnoreCase) <> -1 Then
                Dim placeholderList() As String = Split(_placeholder, "=", , CompareMethod.Text)

                If Not String.IsNullOrEmpty(placeholderList(1)) Then
                    ' Drops the closing bracket, so "ABC]" becomes "ABC", which is then used as
                    ' the key into the SSF product list.
                    placeholderList(1) = placeholderList(1).Substring(0, placeholderList(1).Length - 1).ToUpperInvariant
                    If _MainTemplateData.SsfMain.SsfProducts2.ListSsfParams.ContainsKey(placeholderList(1)) Then
                        Return _MainTemplateData.SsfMain.SsfProducts2.ListSsfParams.Item(placeholderList(1)).DefaultPath.DefaultPath
                    Else

                        ' An unknown product code leaves the token in the text, but the matched
                        ' backslash after it is not kept.
                        Return _placeholder
                    End If
                Else
                    Return _placeholder
                End If
            Else
                Select Case _placeholder

                    Case ListPlaceHolder.Item(PlaceHolderValues.OpFileFullPath) : Return _actualSsfProduct.OPFile.OPFileFullPath

                    Case ListPlaceHolder.Item(PlaceHolderValues.ProgramFilesFolder32Bit) : Return NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.ProgramFiles)

                    ' Removes " (x86)" from the Program Files path, so "C:\Program Files (x86)\"
                    ' becomes "C:\Program Files\". A path without that suffix is returned
                    ' unchanged.
                    Case ListPlaceHolder.Item(PlaceHolderValues.ProgramFilesFolder64Bit)
                        pfXX = NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.ProgramFiles)
                        If pfXX.IndexOf(" (x86)", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            pfXX = Replace(pfXX, " (x86)", "", 1, -1, CompareMethod.Text)
                        End If
                        Return pfXX

                    Case ListPlaceHolder.Item(PlaceHolderValues.RSLogFolder) : Return PublicInstances.PRsLog.LogfilePath

                    Case ListPlaceHolder.Item(PlaceHolderValues.SystemFolder32Bit) : Return PublicVariable.PSystemDir

                    Case ListPlaceHolder.Item(PlaceHolderValues.SystemDrive) : Return PublicVariable.PSystemDrive

                    Case ListPlaceHolder.Item(PlaceHolderValues.SharedPath)
                        Return PublicInstances.PFileDisk.GetSharedPath(False)

                    Case ListPlaceHolder.Item(PlaceHolderValues.S7Bin) : Return PublicInstances.PFileDisk.GetS7BinPath()

                    Case ListPlaceHolder.Item(PlaceHolderValues.WindowsFolder) : Return PublicVariable.PWindowsDir
                    Case ListPlaceHolder.Item(PlaceHolderValues.UserTempFolder) : Return NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp)

                        '********************************************************************************************************************************
                        '*setups.ini placeholder
                    Case ListPlaceHolder.Item(PlaceHolderValues.AppTitleShort) : Return MainTemplateData.Setupsini2.Params.Placeholder.AppTitleShort
                    Case ListPlaceHolder.Item(PlaceHolderValues.IeMinVersionText) : Return MainTemplateData.Setupsini2.Params.IE.MinVersionText

                        '********************************************************************************************************************************
                    Case ListPlaceHolder.Item(PlaceHolderValues.SharedDrive)
                        ' Takes the first two characters of the shared path, so "D:\Shared\" gives
                        ' "D:", followed by the matched backslash if any. A shorter path fails into the catch.
                        Return PublicInstances.PFileDisk.GetSharedPath(False).Substring(0, 2) & m.Groups(2).Value


                    ' Returns the folder of the current product's SSF file with a trailing "\". If
                    ' one segment of that folder is a media folder, it is swapped for the
                    ' product's MediaID. For example, "E:\DVD_1\Products\x.ssf" with MediaID
                    ' "DVD_2" gives "E:\DVD_2\Products\".
                    Case ListPlaceHolder.Item(PlaceHolderValues.SsfFolder)
                        Dim path As String = System.IO.Path.GetDirectoryName(_actualSsfProduct.FullPath) & "\"
                        mediaName = CheckMediaName(path)
                        If Not String.IsNullOrEmpty(mediaName) Then
                            pfXX = _actualSsfProduct.ActualLanguageDepent.MediaID
                            If Not String.IsNullOrEmpty(pfXX) Then
                                ' String.Replace matches case-sensitively and replaces every
                                ' occurrence of the media segment in the path, not only the first.
                                path = path.Replace(mediaName, pfXX)
                            End If
                        End If
                        Return path

                    Case ListPlaceHolder.Item(PlaceHolderValues.DiscName)
                        ' The name passed to GetInfo is the setups.ini media name with the CD
                        ' update number appended, and "DiscName" is the entry requested under it.
                        Return MainTemplateData.Setupsini2.GetInfo(MainTemplateData.Setupsini2.Params.Placeholder.MediaName & PublicVariable.PCdUpdateNo, "DiscName")

                    Case ListPlaceHolder.Item(PlaceHolderValues.InstalledVersionString)
                        Return _actualSsfProduct.InstalledVersionString

                    Case ListPlaceHolder.Item(PlaceHolderValues.SsfTitle) : Return _actualSsfProduct.ActualLanguageDepent.Title

                    ' Gives the product's MediaID only when the input text itself contains a media
                    ' folder segment. Otherwise the token becomes an empty string.
                    Case ListPlaceHolder.Item(PlaceHolderValues.MediaID)
                        mediaName = CheckMediaName()
                        If Not String.IsNullOrEmpty(mediaName) Then
                            pfXX = _actualSsfProduct.ActualLanguageDepent.MediaID
                            If Not String.IsNullOrEmpty(pfXX) Then
                                Return pfXX
                            Else
                                Return String.Empty
                            End If
                        Else
                            Return String.Empty
                        End If

                    Case ListPlaceHolder.Item(PlaceHolderValues.RSExeFolder) : Return My.Application.Info.DirectoryPath & "\"

                    ' Both tokens resolve the same way. The command-line bundle path wins, then
                    ' the setups.ini bundle path, and finally the folder of the running
                    ' executable.
                    Case ListPlaceHolder.Item(PlaceHolderValues.BundleFolder), ListPlaceHolder.Item(PlaceHolderValues.RaSourceFolder)
                        If Not String.IsNullOrEmpty(PublicInstances.PCommandline.BundlePath) Then
                            Return PublicInstances.PCommandline.BundlePath
                        Else
                            If String.IsNullOrEmpty(MainTemplateData.Setupsini2.Params.Bundle.BundlePath) Then
                                Return My.Application.Info.DirectoryPath & "\"
                            Else
                                Return MainTemplateData.Setupsini2.Params.Bundle.BundlePath
                            End If
                        End If

                    Case ListPlaceHolder.Item(PlaceHolderValues.RecordFileFolder) : Return PublicVariable.PRecordFilePath


                    Case ListPlaceHolder.Item(PlaceHolderValues.CommonFilesFolder32Bit)
                        Return NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonProgramFiles)

                    Case ListPlaceHolder.Item(PlaceHolderValues.ProgramDataFolder) : Return NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonAppData)

                    ' Passes the product's registry item for its default destination to
                    ' GetRegDefaultDestPath, which supplies the folder returned here.
                    Case ListPlaceHolder.Item(PlaceHolderValues.AlreadyInstalledFolder) : Return _actualSsfProduct.SsfProducts2.GetRegDefaultDestPath(_actualSsfProduct.DefaultPath.RegDefaultDestPathItem)

                    ' Combines the temp folder with the option-file name taken from
                    ' ListOptionFileString.
                    Case ListPlaceHolder.Item(PlaceHolderValues.Opfile) : Return System.IO.Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), InterfaceFor.OptionFileProduct.ListOptionFileString(InterfaceFor.OptionFileProduct.OptionFileString.OpFileTxt))

                    ' Unlike [OPFILE], this token uses a fixed "C:\Temp\" folder instead of the
                    ' user's temp folder.
                    Case ListPlaceHolder.Item(PlaceHolderValues.OpFileOld) : Return "C:\Temp\" & InterfaceFor.OptionFileProduct.ListOptionFileString(InterfaceFor.OptionFileProduct.OptionFileString.OpFileTxt)

                    ' The destination path is returned as stored, and the matched backslash is
                    ' added back. This way "[INSTALLFOLDER]\bin" keeps its separator.
                    Case ListPlaceHolder.Item(PlaceHolderValues.InstallFolder) : Return _actualSsfProduct.DefaultPath.DestinationPath & m.Groups(2).Value

                    Case ListPlaceHolder.Item(PlaceHolderValues.Release) : Return _actualSsfProduct.VersionSettings.Release
                    ' A trailing underscore is removed, so a media name of "DVD_" gives "DVD".
                    Case ListPlaceHolder.Item(PlaceHolderValues.MediaName)
                        If MainTemplateData.Setupsini2.Params.Placeholder.MediaName.EndsWith("_", StringComparison.OrdinalIgnoreCase) Then
                            Return MainTemplateData.Setupsini2.Params.Placeholder.MediaName.Substring(0, MainTemplateData.Setupsini2.Params.Placeholder.MediaName.Length - 1)
                        Else
                            Return MainTemplateData.Setupsini2.Params.Placeholder.MediaName
                        End If

                    Case ListPlaceHolder.Item(PlaceHolderValues.FileName)
                        ' Returns whatever FileNameProperty was last set to, which may be Nothing.
                        Return FileNameProperty

                    Case Else : Return _placeholder & m.Groups(2).Value

                End Select
            End If
        Catch ex As Exception
            PrintLogError(ex, "SelectPlaceholder Placeholdervalue=" & _placeholder)

            Return _placeholder
        End Try
    End Function

    ''' <summary>
    ''' Write-only. The product stays in effect for every later expansion until it is set again, and
    ''' each token that reads it fails into MatchEval's catch while it is Nothing.
    ''' </summary>
    Public WriteOnly Property ActualSsfProduct As SsfProducts2.SsfProductParams
        Set(value As SsfProducts2.SsfProductParams)
            _actualSsfProduct = value
        End Set
    End Property
#End Region
End Module
End Namespace
