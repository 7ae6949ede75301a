' Loads an ini file that sets configured results for product codes, component codes and uninstall
' upgrade codes: a duration, an exit code and a returned file path. The constructor only fixes the
' file path. StartRead must be called afterwards. It reads the Settings, SettingsComponent, OS and
' SettingsUninstall sections, then one further section for each listed code. Keys missing from a
' per-code section fall back to the defaults of its group. Each per-code section becomes an item
' in a case-insensitive dictionary, which callers query through the Get and Exist functions once
' IsInitialized is True.
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace VirtualInstallation
''' <summary>
''' declare how output information are stored
''' </summary>
Public Class VirtualInstIni

  ''' <summary>
  ''' Set once in the constructor, and handed to _iniFile at the start of StartRead.
  ''' </summary>
  Private ReadOnly _fullPath As String
  ''' <summary>
  ''' A single reader is shared by all reads. StartRead changes SectionName before each group, so
  ''' every GetString reads from the section set last.
  ''' </summary>
  Private ReadOnly _iniFile As IniFile
  ''' <summary>
  ''' Keyed by section name with a case-insensitive comparer, so "AbC" and "abc" find the same item.
  ''' </summary>
  Private ReadOnly _listExceptionProductCodes As New Dictionary(Of String, VirtualInstIniProductCodeItem)(StringComparer.OrdinalIgnoreCase)
  Private ReadOnly _listExceptionComponents As New Dictionary(Of String, VirtualInstIniComponentItem)(StringComparer.OrdinalIgnoreCase)
  Private ReadOnly _listUninstallItem As New Dictionary(Of String, VirtualInstIniUninstallItem)(StringComparer.OrdinalIgnoreCase)
  ''' <summary>
  ''' True only when StartRead finished without an exception.
  ''' </summary>
  Private _isInitialized As Boolean = False

  ''' <summary>
  ''' Holds the non-empty UpgradeCode1 to UpgradeCodeN values from SettingsUninstall. Each value is
  ''' later read as a section name.
  ''' </summary>
  Private ReadOnly _listUninstall As New List(Of String)

  Public ReadOnly Property IsInitialized As Boolean
    Get
      Return _IsInitialized
    End Get
  End Property

  Public ReadOnly Property DebugFileFullPath As String
    Get
      Return _fullPath
    End Get
  End Property

  ''' <summary>
  ''' Read from the Settings section. _dummySetup and _defaultOpFileReturn are stored with homePath
  ''' already prefixed.
  ''' </summary>
  Private _dummySetup, _defaultOpFileReturn, _defaultExitCode, _defaultDuration, _exceptionProductCodes As String

#Region "Settings Section"
  Public ReadOnly Property ExceptionProductCodes As String
    Get
      Return _exceptionProductCodes
    End Get
  End Property

  ''' <summary>
  '''  String with exception Component codes which are seperated by ';'
  ''' </summary>
  Private _defaultRegFileReturn, _defaultExitCodeComponent, _defaultDurationComponent, _exceptionComponents As String

  Public ReadOnly Property ExceptionComponents As String
    Get
      Return _exceptionComponents
    End Get
  End Property

  Public ReadOnly Property DefaultDuration As String
    Get
      Return _defaultDuration
    End Get
  End Property

  Public ReadOnly Property DefaultDurationComponent As String
    Get
      Return _defaultDurationComponent
    End Get
  End Property

  Public ReadOnly Property DefaultExitCode As String
    Get
      Return _defaultExitCode
    End Get
  End Property


  Public ReadOnly Property DefaultExitCodeComponent As String
    Get
      Return _defaultExitCodeComponent
    End Get
  End Property


  Public ReadOnly Property DefaultOpFileReturn As String
    Get
      Return _defaultOpFileReturn
    End Get
  End Property


  Public ReadOnly Property DefaultRegFileReturn As String
    Get
      Return _defaultRegFileReturn
    End Get
  End Property

  ''' <summary>
  ''' Os environment
  ''' </summary>
  Private _setOs As String
  Public ReadOnly Property SetOs As String
    Get
      Return _setOs
    End Get
  End Property

  ''' <summary>
  ''' dummy setup directory
  ''' </summary>
  Public ReadOnly Property DummySetup As String
    Get
      Return _dummySetup
    End Get
  End Property

#End Region

#Region "Uninstall Section"
  ''' <summary>
  ''' How many uninstall settings are in the ini file
  ''' </summary>
  Private _uninstallCount As Integer
  Private _uninstallUnknownProductName As String
#End Region

