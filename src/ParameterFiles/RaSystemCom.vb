' Holds setup parameter containers and a few shell helpers used during installation.
' SsfProductSeconXmls keeps secondary XML entries parsed from "path;flag" strings; each entry
' collects terms and placeholder registry strings. AllXmlCheckTerms evaluates the terms against
' shared MainTemplateData, and ExistOneXmlFileAfterTerm then queries the results. VersionIni reads
' the Identification section of a version.ini and can follow a Setup.cfg switch to an
' architecture-specific directory. GenericPlugIn loads a native library and resolves exports into
' cached values, and CallFile opens documents, sending .wri and .rtf files to WordPad. Most
' methods catch exceptions, log them, and return False or Nothing instead of throwing.
#Region " Imports "

Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Main

#End Region

Namespace ParameterFiles

#Region " SsfMain "

    ''' <summary>
    ''' The constructor creates a separate empty instance for every property, so callers can use
    ''' them without null checks. Each CopyDefault property starts as its own object, not a
    ''' reference to its working counterpart.
    ''' </summary>
    Friend NotInheritable Class SsfMain
        Property SsfPackages As SsfPackages
        Property SsfCommon As SsfCommon
        Property SsfPackageCopyDefault As SsfPackages
        Property SsfProducts As SsfProducts
        Property SsfProductsCopyDefault As SsfProducts
        Property DeInstallApp As SsfProducts
        Property ActionList As ArrayString

        Sub New()
            SsfPackages = New SsfPackages
            SsfPackageCopyDefault = New SsfPackages
            SsfProducts = New SsfProducts
            SsfProductsCopyDefault = New SsfProducts
            SsfCommon = New SsfCommon
            DeInstallApp = New SsfProducts
            ActionList = New ArrayString
        End Sub
    End Class

#End Region

#Region " SsfProductSeconXMLs "
    ''' <summary>
    ''' Entries are identified by their position in the list, which is the order in which AddXmlFile
    ''' appended them. All the index-based setters and getters below depend on that order.
    ''' </summary>
    Friend NotInheritable Class SsfProductSeconXmls

        Private ReadOnly _listSeconXml As List(Of SsfProductSeconXmlItem)
        ''' <summary>
        ''' Copied into each item when the item is added and again in AllXmlCheckTerms. A value set
        ''' after files were added therefore reaches the items only when AllXmlCheckTerms runs.
        ''' </summary>
        Property MainTemplateData As MainTemplateData

        Sub New()
            _listSeconXml = New List(Of SsfProductSeconXmlItem)
        End Sub

        ''' <summary>
        ''' Returns the internal list itself, so changes a caller makes to it change this
        ''' collection.
        ''' </summary>
        ReadOnly Property GetXmlList() As List(Of SsfProductSeconXmlItem)
            Get
                Return _listSeconXml
            End Get
        End Property

        ReadOnly Property XmlCount() As Integer
            Get
                Return _listSeconXml.Count
            End Get
        End Property

        ''' <summary>
        ''' Unlike the Add methods, this has no exception handling, so an index outside the list
        ''' throws to the caller.
        ''' </summary>
        Default ReadOnly Property PlaceHolderRegCount(ByVal index As Integer) As Integer
            Get
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                Return curItem.PlaceHolderRegCount
            End Get
        End Property

        ReadOnly Property PlaceHolderRegItem(ByVal index As Integer, ByVal placeHolderRegIndex As Integer) As String
            Get
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                Return curItem.PlaceHolderRegString(placeHolderRegIndex)
            End Get
        End Property

        ''' <summary>
        ''' Lets a caller overwrite the result that CheckTerms stored on an item, which
        ''' ExistOneXmlFileAfterTerm then reads.
        ''' </summary>
        WriteOnly Property XmlItemCheckTermResult(ByVal index As Integer) As Boolean
            Set(value As Boolean)
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                curItem.CheckTermResult = value
            End Set
        End Property

        ''' <summary>
        ''' Parses an entry of the form "path;flag". "a.xml;1" gives XmlString "a.xml" with
        ''' OnlyExecuteFromProductSetup True, "a.xml;0" gives False, and a plain "a.xml" defaults to
        ''' True. fullPath is passed ByRef but never modified.
        ''' </summary>
        Sub AddXmlFile(ByRef fullPath As String)
            Dim sPath() As String
            Dim curItem As SsfProductSeconXmlItem
            curItem = New SsfProductSeconXmlItem
            Try
                ' When a semicolon is present, Split yields at least two elements, so sPath(1)
                ' always exists. Segments after the second are ignored. "a.xml;" leaves an empty
                ' flag and therefore gives False.
                If fullPath.IndexOf(";", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    sPath = Split(fullPath, ";")
                    curItem.XmlString = sPath(0)
                    curItem.OnlyExecuteFromProductSetup = sPath(1) = "1"
                Else
                    curItem.XmlString = fullPath
                    curItem.OnlyExecuteFromProductSetup = True
                End If
                ' The item is appended only when no exception occurred, so a failed parse is
                ' logged and the entry is dropped.
                curItem.MainTemplateData = MainTemplateData
                _listSeconXml.Add(curItem)
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "AddXMLFile", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' The index must be a position returned by the AddXmlFile order. An invalid index is
        ''' logged and ignored instead of thrown; the three setters below behave the same way.
        ''' </summary>
        Sub AddXmlTerm(ByVal index As Integer, ByRef term As String)
            Try
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                curItem.AddTerm(term)
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "AddXMLTerm", "", Nothing)
            End Try

        End Sub

        Sub AddXmlPlaceHolderReg(ByVal index As Integer, ByRef placeHolderReg As String)
            Try
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                curItem.AddPlaceHolderReg(placeHolderReg)
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "AddXMLPlaceHolderReg", "", Nothing)
            End Try

        End Sub

        Sub AddInstallDir(ByVal index As Integer, ByRef installDir As String)
            Try
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                curItem.InstallDir = installDir
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "AddInstallDir", "", Nothing)
            End Try

        End Sub

        Sub AddCommonDir(ByVal index As Integer, ByRef commonDir As String)
            Try
                Dim curItem As SsfProductSeconXmlItem
                curItem = _listSeconXml.Item(index)
                curItem.CommonDir = commonDir
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "AddCommonDir", "", Nothing)
            End Try

        End Sub

        ''' <summary>
        ''' Returns True at the first item whose terms passed and that is either not limited to
        ''' product setup or covered by blnShowAllChanges. For example, an item with CheckTermResult
        ''' True and OnlyExecuteFromProductSetup True counts only when blnShowAllChanges is True.
        ''' CheckTermResult defaults to False, so AllXmlCheckTerms or the setter must run first.
        ''' </summary>
        Function ExistOneXmlFileAfterTerm(ByRef blnShowAllChanges As Boolean) As Boolean
            Dim count As Integer
            Dim curItem As SsfProductSeconXmlItem
            count = 0
            Try
                For count = 0 To _listSeconXml.Count - 1
                    curItem = _listSeconXml.Item(count)
                    If curItem.CheckTermResult AndAlso
                        (Not curItem.OnlyExecuteFromProductSetup OrElse blnShowAllChanges) Then Return True
                Next
                Return False
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "ExistOneXMLFileAfterTerm", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing after logging when the index is out of range, so callers must check the
        ''' result.
        ''' </summary>
        Function XmlItem(ByVal index As Integer) As SsfProductSeconXmlItem
            Try
                Return _listSeconXml.Item(index)
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "XMLItem", "", Nothing)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Pushes the current MainTemplateData into each item before calling CheckTerms, because
        ''' the term evaluation receives that data. A single Try surrounds the whole loop, so an
        ''' exception stops evaluation of the remaining items.
        ''' </summary>
        Sub AllXmlCheckTerms()
            Dim curItem As SsfProductSeconXmlItem
            Dim count As Integer
            count = 0
            Try
                For count = 0 To _listSeconXml.Count - 1
                    curItem = _listSeconXml.Item(count)
                    curItem.MainTemplateData = Me.MainTemplateData
                    curItem.CheckTerms()
                Next
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmls", "AllXMLCheckTerms", "", Nothing)
            End Try
        End Sub
    End Class

#End Region

#Region " SsfProductSeconXMLItem "

    Friend NotInheritable Class SsfProductSeconXmlItem
        Private _termList As ArrayString ' These strings contain terms for Ssf.xml files
        ''' <summary>
        ''' Filled through AddPlaceHolderReg and read by index through PlaceHolderRegString.
        ''' </summary>
        Private ReadOnly _listPlaceHolderReg As ArrayString
        Property CheckTermResult As Boolean
        Property CommonDir As String
        Property InstallDir As String
        Property MainTemplateData As MainTemplateData
        Property OnlyExecuteFromProductSetup As Boolean
        Property XmlString As String


        Sub New()
            _termList = New ArrayString
            _listPlaceHolderReg = New ArrayString
        End Sub

        ReadOnly Property PlaceHolderRegCount As Integer
            Get
                Return _listPlaceHolderReg.Count
            End Get
        End Property

        Default ReadOnly Property PlaceHolderRegString(ByVal index As Integer) As String
            Get
                Return _listPlaceHolderReg.Item(index)
            End Get
        End Property

        Public Sub AddPlaceHolderReg(ByRef placeHolderReg As String)
            _listPlaceHolderReg.AddWithExistTest(placeHolderReg)
        End Sub

        Public Overloads Sub AddTerm(ByRef term As String)
            _termList.AddWithExistTest(term)
        End Sub

        ''' <summary>
        ''' An item with no terms counts as passed. Otherwise the result comes from
        ''' Terms.CheckTerms, called with an empty second ArrayString. If an exception occurs, the
        ''' method returns False and CheckTermResult keeps its previous value.
        ''' </summary>
        Function CheckTerms() As Boolean
            Try
                If _termList.Count = 0 Then
                    CheckTermResult = True
                    Return True
                End If
                Dim term As New Terms
                CheckTermResult = term.CheckTerms(_termList,
                                                  New ArrayString,
                                                  MainTemplateData)
                Return CheckTermResult
            Catch ex As Exception
                PrintLogError("SsfProductSeconXmlItem", "CheckTerms", "", Nothing)
                Return False
            End Try
        End Function
    End Class

#End Region

#Region " Version.ini "

    ''' <summary>
    ''' Every field stays empty until ReadVersionIni succeeds. Initialized tells callers whether the
    ''' values were loaded.
    ''' </summary>
    Friend NotInheritable Class VersionIni
        ' Common
        Private Const VersionIniSection As String = "Identification"
        Private Const VersionIniSetupclass As String = "SetupClass"
        Private Const VersionIniRegkey As String = "RegKey"
        Private Const VersionIniName As String = "Name"
        Private Const VersionIniRelease As String = "Release"
        Private Const VersionIniVersion As String = "Version"
        Private Const VersionIniTechnversion As String = "TechnVersion"
        Private Const VersionIniProductcode As String = "ProductCode"
        Private Const VersionIniUpgradecode As String = "UpgradeCode"
        Private Const VersionIniPackagecode As String = "PackageCode"
        Private Const VersionIniLogfilename As String = "LogFileName"
        Private Const VersionIniSetup64 As String = "Setup64"
        ' Only on local
        Private _setupClass As String = String.Empty
        Private _regKey As String = String.Empty
        Private _name As String = String.Empty
        Private _release As String = String.Empty
        Private _version As String = String.Empty
        Private _technVersion As String = String.Empty
        Private _productCode As String = String.Empty
        Private _upgradeCode As String = String.Empty
        Private _packageCode As String = String.Empty
        Private _logFileName As String = String.Empty
        Private _isInitialized As Boolean = False
        Private _isSetup64 As Boolean = False
        Private _fullPath As String = String.Empty

        ReadOnly Property Initialized As Boolean
            Get
                Return _isInitialized
            End Get
        End Property

        ReadOnly Property Setup64 As Boolean
            Get
                Return _isSetup64
            End Get
        End Property

        ReadOnly Property FullPath As String
            Get
                Return _fullPath
            End Get
        End Property

        ReadOnly Property LogFileName As String
            Get
                Return _logFileName
            End Get
        End Property

        ReadOnly Property PackageCode As String
            Get
                Return _packageCode
            End Get
        End Property


        ReadOnly Property UpgradeCode() As String
            Get
                Return _upgradeCode
            End Get
        End Property

        ReadOnly Property ProductCode() As String
            Get
                Return _productCode
            End Get
        End Property

        ReadOnly Property TechnVersion() As String
            Get
                Return _technVersion
            End Get
        End Property

        ReadOnly Property Version() As String
            Get
                Return _version
            End Get
        End Property

        ReadOnly Property Release() As String
            Get
                Return _release
            End Get
        End Property

        ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        ReadOnly Property RegKey() As String
            Get
                Return _regKey
            End Get
        End Property

        ReadOnly Property SetupClass() As String
            Get
                Return _setupClass
            End Get
        End Property

        ''' <summary>
        ''' Uses the given path if the file exists. Otherwise CheckStarterSwitch may rewrite
        ''' versionIniPath through its ByRef parameter. The rewritten local path is then the one
        ''' that is read and stored in _fullPath.
        ''' </summary>
        Function ReadVersionIni(versionIniPath As String) As Boolean
            Dim versionIni As New IniFile
            Dim blnfound As Boolean = False

            Try
                If PFileDisk.FileExists(versionIniPath) Then
                    blnfound = True
                Else

                    ' check if switch is used for starter

                    blnfound = CheckStarterSwitch(versionIniPath)

                End If

                If blnfound Then
                    PrintLog("Found version.ini file= " & versionIniPath)

                    versionIni.FullPath = versionIniPath
                    versionIni.SectionName = VersionIniSection

                    _fullPath = versionIniPath
                    _setupClass = versionIni.GetString(VersionIniSetupclass, "", False)
                    _regKey = versionIni.GetString(VersionIniRegkey, "", False)
                    _name = versionIni.GetString(VersionIniName, "", False)
                    ' Only Release has underscores turned into dots before
                    ' ReplaceCharsFromVersion, so "15_1" becomes "15.1" first. Version and
                    ' TechnVersion are passed unchanged.
                    _release = ReplaceCharsFromVersion(Replace(versionIni.GetString(VersionIniRelease, "", False), "_", "."))
                    _version = ReplaceCharsFromVersion(versionIni.GetString(VersionIniVersion, "", False))
                    _technVersion = ReplaceCharsFromVersion(versionIni.GetString(VersionIniTechnversion, "", False))
                    _productCode = versionIni.GetString(VersionIniProductcode, "", False)
                    _upgradeCode = versionIni.GetString(VersionIniUpgradecode, "", False)
                    _packageCode = versionIni.GetString(VersionIniPackagecode, "", False)
                    _logFileName = versionIni.GetString(VersionIniLogfilename, "", False)
                    _isSetup64 = versionIni.GetBoolean(VersionIniSetup64, False)

                    ' Set only after all keys were read. If an exception occurs midway,
                    ' Initialized stays False, although some fields may already hold values.
                    _isInitialized = True

                    Return True
                End If

                Return False
            Catch ex As Exception
                PrintLogError("VersionIni", "ReadVersionIni", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Looks for Setup.cfg in the directory part of path. If that file has a Setup section, it
        ''' reads Setup64 on 64-bit systems or Setup32 otherwise. It drops one leading backslash and
        ''' points path at version.ini in the directory part of that value. For example,
        ''' "\STARTER\Server_x64\setup.exe" becomes "STARTER\Server_x64\setup.exe", and its
        ''' directory part is appended to pathRoot.
        ''' </summary>
        Private Function CheckStarterSwitch(ByRef path As String) As Boolean

            ' added new switch for starter. in the setup.cfg file under  [Setup] a new line under the common section (same like version.ini file

            '[SETUP64]
            '.\STARTER\Server_x64\...
            '[SETUP32]
            '.\STARTER\Server_x32\...

            Dim pFile As New SystemClass.FileDisk
            Dim versionIni As New IniFile

            Dim pathRoot As String = String.Empty
            Dim strCfgFile As String = String.Empty
            Dim strSwitchDir As String = String.Empty

            Try

                pathRoot = pFile.GetPathPart(path)

                strCfgFile = pathRoot & "Setup.cfg"

                If pFile.FileExists(strCfgFile) Then

                    versionIni.FullPath = strCfgFile

                    ' If Setup.cfg exists but has no Setup section, execution reaches the end
                    ' without a Return, so the function returns False and path is left unchanged.
                    If versionIni.SectionExist("Setup") Then

                        versionIni.SectionName = "Setup"

                        If PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X64 Then
                            strSwitchDir = versionIni.GetString(VersionIniSetup64, "", False)
                        Else
                            strSwitchDir = versionIni.GetString("Setup32", "", False)
                        End If

                        ' Removes the leading separator so the value is appended relative to
                        ' pathRoot and does not add a second backslash.
                        If strSwitchDir.StartsWith("\") Then strSwitchDir = strSwitchDir.Substring(1)

                        ' Because path is ByRef, the caller's variable is redirected here even
                        ' when the new file turns out not to exist.
                        path = pathRoot & pFile.GetPathPart(strSwitchDir) & "version.ini"


                        Return pFile.FileExists(path)

                    End If

                Else

                    ' Without Setup.cfg there is no redirection, and only the original path is
                    ' checked again.
                    Return (pFile.FileExists(path))

                End If


            Catch ex As Exception
                PrintLogError("VersionIni", "CheckStarterSwitch", "", Nothing)
                Return False
            End Try

        End Function

    End Class

#End Region

End Namespace

Namespace ShellClass

#Region " ActiveX "

    ''' <summary>
    ''' Wraps a native library loaded by path. The constructor throws ApplicationException when
    ''' LoadLibrary returns zero. Dispose releases the module, and values obtained from Find come
    ''' from that loaded module.
    ''' </summary>
    Public NotInheritable Class GenericPlugIn
        Implements IDisposable
        <StructLayout(LayoutKind.Sequential)>
        Private Structure Pointer
            Public Value As IntPtr
        End Structure

        ''' <summary>
        ''' Resolved exports are cached under the Name of the requested type, not under the export
        ''' name. The first export resolved for a given T is returned on later calls with that T,
        ''' whatever name they pass.
        ''' </summary>
        Private ReadOnly _procs As Dictionary(Of String, Object)
        Private _libraryPointer As IntPtr

        Sub New(path As String)
            _procs = New Dictionary(Of String, Object)()
            _libraryPointer = LoadLibrary(path)
            If _libraryPointer = IntPtr.Zero Then Throw New ApplicationException(Convert.ToString("Can't load dynamic library: ") & path)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            FreeLibrary(_libraryPointer)
            _libraryPointer = IntPtr.Zero
        End Sub

        ''' <summary>
        ''' Writes the export address into unmanaged memory as a one-field sequential structure,
        ''' then reads that memory back as T through PtrToStructure. T must be a type that
        ''' Marshal.SizeOf and Marshal.PtrToStructure accept, and its marshalled layout must start
        ''' with that pointer.
        ''' </summary>
        Public Function Find(Of T)(name As String) As T
            If Not _procs.ContainsKey(GetType(T).Name) Then
                Dim p As IntPtr = IntPtr.Zero
                Try
                    Dim procPointer As New Pointer
                    procPointer.Value = GetProcAddress(_libraryPointer, name)
                    p = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(T)))
                    Marshal.StructureToPtr(procPointer, p, False)
                    _procs.Add(GetType(T).Name, Marshal.PtrToStructure(p, GetType(T)))
                Finally
                    ' The temporary buffer is freed even if marshalling throws. p stays zero when
                    ' the allocation never happened, so nothing is freed in that case.
                    If p <> IntPtr.Zero Then Marshal.FreeHGlobal(p)
                End Try
            End If

            Return CType(_procs(GetType(T).Name), T)
        End Function

        ''' <summary>
        ''' Bound to the ANSI entry point, so the library path is marshalled as an ANSI string.
        ''' </summary>
        Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (lpLibFileName As String) As IntPtr
        Private Declare Function FreeLibrary Lib "kernel32" (hLibModule As IntPtr) As Integer
        Private Declare Function GetProcAddress Lib "kernel32" (hModule As IntPtr, lpProcName As String) As IntPtr
    End Class

#End Region

#Region " LicenseProducts "
    ''' <summary>
    ''' Collects license file paths. Add writes a log line only when AddWithExistTest reports True
    ''' for the path.
    ''' </summary>
    Friend NotInheritable Class LicenseProducts
        Private _listLicense As ArrayString

        Sub New()
            _listLicense = New ArrayString
        End Sub

        ReadOnly Property LicenseList() As ArrayString
            Get
                Return _listLicense
            End Get
        End Property

        Public Function Add(ByRef licensePath As String) As Boolean
            If _listLicense.AddWithExistTest(licensePath) Then
                PrintLog("Show license for product path=" & licensePath)
            End If
        End Function

        Function GetNext() As String
            Return String.Empty
        End Function

    End Class

#End Region

#Region " CallFile  "

    ''' <summary>
    ''' Opens documents through ShellExecuteEx helpers. Process exposes the process started by the
    ''' most recent CallFile call, or Nothing when nothing was started.
    ''' </summary>
    Friend NotInheritable Class CallFile
        Private _process As Process

        Sub New()
            DocFullpath = String.Empty
        End Sub

        Property DocFullpath() As String


        ReadOnly Property Process() As Process
            Get
                Return _process
            End Get
        End Property

        ''' <summary>
        ''' For .wri and .rtf files, WordPad's path comes from the registry default value. An empty
        ''' value falls back to the Program Files path on the system drive, and surrounding quotes
        ''' are then removed. Other extensions go to CallShellExecuteDoc. Returns True only when a
        ''' process was obtained; otherwise it reaches the end and returns False.
        ''' </summary>
        Function CallFile(ByVal document As String, Optional ByVal hWnd As Integer = 0) As Boolean
            Dim shell As New ShellExecuteEx
            Dim path As New Registry(Registry.KnownRegPath.WordPad)
            Dim wordPadPath As String = String.Empty
            Dim extension As String = IO.Path.GetExtension(document)
            _process = Nothing
            Try

                If IsNothing(hWnd) Then hWnd = 0

                If String.Equals(extension, ".wri", StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(extension, ".rtf", StringComparison.OrdinalIgnoreCase) Then

                    ' If the WordPad registry key is missing, nothing is launched for .wri and
                    ' .rtf files, and the result is False.
                    If path.KeyExists() Then
                        wordPadPath = path.GetValue(Of String)("", Nothing)

                        If String.IsNullOrEmpty(wordPadPath) Then
                            wordPadPath = PSystemDrive & "Program Files\Windows NT\Accessories\WORDPAD.EXE"
                        End If

                        ' Removes at most one leading and one trailing quote. For example,
                        ' "\"C:\x\WORDPAD.EXE\"" becomes C:\x\WORDPAD.EXE, which File.Exists can
                        ' then test.
                        If wordPadPath.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            wordPadPath = wordPadPath.Substring(1)
                        End If
                        If wordPadPath.EndsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            wordPadPath = wordPadPath.Substring(0, wordPadPath.Length - 1)
                        End If



                        ' When the executable is missing, _process stays Nothing and the method
                        ' returns False. The document path is passed in quotes so that paths
                        ' containing spaces stay a single argument.
                        If System.IO.File.Exists(wordPadPath) Then
                            'Only when Wordpad exists
                            _process = shell.CallShellExecuteExe(hWnd, wordPadPath, """" & document & """", True, "", False, True)
                        End If
                    End If
                Else
                    _process = shell.CallShellExecuteDoc(document)
                End If

                If Not (_process Is Nothing) Then
                    Return True
                End If

            Catch ex As Exception
                PrintLogError("CallFile", "CallFile", "", Nothing)
            End Try
        End Function

        ''' <summary>
        ''' Opens DocFullpath through CallFile. An empty or null DocFullpath reaches the end without
        ''' a Return, so the result is False.
        ''' </summary>
        Function CallFile2() As Boolean
            Try
                If Not String.IsNullOrEmpty(DocFullpath) Then
                    Return CallFile(DocFullpath)
                End If
            Catch ex As Exception
                PrintLogError("CallFile", "CallFile2", "", Nothing)
            End Try

        End Function
    End Class

#End Region

End Namespace
