' Provides the file, folder, drive, registry and shortcut helpers that a setup program uses. It
' copies a bundle's parameter files into a destination tree, lists files and subfolders through
' the VB Dir function, and probes drives for type, size, free space, write access and UNC
' mappings. The recursive folder search runs through GetDirsEx and the private GetDirs, which
' share fields for depth, maximum depth, the progress bar and a folder list that only ever grows.
' FilesToArray stores its extension filter in a field that IsAllowedExtension then reads. Most
' methods log exceptions through PrintLogError and return an empty string, False, zero or an empty
' list instead of throwing. NormalizePath appends the trailing backslash that the direct
' folder-and-name concatenations throughout the class rely on.
Imports System.Text.RegularExpressions
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace SystemClasses

''' <summary>
''' Instances carry search state in fields between calls, so folder searches on one instance affect
''' each other; KillFile and NormalizePath are Shared and can be called without an instance.
''' </summary>
Public NotInheritable Class FileDisk

    ''' <summary>
    ''' Selects the divisor that GetDriveCapacity and GetFreeSpace apply to a byte count: 1 for
    ''' bytes, 1024 for KB, 1024*1024 for MB and 1024*1024*1024 for GB.
    ''' </summary>
    Public Enum SpaceMeasurement
        SpaceInByte
        SpaceInKb
        SpaceInMb
        SpaceInGb
    End Enum

#Region "System functions"
    ''' <summary>
    ''' ANSI entry point; the caller must pass a preallocated sResult buffer, which the function
    ''' fills with a null-terminated path. GetExecutable passes 260 spaces.
    ''' </summary>
    Private Declare Function FindExecutable Lib "shell32" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal sResult As String) As Long

    ''' <summary>
    ''' ANSI entry point that writes the remote name of a mapped local drive into lpszRemoteName;
    ''' cbRemoteName passes in the buffer length, and a return value of 0 means success, which is
    ''' the only case GetUncPath accepts.
    ''' </summary>
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer

    ''' <summary>
    ''' Expects a root such as "C:\" and returns a numeric drive-type code, which the callers
    ''' compare against RsEnums.DriveType values.
    ''' </summary>
    Private Declare Function GetDriveType Lib "kernel32.dll" Alias "GetDriveTypeA" (ByVal nDrive As String) As Integer

#End Region

    ''' <summary>
    ''' FilesToArray sets this filter and IsAllowedExtension reads it; it keeps the last filter
    ''' between calls, and a call without criteria leaves it unchanged but unused.
    ''' </summary>
    Private _listExtension() As String 'Member variable to define an extension filter list
    ''' <summary>
    ''' Incremented on entry to GetDirs and decremented by the caller after each child returns, so
    ''' it holds the current nesting level; GetDirsEx resets it to 0 before each search.
    ''' </summary>
    Private _recursiveSearchCounter As Integer
    ''' <summary>
    ''' Zero means unlimited depth. Otherwise a GetDirs call stops once the counter reaches this
    ''' value, so 2 lists only the direct subfolders of the start folder, and 1 lists nothing.
    ''' </summary>
    Private _maxSearchDepth As Integer
    ''' <summary>
    ''' Accumulates the folders found by every search on this instance and is never cleared; every
    ''' entry ends with a backslash, and GetDirsEx slices off only the entries added by the current
    ''' call.
    ''' </summary>
    Private ReadOnly _listDirectory As New ArrayString
    ''' <summary>
    ''' Shared registry helper whose path and view are changed before each read; a view set by
    ''' GetSharedPath remains in effect for GetS7BinPath, which sets only the path.
    ''' </summary>
    Private ReadOnly _registry As New Registry(Registry.RegView.ModeSameAsApplication)
    ''' <summary>
    ''' Set by GetDirsEx for the duration of a search; when it is not Nothing, each folder found
    ''' advances its value by one.
    ''' </summary>
    Private _progressBarControl As ProgressBar

    ''' <summary>
    ''' Starts both UNC properties as empty strings rather than Nothing, so callers can concatenate
    ''' or compare them without a null check.
    ''' </summary>
    Public Sub New()
        UncPathMappedDrive = String.Empty
        UncPathMappedName = String.Empty
    End Sub

#Region "Properties"
    Public Property UncPathMappedDrive() As String
    Public Property UncPathMappedName() As String
    Public Property MainTemplateData() As MainTemplateData
#End Region