#Region "Public Classes"
  ''' <summary>
  ''' Returns the stored item, or a new item whose properties are all unset when the code was not
  ''' listed. Use ExistProductInExceptionList to tell the two cases apart.
  ''' </summary>
  Public Function GetProdCode(ByVal productCode As String) As VirtualInstIniProductCodeItem
    If _listExceptionProductCodes.ContainsKey(productCode) Then
      Return _listExceptionProductCodes(productCode)
    End If
    Return New VirtualInstIniProductCodeItem
  End Function

  ''' <summary>
  ''' Same lookup as GetProdCode, but against the component codes from ExceptionComponents.
  ''' </summary>
  Public Function GetComponent(ByVal productCode As String) As VirtualInstIniComponentItem
    If _listExceptionComponents.ContainsKey(productCode) Then
      Return _listExceptionComponents(productCode)
    Else
      Return New VirtualInstIniComponentItem
    End If
  End Function

  ''' <summary>
  ''' Same lookup against the upgrade codes read from SettingsUninstall.
  ''' </summary>
  Public Function GetUninstallProduct(ByVal productCode As String) As VirtualInstIniUninstallItem
    If _listUninstallItem.ContainsKey(productCode) Then
      Return _listUninstallItem(productCode)
    End If
    Return New VirtualInstIniUninstallItem
  End Function

  Public Function ExistProductInExceptionList(ByVal productCode As String) As Boolean
    Return _listExceptionProductCodes.ContainsKey(productCode)
  End Function

  Public Function ExistComponentInExceptionList(ByVal productCode As String) As Boolean
    Return _listExceptionComponents.ContainsKey(productCode)
  End Function

  Public Function ExistProductInUninstallList(ByVal productCode As String) As Boolean
    Return _listUninstallItem.ContainsKey(productCode)
  End Function

#End Region


