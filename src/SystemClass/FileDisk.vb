Option Strict Off
Option Explicit On
Imports System.IO
Imports IWshRuntimeLibrary
Imports System.Text.RegularExpressions
Imports File = System.IO.File
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports System.Windows.Forms

Namespace SystemClass
    ''' <summary>
    ''' File, DiskOperation
    ''' </summary>
    Friend NotInheritable Class FileDisk
        ''' <summary>
        ''' SpaceInKb, SpaceInMb and SpaceInGb divide by 1024, 1024² and 1024³.
        ''' </summary>
        Public Enum SpaceMeasurement
            SpaceInByte
            SpaceInKb
            SpaceInMb
            SpaceInGb
        End Enum

        Public Property UncPathMappedDrive As String = String.Empty

        Public Property UncPathMappedName As String = String.Empty

        Public Property MainTemplateData As MainTemplateData

#Region " API Declarations "
        ' Windows API
        Private Declare Function FindExecutable Lib "shell32" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal sResult As String) As Long
        Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer
        Private Declare Function GetDriveType Lib "kernel32.dll" Alias "GetDriveTypeA" (ByVal nDrive As String) As Integer

#End Region

#Region "Variables"
        ''' <summary>
        ''' This is set by FilesToArray and read by IsAllowedExtension, so each file search replaces
        ''' the filter of the previous one.
        ''' </summary>
        Private _listExtension() As String
        ''' <summary>
        ''' This is the current recursion depth of GetDirs, compared against _maxSearchDepth.
        ''' </summary>
        Private _recursiveSearchCounter As Integer
        Private _maxSearchDepth As Integer
        ''' <summary>
        ''' This is created once in the constructor and filled by GetDirs. GetDirsEx returns a
        ''' new list with the entries added by its own search.
        ''' </summary>
        Private ReadOnly _listDirectory As ArrayString
        Private ReadOnly _registry As Siemens.Automation.Setup.RaSetup.Tools.Registry
        Private _progressBarControl As ProgressBar
#End Region

#Region "Constructor"
        Public Sub New()
            _listDirectory = New ArrayString
            ' The registry view follows the bitness of the running application unless SetRegView
            ' changes it.
            _registry = New Siemens.Automation.Setup.RaSetup.Tools.Registry(Registry.RegView.ModeSameAsApplication)
        End Sub

#End Region

#Region "Public Methods"


        Public Sub AddToStartFolder(linkName As String, appFullPath As String)
            Dim linkFolder = String.Empty
            Dim pathParts() As String
            Dim strAllUsersStartPath As String = String.Empty

            Try
                strAllUsersStartPath = GetSystemFolder(SpecialFolders.CommonStartup)
                ' The last character is dropped so that Split yields the folder name as the last
                ' element. This expects the returned path to end with a separator: "C:\X\Startup\"
                ' gives ".\Startup".
                strAllUsersStartPath = strAllUsersStartPath.Substring(0, strAllUsersStartPath.Length - 1)
                pathParts = Split(strAllUsersStartPath, "\")
                linkFolder = ".\" & pathParts(pathParts.Length - 1)


                PrintLogHeader("Autostart Link=" & appFullPath)
                CreateLink(linkFolder, linkName, appFullPath, String.Empty)
            Catch ex As Exception
                PrintLogError("FileDisk", "AddToStartFolder")
            End Try
        End Sub

        ''' <summary>
        '''     when file not exists create the file and save with the file the text line
        ''' </summary>
        ''' <param name="fileFullPath">Path to Text file</param>
        ''' <param name="textLine">Text string which is insert into the file</param>
        ''' <remarks>Only attached the text line when exist and create the file when not exits</remarks>
        Public Function AppendToTextFile(ByRef fileFullpath As String, ByRef textLine As String) As Boolean
            Try
                Dim F As Integer
                F = FreeFile()
                ' Append mode creates the file if it is missing. PrintLine adds a line break after
                ' the text.
                FileOpen(F, fileFullpath, OpenMode.Append)
                PrintLine(F, textLine)
                FileClose({F})
                Return True
            Catch ex As Exception
                ' After an error the result stays at the default of False.
                PrintLogError("FileDisk", "AppendToTextFile")
            End Try
        End Function

        ''' <summary>
        '''     check if Drive have access rights
        ''' </summary>
        Public Function CheckDriveForAccess(ByRef driveLetter As String, ByRef message1 As String, ByRef message2 As String, ByRef appTitle As String) As Boolean
            ' No check if the file not exists
            On Error Resume Next
            Dim testFolder As String = String.Empty
            Dim driveLetterWithoutPath As String = String.Empty

            testFolder = "\T467246"
            ' Only the drive part is used, so "D:\Install" tests "D:\T467246".
            driveLetterWithoutPath = driveLetter.Substring(0, 2)
            CheckDriveForAccess = False
            'switch off the error messages 2010-04-19
            Err.Clear()
            ' Write access is judged only by whether creating the test folder raised an error.
            ' Under On Error Resume Next, an error from Delete is ignored and the result is still
            ' True.
            Directory.CreateDirectory(driveLetterWithoutPath & testFolder)
            If Err.Number Then
                Msg(message1 & " " & driveLetter & " " & message2, MsgBoxStyle.OkOnly, appTitle, "", 0, -1, False)
            Else
                Directory.Delete(driveLetterWithoutPath & testFolder)
                CheckDriveForAccess = True
            End If
        End Function

        ''' <summary>
        '''     Check if a path exist on disk.
        ''' </summary>
        ''' <param name="pathToCheck">path to check</param>
        ''' <param name="message1">generell error Message part 1</param>
        ''' <param name="message2">generell error Message part 2</param>
        ''' <param name="pMainTemplateData">instance of the templatedata</param>
        ''' <returns>true if the path exists</returns>
        Public Function CheckPath(pathToCheck As String, ByRef message1 As String, ByRef message2 As String, ByRef pMainTemplateData As MainTemplateData) As Boolean
            Try

                ' The access test creates and removes a folder on the drive and may show a message
                ' box before the path itself is checked.
                If Not CheckDriveForAccess(pathToCheck, message1, message2, pMainTemplateData.Setupsini.AppTitle) Then
                    Return False
                End If


                Return IsValidDir(pathToCheck, pMainTemplateData)

            Catch ex As Exception
                PrintLogError("FileDisk", "CheckPath")
            End Try
        End Function

        ''' <summary>
        '''     Prepare a valid setupfile path for the copy functions.
        ''' </summary>
        ''' <param name="pathToCheck">
        '''     Path to valid could have many definitions. When the path is a valid direcory or UNC path ist can be
        '''     used without preparation. Paths with Placeholders or datas wich come from PLC sreen can have many
        '''     marks for a complete path
        ''' </param>
        ''' <param name="setupsIniPath">
        '''     Path where the setup.ini exists which configurate the CopyDiskStructur. Can used for detect the
        '''     relative path
        ''' </param>
        ''' <returns>String with normed path to orginators</returns>
        ''' <remarks>Make sure that the placeholders are checked</remarks>
        Public Function CheckSetupFilePath(ByRef pathToCheck As String, ByRef setupsIniPath As String) As String
            'copy structure from source to destination
            Dim resolvedPlaceHolderPath = String.Empty

            ' The order matters. Absolute drive or UNC paths are returned unchanged first, then
            ' placeholders are resolved, and only then is the path taken as relative to the folder
            ' of setupsIniPath.
            Try

                'if absolute path
                If pathToCheck.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 OrElse
                   pathToCheck.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then

                    Return pathToCheck
                End If

                'no absolute path, therefore assume placeholder (test and replacement follows)
                resolvedPlaceHolderPath = PPlaceholder.CheckForPlaceholder(pathToCheck, False)
                ' The comparison ignores case, so a replacement that differs from the input only
                ' in letter case counts as no placeholder.
                If Not String.Equals(resolvedPlaceHolderPath, pathToCheck, StringComparison.OrdinalIgnoreCase) Then
                    'placeholder was detected and replacement was made
                    Return resolvedPlaceHolderPath
                End If

                ' GetPathPart already ends with "\", so the leading backslash is dropped. Example:
                ' setupsIniPath "D:\Setup\setups.ini" with "\Data" or "Data" gives
                ' "D:\Setup\Data".
                If pathToCheck.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    'no placeholder, therefore relative path referncing root
                    Return GetPathPart(setupsIniPath) & pathToCheck.Substring(1, pathToCheck.Length - 1)
                Else
                    'root path directly
                    Return GetPathPart(setupsIniPath) & pathToCheck
                End If

            Catch ex As Exception
                PrintLogError("FileDisk", "CheckSetupFilePath")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     Copy the all files from a source folder to the destination folder.
        ''' </summary>
        ''' <param name="source">Name of the source folder</param>
        ''' <param name="destination">Name of the destination folder</param>
        ''' <returns>true if file was copy</returns>
        Public Function CopyDirectory(ByRef source As String, ByRef destination As String) As Boolean
            Dim onlyFileName As String = String.Empty
            Dim copyReturnValue As Boolean
            Dim filecount As Int32

            Try
                ' The "*.*" pattern with FileAttribute.Normal lists files without the hidden or
                ' system attribute. The loop must not call Dir with arguments, because that would
                ' restart the enumeration.
                onlyFileName = Dir(source & "\*.*", FileAttribute.Normal)
                Do While onlyFileName <> String.Empty
                    copyReturnValue = CopyFile(source & "\" & onlyFileName, destination & "\" & onlyFileName)
                    If Not copyReturnValue Then
                        ' The first failed copy stops the loop. Files copied before it stay
                        ' copied, and the result can still be True.
                        Exit Do
                    End If
                    filecount += 1
                    onlyFileName = Dir()
                Loop

                ' An empty source folder returns False, as does a failure on the very first file.
                Return filecount > 0

            Catch ex As Exception
                PrintLogError("FileDisk", "CopyDirectory")
            End Try
        End Function

        ''' <summary>
        '''     copy structure from source to destination
        ''' </summary>
        ''' <param name="setupsini"> Template file with information which folder has some files which will be copy </param>
        ''' <param name="destination">folder where the files will be save</param>
        ''' <remarks>
        '''     when informationline in ini File contains more then on folder the first is consider as source the other folders are the
        '''     destinationfolders
        ''' </remarks>
        Public Sub CopyDiskStructur(ByRef setupsini As SetupsIni, ByRef destination As String)
            Dim onlyFileName As String = String.Empty
            Dim oList As ArrayString
            Dim pathPart As ArrayString
            Dim destinationPath As String = String.Empty
            Dim progressBarControl As ProgressBar
            Try
                'under the directorylevel of setupsini search the directory and stored in the C# code suppoted arraystring
                progressBarControl = Nothing
                ' Passing Nothing means GetDirs never steps a progress bar. The level from
                ' setupsini limits the depth, as in GetDirs.
                pathPart = GetDirsEx(setupsini.Path, setupsini.Level, progressBarControl)
                ' If the search finds no subfolder, only the root folder is searched.
                If pathPart Is Nothing Then
                    pathPart = New ArrayString
                End If
                PrintLog("Search folder=" & setupsini.Path)
                'Folder of setupsini is the source folder and the root and must add to the array
                pathPart.AddWithExistTest(setupsini.Path)
                'make sure that last char is a backslash
                destination = NormalizePath(destination)

                Directory.CreateDirectory(destination)
                'copy all files (*.ssf, *.ini,*.ssi and the files which are to set by setupsini in the section copyfiles) to the new path where ini exists
                For Each strDir As String In pathPart.GetList
                    ' In this pass only files with the listed extensions are copied from each
                    ' folder. The root folder is handled again below with all of its files.
                    If Not String.IsNullOrEmpty(strDir) Then
                        'create an ArrayString object
                        oList = FilesToArray(strDir, False, False, ".ssf;.ssi;.rulf;.ini", ";")
                        'search over this arraystring
                        For Each tmpStr As String In oList.GetList
                            If Not String.IsNullOrEmpty(tmpStr) Then
                                PrintLog("Listdirectory=" & strDir & " Setupsini.path=" & setupsini.Path)
                                'build the full path for the destination
                                If strDir.Length >= setupsini.Path.Length Then
                                    'destinationPath is from destination(Drive existing and path IF90) + setupsini.path length the first part
                                    destinationPath = destination & strDir.Substring(setupsini.Path.Length)
                                    ' Example: setupsini.Path "D:\Setup\", strDir
                                    ' "D:\Setup\Data\Sub\" and destination "C:\Target\" give
                                    ' "C:\Target\Data\Sub\". The root folder added to the list
                                    ' gives an empty suffix, so its matching files go to
                                    ' destination itself.
                                    PrintLog("CopyPath=" & destinationPath)
                                    Directory.CreateDirectory(destinationPath)
                                    'copy the files
                                    If FileExists(destinationPath & tmpStr) Then
                                        ' An existing target is deleted first. If the delete
                                        ' fails, this file is skipped and the loop goes on with
                                        ' the next one.
                                        If KillFile(destinationPath & tmpStr) Then
                                            PrintLog("From=" & strDir & tmpStr & " to=" & destinationPath & tmpStr & " befor kill the file")
                                            File.Copy(strDir & tmpStr, destinationPath & tmpStr, True)
                                        End If
                                    Else
                                        PrintLog("From=" & strDir & tmpStr & " to=" & destinationPath & tmpStr)
                                        File.Copy(strDir & tmpStr, destinationPath & tmpStr, True)
                                    End If
                                End If
                            End If
                        Next tmpStr
                        ' This keeps the form responsive once per folder during a long copy.
                        Application.DoEvents()
                    End If
                Next strDir

                'copy files from source path
                PrintLog("Start copy root files")
                'create an ArrayString object
                oList = FilesToArray(setupsini.Path, False, False, String.Empty, String.Empty)
                'build the full path for the destination
                destinationPath = destination
                ' The root folder's files are copied flat to destination, with any extension.
                ' Files already copied by the first pass are deleted and copied again.
                PrintLog("CopyPath=" & destinationPath)
                Directory.CreateDirectory(destinationPath)
                'search over this arraystring
                For Each tmpStr As String In oList.GetList
                    If Not String.IsNullOrEmpty(tmpStr) Then
                        'copy the files
                        If FileExists(destinationPath & tmpStr) Then
                            If KillFile(destinationPath & tmpStr) Then
                                PrintLog("From=" & setupsini.Path & tmpStr & " to=" & destinationPath & tmpStr)
                                File.Copy(setupsini.Path & tmpStr, destinationPath & tmpStr, True)
                            End If
                        Else
                            PrintLog("From=" & setupsini.Path & tmpStr & " to=" & destinationPath & tmpStr)
                            File.Copy(setupsini.Path & tmpStr, destinationPath & tmpStr, True)
                        End If
                    End If
                Next tmpStr
            Catch ex As Exception
                PrintLogError("FileDisk", "CopyDiskStructur")
            End Try
        End Sub

        Public Function MakeDirectory(onlyPath As String) As Boolean
            Try
                ' A folder that already exists also returns True.
                Directory.CreateDirectory(onlyPath)
                Return True
            Catch
                PrintLogError("FileDisk", "MakeDirectory")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Copy a file from a source to destination. IF no Path is
        '''     the destination folder is createt.
        ''' </summary>
        ''' <param name="source">complete path to source file</param>
        ''' <param name="destination">complete path to destination file</param>
        ''' <returns>true if the file can copy</returns>
        Public Function CopyFile(source As String, destination As String) As Boolean
            Try
                If File.Exists(source) Then
                    ' A missing target folder is created first. A missing source returns False
                    ' without logging.
                    If Not Directory.Exists(GetPathPart(destination)) Then _
                        Directory.CreateDirectory(GetPathPart(destination))
                    ' The target is deleted before the copy. A failed delete is logged by
                    ' KillFile, and the copy still overwrites.
                    If File.Exists(destination) Then _
                        KillFile(destination)
                    File.Copy(source, destination, True)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                PrintLogError("FileDisk", "CopyFile")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     create a link to a folder.
        ''' </summary>
        ''' <param name="folderName">folder in which you want to make link</param>
        ''' <param name="linkName">name of link</param>
        ''' <param name="linkPath">path to original file</param>
        ''' <param name="linkArgs">arguments for start (use empty strings for no arguments)</param>
        Public Sub CreateLink(folderName As String, linkName As String, linkPath As String, linkArgs As String)
            Dim Shortcut As IWshShortcut
            Dim wsh As New IWshRuntimeLibrary.WshShell

            Try
                PrintLog("strFolderName=" & folderName)
                PrintLog("strLinkName=" & linkName)
                PrintLog("strLinkPath=" & linkPath)
                PrintLog("strLinkArgs=" & linkArgs)

                If PIsTest Then
                    PrintLogTest("FileDisk", "CreateLink", "fCreateShellLink")
                End If

                Shortcut = DirectCast(wsh.CreateShortcut(Path.Combine(folderName, linkName & ".lnk")), IWshShortcut)

                Shortcut.TargetPath = linkPath
                Shortcut.Description = linkName
                Shortcut.Save()

            Catch ex As Exception
                PrintLogError("FileDisk", "CreateLink")
            End Try
        End Sub

        ''' <summary>
        '''     Cut a path to the entered length.
        '''     Input: F:\Programme\Pure-FTPd\Big Directory\KnowledgeForTraiding\Test
        '''     Ouput: F:\...\KnowledgeForTraiding\Test
        ''' </summary>
        ''' <param name="pathToCut">String with the path to cut</param>
        ''' <param name="maxNumber">length of the cuted path</param>
        ''' <returns>String with the cuted path</returns>
        ''' <remarks>last char is ever a "\"</remarks>
        Public Function CutPath(pathToCut As String, maxNumber As Int16, Optional ByRef isAllUCase As Boolean = False) As String
            Dim workPath = String.Empty
            Dim pathFirst = String.Empty
            Dim pathTmp = String.Empty
            Dim pathNext = String.Empty

            Try

                ' The trailing backslash is ignored when the length is measured.
                If pathToCut.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    workPath = pathToCut.Substring(0, pathToCut.Length - 1)
                Else
                    workPath = pathToCut
                End If


                If workPath.Length > maxNumber Then
                    pathFirst = pathToCut.Substring(0, 3)
                    pathTmp = pathToCut.Substring(pathToCut.Length - (pathToCut.Length - 3))
                    Do While workPath.Length > maxNumber AndAlso
                             pathTmp.IndexOf("\", StringComparison.OrdinalIgnoreCase) <> -1
                        pathNext = pathTmp.Substring(pathTmp.IndexOf("\", StringComparison.OrdinalIgnoreCase) + 1)
                        pathTmp = pathNext
                        workPath = pathFirst & "...\" & pathTmp
                    Loop
                    ' If even the shortest form is too long, the input is returned unchanged.
                    If workPath.Length > maxNumber Then
                        workPath = pathToCut
                    End If
                End If

                If isAllUCase Then
                    Return workPath.ToUpperInvariant
                End If
                Return workPath

            Catch ex As Exception
                PrintLogError("FileDisk", "CutPath")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     check if the file exists
        ''' </summary>
        ''' <param name="fileToFound">file to check</param>
        ''' <returns>is true if the file exists</returns>
        Public Function FileExists(fileToFound As String) As Boolean
            Return File.Exists(fileToFound)
        End Function

        ''' <summary>
        '''     search files in the folder with the criterium and delimiter and fill a arraystring with the file names
        ''' </summary>
        ''' <param name="folder">folder that is to search</param>
        ''' <param name="isIncludeHidden">boolean so search with or without hidden files</param>
        ''' <param name="isIncludeSystem">boolean so search with or without system flag files</param>
        ''' <param name="whereCriterium">criterium for the search (extension), when empty the search is ignore the extension</param>
        ''' <param name="delimiter">if critierium has many criterias</param>
        ''' <returns>Object of ArraySrting with all Files from the specific folder</returns>
        Public Function FilesToArray(ByRef folder As String, ByRef isIncludeHidden As Boolean,
                                     ByRef isIncludeSystem As Boolean, ByRef whereCriterium As String,
                                     ByRef delimiter As String) As ArrayString
            Dim fileName = String.Empty
            Dim pathNameWithBackslash = String.Empty

            Try
                Application.DoEvents()

                Dim hasCriterium As Boolean
                Dim attributes As FileAttribute = FileAttribute.Normal
                If isIncludeHidden Then attributes = attributes Or FileAttribute.Hidden
                If isIncludeSystem Then attributes = attributes Or FileAttribute.System

                pathNameWithBackslash = NormalizePath(folder)
                ' With a folder path ending in "\", Dir lists every entry in that folder that
                ' matches the attributes. Later calls to Dir() continue this one listing.
                fileName = Dir(pathNameWithBackslash, attributes)

                ' Extensions einrichten
                hasCriterium = Not String.IsNullOrEmpty(whereCriterium)
                If hasCriterium Then
                    If String.IsNullOrEmpty(delimiter) Then
                        ' The array gets two slots. The second stays Nothing, and no extension
                        ' returned by Path.GetExtension equals it.
                        ReDim _listExtension(1)
                        _listExtension(0) = whereCriterium
                    Else
                        ' Extensions are compared with Path.GetExtension, so each one needs its
                        ' leading dot. ".ssf;.ini" split on ";" gives ".ssf" and ".ini".
                        _listExtension = Split(whereCriterium, delimiter)
                    End If
                End If

                'Arraystring object
                Dim fileList = New ArrayString()

                'Array auffüllen
                Do While fileName <> String.Empty
                    Application.DoEvents()

                    If Not String.IsNullOrEmpty(fileName) Then
                        If hasCriterium Then
                            If IsAllowedExtension(fileName) Then
                                fileList.Add(fileName)
                            End If
                        Else
                            fileList.Add(fileName)
                        End If
                    End If
                    fileName = Dir()
                Loop

                Return fileList

            Catch
                PrintLogError("FileDisk", "FilesToArray")
                Return New ArrayString
            End Try
        End Function

        ''' <summary>
        '''     search the drives of the localhost and build a list with the drive letter only fixed drives
        '''     are detected
        ''' </summary>
        Public Function GetAllFixedDrives() As String
            Try
                Dim drivestring = String.Empty
                ' Character codes 65 to 90 are the letters A to Z.
                For i As Integer = 65 To 90
                    If IsDriveFixed(Chr(i) & ":") Then
                        drivestring += Chr(i) & ";"
                    End If
                Next i

                ' This drops the trailing ";", so fixed drives C and D give "C;D". With no fixed
                ' drive the string is empty, Substring throws, and the catch logs and returns
                ' String.Empty.
                Return drivestring.Substring(0, drivestring.Length - 1)
            Catch ex As Exception
                PrintLogError("FileDisk", "GetAllFixedDrives")
                Return String.Empty
            End Try
        End Function

        Public Function DriveFixed(driveToTest As String, ByRef pMainTemplateData As MainTemplateData) As Boolean
            Try
                'check if installation beetwen different drives (different computers) is not allowed
                If pMainTemplateData.Setupsini.OnlyFixedDrivesAllowed Then
                    If Not IsDriveFixed(driveToTest) Then
                        Msg(pMainTemplateData.Resources.GetResource(Resources.ResourceId.NotFixedDrive), MsgBoxStyle.OkOnly, "", "", 0, -1, False)
                        Return False
                    End If
                End If
                Return True
            Catch
                PrintLogError("FileDisk", "DriveFixed")
                Return False
            End Try
        End Function

#Region "GetDirs"

        ''' <summary>
        '''     Search under the "folder" directory until "maxsearchdepth" to need for the folders and fill a multidimesional String
        '''     Array
        '''     that with the folder Name in the First column, in the second column is level. If the progressBarControl set, a progressbar
        '''     will
        '''     serve as indicator. In this case the progressBarControl-Wert=0. Make sure the progress bar is wide enough to display the
        '''     percentage progress.
        ''' </summary>
        ''' <param name="folder">Path to root folder from where the search has to start</param>
        ''' <param name="maxSearchDepth">max level of folders wich search if 0 search all levels</param>
        ''' <param name="progressBarControl">A progress bar control to display the status of the copy process.</param>
        ''' <returns>Return an ArrayString or in the case of an error a empty Arraystring</returns>
        Public Function GetDirsEx(folder As String, maxSearchDepth As Integer, Optional ByRef progressBarControl As ProgressBar = Nothing) _
            As ArrayString
            Try
                _maxSearchDepth = maxSearchDepth
                _progressBarControl = progressBarControl
                _recursiveSearchCounter = 0
                Dim firstIndex As Integer = _listDirectory.Count

                GetDirs(folder)

                ' Only the entries added by this search are returned. If nothing was found,
                ' Nothing is returned instead of an empty list.
                Dim foundList = New ArrayString
                For atIndex As Int32 = firstIndex To _listDirectory.Count - 1
                    foundList.Add(_listDirectory(atIndex))
                Next
                If foundList.Count > 0 Then
                    Return foundList
                Else
                    Return Nothing
                End If
            Catch
                PrintLogError("FileDisk", "GetDirsEx")
                Return Nothing
            End Try
        End Function
#End Region

        ''' <summary>
        '''     format the output
        ''' </summary>
        ''' <param name="inMByte">
        '''     String number for diskspace in MB as String or Double or Integer and so on---- Call an
        '''     overload
        '''     method.
        ''' </param>
        ''' <returns>output of String CD-Size as Format String</returns>
        Public Function GetDiskSpaceFormat(ByRef inMByte As Long, ByRef resources As Resources) As String
            Try

                ' The input is in MB, and the thresholds go by digit count. 150000 MB gives 150000
                ' / 1024 = 146.48, shown as "146" with the GB suffix. 2000000 MB gives 1.907,
                ' shown as "1.91" with the TB suffix.
                If inMByte > 99999999 Then
                    Return VB6.Format(inMByte / 1024 / 1024, "### " & resources.GetResource(Resources.ResourceId.Terabyteshort))

                ElseIf inMByte > 9999999 Then
                    Return VB6.Format(inMByte / 1024 / 1024,
                                  "##.0 " & resources.GetResource(Resources.ResourceId.Terabyteshort))

                ElseIf inMByte > 999999 Then
                    Return VB6.Format(inMByte / 1024 / 1024,
                                  "#.00 " & resources.GetResource(Resources.ResourceId.Terabyteshort))

                ElseIf inMByte > 99999 Then
                    Return VB6.Format(inMByte / 1024, "### " & resources.GetResource(Resources.ResourceId.GigabyteShort))

                ElseIf inMByte > 9999 Then
                    Return VB6.Format(inMByte / 1024, "##.0 " & resources.GetResource(Resources.ResourceId.GigabyteShort))

                ElseIf inMByte > 999 Then
                    Return VB6.Format(inMByte / 1024, "#.00 " & resources.GetResource(Resources.ResourceId.GigabyteShort))

                Else
                    ' Values up to 999 MB are shown in MB with one decimal place.
                    Return VB6.Format(inMByte, "###.0 " & resources.GetResource(Resources.ResourceId.MegabyteShort))
                End If
            Catch
                PrintLogError("FileDisk", "GetDiskSpaceFormat")
                Return String.Empty
            End Try
        End Function


        '-------------------------------------------------------------------------------
        'Name : GetDriveCapacity                                                        
        'Puprose: determine maximum capacity of a disk drive
        'Parameters: driveletter as string like c:\ d:\ 
        'Returns : capacity in the requested unit
        '-------------------------------------------------------------------------------
        Public Function GetDriveCapacity(ByRef driveLetter As String, _
        Optional ByRef spaceMeasurement As SpaceMeasurement = SpaceMeasurement.SpaceInMb) As Long
            Dim driveToTest As String = String.Empty
            Dim returnValue As Long

            Try
                ' Get the root directory
                driveToTest = driveLetter.Substring(0, 1) & ":\"
                For Each drive As DriveInfo In DriveInfo.GetDrives
                    If drive.IsReady AndAlso drive.Name = driveToTest Then
                        returnValue = drive.TotalSize   'bytes
                        Exit For
                    End If
                Next
                ' If the unit value is not one of the four, the function returns its default of 0.
                Select Case spaceMeasurement
                    Case SpaceMeasurement.SpaceInByte
                        Return returnValue
                    Case SpaceMeasurement.SpaceInKb
                        ' Units are based on 1024, and CLng rounds to the nearest whole number.
                        ' 1.5 GB gives 1536 in MB and 2 in GB.
                        Return CLng(returnValue / 1024)
                    Case SpaceMeasurement.SpaceInMb
                        Return CLng(returnValue / 1024 / 1024)
                    Case SpaceMeasurement.SpaceInGb
                        Return CLng(returnValue / 1024 / 1024 / 1024)
                End Select
            Catch
                PrintLogError("FileDisk", "GetDriveCapacity")
                Return 0
            End Try
        End Function

        ''' <summary>
        '''     Get the Executable that is associated with the Document(Fileextension or filetype) which is
        '''     send as parameter
        ''' </summary>
        ''' <param name="document">document (file/filetype) name</param>
        ''' <param name="path">path to document</param>
        ''' <returns>full path with filename to application for action</returns>
        Public Function GetExecutable(ByRef document As String, Optional ByRef path As String = "") As String
            Dim resultString = String.Empty
            Dim returnCode As Long
            Dim pos As Integer
            Try
                ' The 260-character buffer receives a null-terminated path from FindExecutable.
                resultString = Space(260)
                returnCode = FindExecutable(document, path, resultString)
                ' FindExecutable returns a value above 32 on success. 31 means no association, 2
                ' file not found, 3 path not found and 11 bad format. Any other value returns an
                ' empty string.
                Select Case returnCode
                    Case 31
                        PrintLog("Executeable for document '" & document & "' has no association")
                    Case 2
                        PrintLog("Executeable for document '" & document & "'->file not found")
                    Case 3
                        PrintLog("Executeable for document '" & document & "'->path not found")
                    Case 11
                        PrintLog("Executeable for document '" & document & "'->bad format")
                    Case Is >= 32
                        ' The result is cut at the first null character. If there is none, an
                        ' empty string is returned.
                        pos = resultString.IndexOf(CStr(Chr(0)), StringComparison.OrdinalIgnoreCase)
                        If Not pos = -1 Then
                            Return resultString.Substring(0, pos)
                        End If
                End Select
                Return String.Empty
            Catch
                PrintLogError("FileDisk", "GetExecutable")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     from full path get extension
        ''' </summary>
        ''' <param name="fileFullPath">Name of file</param>
        ''' <returns>Extension of the file with point</returns>
        ''' <remarks>With point</remarks>
        Public Function GetExtensionPart(fileFullPath As String) As String
            Try
                Return Path.GetExtension(fileFullPath)
            Catch ex As Exception
                PrintLogError("FileDisk", "GetExtensionPart")
                Return String.Empty
            End Try
        End Function


        '-------------------------------------------------------------------------------
        'Name : GetFreeSpace                                                        
        'Puprose: determine freespace of a disk drive
        'Parameters: driveletter as string like c:\ d:\ 
        'Returns : free space in the requested unit
        '-------------------------------------------------------------------------------
        Public Function GetFreeSpace(ByRef driveLetter As String, _
                                     Optional ByRef spaceMeasurement As SpaceMeasurement = SpaceMeasurement.SpaceInMb) _
            As Long
            Dim driveToTest As String = String.Empty
            Dim returnValue As Long

            Try
                ' Get the root directory
                driveToTest = driveLetter.Substring(0, 1) & ":\"
                For Each drive As DriveInfo In DriveInfo.GetDrives
                    If drive.IsReady AndAlso drive.Name = driveToTest Then
                        ' TotalFreeSpace is all free space on the volume, not the part available
                        ' to the current user under quotas.
                        returnValue = drive.TotalFreeSpace
                        Exit For
                    End If
                Next
                Select Case spaceMeasurement
                    Case SpaceMeasurement.SpaceInByte
                        Return returnValue
                    Case SpaceMeasurement.SpaceInKb
                        Return CLng(returnValue / 1024)
                    Case SpaceMeasurement.SpaceInMb
                        Return CLng(returnValue / 1024 / 1024)
                    Case SpaceMeasurement.SpaceInGb
                        Return CLng(returnValue / 1024 / 1024 / 1024)
                End Select
            Catch
                PrintLogError("FileDisk", "GetFreeSpace")
                Return 0
            End Try
        End Function

        ''' <summary>
        '''     From the path get the path part.
        '''     F:\Programme\Pure-FTPd\Big Directory\KnowledgeForTraiding\Test
        '''     ->F:\Programme\Pure-FTPd\Big Directory\KnowledgeForTraiding\
        ''' </summary>
        Public Function GetPathPart(fullPath As String) As String
            Try
                ' For a file path this yields its folder: "C:\a\b.txt" gives "C:\a\". For a folder
                ' path that already ends with "\", such as "C:\a\", it yields the same folder. For
                ' a root such as "C:\", Path.GetDirectoryName returns Nothing, and NormalizePath
                ' passes that through.
                Return NormalizePath(Path.GetDirectoryName(fullPath))
            Catch
                PrintLogError("FileDisk", "GetPathPart")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     Extract the servername from FULL UNC path
        ''' </summary>
        ''' <param name="uncPath">string with UNC path</param>
        ''' <returns>name of the server</returns>
        ''' <remarks>
        '''     UNC to the s7bin directory from the Siemens.ini.
        '''     The uncPath must look like \\server\Step7S7Bin or \\server\Step7S7Bin\
        ''' </remarks>
        Public Function GetServerName(ByRef uncPath As String) As String
            Try
                If uncPath.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                    ' Splitting "\\srv\share" on "\" gives "", "", "srv" and "share", so index 2
                    ' holds the server name.
                    Dim uncPathParts() As String = Split(uncPath, "\", -1, CompareMethod.Text)
                    Return uncPathParts(2)
                End If

                Return String.Empty
            Catch
                PrintLogError("FileDisk", "GetServerName")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     Get the path for the shared files.
        ''' </summary>
        ''' <returns>Path</returns>
        Public Function GetSharedPath(Optional is64Bit As Boolean = False) As String
            Try
                _registry.SetRegPath(Registry.KnownRegPath.SiemensAutSwGlobal)
                _registry.SetRegView(is64Bit)
                Return _registry.GetValue(Registry.KnownRegStringValue.SharedPath)
            Catch
                PrintLogError("FileDisk", "GetSharedPath")
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        '''     Gets the location of the s7-directory depending on two registry entries:c:\siemens\step7\S7BIN
        ''' </summary>
        ''' <returns>Path to S7BIN</returns>
        ''' <remarks>path has to be verified afterwards with CheckPath</remarks>
        Public Function GetS7BinPath() As String
            Dim s7BinPath = String.Empty
            Dim defaultPath = String.Empty

            Try
                _registry.SetRegPath(Registry.KnownRegPath.Step7S7Bin)
                s7BinPath = _registry.GetValue(Registry.KnownRegStringValue.S7BinSDir)

                ' Step7Dir is read only when S7BinSDir has a value. The result always ends with
                ' "\".
                If Not String.IsNullOrEmpty(s7BinPath) Then
                    defaultPath = _registry.GetValue(Registry.KnownRegStringValue.Step7Dir)
                    ' A bare drive gets a separator added. "C:" with "S7BIN" gives "C:\S7BIN\",
                    ' and "C:\Siemens\Step7\" gives "C:\Siemens\Step7\S7BIN\".
                    If defaultPath.EndsWith(":", StringComparison.OrdinalIgnoreCase) Then
                        Return defaultPath & "\" & s7BinPath & "\"
                    ElseIf defaultPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                        Return defaultPath & s7BinPath & "\"
                    Else
                        Return defaultPath & "\" & s7BinPath & "\"
                    End If
                Else
                    Return String.Empty
                End If


            Catch
                PrintLogError("FileDisk", "GetS7BinPath")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     get systemdrive letters
        ''' </summary>
        ''' <returns>systemdrive letters</returns>
        Public Function GetSystemDrive() As String
            Dim systemDrive As String = String.Empty
            Try
                systemDrive = WindowsDirectory()
                ' A Windows folder without a drive colon falls back to "C:\". If windir is unset,
                ' IndexOf on Nothing throws and the catch returns String.Empty.
                If systemDrive.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                    PrintLog("Setup don't support net installation.")
                    Return "C:\"
                End If
                ' "C:\Windows\" gives "C:\".
                Return systemDrive.Substring(0, 1) & ":\"
            Catch
                PrintLogError("FileDisk", "GetSystemDrive")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     copy the text in textbox
        ''' </summary>
        ''' <param name="fileFullPath">path to file</param>
        ''' <param name="textBox">Name auf textBoxCommon</param>
        Public Sub GetTextFromFile2(ByRef fileFullPath As String, ByRef textBox As TextBox)
            Dim tmpString As String = String.Empty
            Try
                If Not String.IsNullOrEmpty(fileFullPath) Then
                    If File.Exists(fileFullPath) Then
                        Dim fileNumber As Integer
                        fileNumber = FreeFile()
                        FileOpen(fileNumber, fileFullPath, OpenMode.Binary, OpenAccess.Read)
                        ' FileGet on this fixed-length string reads 30000 bytes per chunk. Seek
                        ' position 1 is the first byte of the file.
                        tmpString = Space(30000)
                        Seek(fileNumber, 1)
                        Do
                            FileGet(fileNumber, tmpString)
                            ' Text is appended to what the box already holds, so the caller must
                            ' clear it first if a fresh view is wanted.
                            textBox.Text += tmpString
                            If EOF(fileNumber) Then Exit Do
                        Loop Until EOF(fileNumber)
                        FileClose({fileNumber})
                    End If
                End If
            Catch
                PrintLogError("FileDisk", "GetTextFromFile2")
            End Try
        End Sub

        Public Function GetUncPath(driveLetter As String) As String
            Dim returnCode As Integer
            Dim uncReturn = 260
            ' The size is passed by reference together with a buffer of the same length.
            Dim uncBuffer As String = New String(" "c, uncReturn)
            Try

                ' Only the first letter is used, in the form "X:". A return code of 0 means
                ' success, and any other code, such as for a drive that is not mapped, gives an
                ' empty string.
                returnCode = WNetGetConnection(driveLetter.Substring(0, 1) & ":", uncBuffer, uncReturn)
                If returnCode = 0 Then
                    Return uncBuffer.Substring(0, uncBuffer.IndexOf(Chr(0)))
                Else
                    Return String.Empty
                End If
            Catch
                PrintLogError("FileDisk", "GetUNCPath")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     search in a TEXT file for a string
        ''' </summary>
        ''' <param name="fileFullPath">full path to file</param>
        ''' <param name="search">string that is to search</param>
        ''' <param name="startPosition">position in file from where to start, <br>else the search will start from the beginning</br></param>
        ''' <returns>position of string In file If found, otherwise 0</returns>
        ''' <remarks>
        '''     The Search string is replace by the network placeholders. Example: When the IPO allways copy to\For>net\ becomes
        '''     With this fundtion, you can only find "to" at the correct position
        '''     ("to>net/" would find no string)
        ''' </remarks>
        Public Function InString(fileFullPath As String, search As String, Optional startPosition As Long = 0) As Long
            'variables definieren
            Dim fileText As String = String.Empty

            Try
                ' Binary file positions start at 1, so a start of 0 or below means the beginning
                ' of the file.
                If startPosition < 1 Then startPosition = 1
                'string in großbuchstaben umwandeln
                search = search.ToUpperInvariant
                'Datei in textarea laden
                fileText = Space(3500)

                Dim fileNumber As Integer
                Dim result As Integer
                Dim seekPosition As Long
                fileNumber = FreeFile()
                FileOpen(fileNumber, fileFullPath, OpenMode.Binary, OpenAccess.Read)
                Seek(fileNumber, startPosition)
                seekPosition = startPosition
                Do
                    FileGet(fileNumber, fileText)
                    'alles in großbuchstaben umwandeln
                    fileText = fileText.ToUpperInvariant
                    'stringposition ermitteln
                    result = fileText.IndexOf(search, StringComparison.OrdinalIgnoreCase)
                    If result > -1 Then
                        'exit the search with the stringposition
                        InString = seekPosition + result
                        Exit Do
                    Else
                        ' If the file ends without a match, the function result stays at its
                        ' default of 0.
                        If EOF(fileNumber) Then
                            Exit Do
                            'exits to search function, too
                        Else
                            ' This steps back search.Length + 2 bytes so that a match split across
                            ' two chunks is found whole in the next read. Example: the first read
                            ' covers bytes 1-3500 and Seek returns 3501. With search "ABC", the
                            ' next read starts at byte 3496.
                            Seek(fileNumber, Seek(fileNumber) - search.Length - 2)
                            seekPosition = Seek(fileNumber)
                            'do next loop
                        End If
                    End If
                Loop Until EOF(fileNumber)
                FileClose({fileNumber})
            Catch
                PrintLogError("FileDisk", "InString")
            End Try
        End Function

        ''' <summary>
        '''     Check if Atribute set
        ''' </summary>
        ''' <param name="fileFullPath">path to file</param>
        ''' <param name="attribute">attribut to check</param>
        ''' <returns>true if attribute set</returns>
        Public Function IsAttrSet(ByRef fileFullPath As String, ByRef attribute As Integer) As Boolean
            Try
                ' Every bit in attribute must be set, so Hidden Or ReadOnly needs both flags. A
                ' missing path gives False through the catch.
                If (CInt(GetAttr(fileFullPath)) And attribute) = attribute Then
                    Return True
                End If
                Return False
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Test if a drive is a fixed drive.
        ''' </summary>
        ''' <returns>True for fixed Drives otherwise False</returns>
        Public Function IsDriveFixed(driveLetter As String) As Boolean
            Dim returnCode As Integer
            Try
                ' GetDriveType needs a root path with a trailing backslash. "C:" and "C:\Temp"
                ' both become "C:\".
                If Not driveLetter.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    If driveLetter.Length = 2 Then
                        driveLetter = driveLetter & "\"
                    Else
                        driveLetter = driveLetter.Substring(0, 2) & "\"
                    End If
                End If

                If PIsTest Then
                    PrintLogTest("FileDisk", "IsDriveFixed", "GetDriveType")
                End If

                returnCode = GetDriveType(driveLetter)
                Select Case returnCode

                    ' GetDriveType returns 3 for a fixed drive.
                    Case 3
                        Return True
                End Select
                Return False
            Catch
                PrintLogError("FileDisk", "IsDriveFixed")
                Return False
            End Try
        End Function


        ''' <summary>
        '''     Detects a remote drive
        ''' </summary>
        ''' <param name="driveLetter">String with Driveletter</param>
        ''' <returns>Returns "true" if the drive is a remote drive</returns>
        ''' <remarks>Mapped network drive are detected</remarks>
        Public Function IsDriveRemote(driveLetter As String) As Boolean
            Dim returnCode As Integer
            Try
                If Not driveLetter.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    If driveLetter.Length = 2 Then
                        driveLetter = driveLetter & "\"
                    Else
                        driveLetter = driveLetter.Substring(0, 2) & "\"
                    End If
                End If

                If PIsTest Then
                    PrintLogTest("FileDisk", "IsDriveRemote", "GetDriveType")
                End If

                returnCode = GetDriveType(driveLetter)
                Select Case returnCode

                    ' GetDriveType returns 4 for a remote (network) drive.
                    Case 4
                        Return True
                End Select
                Return False
            Catch
                PrintLogError("FileDisk", "IsDriveRemote")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     checks if FullPath is part of an UNC Path.
        ''' </summary>
        ''' <param name="fullPath">full path</param>
        ''' <returns>true if is UNC</returns>
        Public Function IsUncPathMapped(ByRef fullPath As String) As Boolean
            Dim uNCPath = String.Empty
            Try
                ' Every drive letter from A to Z is tried. The first mapping whose UNC path is a
                ' case-insensitive prefix of fullPath wins, so Z: mapped to \\srv\share matches
                ' \\srv\share\dir.
                For i As Int16 = 65 To 90
                    uNCPath = GetUncPath(Chr(i) & ":")

                    If Not String.IsNullOrEmpty(uNCPath) Then
                        If fullPath.StartsWith(uNCPath, StringComparison.OrdinalIgnoreCase) _
                            Then
                            Return True
                        End If
                    End If
                Next
                Return False
            Catch
                PrintLogError("FileDisk", "IsUNCPathMapped")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     check if a eintered path is available on the system
        ''' </summary>
        ''' <param name="folder">string with path ot check</param>
        ''' <returns>Returns "true" if the path is available</returns>
        ''' <remarks>
        '''     The function check if the drive is a fixed and serial drive, if the drive is valid and the searched path is
        '''     valid
        ''' </remarks>
        Public Function IsValidDir(ByRef folder As String, ByRef pMainTemplateData As MainTemplateData) As Boolean
            Try
                'path without backslash and colon
                If folder.IndexOf("\", StringComparison.OrdinalIgnoreCase) = -1 AndAlso _
                   folder.IndexOf(":", StringComparison.OrdinalIgnoreCase) = -1 Then
                    ' Only a string with neither "\" nor ":" is rejected here. All other checks
                    ' follow.
                    Return False
                End If
                'drive with no drive
                If Not IsValidInstallDriveType(folder.Substring(0, 2), pMainTemplateData) Then
                    Return False
                End If
                'if directory not exists
                If Not Directory.Exists(folder) Then
                    'check if correct pathform
                    Dim regexPath As New Regex("^(([a-zA-Z]\:)|(\\))(\\{1}|((\\{1})[^\\]([^/:*?<>""|]*))+)$")

                    ' A missing folder passes if it has a valid path shape. That shape is "X:" or
                    ' a leading "\", then either a lone "\" or one or more "\name" parts without /
                    ' : * ? < > " |. "C:\Data\New" matches. "C:" alone and "C:\a|b" do not.
                    Return regexPath.IsMatch(folder)
                End If

                Return True
            Catch
                PrintLogError("FileDisk", "IsValidDir")
                Return False
            End Try
        End Function

        Public Function IsDriveCdrom(driveLetter As String) As Boolean
            Dim returnCode As Integer
            Dim driveToTest As String = String.Empty
            Try
                ' A UNC path is never reported as a CD-ROM.
                If Not driveLetter.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                    driveToTest = driveLetter.Substring(0, 2) & "\"

                    returnCode = GetDriveType(driveToTest)
                    Select Case returnCode

                        ' GetDriveType returns 5 for a CD-ROM drive.
                        Case 5
                            Return True

                    End Select
                End If

                Return False
            Catch
                PrintLogError("FileDisk", "IsDriveCDROM")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Check if the Drive is a valid drive or not.
        '''     The result depends upon the configuration of "OnlyFixedDrivesAllowed" in the "SetupsIni.EndsWith(.Ini"
        ''' </summary>
        ''' <param name="driveLetter">
        '''     Letter of the drive to check or ShellresultsString.
        '''     Its a tuple of freespace in GByte and driveletter
        '''     (format "0005:F:")
        ''' </param>
        ''' <returns>
        '''     return false if noValidDrive.Return Fasle if the path is Shareable. or so
        ''' </returns>
        Public Function IsValidInstallDriveType(driveLetter As String, ByRef pMainTemplateData As MainTemplateData) _
            As Boolean
            Dim driveToTest As String = String.Empty
            Dim returnCode As Integer
            Try
                NormalizePath(driveLetter)

                If PIsTest Then
                    PrintLogTest("FileDisk", "IsValidInstallDriveType", "GetDriveType")
                End If

                ' Only the first two characters are used, so the caller must pass a string that
                ' starts with a drive letter and a colon, such as "F:\Data".
                driveToTest = driveLetter.Substring(0, 2) & "\"

                returnCode = GetDriveType(driveToTest)
                ' Types 0 (unknown), 1 (no root directory) and 4 (remote) fall through to Case
                ' Else. They are accepted unless only fixed drives are allowed.
                Select Case returnCode

                    Case 2, 5, 6
                        '2 = Removable disks(Wechselmedium)
                        '5 = CDROM
                        '6 = RAMDisk
                        'noValid Drive

                        Return False

                    Case 3
                        'fixed disk(Festplatte)

                    Case Else
                        'onlyFixedDrivesAllowed = True and type <> 3 then false
                        If pMainTemplateData.Setupsini.OnlyFixedDrivesAllowed Then
                            Msg(pMainTemplateData.Resources.GetResource(Resources.ResourceId.NotFixedDrive),
                                MsgBoxStyle.Information, "", "", 0, -1, False)
                            Return False
                        End If
                End Select

                Return True
            Catch
                PrintLogError("FileDisk", "IsValidInstallDriveType")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     delete the file found at THE PATH AND FILENAME
        ''' </summary>
        ''' <param name="fileFullPath">path and filename of file to delete</param>
        Public Shared Function KillFile(fileFullPath As String) As Boolean
            Try
                ' A file that does not exist counts as deleted.
                If File.Exists(fileFullPath) Then
                    File.Delete(fileFullPath)
                End If
                Return True
            Catch
                PrintLogError("FileDisk", "KillFile")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     check if the string end with backslash
        ''' </summary>
        ''' <param name="folderPath">path</param>
        ''' <returns>string with "\" at the end</returns>
        Public Shared Function NormalizePath(folderPath As String) As String
            Try
                ' Nothing and empty strings come back unchanged. Other values are trimmed and end
                ' with exactly the "\" added here or already present.
                If Not String.IsNullOrEmpty(folderPath) Then
                    If Not folderPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                        Return folderPath.Trim & "\"
                    Else
                        Return folderPath.Trim
                    End If
                Else
                    Return folderPath
                End If
            Catch
                PrintLogError("FileDisk", "NormalizePath")
                Return folderPath
            End Try
        End Function

        ''' <summary>
        '''     delete link in the Menu start for alluser
        ''' </summary>
        ''' <param name="linkName">Name of link in Menu start</param>
        Public Function RemoveFromStartFolder(ByRef linkName As String) As Boolean
            Dim linkFullPath As String = String.Empty
            Try
                RemoveFromStartFolder = False
                ' A ".lnk" link is looked for first, then a ".pif" link. Only the first one found
                ' is deleted.
                linkFullPath = Path.Combine(GetSystemFolder(SpecialFolders.CommonStartup), linkName & ".lnk")
                PrintLog("Search for " & linkFullPath)
                If File.Exists(linkFullPath) Then
                    Kill(linkFullPath)
                    Return True
                End If
                If Not RemoveFromStartFolder Then
                    linkFullPath = Path.Combine(GetSystemFolder(SpecialFolders.CommonStartup), linkName & ".pif")
                    PrintLog("Search for " & linkFullPath)
                    If File.Exists(linkFullPath) Then
                        Kill(linkFullPath)
                        Return True
                    End If
                End If
                Return False
            Catch
                PrintLogError("FileDisk", "RemoveFromStartFolder")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Read Text files include subfolders to an ArrayString object
        ''' </summary>
        ''' <param name="startFolder">path to root folder for search</param>
        ''' <param name="isIncludeReadonly">include read only folder, ignoring is default</param>
        ''' <param name="isIncludeHidden">include hidden folder, ignoring is default</param>
        ''' <returns>ArrayString with list of subfolders to search for folders beyond plus the extension of the folder</returns>
        Public Function SubDirsToArray(ByRef startFolder As String, ByRef isIncludeReadonly As Boolean, ByRef isIncludeHidden As Boolean) As _
            ArrayString
            Dim tmpStr = String.Empty

            Try
                Dim withAttributes As Boolean

                ' Dir with the Directory attribute also returns plain files, so each entry is
                ' checked again below.
                Dim attributes = CInt(FileAttribute.Directory)
                If isIncludeReadonly Then attributes = attributes Or CInt(FileAttribute.ReadOnly)
                If isIncludeHidden Then attributes = attributes Or CInt(FileAttribute.Hidden)

                startFolder = NormalizePath(startFolder)
                'first folder is the startpoint if only the folder starting or end(with backslash) is search folder, extension, readonly, and hidden are ignored
                tmpStr = Dir(startFolder, CType(attributes, FileAttribute))
                'Arraystring object
                Dim fileList = New ArrayString()
                'read all files
                Do While tmpStr <> String.Empty
                    withAttributes = True
                    ' These are the current-folder and parent-folder entries that Dir returns.
                    If Not String.Equals(tmpStr, ".", StringComparison.OrdinalIgnoreCase) AndAlso _
                       Not String.Equals(tmpStr, "..", StringComparison.OrdinalIgnoreCase) Then
                        'Atrributes of the SubFolder
                        If IsAttrSet(startFolder & tmpStr, FileAttribute.Directory) Then
                            'Is Hidden
                            If IsAttrSet(startFolder & tmpStr, FileAttribute.Hidden) Then
                                withAttributes = isIncludeHidden
                            End If
                            'Is Readonly
                            If IsAttrSet(startFolder & tmpStr, FileAttribute.ReadOnly) Then
                                withAttributes = isIncludeReadonly
                            End If
                        Else
                            ' Entries that are not folders are never added.
                            withAttributes = False
                        End If
                        If withAttributes Then
                            fileList.Add(tmpStr)
                        End If
                    End If
                    tmpStr = Dir()
                Loop

                Return fileList

            Catch
                PrintLogError("FileDisk", "SubDirsToArray")
                Return New ArrayString
            End Try
        End Function


        Public Function SystemDirectory() As String
            ' The result ends with "\", ready for appending a file name.
            Return NormalizePath(Environment.GetFolderPath(Environment.SpecialFolder.System))
        End Function

        Public Function WindowsDirectory() As String
            Return NormalizePath(Environment.GetEnvironmentVariable("windir"))
        End Function

#End Region

#Region "Private Methods"

        ''' <summary>
        '''     Search under the "folder" directory until "level" to need for the folders and save the path in a List<string> and a incemental counter for recursiv calles
        ''' </summary>
        ''' <param name="startFolder">Path to root folder from where the search has to start</param>
        Private Sub GetDirs(ByRef startFolder As String)
            Dim dirList As ArrayString
            Try
                _recursiveSearchCounter += 1
                ' The counter is raised on every entry. Starting from 0 with _maxSearchDepth = 2,
                ' the root call reaches 1 and lists its subfolders. Each child call reaches 2 and
                ' exits at once, so only the direct subfolders are collected. A depth of 0 means
                ' no limit.
                If _recursiveSearchCounter >= _maxSearchDepth AndAlso _maxSearchDepth <> 0 Then
                    Exit Sub
                Else
                    ' The whole subfolder list of this folder is read before any recursion starts.
                    ' Dir keeps a single global enumeration, so calling it again inside a running
                    ' Dir loop would reset the outer listing.
                    dirList = SubDirsToArray(startFolder, True, False)

                    For atIndex As Int32 = 0 To dirList.Count - 1
                        ' Entries are stored with a trailing backslash. CopyDiskStructur joins
                        ' them directly with file names and cuts a prefix from them, so it depends
                        ' on this form.
                        _listDirectory.Add(NormalizePath(startFolder & dirList(atIndex)))
                        If _progressBarControl IsNot Nothing Then
                            SetStatusBarPoint(CShort(1))
                        End If
                        GetDirs((NormalizePath(startFolder & dirList(atIndex))))
                        ' This undoes the increment made by the child call, so the next sibling is
                        ' tested at the same depth as this one.
                        _recursiveSearchCounter -= 1
                    Next
                End If

            Catch
                PrintLogError("FileDisk", "GetDirs")
            End Try
        End Sub

        ''' <summary>
        '''     search the extension of the file <br></br>actuality the return with the comperation of the extension <br>maybe in
        '''     later version changed to contains</br><br>extension is to split with delimiter character "," in</br>the ini file
        ''' </summary>
        ''' <param name="fileFullPath">full file path</param>
        ''' <returns>true if extensionmatch</returns>
        Private Function IsAllowedExtension(fileFullPath As String) As Boolean
            Try
                ' The comparison ignores case. The list is the one left by the last FilesToArray
                ' call, and with no match the result is False.
                For i As Integer = 0 To _listExtension.Length - 1
                    If String.Equals(Path.GetExtension(fileFullPath), _listExtension(i), StringComparison.OrdinalIgnoreCase) _
                        Then
                        IsAllowedExtension = True
                        Exit For
                    End If
                    IsAllowedExtension = False
                Next
            Catch
                PrintLogError("FileDisk", "IsAllowedExtension")
                Return False
            End Try
        End Function

        Private Sub SetStatusBarPoint(ByRef stepValue As Int16)
            ' A Value above Maximum throws, and the exception ends up in the catch of GetDirs.
            _progressBarControl.Value += stepValue
        End Sub

#End Region
    End Class
End Namespace
