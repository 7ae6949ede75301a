' Shared helpers for the setup program: a single-instance guard built on a named system mutex,
' resolution of relative setup file references against a media folder, version normalising,
' comparison and classification, language key tables, registry reads and writes for owner data,
' autostart entries and the machine Path, and timestamped logging. The version helpers form a
' chain: ReplaceCharsFromVersion strips a string to digits and dots, MakeVersionString pads it,
' and CompareVersion and IsItAUpgradeOrSp compare the parts. Nearly every method catches its own
' exceptions and hands them to PrintLogError, which writes through PrintLog; PrintLog swallows its
' own errors. Module state is the mutex created by CreateMutexHandle and released by
' CloseMutexHandle, and the ini path that CheckStartOnBeginTerms stores in PIniStartOn.
Option Strict Off
Option Explicit On
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports System.IO
Imports System.Threading


Namespace StaticClasses
    ''' <summary>
    ''' Every member of a Module is shared and callable without qualification, which is how each
    ''' catch block here reaches PrintLogError and how other code reaches these helpers.
    ''' </summary>
    Friend Module CommonFunction

#Region "Declarations for Win32 calls"

        'This is for SetEnviroment Variable function
        Public Declare Function SetEnvironmentVariable Lib "Kernel32" Alias "SetEnvironmentVariableA" ( _
        ByVal lpName As String, _
        ByVal lpValue As String) As Integer


        ''' <summary>
        ''' Returns the milliseconds since system start as a signed 32-bit value, so the count wraps
        ''' after about 49.7 days.
        ''' </summary>
        Public Declare Function GetTickCount Lib "kernel32.dll" () As Integer

        ''' <summary>
        ''' ANSI form of the call that reports the network name behind a local device name;
        ''' cbRemoteName carries the buffer size in characters, and a zero result means success.
        ''' GetUncPath is the caller in this module.
        ''' </summary>
        Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" ( _
        ByVal lpszLocalName As String, _
        ByVal lpszRemoteName As String, _
        ByRef cbRemoteName As Integer) As _
        Integer

#End Region


#Region "Private Variables"

        ''' <summary>
        ''' Empty until CheckStartOnBeginTerms writes an ini file, after which it holds that file's
        ''' full path.
        ''' </summary>
        Private _PIniStartOn As String = String.Empty


#End Region


#Region "Properties"

        ''' <summary>
        ''' Read by other code to find the ini file written for the StartOnBegin entry; the setter
        ''' also lets callers reset it.
        ''' </summary>
        Public Property PIniStartOn() As String
            Get
                Return _PIniStartOn
            End Get
            Set(ByVal value As String)
                _PIniStartOn = value
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Stays Nothing when a debugger is attached, because CreateMutexHandle returns before
        ''' creating it.
        ''' </summary>
        Private _mutex As Mutex

        ''' <summary>
        ''' Exposes the live mutex so other code can reach the handle that marks this instance as
        ''' the running one.
        ''' </summary>
        Public ReadOnly Property MutexHandle() As Mutex
            Get
                Return _mutex
            End Get
        End Property


        ''' <summary>
        ''' Debugger.IsAttached drives the mutex and exit-code logic: under a debugger no mutex is
        ''' created or closed and KillApplication sets no exit code.
        ''' </summary>
        Public ReadOnly Property IsInDebugMode() As Boolean
            Get
                Return Debugger.IsAttached
            End Get
        End Property


        ''' <summary>
        ''' Uses the same debug test as CreateMutexHandle, so the Nothing reference left in debug
        ''' mode is never closed. Closing the handle lets a later instance create the mutex as new.
        ''' </summary>
        Public Sub CloseMutexHandle()
            If Not IsInDebugMode Then
                _mutex.Close()
            End If
        End Sub


        ''' <summary>
        ''' Returns True when this process is the first holder of the named mutex, and also in debug
        ''' mode; returns False for a second instance (after a message box) or when creating the
        ''' mutex throws.
        ''' </summary>
        Public Function CreateMutexHandle() As Boolean
            Try
                If IsInDebugMode Then
                    Return True
                End If

                Dim createdNew As Boolean = False
                ' The Global\ prefix puts the name in the machine-wide namespace, so instances in
                ' other user sessions see the same object; initiallyOwned True makes this thread
                ' the owner when the mutex is new.
                _mutex = New Mutex(True, "Global\BF1D0A76C029444289A5FBCEF9B5AB6A", createdNew)

                ' createdNew comes back False when the name already existed, which means another
                ' process created it first.
                If Not createdNew Then
                    MsgBox("A duplicate instance of this program exists.", MsgBoxStyle.OkOnly, "Setup")
                End If

                Return createdNew
            Catch ex As Exception
                ' A failure to create or open the mutex is reported as False, like a duplicate
                ' instance, but without the message box.
                Return False
            End Try
        End Function


        Public Function CheckAcrobatReaderExist() As Boolean
            Try
                ' The Registry wrapper lists the subkey names directly under the uninstall path;
                ' only those names are checked, not any values inside them.
                Dim listKeyNames As List(Of String) = New Registry(Registry.KnownRegPath.WindowsUninstall).GetSubKeyNames()

                For Each keyName As String In listKeyNames
                    ' Only an exact name match counts, ignoring case; a subkey whose name merely
                    ' contains the text is not a hit.
                    If String.Equals(keyName, "Adobe Acrobat", StringComparison.OrdinalIgnoreCase) Then
                        Return True
                    End If
                Next

                Return False
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Resolves a setup file reference from a product entry to a full path. A reference with a
        ''' drive separator or a UNC prefix comes back unchanged; a relative one is appended to the
        ''' folder part of ssfFileName. Before joining, when MediaID is longer than its MakeString
        ''' form, the media folder in ssfFileName may be rewritten to MediaID. An empty setupFile
        ''' gives an empty string, and any exception is logged and gives an empty string.
        ''' </summary>
        Public Function CheckForMediaName(ByRef setupFile As String, ByRef ssfFileName As String, ByRef ssfProduct As SsfProducts2.SsfProductParams, ByRef mediaName As String) As String
            Dim setupFullFile As String = String.Empty
            Dim mediaSeqArray As String = String.Empty
            Dim mediaSeq As Double
            Dim ssfFullFile As String = String.Empty
            Dim mediaLength As Integer = 0
            Dim mediaIdLenght As Integer = 0
            Dim diffDigit As Integer = 0
            Dim diffDigitStr As String = String.Empty
            Dim actualMediaIdx As Integer = 0
            Dim nextMediaIdx As Integer = 0
            Dim endSearch As Boolean = False
            Dim numNewMediaId As String = String.Empty

            Try
                If Not String.IsNullOrEmpty(setupFile) Then
                    'MultiMedia decision
                    If setupFile.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        ' Any reference containing ":\" counts as absolute and skips both the
                        ' media correction and the join.
                        setupFullFile = setupFile
                    Else
                        ' Works on a copy, so the ByRef ssfFileName the caller passed is never
                        ' changed here.
                        ssfFullFile = ssfFileName
                        mediaLength = ssfProduct.ActualLanguageDepent.MediaID.Length
                        mediaIdLenght = PStringExtension.MakeString(ssfProduct.ActualLanguageDepent.MediaID).Length

                        ' diffDigit counts the characters MakeString dropped from MediaID; only a
                        ' positive count triggers the folder correction, so when both lengths
                        ' match, the path is used as it is.
                        diffDigit = mediaLength - mediaIdLenght
                        If diffDigit > 0 Then
                            'Identify possible wrong/old mediaId-Foldername (C:\Soft61\Products_40\FT_XP_V15\Media1\...)
                            diffDigitStr = "\" + PStringExtension.MakeString(ssfProduct.ActualLanguageDepent.MediaID)
                            ' For a difference d, d - 1 zeros follow the prefix and the digit
                            ' found below fills the last place, so the rebuilt token has exactly d
                            ' characters after the MakeString part; d = 3 gives the prefix, "00"
                            ' and one digit.
                            If diffDigit > 1 Then
                                diffDigitStr += New String("0"c, diffDigit - 1)
                            End If

                            actualMediaIdx = 0
                            ' Walks to the last occurrence of mediaName: each hit looks for a
                            ' later one, and the search restarts one character before that later
                            ' hit. With mediaName "Media" and "C:\Media\x\Media2\p.ssf", the hit
                            ' at 3 finds one at 11, the search restarts at 10, lands on 11, finds
                            ' nothing later, and reads "2".
                            Do
                                actualMediaIdx = ssfFullFile.IndexOf(mediaName, actualMediaIdx, StringComparison.OrdinalIgnoreCase)
                                If actualMediaIdx <> -1 Then
                                    nextMediaIdx = ssfFullFile.IndexOf(mediaName, actualMediaIdx + 1, StringComparison.OrdinalIgnoreCase)
                                    If nextMediaIdx <> -1 Then
                                        actualMediaIdx = nextMediaIdx - 1
                                    Else
                                        ' Only the one character right after the last mediaName is
                                        ' read: "Media12" yields 1. If mediaName ends the string,
                                        ' Substring throws and the Catch returns an empty string.
                                        mediaSeqArray = ssfFullFile.Substring(actualMediaIdx + mediaName.Length, 1)
                                        ' Val turns a digit into its number and any other
                                        ' character into 0, so "MediaX" gives 0.
                                        mediaSeq = Val(mediaSeqArray)
                                        actualMediaIdx = CInt(mediaSeq)
                                        endSearch = True
                                    End If
                                Else
                                    ' No occurrence of mediaName at all sets the digit to 0 and
                                    ' ends the loop.
                                    actualMediaIdx = 0
                                    endSearch = True
                                End If

                            Loop While Not endSearch

                            'Build new MediaID
                            numNewMediaId = diffDigitStr + CStr(actualMediaIdx) + "\"
                            ' The real token wraps MediaID in backslashes like the rebuilt token,
                            ' so the comparison and the Replace act on whole folder names, not on
                            ' parts of them.
                            Dim realMediadId As String = "\" + ssfProduct.ActualLanguageDepent.MediaID + "\"


                            ' When the tokens differ, every occurrence of the rebuilt token is
                            ' replaced with MediaID. The whole path is lower-cased first so
                            ' Replace matches regardless of case, which means the returned path is
                            ' lower case whenever this branch runs.
                            If Not String.Equals(numNewMediaId, realMediadId, StringComparison.OrdinalIgnoreCase) Then
                                'Step back to ssfFullFile and replace wrong mediaIdFolderName with real 
                                'MediaIdFolderName
                                ssfFullFile = ssfFullFile.ToLowerInvariant.Replace(numNewMediaId.ToLowerInvariant, realMediadId.ToLowerInvariant)
                            End If

                        End If

                        ' A leading double backslash marks a UNC reference, which is returned
                        ' unchanged. The media correction above has already run, but its result is
                        ' not used on this path.
                        If setupFile.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                            'SURVEY RequestType
                            setupFullFile = setupFile
                        Else
                            If setupFile.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                ' A single leading backslash is dropped before joining, so
                                ' "\Tools\x.exe" and "Tools\x.exe" produce the same path; the join
                                ' is plain concatenation with what GetPathPart returns.
                                setupFullFile = PFileDisk.GetPathPart(ssfFullFile) + setupFile.Substring(1, setupFile.Length - 1) 'BELOW MEDIA FOLDERLEVEL "\Tools..."
                            Else
                                setupFullFile = PFileDisk.GetPathPart(ssfFullFile) + setupFile 'ON THE MEDIA FOLDERLEVEL "Tools..."
                            End If
                        End If
                    End If
                End If

                ' Stays empty when setupFile is null or empty, because no branch assigns it then.
                Return setupFullFile
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Same resolution as CheckForMediaName, step for step, except that the base path comes
        ''' from ssfProduct.FullPath instead of a separate file name argument; the same rules apply
        ''' for empty input, absolute and UNC references, the last-occurrence digit and the
        ''' lower-casing on replacement.
        ''' </summary>
        Public Function CheckForMediaName2(ByRef setupFile As String, ByRef ssfProduct As SsfProducts2.SsfProductParams, ByRef mediaName As String) As String
            Dim setupFullFile As String = String.Empty
            Dim mediaSeqArray As String = String.Empty
            Dim mediaSeq As Double
            Dim ssfFullFile As String = String.Empty
            Dim mediaLength As Integer
            Dim mediaIdLenght As Integer
            Dim diffDigit As Integer
            Dim diffDigitStr As String = String.Empty
            Dim actualMediaIdx As Integer
            Dim nextMediaIdx As Integer
            Dim endSearch As Boolean = False
            Dim numNewMediaId As String = String.Empty

            Try
                If Not String.IsNullOrEmpty(setupFile) Then
                    'MultiMedia decision
                    If setupFile.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        setupFullFile = setupFile
                    Else
                        ' The product's own full path is the base that the media correction and
                        ' the join work on.
                        ssfFullFile = ssfProduct.FullPath
                        mediaLength = ssfProduct.ActualLanguageDepent.MediaID.Length
                        mediaIdLenght = PStringExtension.MakeString(ssfProduct.ActualLanguageDepent.MediaID).Length

                        diffDigit = mediaLength - mediaIdLenght
                        If diffDigit > 0 Then
                            'Identify possible wrong/old mediaId-Foldername (C:\Soft61\Products_40\FT_XP_V15\Media1\...)
                            diffDigitStr = "\" + PStringExtension.MakeString(ssfProduct.ActualLanguageDepent.MediaID)
                            If diffDigit > 1 Then
                                diffDigitStr += New String("0"c, diffDigit - 1)
                            End If

                            actualMediaIdx = 0
                            Do
                                actualMediaIdx = ssfFullFile.IndexOf(mediaName, actualMediaIdx, System.StringComparison.OrdinalIgnoreCase)
                                If actualMediaIdx <> -1 Then
                                    nextMediaIdx = ssfFullFile.IndexOf(mediaName, actualMediaIdx + 1, System.StringComparison.OrdinalIgnoreCase)
                                    If nextMediaIdx <> -1 Then
                                        actualMediaIdx = nextMediaIdx - 1
                                    Else
                                        mediaSeqArray = ssfFullFile.Substring(actualMediaIdx + mediaName.Length, 1)
                                        mediaSeq = Val(mediaSeqArray)
                                        actualMediaIdx = CInt(mediaSeq)
                                        endSearch = True
                                    End If
                                Else
                                    actualMediaIdx = 0
                                    endSearch = True
                                End If

                            Loop While Not endSearch

                            'Build new MediaID
                            numNewMediaId = diffDigitStr + CStr(actualMediaIdx) + "\"
                            Dim realMediadId As String = "\" + ssfProduct.ActualLanguageDepent.MediaID + "\"


                            If Not String.Equals(numNewMediaId, realMediadId, System.StringComparison.OrdinalIgnoreCase) Then
                                'Step back to ssfFullFile and replace wrong mediaIdFolderName with real 
                                'MediaIdFolderName
                                ssfFullFile = ssfFullFile.ToLowerInvariant.Replace(numNewMediaId.ToLowerInvariant, realMediadId.ToLowerInvariant)
                            End If

                        End If

                        If setupFile.StartsWith("\\", System.StringComparison.OrdinalIgnoreCase) Then
                            'SURVEY RequestType
                            setupFullFile = setupFile
                        Else
                            If setupFile.StartsWith("\", System.StringComparison.OrdinalIgnoreCase) Then
                                setupFullFile = PFileDisk.GetPathPart(ssfFullFile) + setupFile.Substring(1, setupFile.Length - 1) 'BELOW MEDIA FOLDERLEVEL "\Tools..."
                            Else
                                setupFullFile = PFileDisk.GetPathPart(ssfFullFile) + setupFile 'ON THE MEDIA FOLDERLEVEL "Tools..."
                            End If
                        End If
                    End If
                End If

                Return setupFullFile
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Applies the StartOnBegin entry at setupsIniIndex: copies each SaveExe file into
        ''' SaveExeTo, then, when a link name is set, links the first copied file into autostart.
        ''' When a registry key and value name are also set and that key exists under the local
        ''' machine root, it writes the value and may write an ini file describing both. An index
        ''' out of range or any other failure is logged and ends the method.
        ''' </summary>
        Public Sub CheckStartOnBeginTerms(ByVal listStartAppOnItem As IList(Of StartAppOnItem), ByVal setupsIniIndex As Integer)
            Dim saveExeCopy As String = String.Empty
            Dim saveExeTo As String = String.Empty
            Dim saveExeCopyArray() As String
            Dim fileName As String = String.Empty
            Dim isFirstFileName As Boolean = False

            Dim s_Line As String

            Try
                ' Read before the SaveExe check because an empty normalised target turns off the
                ' whole entry.
                saveExeTo = FileDisk.NormalizePath(listStartAppOnItem(setupsIniIndex).SaveExeTo)

                'SAVEEXE
                If listStartAppOnItem(setupsIniIndex).SaveExe.Count > 0 And Not (String.IsNullOrEmpty(saveExeTo)) Then

                    'Copy files to saveExeTo and run/link 1. file (1. file is "main file")
                    For Each saveExeCopy In listStartAppOnItem(setupsIniIndex).SaveExe.GetList
                        ' Splitting on backslash makes the last element the bare file name; an
                        ' entry without any backslash is its own file name.
                        saveExeCopyArray = saveExeCopy.Split("\"c)
                        ' Only the first entry's file name is kept; it is the target of the
                        ' autostart link, the base of the ini name and part of PIniStartOn.
                        If Not (isFirstFileName) Then
                            fileName = saveExeCopyArray(saveExeCopyArray.Length - 1)
                            isFirstFileName = True
                        End If

                        ' The log line shows the same source and target that the copy below uses.
                        s_Line = "Copy File '" + saveExeCopy + "' to '" + saveExeTo + saveExeCopyArray(saveExeCopyArray.Length - 1)
                        PrintLog(s_Line)
                        ' The target is saveExeTo concatenated with the bare name, so saveExeTo
                        ' must end in a separator for the copy to land inside that folder.
                        PFileDisk.CopyFile(saveExeCopy, saveExeTo + saveExeCopyArray(saveExeCopyArray.Length - 1))

                    Next

                    ' The link, the registry value and the ini file all hang off this test, so
                    ' without a link name none of them is created.
                    If Not (String.IsNullOrEmpty(listStartAppOnItem(setupsIniIndex).SaveExeLinkToAutoStart)) Then 'SaveExeLinkToAutoStart

                        ' The link always points to the first copied file, even when SaveExe has
                        ' several entries.
                        s_Line = "Create Autostart Link " + listStartAppOnItem(setupsIniIndex).SaveExeLinkToAutoStart + " to " + saveExeTo + fileName

                        PrintLog(s_Line)
                        'Create AutoStart-Link
                        PFileDisk.AddToStartFolder(listStartAppOnItem(setupsIniIndex).SaveExeLinkToAutoStart, saveExeTo + fileName)

                        Dim reg As Registry

                        ' Both RegistryKey and RegistryValueName must be non-empty before the
                        ' registry is touched at all.
                        If Not (String.IsNullOrEmpty(listStartAppOnItem(setupsIniIndex).RegistryKey)) AndAlso _
                           Not (String.IsNullOrEmpty(listStartAppOnItem(setupsIniIndex).RegistryValueName)) Then
                            ' The key is opened under the local machine root; the value is written
                            ' only if KeyExists confirms the key is already there.
                            reg = New Registry(listStartAppOnItem(setupsIniIndex).RegistryKey, Core.Tools.RegistryEx.MsiRootKey.LocalComputer, Registry.RegView.ModeSameAsApplication)
                            If reg.KeyExists() Then
                                'Prepare Start-reg entry
                                reg.SetRegView(False) 'RsConst.RS_REG32_VIEW --> no unter Win7 64 und 64 view
                                ' The value name and data come straight from the entry; any
                                ' existing value of that name gets the new data.
                                reg.SetValue(listStartAppOnItem(setupsIniIndex).RegistryValueName, listStartAppOnItem(setupsIniIndex).RegistryValue)

                                'Generate IniFile
                                If (listStartAppOnItem(setupsIniIndex).SaveExeNeedIniFile) Then
                                    ' The ini file is written only when the entry asks for it, and
                                    ' only after the registry value was set.
                                    Dim iniFileSaveExe As New IniFile
                                    ' The ini sits beside the copied main file and takes its full
                                    ' name plus ".ini", so app.exe gives app.exe.ini.
                                    iniFileSaveExe.FullPath = saveExeTo + fileName + ".ini"
                                    iniFileSaveExe.SectionName = "General"
                                    'RegistryKey
                                    iniFileSaveExe.PutString("RegistryKey", listStartAppOnItem(setupsIniIndex).RegistryKey + "\" + listStartAppOnItem(setupsIniIndex).RegistryValueName)
                                    'AutoStartLink
                                    iniFileSaveExe.PutString("AutoStartLink", IO.Path.Combine(GetSystemFolder(SpecialFolders.CommonStartup), listStartAppOnItem(setupsIniIndex).SaveExeLinkToAutoStart) + ".lnk")

                                    ' PIniStartOn is set only on this path, so it keeps its
                                    ' previous value whenever the ini step is skipped.
                                    PIniStartOn = saveExeTo + fileName + ".ini"
                                End If
                            Else
                                ' saveExeCopy still holds the last file from the copy loop here,
                                ' so the message names that file; this branch runs when the
                                ' registry key is missing.
                                s_Line = "Wrong stringformat in Section 'StartOnBegin'. SaveExe: " + saveExeCopy
                                PrintLog(s_Line)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Adjusts an uninstall command in place through the ByRef argument. An MsiExec command
        ''' gets the installer location from the registry prepended and returns True. Any other
        ''' command only has a closing double quote appended when it contains -c" and does not
        ''' already end in a quote, and then returns the Function's default of False. Exceptions are
        ''' logged and return False.
        ''' </summary>
        Public Function CheckUnInstallString(ByRef unInstallString As String) As Boolean
            Dim installerLocation As String = String.Empty
            Try 'uninstallstring MsiExec.exe /X{F9D4941D-F1C3-42FE-9ED4-BCC4380B6388}
                'uninstallstringRemove C:\Windows\RASSHlp\PCSfMW\PCSfMW.exe -u -cwn052_client.dat


                If unInstallString.IndexOf("MsiExec.exe", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    ' A fresh wrapper in the same registry view as the running application is
                    ' pointed at the installer key next.
                    Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)

                    'Take otherwise 32 bit entray
                    reg.SetRegPath(Registry.KnownRegPath.WindowsInstaller)
                    ' A missing value comes back as the Nothing default passed here.
                    installerLocation = reg.GetValue(Registry.KnownRegStringValue.InstallerLocation, Nothing)
                    ' The normalised folder is joined directly to the command, so "MsiExec.exe
                    ' /X{...}" becomes that folder followed by the original text.
                    unInstallString = FileDisk.NormalizePath(installerLocation) + unInstallString

                    Return True
                Else
                    'Fix if C2P don't have a double quote
                    If unInstallString.IndexOf("-c""", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        ' Example: x.exe -u -c"file.dat gets a closing quote, while a command that
                        ' already ends in a quote is left as it is.
                        If Not unInstallString.EndsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            unInstallString = unInstallString + """"
                        End If
                    End If
                End If

            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Compares two version strings part by part after normalising both. The operator reads as
        ''' comparedWith op version: Smaller is True when comparedWith is lower, Bigger when it is
        ''' higher, EqualSmaller and EqualBigger also accept equality, and Equal needs every shared
        ''' part to match. Both ByRef strings come back with underscores turned into dots. Without
        ''' an explicit True the result is False, and an exception is logged and returns what was
        ''' set before it.
        ''' </summary>
        Public Function CompareVersion(ByRef version As String, ByRef comparedWith As String, ByRef compareOperatorValue As RsEnums.CompareOperator, ByRef checkVersion8Digits As Boolean) As Boolean
            Dim arrVersion() As String
            Dim arrComparedVersion() As String
            Dim strVersion As String = String.Empty
            Dim strComparedVersion As String = String.Empty
            Dim versionString As String = String.Empty
            Dim comparedVersionString As String = String.Empty
            Dim i As Integer = 0

            Try

                'Replace charactere "_" with "." Otherwise is a Updateversion number parse error.
                If Not String.IsNullOrEmpty(version) Then
                    ' Underscores count as separators, so "1_2_3" reads as 1.2.3; without this,
                    ' ReplaceCharsFromVersion would drop them and merge the digits into 123.
                    version = version.Replace("_", ".")
                End If

                If Not String.IsNullOrEmpty(comparedWith) Then
                    comparedWith = comparedWith.Replace("_", ".")
                End If

                'Make checkVersion a 4 digits long version (1.0.0.0)
                strVersion = MakeVersionString(ReplaceCharsFromVersion(version), checkVersion8Digits)
                strComparedVersion = MakeVersionString(ReplaceCharsFromVersion(comparedWith), checkVersion8Digits)

                ' After padding both arrays have at least 4 (or 8) parts, but either can be longer
                ' when the input had more parts.
                arrVersion = Split(strVersion, ".", , CompareMethod.Binary)
                arrComparedVersion = Split(strComparedVersion, ".", , CompareMethod.Binary)

                ' Each branch stops at the first differing part, so later parts only count when
                ' every earlier one is equal.
                Select Case compareOperatorValue
                    Case RsEnums.CompareOperator.Equal
                        'checkVersion is equal
                        CompareVersion = True
                        For i = 0 To arrVersion.Length - 1
                            If arrComparedVersion.Length >= (i + 1) Then
                                If Not (CInt(arrVersion(i)) = CInt(arrComparedVersion(i))) Then
                                    'Setup version is not equal checkversion, return false 
                                    CompareVersion = False
                                    Exit For
                                End If
                            End If
                        Next

                    Case RsEnums.CompareOperator.Smaller
                        'checkVersion is smaller (less than) than the setup version
                        For i = 0 To arrVersion.Length - 1

                            If arrComparedVersion.Length >= (i + 1) Then
                                'Odds in the preceding digit probably checkVer(1.1.0.0) < setupVer(2.1.0.0) -- the 1. is smaller than 2.
                                If CInt(arrVersion(i)) > CInt(arrComparedVersion(i)) Then
                                    'Setup version is smaller, return true
                                    CompareVersion = True
                                    Exit For
                                ElseIf CInt(arrVersion(i)) < CInt(arrComparedVersion(i)) Then
                                    'Setup version is bigger, return false
                                    Exit For
                                End If
                            End If
                        Next

                    ' The loop sets True when comparedWith is higher at the first differing part
                    ' and False when it is lower; an all-equal run sets nothing, and the string
                    ' check below turns that into True.
                    Case RsEnums.CompareOperator.EqualBigger
                        'checkVersion is equal or bigger
                        For i = 0 To arrVersion.Length - 1
                            If arrComparedVersion.Length >= (i + 1) Then
                                If CInt(arrVersion(i)) < CInt(arrComparedVersion(i)) Then
                                    'Setup version is bigger, return true
                                    CompareVersion = True
                                    Exit For
                                ElseIf CInt(arrVersion(i)) > CInt(arrComparedVersion(i)) Then
                                    'Setup version is smaller, return false
                                    CompareVersion = False
                                    Exit For
                                End If
                            End If
                        Next

                        ' scan checkVersion to build: 0.0.0.0 (build the filled with a 0 compareversion)
                        For i = 0 To arrVersion.Length - 1
                            ' CInt drops leading zeros, so "01" and "1" both add "1." and compare
                            ' equal; an empty part makes CInt throw, which the Catch logs.
                            versionString += CInt(arrVersion(i)) & "."
                        Next

                        'scan installed version to build: 0.0.0.0
                        For i = 0 To arrComparedVersion.Length - 1
                            comparedVersionString += CInt(arrComparedVersion(i)) & "."
                        Next

                        'Make String - compare accurate position
                        If String.Equals(versionString.Substring(0, versionString.Length - 1), comparedVersionString.Substring(0, comparedVersionString.Length - 1), System.StringComparison.OrdinalIgnoreCase) Then
                            CompareVersion = True
                        End If

                    ' Mirror of EqualBigger: True when comparedWith is lower at the first
                    ' difference or when both rebuilt strings match exactly.
                    Case RsEnums.CompareOperator.EqualSmaller
                        'checkVersion is equal or smaller
                        For i = 0 To arrVersion.Length - 1
                            If arrComparedVersion.Length >= (i + 1) Then
                                If CInt(arrVersion(i)) > CInt(arrComparedVersion(i)) Then
                                    'Setup version is smaller
                                    CompareVersion = True
                                    Exit For
                                ElseIf CInt(arrVersion(i)) < CInt(arrComparedVersion(i)) Then
                                    'Setup version is bigger
                                    CompareVersion = False
                                    Exit For
                                End If
                            End If
                        Next

                        ' scan checkVersion to build: 0.0.0.0 (build the filled with a 0 compareversion)
                        For i = 0 To arrVersion.Length - 1
                            versionString += CInt(arrVersion(i)) & "."
                        Next

                        'scan installed version to build: 0.0.0.0
                        For i = 0 To arrComparedVersion.Length - 1
                            comparedVersionString += CInt(arrComparedVersion(i)) & "."
                        Next

                        'Make String - compare accurate position
                        If String.Equals(versionString.Substring(0, versionString.Length - 1), comparedVersionString.Substring(0, comparedVersionString.Length - 1), System.StringComparison.OrdinalIgnoreCase) Then
                            CompareVersion = True
                        End If


                    ' True only when comparedWith is higher at the first differing part;
                    ' GetAcrobatReaderVersion uses this to keep the higher of two file versions.
                    Case RsEnums.CompareOperator.Bigger
                        'checkVersion is bigger (greater than) than the setup version
                        For i = 0 To arrVersion.Length - 1
                            If arrComparedVersion.Length >= (i + 1) Then
                                If CInt(arrVersion(i)) < CInt(arrComparedVersion(i)) Then
                                    'Setup version is bigger, return true
                                    CompareVersion = True
                                    Exit For
                                ElseIf CInt(arrVersion(i)) > CInt(arrComparedVersion(i)) Then
                                    'Setup version is smaller, return false
                                    Exit For
                                End If
                            End If
                        Next
                End Select

            Catch ex As Exception
                ' After a logged exception the result is whatever the branch had set, which is
                ' False unless True was already assigned.
                PrintLogError(ex)
            End Try


        End Function

        ''' <summary>
        ''' Removes at most one leading and one trailing backslash: "\a\b\" becomes "a\b", "\\a"
        ''' becomes "\a", and "\" becomes empty. A null value throws inside the Try and returns an
        ''' empty string.
        ''' </summary>
        Public Function CutBackSlashOnStartEndPos(ByVal value As String) As String
            Try
                If value.StartsWith("\", System.StringComparison.OrdinalIgnoreCase) Then
                    value = value.Substring(1, value.Length - 1)
                End If
                If value.EndsWith("\", System.StringComparison.OrdinalIgnoreCase) Then
                    value = value.Substring(0, value.Length - 1)
                End If
                Return value
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' Writes an empty file with a .pdf extension into the temp folder, lets
        ''' PFileDisk.GetExecutable name the program for it, and returns that program's file
        ''' version. When a .dll with the same base name ranks higher through CompareVersion, its
        ''' version is returned instead. No program found gives an empty string.
        ''' </summary>
        Public Function GetAcrobatReaderVersion() As String
            Dim readme As String = String.Empty
            Dim readmeExecutable As String = String.Empty
            Dim versionInfoReadme As New VersionInfo
            Dim acrobatReaderLibrary As String = String.Empty
            Dim acrobatReaderLibraryVersion As String = String.Empty

            Try

                ' A fixed name in the temp folder, so each call reuses and then deletes the same
                ' file.
                readme = System.IO.Path.Combine(GetSystemFolder(SpecialFolders.Temp), "1.pdf")
                ' The empty append leaves a file with the .pdf extension at that path for
                ' GetExecutable to work on.
                PFileDisk.AppendToTextFile(readme, "")
                'Find AcrobatReader exe file in path which is in extension
                readmeExecutable = PFileDisk.GetExecutable(readme, "")

                If Not String.IsNullOrEmpty(readmeExecutable) Then
                    ' Assigning to the function name sets the return value without leaving the
                    ' method, so the .dll check can still override it.
                    GetAcrobatReaderVersion = versionInfoReadme.GetFileVersion(readmeExecutable)

                    'Take only one version (delete the 2 version!)
                    If String.Equals(IO.Path.GetExtension(readmeExecutable), ".EXE", StringComparison.OrdinalIgnoreCase) Then
                        ' Swaps the last three characters, so C:\x\Reader.exe becomes
                        ' C:\x\Reader.dll; this only runs when the extension matches .EXE ignoring
                        ' case.
                        acrobatReaderLibrary = readmeExecutable.Substring(0, readmeExecutable.Length - 3) + "dll"
                        acrobatReaderLibraryVersion = versionInfoReadme.GetFileVersion(acrobatReaderLibrary)

                        'take bigger version
                        If CompareVersion(GetAcrobatReaderVersion, acrobatReaderLibraryVersion, RsEnums.CompareOperator.Bigger, False) Then
                            ' Bigger is True when the .dll version is higher, so the larger of the
                            ' two versions is returned.
                            GetAcrobatReaderVersion = acrobatReaderLibraryVersion
                        End If
                    End If
                Else
                    ' No program found: the result is empty, but the temporary file is still
                    ' deleted below.
                    GetAcrobatReaderVersion = String.Empty
                End If

                'Delete temporary pdf file
                FileDisk.KillFile(readme)

            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Returns the language key of the active or given language
        ''' </summary>
        ''' <param name="defaultLanguage">This is necessary, because "ReadMe.txt exists in DE, EN" - get lang of readMeFile</param>
        Public Function GetLanguageKey(ByRef languageReturn As RsEnums.LanguageReturnTypes, Optional ByVal defaultLanguage As RsEnums.LanguageAvailableId = RsEnums.LanguageAvailableId.None) As String
            ' Each table maps unknown language ids to its English entry, except the CodePage
            ' table, whose fallback differs; a LanguageReturnTypes value with no Case leaves the
            ' key empty.
            Dim languageKey As String = String.Empty
            Dim activeLanguageId As Int32

            Try

                ' None means the caller named no language, so the global PDefaultLanguage decides.
                If (defaultLanguage = RsEnums.LanguageAvailableId.None) Then
                    activeLanguageId = CType(PDefaultLanguage, Int32)

                Else
                    activeLanguageId = CType(defaultLanguage, Int32)
                End If

                Select Case languageReturn
                    ' Character and LongDescription read their strings from
                    ' PublicConst.ListLanguageConstNames, so the text itself lives there.
                    Case RsEnums.LanguageReturnTypes.Character

                        Select Case activeLanguageId

                            Case RsEnums.LanguageAvailableId.German
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.GermanChr)
                            Case RsEnums.LanguageAvailableId.English
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.EnglishChr)
                            Case RsEnums.LanguageAvailableId.French
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.FrenchChr)
                            Case RsEnums.LanguageAvailableId.Spanish
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.SpanishChr)
                            Case RsEnums.LanguageAvailableId.Italian
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.ItalianChr)
                            Case RsEnums.LanguageAvailableId.Japanese
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.JapaneseChr)
                            Case RsEnums.LanguageAvailableId.Chinese
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.ChineseChr)
                            Case RsEnums.LanguageAvailableId.Taiwanese
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.TaiwaneseChr)
                            Case RsEnums.LanguageAvailableId.Korean
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.KoreanChr)
                            Case Else
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.EnglishChr)
                        End Select

                    Case RsEnums.LanguageReturnTypes.LongDescription
                        Select Case activeLanguageId

                            Case RsEnums.LanguageAvailableId.German
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.German)
                            Case RsEnums.LanguageAvailableId.English
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.English)
                            Case RsEnums.LanguageAvailableId.French
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.French)
                            Case RsEnums.LanguageAvailableId.Spanish
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Spanish)
                            Case RsEnums.LanguageAvailableId.Italian
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Italian)
                            Case RsEnums.LanguageAvailableId.Japanese
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Japanese)
                            Case RsEnums.LanguageAvailableId.Chinese
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Chinese)
                            Case RsEnums.LanguageAvailableId.Taiwanese
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Taiwanese)
                            Case RsEnums.LanguageAvailableId.Korean
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.Korean)
                            Case Else
                                languageKey = PublicConst.ListLanguageConstNames.Item(PublicConst.LanguageConstNames.English)
                        End Select
                    ' Numeric identifiers returned as strings; the fallback here is 2057, not the
                    ' English entry 1033.
                    Case RsEnums.LanguageReturnTypes.CodePage

                        Select Case activeLanguageId

                            Case RsEnums.LanguageAvailableId.German
                                languageKey = CStr(1031)
                            Case RsEnums.LanguageAvailableId.English
                                languageKey = CStr(1033)
                            Case RsEnums.LanguageAvailableId.French
                                languageKey = CStr(1036)
                            Case RsEnums.LanguageAvailableId.Spanish
                                languageKey = CStr(3082)
                            Case RsEnums.LanguageAvailableId.Italian
                                languageKey = CStr(1040)
                            Case RsEnums.LanguageAvailableId.Japanese
                                languageKey = CStr(1041)
                            Case RsEnums.LanguageAvailableId.Chinese
                                languageKey = CStr(2052)
                            Case RsEnums.LanguageAvailableId.Taiwanese
                                languageKey = CStr(1028)
                            Case RsEnums.LanguageAvailableId.Korean
                                languageKey = CStr(1042)
                            Case Else
                                languageKey = CStr(2057)

                        End Select
                    ' Chinese and Taiwanese use region-qualified codes rather than two letters.
                    Case RsEnums.LanguageReturnTypes.Iso639

                        Select Case activeLanguageId

                            Case RsEnums.LanguageAvailableId.German
                                languageKey = "de"
                            Case RsEnums.LanguageAvailableId.English
                                languageKey = "en"
                            Case RsEnums.LanguageAvailableId.French
                                languageKey = "fr"
                            Case RsEnums.LanguageAvailableId.Spanish
                                languageKey = "es"
                            Case RsEnums.LanguageAvailableId.Italian
                                languageKey = "it"
                            Case RsEnums.LanguageAvailableId.Japanese
                                languageKey = "ja"
                            Case RsEnums.LanguageAvailableId.Chinese
                                languageKey = "zh-CN"
                            Case RsEnums.LanguageAvailableId.Taiwanese
                                languageKey = "zh-TW"
                            Case RsEnums.LanguageAvailableId.Korean
                                languageKey = "ko"
                            Case Else
                                languageKey = "en"
                        End Select

                        ' 05.12.2011 / new code page for new tree items added for new products
                    Case RsEnums.LanguageReturnTypes.CodePageNew

                        ' Matches the CodePage table except for Spanish, 1034 instead of 3082, and
                        ' the fallback, 1033 instead of 2057.
                        Select Case activeLanguageId

                            Case RsEnums.LanguageAvailableId.German
                                languageKey = CStr(1031)
                            Case RsEnums.LanguageAvailableId.English
                                languageKey = CStr(1033)
                            Case RsEnums.LanguageAvailableId.French
                                languageKey = CStr(1036)
                            Case RsEnums.LanguageAvailableId.Spanish
                                languageKey = CStr(1034)
                            Case RsEnums.LanguageAvailableId.Italian
                                languageKey = CStr(1040)
                            Case RsEnums.LanguageAvailableId.Japanese
                                languageKey = CStr(1041)
                            Case RsEnums.LanguageAvailableId.Chinese
                                languageKey = CStr(2052)
                            Case RsEnums.LanguageAvailableId.Taiwanese
                                languageKey = CStr(1028)
                            Case RsEnums.LanguageAvailableId.Korean
                                languageKey = CStr(1042)
                            Case Else
                                languageKey = CStr(1033)

                        End Select
                End Select
                Return languageKey

            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Returns the part after the last backslash: "docs\en\ReadMe.txt" gives "ReadMe.txt".
        ''' Without any backslash lastIdx stays -1 and the whole string comes back; a trailing
        ''' backslash gives an empty string.
        ''' </summary>
        Public Function GetReadMeFileName(ByRef readMeFile As String) As String
            Dim idx As Integer = 0
            Dim lastIdx As Integer = -1

            Try

                ' Each pass moves lastIdx to the latest backslash found, so the loop ends holding
                ' the last one.
                idx = readMeFile.IndexOf("\", StringComparison.OrdinalIgnoreCase)
                While idx > -1
                    lastIdx = idx 'temporare values
                    idx = readMeFile.IndexOf("\", idx + 1, StringComparison.OrdinalIgnoreCase)
                End While

                Return readMeFile.Substring(lastIdx + 1)
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Reads RegisteredOrganization under the NT CurrentVersion key, with the registry view set
        ''' from POsExtensions.Is64BitOs; any failure is logged and gives an empty string.
        ''' </summary>
        Public Function GetRegisteredOrganization() As String
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Try

                reg.SetRegPath(Registry.KnownRegPath.WindowsNtCurrentVersion)
                reg.SetRegView(POsExtensions.Is64BitOs)

                Return reg.GetValue(Registry.KnownRegStringValue.RegisteredOrganization, Nothing)
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Same lookup as GetRegisteredOrganization, reading the RegisteredOwner value instead.
        ''' </summary>
        Public Function GetRegisteredOwner() As String
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Try

                reg.SetRegPath(Registry.KnownRegPath.WindowsNtCurrentVersion)
                reg.SetRegView(POsExtensions.Is64BitOs)

                Return reg.GetValue(Registry.KnownRegStringValue.RegisteredOwner, Nothing)
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Returns the network name mapped to a local device such as "Z:", or an empty string when
        ''' the call fails or throws.
        ''' </summary>
        Public Function GetUncPath(ByVal driveLetter As String) As String
            Dim ret As Integer
            Dim sBuffer As String = String.Empty

            Try
                ' 255 spaces give the call a writable buffer of that size; a ByVal String in a
                ' Declare is passed as an ANSI buffer whose changes come back into sBuffer.
                sBuffer = New String(" "c, 255)

                If PIsTest Then
                    PrintLogTest("CommonFunction", "GetUNCPath", "WNetGetConnection")
                End If
                ' When PIsTest is set the call is traced first through PrintLogTest.
                ret = WNetGetConnection(driveLetter, sBuffer, sBuffer.Length)

                If ret = 0 Then
                    ' The call ends the name with a null character, and only the text before it is
                    ' returned; if no null character is found, Substring throws and the Catch
                    ' returns an empty string.
                    Return sBuffer.Substring(0, sBuffer.IndexOf(ControlChars.NullChar))
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' True when any character of the longer string appears in the shorter one, ignoring case:
        ''' "DE" and "en" share "e" and give True. Either argument empty gives False, and so does a
        ''' full scan with no shared character.
        ''' </summary>
        Public Function HaveCommonLanguages(ByRef language1 As String, ByRef language2 As String) As Boolean
            Dim container As Integer
            Dim index As Integer
            Dim sourceLanguage As String = String.Empty
            Dim destinationLanguage As String = String.Empty
            Try
                If Not String.IsNullOrEmpty(language1) AndAlso Not String.IsNullOrEmpty(language2) Then
                    ' On equal lengths language2 becomes the one scanned and language1 the one
                    ' searched.
                    If language1.Length > language2.Length Then
                        container = language1.Length
                        sourceLanguage = language1
                        destinationLanguage = language2
                    Else
                        container = language2.Length
                        sourceLanguage = language2
                        destinationLanguage = language1
                    End If

                    ' Each character of the longer string is looked up in the shorter one, and the
                    ' first match returns at once.
                    For index = 0 To container - 1
                        If destinationLanguage.IndexOf(sourceLanguage.Substring(index, 1), StringComparison.OrdinalIgnoreCase) <> -1 Then
                            Return True
                        End If
                    Next
                Else
                    Return False
                End If
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function


        Public Function IsItAUpgradeOrSp(ByRef version As String, ByRef comparedWith As String, ByRef isBaseInstAllowedIfHfExist As Boolean) As TreeViewListIcons
            Dim versionArray() As String
            Dim comparedWithArray() As String
            Dim checkVersionMajor As Integer
            Dim setupVersionMajor As Integer
            Dim versionDepth As Integer

            Try
                versionArray = Split(ReplaceCharsFromVersion(version), ".", , CompareMethod.Binary)

                'RemovefilenameFromVersion
                comparedWithArray = Split(ReplaceCharsFromVersion(comparedWith), ".", , CompareMethod.Binary)
                ' Noicon is the starting value, and the Select below always replaces or keeps it
                ' based on the depth reached.
                IsItAUpgradeOrSp = TreeViewListIcons.Noicon

                ' When the loop ends without Exit For, versionDepth equals the length of
                ' versionArray; an Exit For leaves it at the index that decided.
                For versionDepth = 0 To versionArray.Length - 1

                    'Where does version begin
                    checkVersionMajor = CInt(versionArray(versionDepth))
                    'Prevent the index out of Array
                    If versionDepth > comparedWithArray.Length - 1 Then Exit For
                    ' The guard above stops at the end of comparedWith, leaving versionDepth equal
                    ' to its length.
                    setupVersionMajor = CInt(comparedWithArray(versionDepth))

                    If checkVersionMajor > setupVersionMajor Then
                        IsItAUpgradeOrSp = TreeViewListIcons.Ug 'upgrade
                        Exit For
                    ElseIf checkVersionMajor < setupVersionMajor Then
                        ' Old stops the search at the first lower part, so later parts cannot turn
                        ' it into an upgrade.
                        IsItAUpgradeOrSp = TreeViewListIcons.Old  'Einstufung als Old nur wenn Base-Version kleiner als "installed".
                        'Dies bewirkt, dass eine Einstutung als 066-1 oder 055-1 ausbleibt und dies umgeht,
                        'dass "installed" immer installiert wird!Daraus folgt daß nichts installiert werden kann, aber 
                        'auch nix deinstalliert wird.
                        Exit For
                    End If
                Next

                ' Depth 0 or 1 means a difference in the first two parts or a one- or two-part
                ' version; depth 2 or 3 a difference further in; 4 or more an equal run through at
                ' least four parts.
                Select Case versionDepth
                    Case 0, 1
                        If Not (IsItAUpgradeOrSp = TreeViewListIcons.Old) Then
                            ' Anything not Old at this depth becomes Ug, including an equal run
                            ' over two parts.
                            IsItAUpgradeOrSp = TreeViewListIcons.Ug
                        End If
                    Case 2, 3
                        If Not (IsItAUpgradeOrSp = TreeViewListIcons.Old) Then
                            If comparedWithArray.Length - 1 > 2 Then
                                IsItAUpgradeOrSp = TreeViewListIcons.Sp 'SP
                            Else
                                If Not (IsItAUpgradeOrSp = TreeViewListIcons.Ug) Then
                                    ' With fewer parts, an equal run is Installed while a Ug
                                    ' result is kept.
                                    IsItAUpgradeOrSp = TreeViewListIcons.Installed
                                End If
                            End If
                        Else
                            ' A lower version at this depth becomes Oldhf only when the caller
                            ' allows it; otherwise Old stays.
                            If isBaseInstAllowedIfHfExist Then
                                IsItAUpgradeOrSp = TreeViewListIcons.Oldhf
                            End If
                        End If
                    Case Else
                        ' Depth 4 or more gives Installed even when the loop had set Ug or Old
                        ' there.
                        IsItAUpgradeOrSp = TreeViewListIcons.Installed 'installed hotfix
                End Select
            Catch ex As Exception
                PrintLogError(ex)
                Return TreeViewListIcons.Noicon
            End Try
        End Function


        ''' <summary>
        ''' Shuts down in a fixed order: pending window messages, then PublicObjectsKill, messages
        ''' again, the exit code unless a debugger is attached, and finally End, which ends the
        ''' program. End also follows a logged failure, so the method never returns to its caller.
        ''' </summary>
        Public Sub KillApplication(Optional ByVal exitCode As Integer = 0)
            Try
                ' Lets queued window messages run before the shared objects are torn down.
                System.Windows.Forms.Application.DoEvents()

                PublicObjectsKill()

                System.Windows.Forms.Application.DoEvents()

                If Not IsInDebugMode Then
                    ' The exit code is set before End so the process reports it; under a debugger
                    ' this step is skipped.
                    ExitCodeProcess(exitCode)
                End If

                End
            Catch ex As Exception
                PrintLogError(ex)

                End
            End Try
        End Sub

        ''' <summary>
        ''' Turns every literal two-character sequence backslash-n into Environment.NewLine: "a\nb"
        ''' becomes "a", a line break and "b". Null input throws inside the Try and returns an empty
        ''' string.
        ''' </summary>
        Public Function MakeMultipleLine(ByRef value As String) As String
            Dim returnValue As String = String.Empty
            Dim index As Integer
            Try
                returnValue = value
                ' The search restarts from the beginning after each replacement; the inserted line
                ' break has no backslash, so the loop still ends.
                index = returnValue.IndexOf("\n", StringComparison.OrdinalIgnoreCase)

                While index > -1
                    returnValue = returnValue.Substring(0, index) + System.Environment.NewLine + returnValue.Substring(index + 2)
                    index = returnValue.IndexOf("\n", StringComparison.OrdinalIgnoreCase)
                End While

                Return returnValue
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Makes a version string with 4(8)-digits
        ''' </summary>
        ''' <param name="version">String to make 4 digits</param>
        ''' <returns>String with 4-digit version</returns>
        Public Function MakeVersionString(ByVal version As String, ByRef checkVersion8Digits As Boolean) As String
            ' A non-empty version always yields at least four (or eight) parts; an empty one
            ' yields the all-zero default set below.
            Dim versionArray() As String
            Dim versionString As String = String.Empty

            Try

                Dim setReturnValue As Short
                Dim lower As Integer
                Dim actual As Integer
                Dim counter As Integer

                ' The flag picks the default for empty input and setReturnValue, the highest index
                ' that must be filled: 7 for eight parts, 3 for four.
                If checkVersion8Digits Then
                    MakeVersionString = "0.0.0.0.0.0.0.0"
                    setReturnValue = 7
                Else
                    MakeVersionString = "0.0.0.0"
                    setReturnValue = 3
                End If

                If Not String.IsNullOrEmpty(version) Then
                    ' Stripping first means letters and spaces vanish, so "V2.1" is read as "2.1".
                    versionArray = Split(ReplaceCharsFromVersion(version), ".", , CompareMethod.Binary)
                    actual = versionArray.Length - 1
                    ' Shorter versions are padded with zeros up to that index; longer ones keep
                    ' all their parts, so "1.2.3.4.5" stays five parts in four-part mode.
                    If actual < setReturnValue Then
                        lower = setReturnValue
                    Else
                        lower = actual
                    End If

                    For counter = 0 To lower
                        If counter <= actual Then
                            versionString += versionArray(counter) + "."
                        Else
                            versionString += "0" + "."
                        End If
                    Next

                    MakeVersionString = versionString.Substring(0, versionString.Length - 1)
                End If
            Catch ex As Exception
                ' Unlike most helpers here, a failure returns an empty string without a log entry.
                MakeVersionString = String.Empty
            End Try
        End Function


        ''' <summary>
        ''' The empty Catch keeps failures here silent; PrintLogError writes through this method, so
        ''' reporting from here would call back into it.
        ''' </summary>
        Public Sub PrintLog(ByRef line As String, Optional ByVal IsTimeWrite As Boolean = True)
            Try
                If IsTimeWrite Then
                    ' Each line break is followed by a fresh HH:mm:ss stamp, so "a", a line break
                    ' and "b" logged at 10:00:05 become "10:00:05: a" and "10:00:05: b". Now() is
                    ' read twice, so the two stamps can differ across a second boundary.
                    PRsLog.PrintLog(Now().ToString("HH:mm:ss") + ": " + line.Replace(System.Environment.NewLine, System.Environment.NewLine + Now().ToString("HH:mm:ss") + ": "))
                Else
                    PRsLog.PrintLog(line)
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Same stamping as PrintLog, written to the installed-version log; a failure here is
        ''' reported to the main log through PrintLogError.
        ''' </summary>
        Public Sub PrintInstalledVerion(ByRef line As String, Optional ByVal isTimeWrite As Boolean = True)
            Try
                If isTimeWrite Then
                    PInstalledVersionLog.PrintLog(Now().ToString("HH:mm:ss") + ": " + line.Replace(System.Environment.NewLine, System.Environment.NewLine + Now().ToString("HH:mm:ss") + ": "))
                Else
                    PInstalledVersionLog.PrintLog(line)
                End If

            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Overload taking the class and function names from the caller. Number and Description
        ''' come from the global Err object rather than from sourceException, and Param is always
        ''' written, even when empty.
        ''' </summary>
        Public Sub PrintLogError(ByVal className As String, ByVal functionName As String, Optional ByVal errorParam As String = "", Optional ByVal sourceException As Exception = Nothing)
            Dim trace As StackTrace


            Try

                With PublicConst.ListRsNeededConstNames
                    PrintLog(.Item(PublicConst.RsNeededConstNames.MessageStart))

                    If sourceException IsNot Nothing Then
                        trace = New StackTrace(sourceException, True)
                        PrintLog("Line number: " & trace.GetFrame(0).GetFileLineNumber().ToString())
                    End If

                    PrintLog("Number     : " & CStr(Err.Number))
                    PrintLog("Description: " & Err.Description)
                    PrintLog("Object     : " & className)
                    PrintLog("Function   : " & functionName)
                    PrintLog("Param      : " & errorParam)

                    PrintLog(.Item(PublicConst.RsNeededConstNames.MessageEnd))
                End With

            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Overload used by the catch blocks in this module: frame 0 of the exception's stack trace
        ''' is the method where it was thrown, and its line, declaring type and name are logged
        ''' between the start and end markers. Any failure while logging is ignored.
        ''' </summary>
        Public Sub PrintLogError(ByVal sourceException As Exception, Optional ByVal errorParam As String = "")
            Dim trace As StackTrace
            Dim sf As StackFrame
            Dim mb As System.Reflection.MethodBase

            Try

                ' A trace built from the exception describes where it was thrown, not where
                ' PrintLogError was called.
                trace = New StackTrace(sourceException, True)
                sf = trace.GetFrame(0)
                mb = sf.GetMethod

                With PublicConst.ListRsNeededConstNames
                    PrintLog(.Item(PublicConst.RsNeededConstNames.MessageStart))

                    PrintLog("Line number: " & sf.GetFileLineNumber().ToString())

                    PrintLog("Description: " & sourceException.Message)
                    PrintLog("Object     : " & mb.DeclaringType.FullName)
                    PrintLog("Function   : " & mb.Name)
                    ' Unlike the other overload, an empty Param is left out.
                    If Not String.IsNullOrEmpty(errorParam) Then
                        PrintLog("Param      : " & errorParam)
                    End If

                    PrintLog(.Item(PublicConst.RsNeededConstNames.MessageEnd))
                End With

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Writes a section header: a stamped empty line, the stamped LogFileLine separator, then
        ''' "headerName:", and with newLine True one more stamped empty line.
        ''' </summary>
        Public Sub PrintLogHeader(ByRef headerName As String, Optional ByVal newLine As Boolean = False)
            Try

                Dim lineHeader As String
                ' The leading line break is replaced by PrintLog with a line break and a stamp,
                ' which puts the separator on a line of its own.
                lineHeader = System.Environment.NewLine + PublicConst.ListRsNeededConstNames.Item(PublicConst.RsNeededConstNames.LogFileLine)
                PrintLog(lineHeader)

                lineHeader = headerName + ":"
                PrintLog(lineHeader)

                If newLine Then
                    lineHeader = ""
                    PrintLog(lineHeader)
                End If
            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Like PrintLogHeader but indented by one space, using the LogFileSubLine separator and
        ''' without the optional trailing empty line.
        ''' </summary>
        Public Sub PrintLogSubHeader(ByRef headerName As String)
            Try

                Dim lineHeader As String
                lineHeader = System.Environment.NewLine + " " + PublicConst.ListRsNeededConstNames.Item(PublicConst.RsNeededConstNames.LogFileSubLine)
                PrintLog(lineHeader)

                lineHeader = " " + headerName + ":"
                PrintLog(lineHeader)


            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Wraps a traced API call in &lt;Test&gt; tags with spaced lines around; the callers in
        ''' this module invoke it only when PIsTest is set, before WNetGetConnection and
        ''' SetEnvironmentVariable.
        ''' </summary>
        Public Sub PrintLogTest(ByRef strObject As String, ByRef strFunction As String, ByRef strApiCall As String)
            Try
                PrintLog(" ")
                PrintLog("<Test>")
                PrintLog("Object  : " & strObject)
                PrintLog("Function: " & strFunction)
                PrintLog("APICall : " & strApiCall)
                PrintLog("</Test>")
                PrintLog(" ")

            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Keeps only ASCII digits and dots, in order, and drops everything else: "V8.0 SP1"
        ''' becomes "8.01". Null or empty input gives an empty string.
        ''' </summary>
        Public Function ReplaceCharsFromVersion(ByVal inputString As String) As String
            Dim ascii As Integer
            Dim idx As Integer
            Dim returnString As String = String.Empty

            Try
                If Not String.IsNullOrEmpty(inputString) Then

                    For idx = 0 To inputString.Length - 1


                        ' Each character is tested by its code, so only the two ranges below
                        ' survive.
                        ascii = Asc(inputString.Substring(idx, 1))

                        Select Case ascii
                            ' Codes 48 to 57 are the digits 0 to 9.
                            Case 48 To 57 ' Only 0-9 + ValidChaars(take alway the lowest digit and erase the bigger digits)
                                returnString += inputString.Substring(idx, 1)
                            ' Code 46 is the dot, kept so the parts stay separated.
                            Case 46 'Only Punkte reinlassen
                                returnString += inputString.Substring(idx, 1)
                        End Select
                    Next
                End If

                Return returnString
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Sets the new enviroment variable to the system.
        ''' </summary>
        ''' <remarks>Returns the added environmetvariable (path at this time)</remarks>
        Public Function SetNewEnviromentVariable() As String
            ' Copies the machine-wide Path from the registry into this process's environment, so
            ' processes started from here on inherit it. Returns that Path, or an empty string
            ' when the API call fails or an exception occurs.
            Dim s_PathEnv As String = String.Empty
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Try

                SetNewEnviromentVariable = String.Empty
                ' The machine environment lives under the local machine root at this Session
                ' Manager path.
                reg.SetRegPath("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", Core.Tools.RegistryEx.MsiRootKey.LocalComputer)
                reg.SetRegView(False) 'RS_REG32_VIEW --> no unter Win7 64 und 64 view
                ' A missing value comes back as the Nothing default passed here.
                s_PathEnv = reg.GetValue(Of String)("Path", Nothing)

                PrintLog("")
                PrintLog("Environment Path=" + s_PathEnv)

                If PIsTest Then
                    PrintLogTest("CommonFunction", "SetNewEnviromentVariable", "SetEnvironmentVariable")
                End If

                ' The ANSI call returns zero on failure, and the function then exits with the
                ' empty result set above.
                If SetEnvironmentVariable("Path", s_PathEnv) = 0 Then
                    PrintLog("SetEnvironmentVariable can not proceed.")
                    Exit Function
                End If
                ' The return value is the Path just applied, which SetNewEnviromentVariableOrder
                ' can later take as its earlier state.
                SetNewEnviromentVariable = s_PathEnv

                PrintLog("Set Environment Path=" + s_PathEnv)
                PrintLog("")

            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Merges Path so the entries of beforStatus come first in their order and entries found
        ''' only in the current registry Path follow, then writes the result to the machine Path in
        ''' the registry and to this process. Example: before A;B with registry C;A;B gives A;B;C.
        ''' </summary>
        Public Sub SetNewEnviromentVariableOrder(ByRef beforStatus As String)
            Dim s_PathEnv As String = String.Empty
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim beforStatusAfterChange As New ArrayString
            Dim actualEnviromentVar As New ArrayString
            Dim afterStatusBeforeCheck As ArrayString
            Dim i_Counter As Integer

            Dim b_Return As Boolean
            Dim s_Dis As String

            Try


                ' The earlier Path is split on semicolons so each entry can be matched on its own.
                beforStatusAfterChange.Add(beforStatus, ";")

                reg.SetRegPath("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", Core.Tools.RegistryEx.MsiRootKey.LocalComputer)
                reg.SetRegView(False) 'RsConst.RS_REG32_VIEW --> no unter Win7 64 und 64 view
                s_PathEnv = reg.GetValue(Of String)("Path", Nothing)

                s_Dis = ""
                PrintLog(s_Dis)
                s_Dis = "New Environment Path=" + s_PathEnv
                PrintLog(s_Dis)
                s_Dis = ""
                PrintLog(s_Dis)

                actualEnviromentVar.Add(s_PathEnv, ";")
                ' New entries are appended to this list, and its joined form becomes the new Path.
                afterStatusBeforeCheck = beforStatusAfterChange


                'Add each variable which don't exist in before Status in the own string (only when don't double.
                For Each s_PathEnv In actualEnviromentVar.GetList
                    ' Each current entry is compared with every earlier one, so the cost grows
                    ' with the product of both list lengths.
                    For i_Counter = 0 To beforStatusAfterChange.Count - 1
                        If (s_PathEnv = beforStatusAfterChange(i_Counter)) Then
                            b_Return = True
                            Exit For
                        End If
                    Next i_Counter

                    ' An entry with no exact match is appended after the earlier entries; entries
                    ' already present keep their earlier place.
                    If Not (b_Return) Then  'Variable doesn't exist --> add it
                        afterStatusBeforeCheck.Add(s_PathEnv)
                    Else
                        ' The flag is cleared after a match so the next entry starts unmatched.
                        b_Return = False 'Restore status for next variable to do
                    End If
                Next

                'Append the variable into System
                s_PathEnv = afterStatusBeforeCheck.GetString(";", -1)
                ' The registry is written before the process environment, so a failed
                ' SetEnvironmentVariable below still leaves the merged Path stored in the
                ' registry.
                reg.SetValue("Path", s_PathEnv)

                If PIsTest Then
                    PrintLogTest("CommonFunction", "SetNewEnviromentVariableOrder", "SetEnvironmentVariable")
                End If

                ' A zero result is logged and ends the method before the before and after lines
                ' are written.
                If SetEnvironmentVariable("Path", s_PathEnv) = 0 Then
                    PrintLog("SetNewEnviromentVariableOrder can not proceed.")
                    Exit Sub
                End If

                PrintLog("SetNewEnviromentVariableOrder Before Path=" + actualEnviromentVar.GetString(";", -1))
                PrintLog("SetNewEnviromentVariableOrder Change Path=" + s_PathEnv)

            Catch ex As Exception
                PrintLogError(ex)
            End Try

        End Sub


        ''' <summary>
        ''' Doubles each single ampersand so a Windows Forms label shows it as text instead of a
        ''' mnemonic marker: "A&amp;B" becomes "A&amp;&amp;B", while "A&amp;&amp;B" stays as it is.
        ''' The ByRef value is changed in place as well as returned.
        ''' </summary>
        Public Function ShowAmpersandInLabels(ByRef value As String) As String
            Dim index As Integer
            Dim nextChar As String = String.Empty
            Try
                ' No ampersand at all skips the loop and returns the value unchanged.
                index = value.IndexOf("&", StringComparison.OrdinalIgnoreCase)

                If Not index = -1 Then
                    Do
                        ' Mid is 1-based, so index + 2 reads the character right after the
                        ' ampersand at 0-based index.
                        nextChar = Mid(value, index + 2, 1)
                        If Not String.Equals(nextChar, "&", StringComparison.OrdinalIgnoreCase) Then
                            ' Only an ampersand not already followed by another is doubled.
                            value = value.Substring(0, index) + "&&" + value.Substring(index + 1)
                        End If
                        ' Searching from index + 2 skips the pair just made or found, so neither
                        ' ampersand is matched again.
                        index = value.IndexOf("&", index + 2, StringComparison.OrdinalIgnoreCase)
                    Loop While Not index = -1
                End If

                Return value
            Catch ex As Exception
                PrintLogError(ex)
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Blocks the calling thread for the given number of seconds; a value that Thread.Sleep
        ''' rejects is logged instead of waiting.
        ''' </summary>
        Public Sub Wait(ByVal timeWaitSec As Integer)
            Try
                Thread.Sleep(timeWaitSec * 1000)

            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Polls every two seconds until the process reports it has exited, so it sleeps at least
        ''' once even for a process that already ended; a null process throws and the Catch logs it.
        ''' </summary>
        Public Sub WaitUntilAppClosed(ByRef process As Process)
            Try
                Do
                    ' The first check comes only after the first sleep, so the wait can run up to
                    ' two seconds past the actual exit.
                    Thread.Sleep(2000)
                Loop While Not process.HasExited

            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

    End Module

End Namespace