#Region "Public Main Functions"
  ''' <summary>
  ''' read and store in Lists
  ''' </summary>
  ''' <param name="homePath"></param>
  Public Sub StartRead(ByVal homePath As String)
    ' Any exception thrown while reading or filling the dictionaries is caught at the end of this
    ' block.
    Try
      _iniFile.FullPath = _fullPath

      _iniFile.SectionName = "Settings"
      ' homePath is joined by plain concatenation, so it must already end with a separator for
      ' relative ini values to form valid paths.
      _dummySetup = homePath & _iniFile.GetString("DummySetup", String.Empty, False)
      _defaultOpFileReturn = homePath & _iniFile.GetString("DefaultOPFileReturn", "", False)
      ' Defaults "0" and "10" are kept as strings, and converting them is left to callers.
      _defaultExitCode = _iniFile.GetString("DefaultExitCode", "0", False)
      _defaultDuration = _iniFile.GetString("DefaultDuration", "10", False)
      _exceptionProductCodes = _iniFile.GetString("ExceptionProductCodes", "", False)

      '' Read SettingsComponent from ini file
      _iniFile.SectionName = "SettingsComponent"
      _defaultRegFileReturn = homePath & _iniFile.GetString("DefaultRegFileReturn", "", False)
      ' Uses the same key names as Settings but in a separate section, so components get their own
      ' defaults.
      _defaultExitCodeComponent = _iniFile.GetString("DefaultExitCode", "0", False)
      _defaultDurationComponent = _iniFile.GetString("DefaultDuration", "10", False)
      _exceptionComponents = _iniFile.GetString("ExceptionComponents", "", False)

      ' Read OS from ini file
      _iniFile.SectionName = "OS"
      _setOs = _iniFile.GetString("SetOS", "", False)

      ' Read Uninstall from ini file
      _iniFile.SectionName = "SettingsUninstall"
      ' A missing or zero Count reads no UpgradeCode keys at all.
      _uninstallCount = _iniFile.GetInt("Count", 0)
      _uninstallUnknownProductName = _iniFile.GetString("UnknownProductName", "", False)

      Dim uninstallKeyValue As String
      ' For example, Count=2 reads UpgradeCode1 and UpgradeCode2, and empty values are dropped.
      For i As Integer = 1 To _uninstallCount

        uninstallKeyValue = _iniFile.GetString("UpgradeCode" & i, "", False)
        If Not String.IsNullOrEmpty(uninstallKeyValue) Then
          _listUninstall.Add(uninstallKeyValue)
        End If
      Next

      If Not String.IsNullOrEmpty(_exceptionProductCodes) Then

        Dim _begade As VirtualInstIniProductCodeItem

        ' Splits on ';'. Empty pieces are skipped below, so "A;;B;" yields only A and B.
        For Each item As String In _exceptionProductCodes.Split(Chr(59))

          If Not String.IsNullOrEmpty(item) Then

            ' Each listed code names its own section. Keys absent there fall back to the Settings
            ' defaults.
            _iniFile.SectionName = item
            _begade = New VirtualInstIniProductCodeItem

            _begade.ProdCode = item
            _begade.Duration = _iniFile.GetString("Duration", _defaultDuration, False)
            _begade.ExitCode = _iniFile.GetString("ExitCode", _defaultExitCode, False)
            ' Strips homePath from the default, then prefixes it again, so the fallback path is
            ' not doubled. For example, with homePath "X\" and DefaultOPFileReturn "a.txt", the
            ' default is "X\a.txt", Mid from 3 gives "a.txt", and the result is "X\a.txt".
            _begade.OpFileReturn = homePath & _iniFile.GetString("OPFileReturn", Mid(_defaultOpFileReturn, Len(homePath) + 1), False)
            _begade.InstalledTechVersion = _iniFile.GetString("InstalledTechVersion", "", False)
            _begade.InstalledMsiProductCode = _iniFile.GetString("InstalledMsiProductCode", "", False)
            ' A code listed twice makes Add throw. The Catch then leaves IsInitialized False and
            ' skips the remaining codes. Calling StartRead again on the same instance re-adds
            ' existing keys in the same way.
            _listExceptionProductCodes.Add(item, _begade)

          End If

        Next
      End If
      ''Normally for Component

      If Not String.IsNullOrEmpty(_exceptionComponents) Then

        Dim _begade As VirtualInstIniComponentItem

        For Each item As String In _exceptionComponents.Split(Chr(59))

          If Not String.IsNullOrEmpty(item) Then

            _iniFile.SectionName = item
            _begade = New VirtualInstIniComponentItem

            _begade.ProdCode = item
            _begade.Duration = _iniFile.GetString("Duration", _defaultDurationComponent, False)
            _begade.ExitCode = _iniFile.GetString("ExitCode", _defaultExitCodeComponent, False)
            ' Same homePath stripping and re-prefixing as OPFileReturn, applied to the
            ' SettingsComponent default.
            _begade.RegFileReturn = homePath & _iniFile.GetString("RegFileReturn", Mid(_defaultRegFileReturn, Len(homePath) + 1), False)
            _begade.InstalledTechVersion = _iniFile.GetString("InstalledTechVersion", "", False)
            _begade.InstalledMsiProductCode = _iniFile.GetString("InstalledMsiProductCode", "", False)
            _listExceptionComponents.Add(item, _begade)

          End If

        Next
      End If
      ''Normally for Uninstall
      If _listUninstall.Count <> 0 Then
        Dim uninstallList As VirtualInstIniUninstallItem
        For Each item As String In _listUninstall

          If Not String.IsNullOrEmpty(item) Then

            ' Each upgrade code is its own section. ExistProdCode and DisplayName default to empty
            ' strings.
            _iniFile.SectionName = item
            uninstallList = New VirtualInstIniUninstallItem

            uninstallList.ProdCode = item
            uninstallList.ExistProdCode = _iniFile.GetString("ExistProdCode", "", False)
            uninstallList.DisplayName = _iniFile.GetString("DisplayName", "", False)
            _listUninstallItem.Add(item, uninstallList)
          End If
        Next
      End If
      ' Set only after all three dictionaries are filled.
      _isInitialized = True
    Catch ex As Exception
      ' Items added before the failure stay in the dictionaries, so Exist and Get can still return
      ' partial data.
      _isInitialized = False
      PrintLogError(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Creates the reader without reading the file. StartRead performs all reads.
  ''' </summary>
  Public Sub New()
    ' The ini file name comes from PCommandline and is looked up in the application's own
    ' directory.
    _fullPath = system.IO.Path.Combine(My.Application.Info.DirectoryPath, PCommandline.VirtualInstIniFileName)
    _iniFile = New IniFile
  End Sub
#End Region
End Class
''' <summary>
''' declcare how the output are stored for products <see cref="VirtualInstIni"></see>
''' </summary>
Public Class VirtualInstIniProductCodeItem
  ''' <summary>
  ''' Plain data holder filled by StartRead. Every property is a string, and all are unset on the
  ''' fallback item from GetProdCode.
  ''' </summary>
  Public Property ProdCode As String
  Public Property OpFileReturn As String
  Public Property ExitCode As String
  Public Property Duration As String
  Public Property InstalledTechVersion As String
  Public Property InstalledMsiProductCode As String

End Class

End Namespace