#Region "Public functions"

    Public Sub AddToStartFolder(ByVal linkName As String, ByVal appFullPath As String)

        Dim appName As String = String.Empty
        Dim tokens() As String
        Dim fullPathCommonProgMenue As String = String.Empty

        Try
            ' The common startup folder path is expected to end with a separator, which the next
            ' line strips before the path is split.
            fullPathCommonProgMenue = NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonStartup)
            ' Removes exactly one trailing character, so the last token after the split below is
            ' the startup folder's own name rather than an empty string.
            fullPathCommonProgMenue = fullPathCommonProgMenue.Substring(0, fullPathCommonProgMenue.Length - 1)
            tokens = Split(fullPathCommonProgMenue, "\")
            ' Keeps only the last folder name as a relative path: "X:\Menu\Startup\" becomes
            ' ".\Startup", which resolves against the current working directory when CreateLink
            ' saves the shortcut.
            appName = ".\" & tokens(tokens.Length - 1)
            PrintLogHeader("Autostart Link=" & appFullPath, False)
            ' The shortcut named linkName is saved in that folder, with appFullPath as its target.
            CreateLink(appName, linkName, appFullPath, String.Empty)
        Catch ex As Exception
            ' Failures are only logged; the caller gets no indication that the shortcut was not
            ' created.
            PrintLogError(ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Appends the file.
    ''' </summary>
    ''' <param name="fileFullpath">The file full path.</param>
    ''' <param name="textLine">A String Containing text.</param>
    Public Function AppendToTextFile(ByRef fileFullpath As String, ByRef textLine As String) As Boolean

        Dim fileNumber As Integer

        Try
            ' FreeFile returns the next unused VB file number, which FileOpen, PrintLine and
            ' FileClose all use to refer to the same file.
            fileNumber = FreeFile()

            ' Append mode creates the file if it is missing and positions writing at its end, so
            ' existing content is kept.
            FileOpen(fileNumber, fileFullpath, OpenMode.Append)

            ' PrintLine writes the text followed by a line terminator, so each call adds exactly
            ' one line.
            PrintLine(fileNumber, textLine)
            FileClose(fileNumber)

            Return True
        Catch ex As Exception
            ' This path reaches End Function without a Return, so the caller receives the default
            ' False.
            PrintLogError(ex, "")
        End Try
    End Function

    ''' <param name="driveLetter">Drive to test</param>
    ''' <param name="message1">Message string 1</param>
    ''' <param name="message2">Message string 2</param>
    ''' <param name="appTitle">Caption of message box</param>
    ''' <returns>Access granted</returns>
    Public Function CheckDriveForAccess(ByRef driveLetter As String, ByRef message1 As String, ByRef message2 As String, ByRef appTitle As String) As Boolean

        ' With On Error Resume Next every failing statement is skipped and the code goes on; only
        ' Err.Number after CreateDirectory decides the result.
        On Error Resume Next

        Dim testFolder As String = String.Empty
        Dim pathString As String = String.Empty

        testFolder = "\T467246"
        ' If driveLetter has fewer than two characters, Substring fails silently, pathString stays
        ' empty and Err.Clear below discards that error, so the probe runs at the root of the
        ' current drive.
        pathString = driveLetter.Substring(0, 2)
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then pathString = String.Empty

        ' The result stays False unless the probe folder was created.
        CheckDriveForAccess = False

        ' Clears any error left by the lines above, so the check below reflects only the
        ' CreateDirectory call.
        Err.Clear()

        ' Write access is probed by creating and then removing a folder at the root of the drive.
        ' Only the first two characters of driveLetter are used, so "D:\Apps" tests "D:"; off Windows
        ' (Mono, no drive letters) none are, so "\T467246" is probed at "/" under MONO_IOMAP=all.
        Directory.CreateDirectory(pathString & testFolder)

        ' The message shown joins message1, the drive text and message2 with single spaces; for
        ' example "No write access to" + "D:\Apps" + "possible." gives "No write access to D:\Apps
        ' possible.".
        If Err.Number <> 0 Then

            CustomMessageBox.Show(message1 & " " & driveLetter & " " & message2, appTitle, MsgBoxStyle.OkOnly, MessageBoxIcon.None, MsgBoxStyle.OkOnly)

        Else

            ' An error from Delete is swallowed by Resume Next, so the function still returns True
            ' once creation has succeeded; CreateDirectory also succeeds when the folder already
            ' exists.
            Directory.Delete(pathString & testFolder)
            CheckDriveForAccess = True

        End If

    End Function


    ''' <summary>
    ''' Checks the path for access grants and a valid install directory.
    ''' </summary>
    ''' <param name="pathToCheck">The path to check.</param>
    ''' <param name="message1">Drive special message.</param>
    ''' <param name="message2">An other drive special message.</param>
    ''' <param name="mainTemplateData">The main template data.</param>
    Public Function CheckPath(ByVal pathToCheck As String, ByRef message1 As String, ByRef message2 As String, ByRef mainTemplateData As MainTemplateData) As Boolean

        Try

            ' The drive access probe runs first and may already show its own message box; the
            ' folder syntax and drive type are checked only after it passes.
            If Not CheckDriveForAccess(pathToCheck, message1, message2, mainTemplateData.Setupsini2.Params.ActualLanguageDepent.AppTitle) Then
                Return False
            End If

            ' On an exception the method ends without a Return, so the result is the default
            ' False.
            Return IsValidDir(pathToCheck, mainTemplateData)

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try

    End Function

    ''' <summary>
    ''' Checks the setup file path.
    ''' </summary>
    ''' <param name="pathToCheck">The path to check.</param>
    ''' <param name="setupsIniPath">The path to the setupsIni</param>
    ''' <returns>The fully qualified path to return</returns>
    Public Function CheckSetupFilePath(ByRef pathToCheck As String, ByRef setupsIniPath As String) As String

        Dim checkedPath As String = String.Empty

        Try

            ' A path containing ":\" anywhere or starting with "\\" counts as absolute and is
            ' returned unchanged, with no placeholder expansion.
            If pathToCheck.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 OrElse pathToCheck.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                Return pathToCheck
            End If

            ' If placeholder expansion changes the text, the expanded result is used as it is,
            ' without being joined to the setups.ini folder.
            checkedPath = Placeholder2.CheckForPlaceholder(pathToCheck, False)
            If Not String.Equals(checkedPath, pathToCheck, StringComparison.OrdinalIgnoreCase) Then
                Return checkedPath
            End If

            ' A leading backslash is dropped before joining: setupsIniPath "D:\Setup\Setup.ini"
            ' and pathToCheck "\Data\a.ssf" give "D:\Setup\Data\a.ssf".
            If pathToCheck.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                Return GetPathPart(setupsIniPath) & pathToCheck.Substring(1, pathToCheck.Length - 1)
            End If

            ' Relative paths are resolved against the setups.ini folder, which GetPathPart returns
            ' with a trailing backslash; "Data\a.ssf" also gives "D:\Setup\Data\a.ssf".
            Return GetPathPart(setupsIniPath) & pathToCheck


        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Copies the directory.
    ''' </summary>
    ''' <param name="source">The source.</param>
    ''' <param name="destination">The destination.</param>
    Public Function CopyDirectory(ByRef source As String, ByRef destination As String) As Boolean

        Dim sourceFileName As String = String.Empty
        Dim copyResult As Boolean
        Dim counter As Integer

        Try

            ' Dir with FileAttribute.Normal lists only ordinary files directly in source, not
            ' hidden, system or subfolder entries, so the copy is flat and not recursive.
            sourceFileName = Dir(source & "\*.*", FileAttribute.Normal)

            Do Until sourceFileName = String.Empty

                ' CopyFile does not call Dir, so the Dir() enumeration continues correctly between
                ' calls; a Dir call anywhere inside this loop would restart it.
                copyResult = CopyFile(source & "\" & sourceFileName, destination & "\" & sourceFileName)

                If Not copyResult Then
                    ' Stops at the first failed file; files copied before it stay in the
                    ' destination.
                    Return False
                End If

                counter += 1

                sourceFileName = Dir()
            Loop

            ' An empty source folder returns False even though nothing failed; on an exception the
            ' result is the default False.
            Return counter > 0

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try

    End Function

    ''' <summary>
    ''' Copies the ssf files from 
    ''' to the hd.
    ''' </summary>
    ''' <param name="setupsini">The setups ini.</param>
    ''' <param name="destination">The destination folder.</param>
    Public Sub CopyDiskStructur(ByRef setupsini As SetupsIni2, ByRef destination As String)

        Dim fileName As String = String.Empty
        Dim listDirectory As ArrayString
        Dim files As ArrayString
        Dim actualCopyPath As String = String.Empty
        Dim progressBarControl As ProgressBar

        Try

            'Now we know all directories to search for files
            progressBarControl = Nothing
            ' GetDirsEx returns every folder below BundlePath down to SsfSearchLevel, each with a
            ' trailing backslash. With no subfolders at all, only the root folder is searched.
            listDirectory = GetDirsEx(setupsini.Params.Bundle.BundlePath, setupsini.Params.Bundle.SsfSearchLevel, progressBarControl)

            ' GetDirsEx returns Nothing when it finds no subfolders, so an empty list is used and
            ' only the root below is searched.
            If listDirectory Is Nothing Then
                listDirectory = New ArrayString
            End If

            'In the source path only file with the extension ssf will search
            PrintLog("Search folder=" & setupsini.Params.Bundle.BundlePath, True)
            ' Adds the bundle root to the folders scanned with the extension filter, so matching
            ' files in the root are handled by the same loop as those in subfolders.
            listDirectory.AddWithExistTest(setupsini.Params.Bundle.BundlePath)

            ' destination is passed ByRef, so the caller's variable also receives the added
            ' trailing backslash.
            destination = NormalizePath(destination)

            'Create the root setup structure
            Directory.CreateDirectory(destination)

            'Copy now all ssf files in the new structure
            For Each path As String In listDirectory.GetList

                If String.IsNullOrEmpty(path) Then
                    Continue For
                End If

                ' FilesToArray returns bare file names that match one of the four extensions,
                ' ignoring case, which is why the folder path is prepended for every copy below;
                ' this call also replaces the shared extension filter.
                files = FilesToArray(folder:=path, isIncludeHidden:=False, isIncludeSystem:=False, whereCriterium:=".ssf;.ssi;.rulf;.ini", delimiter:=";")

                For Each fileName In files.GetList

                    If String.IsNullOrEmpty(fileName) Then
                        Continue For
                    End If

                    PrintLog("Listdirectory=" & path & " Setupsini.path=" & setupsini.Params.Bundle.BundlePath, True)

                    'When source structure and sd-path structure the same then don't copy files
                    If path.Length < setupsini.Params.Bundle.BundlePath.Length Then
                        ' Guards the Substring below, which would throw for a folder path shorter
                        ' than the bundle root.
                        Continue For
                    End If

                    ' Maps the source folder into the destination tree: with BundlePath
                    ' "E:\Bundle\", path "E:\Bundle\Sub\" and destination "C:\Tmp\", the result is
                    ' "C:\Tmp\Sub\".
                    actualCopyPath = destination & path.Substring(setupsini.Params.Bundle.BundlePath.Length)
                    PrintLog("CopyPath=" & actualCopyPath, True)

                    Directory.CreateDirectory(actualCopyPath)

                    ' An existing target file is deleted before copying; if KillFile fails, that
                    ' file is skipped and only the failure logged by KillFile remains.
                    If FileExists(actualCopyPath & fileName) Then

                        If KillFile(actualCopyPath & fileName) Then
                            PrintLog("From=" & path & fileName & " to=" & actualCopyPath & fileName & " befor kill the file", True)
                            File.Copy(path & fileName, actualCopyPath & fileName, True)
                        End If

                    Else

                        PrintLog("From=" & path & fileName & " to=" & actualCopyPath & fileName, True)
                        File.Copy(path & fileName, actualCopyPath & fileName, True)

                    End If

                Next

                ' Processes pending window messages after each folder, so the user interface keeps
                ' redrawing during a long copy.
                Application.DoEvents()

            Next

            'Now copy files in the root
            PrintLog("Start copy root files", True)
            ' This second pass uses no filter, so it copies every normal file of the bundle root,
            ' including the ones the filtered pass has already copied.
            files = FilesToArray(setupsini.Params.Bundle.BundlePath, False, False, String.Empty, String.Empty)
            actualCopyPath = destination
            PrintLog("CopyPath=" & actualCopyPath, True)

            Directory.CreateDirectory(actualCopyPath)

            For Each fileName In files.GetList

                If String.IsNullOrEmpty(fileName) Then
                    Continue For
                End If

                If FileExists(actualCopyPath & fileName) Then

                    If KillFile(actualCopyPath & fileName) Then
                        PrintLog("From=" & setupsini.Params.Bundle.BundlePath & fileName & " to=" & actualCopyPath & fileName, True)
                        File.Copy(setupsini.Params.Bundle.BundlePath & fileName, actualCopyPath & fileName, True)
                    End If

                Else

                    PrintLog("From=" & setupsini.Params.Bundle.BundlePath & fileName & " to=" & actualCopyPath & fileName, True)
                    File.Copy(setupsini.Params.Bundle.BundlePath & fileName, actualCopyPath & fileName, True)

                End If

            Next

        Catch ex As Exception
            ' Any exception ends the whole copy; files already copied remain in place.
            PrintLogError(ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' makes a DirectoryFile
    ''' </summary>
    ''' <param name="onlyPath">The full drive and path.</param>
    ''' <returns>True when the directory created, otherwise false.</returns>
    Public Function MakeDirectory(ByVal onlyPath As String) As Boolean

        Try
            ' CreateDirectory also creates every missing parent folder and succeeds without change
            ' when the folder already exists.
            Directory.CreateDirectory(onlyPath)
            Return True
        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    '
    ' Sub: Copy a File
    '
    ' Pre: Source and Destination with correct path information
    ' Post: File Copied
    '
    Function CopyFile(ByVal source As String, ByVal destination As String) As Boolean

        Try

            ' A missing source returns False without logging, which CopyDirectory treats as a
            ' failure and stops.
            If File.Exists(source) Then

                'Make sure the Destination Path exists
                If Not Directory.Exists(GetPathPart(destination)) Then
                    ' GetPathPart returns the target's folder with a trailing backslash;
                    ' "C:\T\a.ssf" gives "C:\T\".
                    Directory.CreateDirectory(GetPathPart(destination))
                End If

                'Make sure the file is not already there (Read/Only)
                If File.Exists(destination) Then
                    ' The return value of KillFile is ignored; if the delete failed, File.Copy
                    ' still tries to overwrite the file, and any exception it throws is logged and
                    ' returns False.
                    KillFile(destination)
                End If

                File.Copy(source, destination, True)

                Return True

            Else

                Return False

            End If
        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    '
    ' Sub: Create a Windows Link
    '
    ' Pre: folderName,linkname, destination, Args, and wStyle parameters
    ' Post: Shortcut created
    '
    Public Sub CreateLink(ByVal folderName As String,
                          ByVal linkName As String,
                          ByVal linkPath As String,
                          ByVal linkArgs As String)

        ' The COM shell object is created outside the Try, so an error while creating it reaches
        ' the caller instead of being logged here.
        Dim shell As New IWshRuntimeLibrary.WshShell
        Dim shortcut As IWshRuntimeLibrary.IWshShortcut

        Try

            PrintLog("strFolderName=" & folderName, True)
            PrintLog("strLinkName=" & linkName, True)
            PrintLog("strLinkPath=" & linkPath, True)
            PrintLog("strLinkArgs=" & linkArgs, True)

            ' In test mode the call is also recorded by PrintLogTest.
            If PublicVariable.PIsTest Then
                PrintLogTest("FileDisk", "CreateLink", "fCreateShellLink")
            End If

            ' The shortcut file is folderName\linkName.lnk; WshShell.CreateShortcut requires the
            ' ".lnk" or ".url" ending. linkPath becomes the target and linkName the description.
            shortcut = shell.CreateShortcut(Path.Combine(folderName, linkName & ".lnk"))
            shortcut.TargetPath = linkPath
            shortcut.Description = linkName
            ' Save writes the .lnk file to disk; before this point the shortcut exists only in
            ' memory.
            shortcut.Save()

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try

    End Sub


    ''' <summary>
    ''' Shortens a path for display by replacing leading folders with "...":
    ''' "C:\Aaa\Bbb\Ccc\file.txt" (23 characters) with maxNumber 20 becomes
    ''' "C:\...\Bbb\Ccc\file.txt" (still 23) and then "C:\...\Ccc\file.txt" (19).
    ''' </summary>
    Public Function CutPath(ByVal pathToCut As String, ByVal maxNumber As Int16, Optional ByRef isAllUCase As Boolean = False) As String

        Dim newPath As String = String.Empty
        Dim tempDrive As String = String.Empty
        Dim tempPath As String = String.Empty
        Dim tempPathPart As String = String.Empty

        Try

            ' A trailing backslash is ignored only for the length test; the shortened text is
            ' built from pathToCut and keeps it.
            If pathToCut.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                newPath = pathToCut.Substring(0, pathToCut.Length - 1)
            Else
                newPath = pathToCut
            End If

            If newPath.Length > maxNumber Then

                ' Assumes a drive form such as "C:\"; a shorter input throws here, and the Catch
                ' returns an empty string.
                tempDrive = pathToCut.Substring(0, 3)
                ' Length - (Length - 3) is 3, so tempPath is everything after the drive prefix.
                tempPath = pathToCut.Substring(pathToCut.Length - (pathToCut.Length - 3))

                While newPath.Length > maxNumber AndAlso tempPath.IndexOf("\", StringComparison.OrdinalIgnoreCase) <> -1

                    ' The start index works out to IndexOf("\") + 1, so each pass drops the first
                    ' remaining folder together with its backslash.
                    tempPathPart = tempPath.Substring(tempPath.Length - (tempPath.Length - tempPath.IndexOf("\", StringComparison.OrdinalIgnoreCase)) + 1)
                    tempPath = tempPathPart
                    newPath = tempDrive & "...\" & tempPath

                End While

                ' If even the last segment does not fit, the original path is returned uncut
                ' rather than a partly shortened one.
                If newPath.Length > maxNumber Then
                    newPath = pathToCut
                End If

            End If

            If isAllUCase Then
                Return newPath.ToUpperInvariant()
            Else
                Return newPath
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Public Function FileExists(fileToFound As String) As Boolean
        Return IO.File.Exists(fileToFound)
    End Function

    '
    ' Function: Create a file list.
    '
    ' Pre: Folder to check.
    ' Post: Return an array of files in a folder
    '
    Public Function FilesToArray(ByRef folder As String, ByRef isIncludeHidden As Boolean, ByRef isIncludeSystem As Boolean, ByRef whereCriterium As String, ByRef delimiter As String) As ArrayString

        Dim tempFile As String = String.Empty
        Dim tempFolder As String = String.Empty

        Try

            ' Processes pending window messages so the interface stays responsive while large
            ' folders are listed.
            Application.DoEvents()

            Dim hasWhereCriterium As Boolean
            ' Normal matches ordinary files; hidden and system files are added only when
            ' requested, and the Directory attribute is never included, so subfolders are not
            ' listed.
            Dim includAttrib As FileAttribute = FileAttribute.Normal

            If isIncludeHidden Then
                includAttrib = includAttrib Or FileAttribute.Hidden
            End If

            If isIncludeSystem Then
                includAttrib = includAttrib Or FileAttribute.System
            End If

            tempFolder = NormalizePath(folder)
            ' Dir with a folder ending in "\" returns the first entry name of that folder, and
            ' each later Dir() call returns the next one; another Dir call made during the loop
            ' would restart this enumeration.
            tempFile = Dir(tempFolder, includAttrib)
            hasWhereCriterium = Not String.IsNullOrEmpty(whereCriterium)

            If hasWhereCriterium Then
                If String.IsNullOrEmpty(delimiter) Then
                    ' ReDim (1) creates two slots; the second stays Nothing and never equals the
                    ' extension string returned by Path.GetExtension.
                    ReDim _listExtension(1)
                    _listExtension(0) = whereCriterium
                Else
                    ' Entries must include the leading dot, since they are compared with
                    ' Path.GetExtension: ".ssf;.ini" with ";" gives {".ssf", ".ini"}.
                    _listExtension = Split(whereCriterium, delimiter)
                End If
            End If

            ' The result is built in the function name itself and returned when the loop ends.
            FilesToArray = New ArrayString

            Do Until tempFile = String.Empty

                Application.DoEvents()

                If Not String.IsNullOrEmpty(tempFile) Then

                    If hasWhereCriterium Then

                        ' IsAllowedExtension reads the _listExtension field set just above.
                        If IsAllowedExtension(tempFile) Then
                            FilesToArray.Add(tempFile)
                        End If

                    Else

                        FilesToArray.Add(tempFile)

                    End If

                End If

                ' Fetches the next name; an empty string ends the loop.
                tempFile = Dir()

            Loop

        Catch ex As Exception
            PrintLogError(ex, "")
            ' On an error the caller receives an empty list rather than the names collected so
            ' far.
            Return New ArrayString
        End Try

    End Function

    ''' <summary>
    ''' Gets all fixed drives.
    ''' </summary>
    ''' <returns>String of letters, seperated by a ;.</returns>
    Public Function GetAllFixedDrives() As String

        Dim pos As Integer
        Dim tempResult As String = String.Empty

        Try

            ' 65 to 90 are the character codes of "A" to "Z", so every possible drive letter is
            ' tested.
            For pos = 65 To 90

                If IsDriveFixed(Chr(pos) & ":") Then
                    ' Builds a text such as "C;D;", with a separator after every letter.
                    tempResult = tempResult & Chr(pos) & ";"
                End If

            Next

            ' Removes the final ";" to give "C;D". With no fixed drive, Substring(0, -1) throws,
            ' and the Catch returns an empty string.
            Return tempResult.Substring(0, tempResult.Length - 1)

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function

    Public Function DriveFixed(ByVal driveToTest As String, ByRef mainTemplateData As MainTemplateData) As Boolean

        Try

            ' Without the AllowOnlyFixedDrives setting, every drive passes and no check is made.
            If mainTemplateData.Setupsini2.Params.Product.AllowOnlyFixedDrives Then

                If Not IsDriveFixed(driveToTest) Then

                    ' Shows the localized "not fixed drive" text with an empty caption before
                    ' rejecting the drive.
                    CustomMessageBox.Show(mainTemplateData.Resources.GetResource(Resources.ResourceId.NotFixedDrive), "", MsgBoxStyle.OkOnly, MessageBoxIcon.None, MsgBoxStyle.OkOnly)
                    Return False

                End If

            End If

            Return True

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Public Function GetDirsEx(folder As String, maxSearchDepth As Integer, Optional ByRef progressBarControl As ProgressBar = Nothing) As ArrayString

        Try
            ' These three fields are shared with the recursive GetDirs and must be set before it
            ' runs.
            _maxSearchDepth = maxSearchDepth
            _progressBarControl = progressBarControl
            _recursiveSearchCounter = 0
            ' _listDirectory keeps the folders of earlier searches, so the count before this
            ' search marks where the new results begin.
            Dim firstIndex As Integer = _listDirectory.Count
            ' GetDirs adds the folders in pre-order, each parent before its children, as full
            ' paths ending in "\".
            GetDirs(folder)

            ' Only the folders added by this search are returned, and Nothing is returned when
            ' there are none.
            Dim foundList As New ArrayString
            For atIndex As Integer = firstIndex To _listDirectory.Count - 1
                foundList.Add(_listDirectory(atIndex))
            Next
            If foundList.Count > 0 Then
                Return foundList
            Else
                Return Nothing
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
            ' Errors give Nothing, the same result as a search that finds no folder, so callers
            ' cannot tell the two apart.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Gets the disk space format.
    ''' </summary>
    ''' <param name="inMByte">The input in mega byte.</param>
    ''' <param name="resources">The resources.</param>
    ''' <returns>The converted size value as string.</returns>
    Public Function GetDiskSpaceFormat(ByRef inMByte As Long, ByRef resources As Resources) As String

        Try
            ' The thresholds test decimal digit counts, but the divisors are powers of 1024; above
            ' 99,999,999 MB the value is shown in TB with no decimals.
            If inMByte > 99999999 Then
                Return Support.Format(inMByte / 1024 / 1024, "### " & resources.GetResource(Resources.ResourceId.Terabyteshort))
            ElseIf inMByte > 9999999 Then
                ' For example, 20,000,000 MB / 1024 / 1024 is about 19.07 and is shown as "19.1"
                ' with the TB suffix.
                Return Support.Format(inMByte / 1024 / 1024, "##.0 " & resources.GetResource(Resources.ResourceId.Terabyteshort))
            ElseIf inMByte > 999999 Then
                Return Support.Format(inMByte / 1024 / 1024, "#.00 " & resources.GetResource(Resources.ResourceId.Terabyteshort))
            ElseIf inMByte > 99999 Then
                ' For example, 150,000 MB / 1024 is about 146.5, and "###" shows it with no
                ' decimals, as GB.
                Return Support.Format(inMByte / 1024, "### " & resources.GetResource(Resources.ResourceId.GigabyteShort))
            ElseIf inMByte > 9999 Then
                Return Support.Format(inMByte / 1024, "##.0 " & resources.GetResource(Resources.ResourceId.GigabyteShort))
            ElseIf inMByte > 999 Then
                ' For example, 1,500 MB / 1024 is about 1.465, shown as "1.46" with two decimals
                ' and the GB suffix.
                Return Support.Format(inMByte / 1024, "#.00 " & resources.GetResource(Resources.ResourceId.GigabyteShort))
            Else
                ' Values up to 999 MB keep the MB unit with one decimal: 500 gives "500.0".
                Return Support.Format(inMByte, "###.0 " & resources.GetResource(Resources.ResourceId.MegabyteShort))
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function

    Public Function GetDriveCapacity(ByRef driveLetter As String, Optional ByRef spaceMeasurement As SpaceMeasurement = SpaceMeasurement.SpaceInMb) As Long

        Dim driveName As String

        Try
            Dim size As Long

            ' Only the first character is used, so "D:\Apps" and "D" both become "D:\" to compare
            ' with DriveInfo.Name.
            driveName = driveLetter.Substring(0, 1) & ":\"

            For Each drive As DriveInfo In DriveInfo.GetDrives()

                ' Drives that are not ready, such as an empty optical drive, are skipped because
                ' reading their size would throw.
                If drive.IsReady Then

                    ' Off Windows (Mono) the root "/" holds the paths of every drive letter.
                    If drive.Name = driveName OrElse drive.Name = "/" Then
                        ' TotalSize is in bytes; if no drive matches, size stays 0 and 0 is
                        ' returned in every unit.
                        size = drive.TotalSize

                        Exit For
                    End If

                End If

            Next

            ' An enumeration value outside the four cases falls through, and the function returns
            ' the default 0.
            Select Case spaceMeasurement

                Case SpaceMeasurement.SpaceInByte
                    Return size

                Case SpaceMeasurement.SpaceInKb
                    ' The / operator gives a Double, and the implicit conversion back to Long
                    ' rounds rather than truncates: 1,536 bytes gives 1.5, which becomes 2 KB.
                    Return size / 1024

                Case SpaceMeasurement.SpaceInMb
                    Return size / 1024 / 1024

                Case SpaceMeasurement.SpaceInGb
                    Return size / 1024 / 1024 / 1024

            End Select


        Catch ex As Exception
            PrintLogError(ex, "")
            Return 0
        End Try

    End Function

    Public Function GetExecutable(ByRef document As String, Optional ByRef path As String = "") As String

        Dim returnValue As Long
        Dim emptyString As Integer
        Dim executablePath As String = String.Empty

        Try

            ' Preallocates a 260-character buffer for the API to write into; FindExecutable fills
            ' it in place.
            executablePath = Space(260)

            returnValue = FindExecutable(document, path, executablePath)

            ' Return codes 2, 3, 11 and 31 are only logged, and every other code below 32 is
            ' silently ignored; in each of these cases the method returns an empty string.
            Select Case returnValue
                Case 31
                    PrintLog("Executeable for document '" & document & "' has no association", True)
                Case 2
                    PrintLog("Executeable for document '" & document & "'->file not found", True)
                Case 3
                    PrintLog("Executeable for document '" & document & "'->path not found", True)
                Case 11
                    PrintLog("Executeable for document '" & document & "'->bad format", True)
                Case Is >= 32

                    ' The API writes a null-terminated string, so the path is the text before the
                    ' first Chr(0); if no terminator is found, an empty string is returned.
                    emptyString = executablePath.IndexOf(Chr(0))

                    If emptyString <> -1 Then
                        Return executablePath.Substring(0, emptyString)
                    End If

            End Select

            Return String.Empty

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Gets the extension.
    ''' </summary>
    ''' <returns>The file extension with point like .exe</returns>
    Public Function GetExtensionPart(ByVal fileFullPath As String) As String

        Try

            ' The extension keeps its dot, as in ".exe"; a name without an extension gives an
            ' empty string.
            Return Path.GetExtension(fileFullPath)

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Gets the free space.
    ''' </summary>
    ''' <param name="driveLetter">The drive letter.</param>
    ''' <param name="spaceMeasurement">The space measurement.</param>
    ''' <returns>Free space in MByte</returns>
    Public Function GetFreeSpace(ByRef driveLetter As String, Optional ByRef spaceMeasurement As SpaceMeasurement = SpaceMeasurement.SpaceInMb) As Long

        Dim driveName As String

        Try
            Dim size As Long

            ' Only the first character selects the drive, so "D:\Data" and "D" both test "D:\".
            driveName = driveLetter.Substring(0, 1) & ":\"

            For Each drive As DriveInfo In DriveInfo.GetDrives()

                If drive.IsReady Then

                    ' Off Windows (Mono) the root "/" holds the paths of every drive letter.
                    If drive.Name = driveName OrElse drive.Name = "/" Then
                        ' TotalFreeSpace is all free space on the volume in bytes, without
                        ' subtracting per-user quotas; if no drive matches, 0 is returned.
                        size = drive.TotalFreeSpace

                        Exit For
                    End If

                End If

            Next

            Select Case spaceMeasurement

                Case SpaceMeasurement.SpaceInByte
                    Return size

                Case SpaceMeasurement.SpaceInKb
                    ' The Double result is rounded when it is converted to Long, so 1,536 free
                    ' bytes count as 2 KB.
                    Return size / 1024

                Case SpaceMeasurement.SpaceInMb
                    Return size / 1024 / 1024

                Case SpaceMeasurement.SpaceInGb
                    Return size / 1024 / 1024 / 1024

            End Select

        Catch ex As Exception
            PrintLogError(ex, "")
            Return 0
        End Try

    End Function

    '
    ' Function: Get just the path part of a fully qualified file path
    '
    ' Pre: fullPath is either value or empty ""
    ' Post: Path part is returned or empty string "" returned
    '
    Function GetPathPart(ByVal fullPath As String) As String
        Try

            ' "D:\Setup\Setup.ini" gives "D:\Setup\". A bare file name gives an empty string, and
            ' a root such as "D:\" gives Nothing, because GetDirectoryName returns Nothing there
            ' and NormalizePath passes it through.
            Return NormalizePath(Path.GetDirectoryName(fullPath))

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Public Function GetServerName(ByRef uncPath As String) As String

        Dim tokens() As String

        Try

            If uncPath.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                ' Splitting "\\srv\share\x" on "\" gives "", "", "srv", "share", "x", so index 2
                ' holds the server name; "\\" alone gives an empty name.
                tokens = Split(uncPath, "\", , CompareMethod.Text)
                Return tokens(2)
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Public Function GetSharedPath(Optional is64Bit As Boolean = False) As String

        Try
            ' The registry key path is set before every read because _registry is shared with
            ' GetS7BinPath.
            _registry.SetRegPath(Registry.KnownRegPath.SiemensAutSwGlobal)
            ' The view chosen here stays in effect on _registry for any later read through this
            ' instance.
            _registry.SetRegView(is64Bit)
            Return _registry.GetValue(Registry.KnownRegStringValue.SharedPath, Nothing)

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Public Function GetS7BinPath() As String

        Dim tempS7BinPath As String = String.Empty
        Dim tempStep7Dir As String = String.Empty

        Try

            _registry.SetRegPath(Registry.KnownRegPath.Step7S7Bin)
            ' The base folder is read only when this subfolder value is present; otherwise an
            ' empty string is returned.
            tempS7BinPath = _registry.GetValue(Registry.KnownRegStringValue.S7BinSDir, Nothing)

            If Not String.IsNullOrEmpty(tempS7BinPath) Then

                tempStep7Dir = _registry.GetValue(Registry.KnownRegStringValue.Step7Dir, Nothing)

                ' Joins the two values with exactly one backslash and ends with "\": base "D:"
                ' with subfolder "Bin" gives "D:\Bin\", and base "D:\Prog\" gives "D:\Prog\Bin\".
                ' If the base value is missing, EndsWith throws, and the Catch returns an empty
                ' string.
                If tempStep7Dir.EndsWith(":", StringComparison.OrdinalIgnoreCase) Then
                    Return tempStep7Dir & "\" & tempS7BinPath & "\"
                ElseIf tempStep7Dir.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    Return tempStep7Dir & tempS7BinPath & "\"
                Else
                    Return tempStep7Dir & "\" & tempS7BinPath & "\"
                End If

            Else
                Return String.Empty
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function

    Public Function GetSystemDrive() As String

        Dim windowsPath As String = String.Empty

        Try
            ' WindowsDirectory returns the windir variable with a trailing backslash, or Nothing
            ' when the variable is not set.
            windowsPath = WindowsDirectory()

            ' In VB the = comparison with Nothing is also true for an empty string, so both cases
            ' land here.
            If windowsPath = Nothing Then
                PrintLog("Windir not found", True)
                Return String.Empty
            End If

            ' A Windows folder without a drive colon, such as a UNC path, is logged and replaced
            ' by "C:\".
            If windowsPath.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                PrintLog("Setup don't support net installation.", True)
                Return "C:\"
            End If

            ' The first character of the Windows path is taken as the drive letter: "D:\WINDOWS\"
            ' gives "D:\".
            Return windowsPath.Substring(0, 1) & ":\"

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads the text of a file into a text box.
    ''' </summary>
    ''' <param name="fileFullPath">The file full path.</param>
    ''' <param name="textBox">The text box to fill.</param>
    Public Sub GetTextFromFile2(ByRef fileFullPath As String, ByRef textBox As TextBox)

        Dim fileLine As String = String.Empty
        Dim fileNumber As Integer

        Try

            If Not String.IsNullOrEmpty(fileFullPath) Then

                If File.Exists(fileFullPath) Then

                    fileNumber = FreeFile()

                    ' Binary mode reads raw bytes without interpreting line ends, so the text box
                    ' receives the file content unchanged, in chunks.
                    FileOpen(fileNumber, fileFullPath, OpenMode.Binary, OpenAccess.Read)

                    'Content
                    fileLine = Space(30000)

                    ' VB file positions start at 1, so this seeks to the first byte.
                    Seek(fileNumber, 1)

                    Do

                        ' In binary mode FileGet fills the fixed-length string with up to its
                        ' 30,000 characters from the current position.
                        FileGet(fileNumber, fileLine)

                        ' Each chunk is appended to whatever the text box already holds, so the
                        ' caller must clear it first to show only this file.
                        textBox.Text = textBox.Text & fileLine

                        If EOF(fileNumber) Then
                            Exit Do
                        End If

                    Loop Until EOF(fileNumber)

                    'Close the file
                    FileClose(fileNumber)

                End If

            End If

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try

    End Sub

    Public Function GetUncPath(ByVal driveLetter As String) As String

        Dim result As Integer
        Dim len As Integer = 260
        ' A 260-character buffer for the remote name; len passes its size to the API ByRef.
        Dim tempPath As New String(CType(" ", Char), len)

        Try

            ' Only the drive letter and colon are passed: "Z:\Data" queries "Z:".
            result = WNetGetConnection(driveLetter.Substring(0, 1) & ":", tempPath, len)

            If result = 0 Then
                ' The remote name, such as "\\srv\share", ends at the first Chr(0); if there is
                ' none, Substring(0, -1) throws, and the Catch returns an empty string.
                Return tempPath.Substring(0, tempPath.IndexOf(Chr(0)))
            Else
                ' A non-zero code, for example for a local or unmapped drive, gives an empty
                ' string, which IsUncPathMapped treats as not mapped.
                Return String.Empty
            End If

        Catch ex As Exception
            PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns the 1-based byte position of the first match at or after startPosition, ignoring
    ''' case; it returns 0 when the text is not found or an error occurs.
    ''' </summary>
    Public Function InString(ByVal fileFullPath As String, ByVal search As String, Optional ByVal startPosition As Long = 0) As Long

        Dim fileLine As String = String.Empty
        Dim fileNumber As Integer
        Dim pos As Integer
        Dim currentPos As Long

        Try

            ' Positions follow the 1-based VB file convention, so 0 or a negative start means the
            ' first byte.
            If IsNothing(startPosition) OrElse startPosition < 1 Then
                startPosition = 1
            End If

            'Case insensitiv
            search = search.ToUpperInvariant()
            'Content
            fileLine = Space(3500)
            fileNumber = FreeFile()

            FileOpen(fileNumber, fileFullPath, OpenMode.Binary, OpenAccess.Read)
            ' Sets the read position; each FileGet then reads the next 3,500-byte window from
            ' there.
            Seek(fileNumber, startPosition)

            currentPos = startPosition

            Do

                FileGet(fileNumber, fileLine)

                'Case insensitiv
                fileLine = fileLine.ToUpperInvariant()

                ' pos is 0-based within the window, and -1 means no match in this window.
                pos = fileLine.IndexOf(search, StringComparison.OrdinalIgnoreCase)

                If pos > -1 Then

                    ' Window offset plus index gives the file position: if the window starts at
                    ' byte 1 and the match is at index 10, the result is 11.
                    InString = currentPos + pos
                    Exit Do

                End If

                ' When the end of the file is reached without a match, the loop ends and the
                ' result stays 0.
                If EOF(fileNumber) Then
                    Exit Do
                End If
                'You have to handle the overlapping of the window. To do that move the pointer two bytes back
                'No Unicode Support!!! And push the current pos variable by the equivalent value
                Seek(fileNumber, Seek(fileNumber) - search.Length - 2)
                currentPos = Seek(fileNumber)

            Loop Until EOF(fileNumber)

            'Close the file
            FileClose(fileNumber)

        Catch ex As Exception
            PrintLogError(ex, "")
        End Try

    End Function

    Public Function IsAttrSet(ByRef fileFullPath As String, ByRef attribute As Integer) As Boolean

        Try

            ' All bits of attribute must be set, so passing Hidden Or ReadOnly is True only for an
            ' entry that has both attributes.
            If (GetAttr(fileFullPath) And attribute) = attribute Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' A missing or unreadable path gives False without logging, which SubDirsToArray
            ' treats as "attribute not set".
            Return False
        End Try

    End Function

    Public Function IsDriveFixed(ByVal driveLetter As String) As Boolean

        Dim result As Integer

        Try

            ' The input is reduced to a root: "C:" and "C:\Prog" both become "C:\". Text that
            ' already ends with "\" is passed to GetDriveType unchanged.
            If Not driveLetter.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                If driveLetter.Length = 2 Then
                    driveLetter = driveLetter & "\"
                Else
                    driveLetter = driveLetter.Substring(0, 2) & "\"
                End If
            End If

            If PublicVariable.PIsTest Then
                PrintLogTest("FileDisk", "IsDriveFixed", "GetDriveType")
            End If

            ' GetDriveType returns a code; only Fixed counts as True, so remote, removable and
            ' unknown drives all give False.
            result = GetDriveType(driveLetter)

            Select Case result
                Case RsEnums.DriveType.Fixed
                    Return True
                Case Else
                    Return False
            End Select

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Public Function IsDriveRemote(ByVal driveLetter As String) As Boolean

        Dim result As Integer

        Try

            ' Same root handling as in IsDriveFixed: "Z:" or "Z:\Share" becomes "Z:\".
            If Not driveLetter.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                If driveLetter.Length = 2 Then
                    driveLetter = driveLetter & "\"
                Else
                    driveLetter = driveLetter.Substring(0, 2) & "\"
                End If
            End If

            If PublicVariable.PIsTest Then
                PrintLogTest("FileDisk", "IsDriveRemote", "GetDriveType")
            End If

            ' Only the Remote code gives True; a UNC path shorter than a drive root is not
            ' recognized here.
            result = GetDriveType(driveLetter)

            Select Case result
                Case RsEnums.DriveType.Remote
                    Return True
                Case Else
                    Return False
            End Select

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Public Function IsUncPathMapped(ByRef fullPath As String) As Boolean

        Dim localPath As String = String.Empty

        Try
            ' Every letter from A to Z is queried through GetUncPath, so unmapped letters cost one
            ' API call each.
            For i As Short = 65 To 90
                localPath = GetUncPath(Chr(i) & ":")
                If Not String.IsNullOrEmpty(localPath) Then
                    ' Each mapped drive's remote name is compared with the start of fullPath,
                    ' ignoring case.
                    If fullPath.StartsWith(localPath, StringComparison.OrdinalIgnoreCase) Then
                        ' For example, fullPath "\\srv\share\dir" is counted as mapped when any
                        ' drive letter's remote name is "\\srv\share".
                        Return True
                    End If
                End If
            Next

            Return False
        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Verifies that the folder passed to it can be used to create a folder to install.
    ''' </summary>
    ''' <param name="folder">The folder</param>
    ''' <param name="pMainTemplateData">The main template data.</param>
    Public Function IsValidDir(ByRef folder As String, ByRef pMainTemplateData As MainTemplateData) As Boolean

        Dim validRegEx As Regex

        Try

            ' Text containing neither "\" nor ":" cannot be a drive path or a UNC path and is
            ' rejected at once.
            If folder.IndexOf("\", StringComparison.OrdinalIgnoreCase) = -1 AndAlso
                folder.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                Return False
            End If

            ' The first two characters are treated as the drive, so removable, CD-ROM and RAM
            ' drives are rejected before the folder itself is checked.
            If Not IsValidInstallDriveType(folder.Substring(0, 2), pMainTemplateData) Then
                Return False
            End If

            ' An existing folder is accepted without the syntax check; only a folder that does not
            ' yet exist must match the pattern.
            If Not Directory.Exists(folder) Then

                ' The pattern requires "X:" or "\" at the start, followed by a single "\" or by
                ' segments of "\" plus a non-backslash character plus any characters except / : *
                ' ? < > " |. So "C:\Prog\App" and "C:\" match, while "C:\Prog\a*b" and "C:\\x" do
                ' not.
                validRegEx = New Regex("^(([a-zA-Z]\:)|(\\))(\\{1}|((\\{1})[^\\]([^/:*?<>" & Chr(34) & "|]*))+)$")
                Return validRegEx.IsMatch(folder)

            End If

            ' ok, the directory exists

            Return True

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try
    End Function

    Public Function IsDriveCdrom(ByVal driveLetter As String) As Boolean

        Dim result As Integer
        Dim driveName As String

        Try

            ' A UNC path never counts as a CD-ROM, and no API call is made for it.
            If driveLetter.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                Return False
            Else
                ' The first two characters plus "\" form the root, so "E:\Setup" tests "E:\".
                driveName = driveLetter.Substring(0, 2) & "\"
            End If

            result = GetDriveType(driveName)

            Select Case result
                Case RsEnums.DriveType.CdRom
                    Return True
                Case Else
                    Return False
            End Select

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Public Function IsValidInstallDriveType(ByVal driveLetter As String, ByRef mainTemplateData As MainTemplateData) As Boolean

        Dim result As Integer
        Dim testDriveLetter As String

        Try
            testDriveLetter = NormalizePath(driveLetter)

            If PublicVariable.PIsTest Then
                PrintLogTest("FileDisk", "IsValidInstallDriveType", "GetDriveType")
            End If

            ' The drive type is always taken from the first two characters of the original
            ' argument plus "\".
            testDriveLetter = driveLetter.Substring(0, 2) & "\"
            result = GetDriveType(testDriveLetter)

            Select Case result

                ' Removable, CD-ROM and RAM-disk drives are always rejected, without a message and
                ' regardless of settings.
                Case RsEnums.DriveType.Removable, RsEnums.DriveType.CdRom, RsEnums.DriveType.RamDisk
                    Return False

                Case RsEnums.DriveType.Fixed
                    'Ok

                Case Else
                    ' Remote and other drive types are accepted unless the product allows only
                    ' fixed drives, in which case a message is shown and the drive is rejected.
                    If mainTemplateData.Setupsini2.Params.Product.AllowOnlyFixedDrives Then
                        CustomMessageBox.Show(mainTemplateData.Resources.GetResource(Resources.ResourceId.NotFixedDrive), "", MsgBoxStyle.OkOnly, MessageBoxIcon.Information, MsgBoxStyle.OkOnly)
                        Return False
                    End If

            End Select

            Return True

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try
    End Function

    '
    ' Sub: Kill(delete) a file.
    '
    ' Pre: The fullpath that includes drive and path (execution path)
    ' Post: The named file will be deleted
    '
    Shared Function KillFile(ByVal fileFullPath As String) As Boolean

        Try
            ' A file that does not exist counts as deleted, so the result is True.
            If File.Exists(fileFullPath) Then
                File.Delete(fileFullPath)
            End If

            Return True
        Catch ex As Exception
            ' A locked or protected file is logged and gives False, which CopyDiskStructur uses to
            ' skip that file.
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    '
    ' Function: Normalize Path
    '
    ' Pre: folderPath, string value that contains a path
    ' Post: If string value is not terminated by a backslash
    '       string is returned with backslash at end
    '       If string has no length (is empty) the original
    '       string is returned
    '
    Shared Function NormalizePath(ByVal folderPath As String) As String

        Try
            ' Nothing and "" are returned as they are, so callers can still receive Nothing back.
            If Not String.IsNullOrEmpty(folderPath) Then
                If Not folderPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    ' "D:\Setup" becomes "D:\Setup\"; surrounding spaces are also trimmed, but
                    ' only in the non-empty cases.
                    Return (folderPath.Trim() & "\")
                Else
                    Return folderPath.Trim()
                End If
            Else
                Return folderPath
            End If
        Catch ex As Exception
            PrintLogError(ex, "")
            Return folderPath
        End Try

    End Function

    Public Function RemoveFromStartFolder(ByRef linkName As String) As Boolean

        Dim pathName As String = String.Empty

        Try

            ' The result stays False unless one of the two files is found and deleted.
            RemoveFromStartFolder = False

            'Search for a LNK link first
            pathName = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonStartup), linkName & ".lnk")
            PrintLog("Search for " & pathName, True)

            If IO.File.Exists(pathName) Then
                ' The VB Kill statement deletes the file; any error it raises is caught below and
                ' returns False.
                Kill(pathName)
                RemoveFromStartFolder = True
            End If

            ' The .pif name is tried only when no .lnk file was removed, so at most one file is
            ' deleted per call.
            If Not RemoveFromStartFolder Then

                'No Lnk file found so search for pif file
                pathName = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.CommonStartup), linkName & ".pif")
                PrintLog("Search for " & pathName, True)

                If IO.File.Exists(pathName) Then
                    Kill(pathName)
                    RemoveFromStartFolder = True
                End If

            End If

        Catch ex As Exception
            PrintLogError(ex, "")
            Return False
        End Try

    End Function

    Public Function SubDirsToArray(ByRef startFolder As String, ByRef isIncludeReadonly As Boolean, ByRef isIncludeHidden As Boolean) As ArrayString

        Dim tempString As String = String.Empty

        Try

            Dim hasAccess As Boolean

            ' Including the Directory attribute makes Dir return folders as well as normal files,
            ' so the loop below must filter the files out.
            Dim tempFiles As FileAttribute = CType(FileAttribute.Directory, FileAttribute)

            If isIncludeReadonly Then
                tempFiles = tempFiles Or FileAttribute.ReadOnly
            End If

            If isIncludeHidden Then
                tempFiles = tempFiles Or FileAttribute.Hidden
            End If

            ' startFolder is ByRef, so the caller's variable also receives the trailing backslash;
            ' GetDirs relies on this when it builds child paths.
            startFolder = NormalizePath(startFolder)
            tempString = Dir(startFolder, tempFiles)
            SubDirsToArray = New ArrayString

            Do Until tempString = String.Empty

                hasAccess = True

                ' Dir also returns the "." and ".." entries, which would otherwise make the search
                ' revisit the same folder or its parent.
                If Not String.Equals(tempString, ".", StringComparison.OrdinalIgnoreCase) AndAlso
                   Not String.Equals(tempString, "..", StringComparison.OrdinalIgnoreCase) Then

                    'Get directory attributes
                    If IsAttrSet(startFolder & tempString, CType(FileAttribute.Directory, Integer)) Then

                        ' The read-only test runs after the hidden test and overrides it, so a
                        ' hidden read-only folder is included when read-only folders are allowed,
                        ' even if hidden ones are not.
                        If IsAttrSet(startFolder & tempString, CType(FileAttribute.Hidden, Integer)) Then
                            hasAccess = isIncludeHidden
                        End If

                        If IsAttrSet(startFolder & tempString, CType(FileAttribute.ReadOnly, Integer)) Then
                            hasAccess = isIncludeReadonly
                        End If

                    Else

                        ' Entries that are not folders, including plain files returned by Dir, are
                        ' always excluded.
                        hasAccess = False

                    End If

                    If hasAccess Then
                        SubDirsToArray.Add(tempString)
                    End If

                End If

                ' IsAttrSet uses GetAttr and not Dir, so the enumeration continues where it left
                ' off.
                tempString = Dir()
            Loop

        Catch ex As Exception
            PrintLogError(ex, "")
            Return New ArrayString
        End Try
    End Function

    Public Function SystemDirectory() As String
        ' Returns the system folder with a trailing backslash, ready for a file name to be
        ' appended.
        Return FileDisk.NormalizePath(Environment.GetFolderPath(Environment.SpecialFolder.System))
    End Function

    Public Function WindowsDirectory() As String
        ' If windir is not set, Nothing passes through NormalizePath unchanged, which
        ' GetSystemDrive checks for.
        Return FileDisk.NormalizePath(Environment.GetEnvironmentVariable("windir"))
    End Function

#Region "Private functions"

    Private Sub GetDirs(ByRef startFolder As String)

        Try

            ' Each call adds one level before checking the limit; the caller undoes it after the
            ' call returns.
            _recursiveSearchCounter = _recursiveSearchCounter + 1

            ' With _maxSearchDepth 3, the start folder (level 1) and its children (level 2) are
            ' listed, and calls at level 3 return at once, so grandchildren are still added but
            ' not searched.
            If (_recursiveSearchCounter >= _maxSearchDepth) AndAlso
               (_maxSearchDepth <> 0) Then
                Return
            End If

            ' Read-only folders are included and hidden ones excluded, except hidden folders that
            ' are also read-only, which the attribute order in SubDirsToArray lets through.
            Dim subDirList As ArrayString = SubDirsToArray(startFolder, True, False)

            For index As Integer = 0 To subDirList.Count - 1

                ' The folder is added before it is searched, which gives pre-order: each parent
                ' precedes all of its subfolders.
                _listDirectory.Add(NormalizePath(startFolder & subDirList(index)))

                If (_progressBarControl IsNot Nothing) Then
                    ' Adds one to the progress bar for each folder found.
                    SetStatusBarPoint(1)
                End If

                GetDirs(NormalizePath(startFolder & subDirList(index)))

                ' Undoes the child call's increment, so the next sibling is searched at the same
                ' level.
                _recursiveSearchCounter = _recursiveSearchCounter - 1
            Next
        Catch ex As Exception
            ' An error in one subtree is logged here and ends only that call; folders already
            ' added stay in the list, and the parent continues with its next subfolder.
            PrintLogError(ex, "")
        End Try

    End Sub

    Private Function IsAllowedExtension(ByVal fileFullPath As String) As Boolean

        Dim counter As Integer

        Try

            ' Compares the file's extension with each filter entry, ignoring case, so ".INI"
            ' matches ".ini"; the first match returns True.
            For counter = 0 To _listExtension.Length - 1

                If String.Equals(Path.GetExtension(fileFullPath), _listExtension(counter), StringComparison.OrdinalIgnoreCase) Then
                    IsAllowedExtension = True
                    Exit For
                Else
                    IsAllowedExtension = False
                End If

            Next

        Catch ex As Exception
            PrintLogError(ex, "")
            ' If no filter was ever set, the Length access on Nothing throws and the file counts
            ' as not allowed.
            Return False
        End Try
    End Function

    Private Sub SetStatusBarPoint(ByRef stepValue As Short)
        ' The bar's Maximum must be large enough for every folder found; a Value above Maximum
        ' throws, and GetDirs catches and logs that, ending the listing of the current folder.
        _progressBarControl.Value += stepValue
    End Sub

#End Region

End Class

End Namespace
