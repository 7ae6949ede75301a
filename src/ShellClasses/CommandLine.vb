' Parses the process command line into setup options and builds a running text log of what was
' recognised. Read restarts the log and runs one Set routine per option. Each routine re-reads
' Command() and does one of two things: it tests the whole string for a switch such as
' '/autoreboot', or it splits the string on '/' and takes the text after the first '=' of a
' matching piece. Results land in private fields exposed through mostly read-only properties, and
' some routines also write shared flags in PublicVariable. Several routines read flags set earlier
' in Read, so the call order there matters, and SetSetupLanguage2 is called separately with the
' loaded setups.ini to force a language.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.UI.Language
Imports Siemens.Automation.Setup.RaSetup.UI.Language.LanguageEnums
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace ShellClasses
  ''' <summary>
  ''' Represents all commandline parameters of the setup handling
  ''' </summary>
  Friend NotInheritable Class CommandLine
    ''' <summary>
    ''' Win32 INI reader, used only by SetSilentMode to read the bundle title from setups.ini next
    ''' to the executable; Auto lets the runtime pick the Unicode or ANSI entry point.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private _autoSystemTest As String = String.Empty
    Private _checkClientFileName As String = String.Empty
    Private _clientFile As String = String.Empty
    Private _copyAllParametersTo As String = String.Empty
    ''' <summary>
    ''' Collect the uppercased names given to /holdbefore and /holdafter; they are created once and
    ''' only appended to, so running the parse routines again adds duplicate entries.
    ''' </summary>
    Private _listHoldBefore As New List(Of String)
    Private _listHoldAfter As New List(Of String)
    Private _isAutoBetweenReboot As Boolean = False
    Private _isAutoEndReboot As Boolean = False
    Private _isAutoReboot As Boolean = False
    ''' <summary>
    ''' Raised by SetClientFile when the given client file does not exist.
    ''' </summary>
    Private _isCancelRahmensetup As Boolean = False
    Private _isCheckClient As Boolean = False
    Private _isCheckVersion8Digits As Boolean = False
    Private _isConfigMode As Boolean = False
    Private _isConfigModeEditor As Boolean = False
    Private _isConvert As Boolean = False
    Private _isFirstInstall As Boolean = False
    Private _isInvisibleMode As Boolean = False
    Private _isLogCheckBoxStatus As Boolean = False
    Private _isNoBackground As Boolean = False
    Private _isNoOsCheck As Boolean = False
    Private _isNoPendingFile As Boolean = False
    Private _isOnlyUpdate As Boolean = False
    Private _isRebootMode As Boolean = False
    Private _isRecordMode As Boolean = False
    Private _isSeconFillOnlyRepository As Boolean = False
    Private _isSetContinueAfterReboot As Boolean = False
    Private _isSilentMode As Boolean = False
    Private _isUnderSmcControl As Boolean = False
    ''' <summary>
    ''' Plain-text log built by Read and the Set routines; SetLogErrorMsg appends error blocks here
    ''' instead of throwing, so callers must read LogMessages to see parse failures.
    ''' </summary>
    Private _logMessages As String = String.Empty
    ''' <summary>
    ''' Set from a 'parenthwnd=' value; stays 0 when the switch is absent or its value cannot be
    ''' converted.
    ''' </summary>
    Private _parentHwnd As Integer = 0
    Private _raAutoFullPath As String = String.Empty
    ''' <summary>
    ''' Default kept unless a 'rebootdelay=' piece supplies another value.
    ''' </summary>
    Private _rebootDelay As Integer = 5
    Private _recordPath As String = String.Empty
    Private _setupLanguage As String = String.Empty
    ''' <summary>
    ''' Overwritten with -1 by the constructor; becomes a language value only when SetSetupLanguage2
    ''' accepts a language.
    ''' </summary>
    Private _setupLanguageId As Integer = 0
    Private _setupsIniPath As String = String.Empty
    Private _virtualInstIniFileName As String = String.Empty
    Private _windowsCaption As String = String.Empty

#Region "Properties"

    ''' <summary>
    ''' Filled by SetBundlePath only outside reboot mode; stays Nothing otherwise because the
    ''' auto-property has no initializer.
    ''' </summary>
    Public Property BundlePath As String

    Public ReadOnly Property AutoEndReboot() As Boolean 'read
      Get
        Return _isAutoEndReboot
      End Get
    End Property

    Public ReadOnly Property AutoReboot() As Boolean 'read
      Get
        Return _isAutoReboot
      End Get
    End Property

    Public ReadOnly Property AutoBetweenReboot() As Boolean 'read
      Get
        Return _isAutoBetweenReboot
      End Get
    End Property

    Public ReadOnly Property AutoSystemTest() As String 'read
      Get
        Return _autoSystemTest
      End Get
    End Property

    Public ReadOnly Property CancelRahmensetup() As Boolean 'read
      Get
        Return _isCancelRahmensetup
      End Get
    End Property

    Public ReadOnly Property CheckClient() As Boolean 'read
      Get
        Return _isCheckClient
      End Get
    End Property

    Public ReadOnly Property CheckClientFileName() As String 'read
      Get
        Return _checkClientFileName
      End Get
    End Property

    Public ReadOnly Property CheckVersion8Digits() As Boolean 'read
      Get
        Return _isCheckVersion8Digits
      End Get
    End Property

    Public ReadOnly Property ClientFile() As String 'read
      Get
        Return _clientFile
      End Get
    End Property

    Public ReadOnly Property ConfigMode() As Boolean 'read
      Get
        Return _isConfigMode
      End Get
    End Property

    Public ReadOnly Property ConfigModeEditor() As Boolean 'read
      Get
        Return _isConfigModeEditor
      End Get
    End Property

    Public ReadOnly Property CopyAllParametersTo() As String 'read
      Get
        Return _copyAllParametersTo
      End Get
    End Property

    Public ReadOnly Property Convert() As Boolean 'read
      Get
        Return _isConvert
      End Get
    End Property

    Public ReadOnly Property FirstInstall() As Boolean 'read
      Get
        Return _isFirstInstall
      End Get
    End Property

    ''' <summary>
    ''' Returns the live list, so changes made by one caller are seen by everyone holding this
    ''' object.
    ''' </summary>
    Public ReadOnly Property HoldBefore() As List(Of String) 'read
      Get
        Return _listHoldBefore
      End Get
    End Property

    Public ReadOnly Property HoldAfter() As List(Of String) 'read
      Get
        Return _listHoldAfter
      End Get
    End Property

    Public ReadOnly Property InvisibleMode() As Boolean 'read
      Get
        Return _isInvisibleMode
      End Get
    End Property

    Public ReadOnly Property LogCheckBoxStatus() As Boolean 'read
      Get
        Return _isLogCheckBoxStatus
      End Get
    End Property

    Public ReadOnly Property LogMessages() As String 'read
      Get
        Return _logMessages
      End Get
    End Property

    Public ReadOnly Property NoBackground() As Boolean 'read
      Get
        Return _isNoBackground
      End Get
    End Property

    Public ReadOnly Property NoOsCheck() As Boolean 'read
      Get
        Return _isNoOsCheck
      End Get
    End Property

    Public ReadOnly Property NoPendingFile() As Boolean 'read
      Get
        Return _isNoPendingFile
      End Get
    End Property

    ''' <summary>
    ''' Writable from outside, but setting it here does not force silent mode or set
    ''' PublicVariable.PIsUnattendedInstall the way parsing /onlyupdate does.
    ''' </summary>
    Public Property OnlyUpdate() As Boolean
      Get
        Return _isOnlyUpdate
      End Get
      Set(ByVal value As Boolean)
        _isOnlyUpdate = value
      End Set
    End Property

    Public ReadOnly Property ParentHwnd() As Integer 'read
      Get
        Return _parentHwnd
      End Get
    End Property

    ''' <summary>
    ''' Writable; SetSilentMode sets it to the Ra_Auto.ini path it settles on, and SetRecordMode
    ''' clears it when record mode is on.
    ''' </summary>
    Public Property RaAutoFullPath() As String
      Get
        Return _raAutoFullPath
      End Get
      Set(ByVal value As String)
        _raAutoFullPath = value
      End Set
    End Property

    Public ReadOnly Property RebootMode() As Boolean 'read
      Get
        Return _isRebootMode
      End Get
    End Property

    Public ReadOnly Property RebootDelay() As Integer 'read
      Get
        Return _rebootDelay
      End Get
    End Property

    Public ReadOnly Property RecordPath() As String 'read
      Get
        Return _recordPath
      End Get
    End Property

    ''' <summary>
    ''' Setting it from outside does not clear silent mode; only SetRecordMode during Read does
    ''' that.
    ''' </summary>
    Public Property RecordMode() As Boolean
      Get
        Return _isRecordMode
      End Get
      Set(ByVal value As Boolean)
        _isRecordMode = value
      End Set
    End Property

    Public ReadOnly Property SeconFillOnlyRepository() As Boolean 'read
      Get
        Return _isSeconFillOnlyRepository
      End Get
    End Property

    Public ReadOnly Property SetContinueAfterReboot() As Boolean 'read
      Get
        Return _isSetContinueAfterReboot
      End Get
    End Property

    Public ReadOnly Property SetupsIniPath() As String 'read
      Get
        Return _setupsIniPath
      End Get
    End Property

    Public ReadOnly Property SetupLanguage() As String 'read
      Get
        Return _setupLanguage
      End Get
    End Property

    Public ReadOnly Property SetupLanguageInt() As Integer 'read
      Get
        Return _setupLanguageId
      End Get
    End Property

    Public ReadOnly Property SilentMode() As Boolean 'read
      Get
        Return _isSilentMode
      End Get
    End Property

    ''' <summary>
    ''' Lets a caller force reboot mode. It must be set before Read, because SetRebootMode checks it
    ''' there, and SetBundlePath and SetSetupsIniPath depend on the result.
    ''' </summary>
    Public Property TestSetRebootMode As Boolean = False

    Public ReadOnly Property UnderSmcControl() As Boolean 'read
      Get
        Return _isUnderSmcControl
      End Get
    End Property

    Public ReadOnly Property VirtualInstIniFileName() As String 'read
      Get
        Return _virtualInstIniFileName
      End Get
    End Property

    Public ReadOnly Property WindowsCaption() As String 'read
      Get
        Return _windowsCaption
      End Get
    End Property

#End Region

#Region "Methods"

    Public Sub New()
      ' -1 marks that no language has been forced yet; SetupLanguageInt reports it until
      ' SetSetupLanguage2 succeeds.
      _setupLanguageId = -1
    End Sub

    Public Function Read() As Boolean
      'Extract all parameters in the class

      ' LogMessages is not built by StringBuilder
      _logMessages = "Commandline: " & Command() & Environment.NewLine
      _logMessages = _logMessages & PublicConst.ListRsNeededConstNames.Item(PublicConst.RsNeededConstNames.LogFileLine) & Environment.NewLine
      _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": Commandline analyse: " & Environment.NewLine

      ' The order below matters. SetRebootMode must run before SetBundlePath and SetSetupsIniPath.
      ' SetRecordMode must follow SetSilentMode so record mode can cancel silent mode, and
      ' SetAutoReboot must follow SetAutoEndReboot so its forced AutoEndReboot is not reset.
      ' SetOnlyUpdate runs after SetRecordMode, so /onlyupdate turns silent mode back on even in
      ' record mode.
      SetNoOsCheck()
      SetConfigMode()
      SetLogCheckBoxStatus()
      SetNoPendingFile()
      SetInvisibleMode()
      SetSilentMode()
      SetRecordMode()
      SetNoRebootEnd()
      SetRebootMode()
      SetBundlePath()
      SetSeconFillOnlyRepository()
      SetCopyAllParametersTo()
      SetCheckClient()
      SetClientFile()
      SetSetupLanguage()
      SetNoBackground()
      SetWindowsCaption()
      SetDebugIniFileName()
      SetUnderSmcControl()
      SetAutoEndReboot()
      SetAutoReboot()
      SetFirstInstall()
      SetParentHwnd()
      SetSetContinueAfterReboot()
      SetCheckVersion8Digits()
      SetAutoSystemTest()
      SetOnlyUpdate()
      SetSetupsIniPath()
      SetRebootDelay()
      SetAutoBetweenReboot()
      SetConvertMode()
      SetHoldBefore()
      SetHoldAfter()
    End Function

    ''' <summary>
    ''' Looks for a piece of the form 'l' plus four characters and converts those four characters
    ''' through LanguageHandling.GetLanguageEnum2. If setups.ini offers that language, it narrows
    ''' setups.ini to that single language and makes it the program default. The result is
    ''' GetLanguageKey's code-page value queried with LanguageAvailableId.None; if no language is
    ''' accepted, the result is LanguageApiValues' default value. Errors are logged, not thrown.
    ''' </summary>
    Public Function SetSetupLanguage2(ByRef setupsIni As SetupsIni2) As LanguageApiValues
      Dim arrayCmdLine() As String
      Dim languageId As LanguageAvailableId
      Dim found As Boolean = False
      Dim languageHandler As New LanguageHandling
      Dim logCheckBox As String = String.Empty
      Try
        languageId = LanguageAvailableId.None
        arrayCmdLine = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          item = item.Trim()
          If Not String.IsNullOrEmpty(item) Then
            If CheckIsSetupLanguage(item) Then
              item = item.Trim()
              ' Drops the leading 'l', so for a piece 'lxxxx' the four characters 'xxxx' go to
              ' GetLanguageEnum2.
              languageId = languageHandler.GetLanguageEnum2(item.Substring(1))
              found = True
              logCheckBox = item
              ' Only the first language piece is used; later ones are ignored.
              Exit For
            End If
          End If
        Next
        ' SetupLanguageStatus reports whether setups.ini offers this language. A language it does not list
        ' is only logged and changes nothing.
        If found AndAlso setupsIni.SetupLanguageStatus(languageId) Then
          setupsIni.SetupLanguageStatus(languageId) = True
          ' Records that the language set is now reduced to one entry.
          setupsIni.SetupLanguageCount = 1
          PublicVariable.PDefaultLanguage = languageId
          _setupLanguageId = languageId
          SetSetupLanguage2 = CType(GetLanguageKey(LanguageReturnTypes.CodePage, LanguageAvailableId.None), LanguageApiValues)
          PrintLog("SetupLanguage=" & logCheckBox & Environment.NewLine, True)
        ElseIf found AndAlso languageId <> LanguageAvailableId.None Then
          PrintLog("SetupLanguage is not supported in the Setups.ini:" & logCheckBox & Environment.NewLine, True)
        End If
      Catch ex As Exception
        PrintLogError(ex, "")
      End Try
    End Function

    ''' <summary>
    ''' Decides whether a trimmed piece is a language switch: exactly five characters starting with
    ''' 'l' in any case, excluding the log switches and anything containing 'level'. 'level' itself
    ''' is five characters starting with 'l', which is why the 'level' test must come before the
    ''' length test. A piece that matches nothing falls through, and the function returns Boolean's
    ''' default, False.
    ''' </summary>
    Private Function CheckIsSetupLanguage(ByRef value As String) As Boolean
      Try
        Select Case value.ToLowerInvariant()
          Case "logcheckboxstatus", "log"
            Return False
        End Select
        If value.IndexOf("level", StringComparison.OrdinalIgnoreCase) <> -1 Then
          Return False
        End If
        If value.Length = 5 AndAlso value.StartsWith("l", StringComparison.OrdinalIgnoreCase) Then
          Return True
        End If
      Catch ex As Exception
        PrintLogError(ex, "")
      End Try
    End Function

    ''' <summary>
    ''' Strips one pair of surrounding double quotes after trimming. For example, '"C:\Setup"'
    ''' becomes C:\Setup, while a value quoted on one side only comes back trimmed but otherwise
    ''' unchanged. A lone '"' starts and ends with a quote, so the first Substring leaves an empty
    ''' string and the second throws; the catch logs this and returns the empty string.
    ''' </summary>
    Private Function CutQuotes(value As String) As String
      'Cut leading and trailing quotes, if found
      Try
        If Not String.IsNullOrEmpty(value) Then
          value = value.Trim()
          If value.StartsWith("""", StringComparison.OrdinalIgnoreCase) AndAlso _
             value.EndsWith("""", StringComparison.OrdinalIgnoreCase) Then

            ' remove quotes at the start and at the end
            value = value.Substring(1)
            value = value.Substring(0, value.Length - 1)
          End If
        End If
        Return value
      Catch ex As Exception
        SetLogErrorMsg("CutQuotes")
        Return value
      End Try
    End Function

#Region "Set"

    ''' <summary>
    ''' Whole-string test; the Else matters because SetAutoReboot runs later and may set the same
    ''' field True.
    ''' </summary>
    Private Sub SetAutoEndReboot()
      Try
        If Command().IndexOf("/autoendreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isAutoEndReboot = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": AutoEndReboot=" & _isAutoEndReboot & Environment.NewLine
        Else
          _isAutoEndReboot = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetAutoEndReboot")
      End Try
    End Sub

    ''' <summary>
    ''' /autoreboot implies /autoendreboot and also publishes the flag in
    ''' PublicVariable.PIsAutoReboot. The match is on the whole string, so a longer switch starting
    ''' with '/autoreboot' also counts, while '/autobetweenreboot' does not contain this text.
    ''' </summary>
    Private Sub SetAutoReboot()
      Try
        If Command().IndexOf("/autoreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isAutoReboot = True
          _isAutoEndReboot = True
          PublicVariable.PIsAutoReboot = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": AutoReboot=" & _isAutoReboot & Environment.NewLine
        Else
          _isAutoReboot = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetAutoEndReboot")
      End Try
    End Sub

    Private Sub SetAutoBetweenReboot()
      Try
        If Command().IndexOf("/autobetweenreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isAutoBetweenReboot = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": AutoBetweenReboot=" & _isAutoBetweenReboot & Environment.NewLine
        Else
          _isAutoBetweenReboot = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetAutoEndReboot")
      End Try
    End Sub

    Private Sub SetAutoSystemTest()
      Try
        ' Takes the text after the first '=' of every piece containing 'autosystemtest', so the
        ' last such piece wins. Quotes are not stripped.
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("autosystemtest", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _autoSystemTest = item.Substring(pos + 1).Trim()
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": AutoSystemTest=" & _autoSystemTest & Environment.NewLine
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetAutoSystemTest")
      End Try
    End Sub

    ''' <summary>
    ''' Skipped in reboot mode, so RebootMode must already be set. Otherwise the value after '=' is
    ''' trimmed, unquoted and passed through FileDisk.NormalizePath, and the last matching piece
    ''' wins.
    ''' </summary>
    Private Sub SetBundlePath()
      Try
        If Not RebootMode Then
          Dim arrayCmdLine() As String = Command().Split("/"c)
          For Each item As String In arrayCmdLine
            If Not String.IsNullOrEmpty(item) Then
              If item.IndexOf("bundlepath", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                If pos <> -1 Then
                  BundlePath = FileDisk.NormalizePath(CutQuotes(item.Substring(pos + 1).Trim()))
                  _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": BundlePath=" & BundlePath & Environment.NewLine
                End If
              End If
            End If
          Next
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetBundlePath")
      End Try
    End Sub

    ''' <summary>
    ''' Matches only a piece containing 'checkclient=', turns invisible mode on, and keeps the first
    ''' such piece. For '/checkclient="C:\a.ini"' the file name becomes C:\a.ini. A value not ending
    ''' in 'ini' is cleared and logged as invalid, but CheckClient stays True.
    ''' </summary>
    Private Sub SetCheckClient()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("checkclient=", StringComparison.OrdinalIgnoreCase) <> -1 Then
              _isCheckClient = True
              _isInvisibleMode = True
              _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": CheckClient=" & _isCheckClient & Environment.NewLine
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _checkClientFileName = CutQuotes(item.Substring(pos + 1))
              Else
                _checkClientFileName = "CheckClient.ini"
              End If
              If Not _checkClientFileName.EndsWith("ini", StringComparison.OrdinalIgnoreCase) Then
                _checkClientFileName = String.Empty
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": CheckClientFileName has not correct file format. Only ini files are allowed." & Environment.NewLine
              Else
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": CheckClientFileName=" & CheckClientFileName & Environment.NewLine
              End If
              Exit For
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetCheckClient")
      End Try
    End Sub

    ''' <summary>
    ''' Sets the flag only; without the switch the flag keeps its initial False.
    ''' </summary>
    Private Sub SetCheckVersion8Digits()
      Try
        If Command().IndexOf("/checkversion8digits", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isCheckVersion8Digits = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": CheckVersion8Digits=" & _isCheckVersion8Digits & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetCheckVersion8Digits")
      End Try
    End Sub

    ''' <summary>
    ''' The last piece containing 'clientfile' wins. The unquoted path must name an existing file;
    ''' if it does not, the path is cleared and CancelRahmensetup is raised for callers to act on.
    ''' </summary>
    Private Sub SetClientFile()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("clientfile", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _clientFile = CutQuotes(item.Substring(pos + 1).Trim())
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ClientFile=" & _clientFile & Environment.NewLine
                ' File.Exists also returns False for an empty path, so a bare 'clientfile='
                ' cancels as well.
                If Not IO.File.Exists(_clientFile) Then
                  _clientFile = String.Empty
                  _isCancelRahmensetup = True
                  _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ClientFile don't exist!" & Environment.NewLine
                End If
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetCheckClientIniFile")
      End Try
    End Sub

    ''' <summary>
    ''' Either '/showconfig' or '/configmode' enables config mode. Because '/showconfigEditor'
    ''' contains '/showconfig', the editor switch passes both tests and sets both flags.
    ''' </summary>
    Private Sub SetConfigMode()
      Try
        If Command().IndexOf("/showconfig", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Command().IndexOf("/configmode", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isConfigMode = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ConfigMode=" & _isConfigMode & Environment.NewLine
        End If
        If Command().IndexOf("/showconfigEditor", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isConfigMode = True
          _isConfigModeEditor = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ConfigEditor=" & _isConfigMode & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetConfigMode")
      End Try
    End Sub

    ''' <summary>
    ''' The last piece containing 'copyallparametersto' wins; the value is trimmed and unquoted but
    ''' not normalized.
    ''' </summary>
    Private Sub SetCopyAllParametersTo()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("copyallparametersto", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _copyAllParametersTo = CutQuotes(item.Substring(pos + 1).Trim())
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": CopyAllParametersTo=" & _copyAllParametersTo & Environment.NewLine
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetCopyAllParametersTo")
      End Try
    End Sub

    ''' <summary>
    ''' Reads the 'virtualinstinifilename' value into VirtualInstIniFileName as given, with no quote
    ''' stripping and no path check.
    ''' </summary>
    Private Sub SetDebugIniFileName()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("virtualinstinifilename", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _virtualInstIniFileName = item.Substring(pos + 1).Trim()
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": VirtualInstIniFileName=" & _virtualInstIniFileName & Environment.NewLine
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetDebugIniFileName")
      End Try
    End Sub

    ''' <summary>
    ''' The Else resets the flag, so the property reflects only the most recent Read.
    ''' </summary>
    Private Sub SetFirstInstall()
      Try
        If Command().IndexOf("/firstinstall", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isFirstInstall = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": FirstInstall=" & _isFirstInstall & Environment.NewLine
        Else
          _isFirstInstall = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetFirstInstall")
      End Try
    End Sub

    ''' <summary>
    ''' Public so it can be rerun, but each run appends to the same list. For '/holdbefore=abc,def'
    ''' the list gains ABC and DEF. Entries are split on commas without trimming, so 'a, b' yields A
    ''' and ' B'. An empty value after '=' adds nothing.
    ''' </summary>
    Public Sub SetHoldBefore()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("holdbefore", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                Dim holdBefore As String = item.Substring(pos + 1).Trim()
                If Not String.IsNullOrEmpty(holdBefore) Then
                  _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": HoldBefore=" & holdBefore & Environment.NewLine

                  holdBefore = holdBefore.ToUpper()
                  If holdBefore.IndexOf(",") = -1 Then
                    _listHoldBefore.Add(holdBefore)
                  Else
                    Dim listItems As String() = holdBefore.Split(New Char() {","c})
                    _listHoldBefore.AddRange(listItems)
                  End If
                End If
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetHoldBefore")
      End Try
    End Sub

    ''' <summary>
    ''' Same procedure as SetHoldBefore, applied to 'holdafter' pieces, filling HoldAfter.
    ''' </summary>
    Public Sub SetHoldAfter()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("holdafter", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                Dim holdAfter As String = item.Substring(pos + 1).Trim()
                If Not String.IsNullOrEmpty(holdAfter) Then
                  _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": HoldAfter=" & holdAfter & Environment.NewLine

                  holdAfter = holdAfter.ToUpper()
                  If holdAfter.IndexOf(",") = -1 Then
                    _listHoldAfter.Add(holdAfter)
                  Else
                    Dim listItems As String() = holdAfter.Split(New Char() {","c})
                    _listHoldAfter.AddRange(listItems)
                  End If
                End If
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetHoldAfter")
      End Try
    End Sub

    ''' <summary>
    ''' '/unvisible' is accepted as an alias. SetCheckClient can also turn invisible mode on, and
    ''' neither routine ever turns it off.
    ''' </summary>
    Private Sub SetInvisibleMode()
      Try
        If Command().IndexOf("/invisiblemode", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Command().IndexOf("/unvisible", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isInvisibleMode = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": InvisibleMode=" & _isInvisibleMode & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetInvisibleMode")
      End Try
    End Sub

    ''' <summary>
    ''' Any occurrence of '/convert' counts, including longer switches that start with it.
    ''' </summary>
    Private Sub SetConvertMode()
      Try
        If Command().IndexOf("/convert", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isConvert = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ConvertMode=" & _isConvert & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetInvisibleMode")
      End Try
    End Sub

    ''' <summary>
    ''' The same switch text is excluded from language detection in CheckIsSetupLanguage.
    ''' </summary>
    Private Sub SetLogCheckBoxStatus()
      Try
        If Command().IndexOf("/logcheckboxstatus", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isLogCheckBoxStatus = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": LogCheckBoxStatus=" & _isLogCheckBoxStatus & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetLogCheckBoxStatus")
      End Try
    End Sub

    ''' <summary>
    ''' Matching ignores case, so the mixed-case literal also finds '/nobackground'.
    ''' </summary>
    Private Sub SetNoBackground()
      Try
        If Command().IndexOf("/NoBackground", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isNoBackground = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": NoBackground=" & _isNoBackground & Environment.NewLine
        Else
          _isNoBackground = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetNoBackground")
      End Try
    End Sub

    ''' <summary>
    ''' Also publishes the flag globally; neither the field nor the global is reset when the switch
    ''' is missing.
    ''' </summary>
    Private Sub SetNoOsCheck()
      Try
        If Command().IndexOf("/nooscheck", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isNoOsCheck = True
          PublicVariable.PIsNoOsCheck = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": NoOSCheck=" & _isNoOsCheck & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetNoOSCheck")
      End Try
    End Sub

    Private Sub SetNoPendingFile()
      Try
        If Command().IndexOf("/nopendingfile", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isNoPendingFile = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": NoPendingFile=" & _isNoPendingFile & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetNoPendingFile")
      End Try
    End Sub

    ''' <summary>
    ''' Writes only the shared PublicVariable.PIsNoRebootEnd, which this class exposes no property
    ''' for, and resets it to False when the switch is absent.
    ''' </summary>
    Private Sub SetNoRebootEnd()
      Try
        If Command().IndexOf("/norebootend", StringComparison.OrdinalIgnoreCase) <> -1 Then
          PublicVariable.PIsNoRebootEnd = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": NoRebootEnd=" & PublicVariable.PIsNoRebootEnd & Environment.NewLine
        Else
          PublicVariable.PIsNoRebootEnd = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetNoRebootEnd")
      End Try
    End Sub

    ''' <summary>
    ''' Appends a framed error block built from the Visual Basic Err object, which a Catch block
    ''' fills from the caught exception; functionName serves only as a label. Exceptions raised
    ''' while logging are swallowed, so a call from inside a Catch does not raise a second one.
    ''' </summary>
    Private Sub SetLogErrorMsg(ByRef functionName As String)
      Try
        Dim number As String = Err.Number
        Dim source As String = Err.Source
        Dim description As String = Err.Description
        _logMessages = _logMessages & " " & Environment.NewLine
        _logMessages = _logMessages & PublicConst.ListRsNeededConstNames.Item(PublicConst.RsNeededConstNames.MessageStart) & Environment.NewLine
        _logMessages = _logMessages & "Number     : " & number & Environment.NewLine
        _logMessages = _logMessages & "Source     : " & source & Environment.NewLine
        _logMessages = _logMessages & "Description: " & description & Environment.NewLine
        _logMessages = _logMessages & "Object     : " & "CommandLine" & Environment.NewLine
        _logMessages = _logMessages & "Function   : " & functionName & Environment.NewLine
        _logMessages = _logMessages & PublicConst.ListRsNeededConstNames.Item(PublicConst.RsNeededConstNames.MessageEnd) & Environment.NewLine
        _logMessages = _logMessages & " " & Environment.NewLine
      Catch ex As Exception
      End Try
    End Sub

    ''' <summary>
    ''' /onlyupdate forces silent mode and marks the install unattended globally. Because it runs
    ''' after SetRecordMode in Read, it overrides the silent-mode reset done there.
    ''' </summary>
    Private Sub SetOnlyUpdate()
      Try
        If Command().IndexOf("/onlyupdate", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isOnlyUpdate = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": OnlyUpdate=" & _isOnlyUpdate & Environment.NewLine
          _isSilentMode = _isOnlyUpdate
          PublicVariable.PIsUnattendedInstall = True
        Else
          _isOnlyUpdate = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetUnderSMCControl")
      End Try
    End Sub

    ''' <summary>
    ''' Only a piece containing 'parenthwnd=' is used, and the first one wins. The text after '=' is
    ''' converted to Integer; non-numeric text throws, the catch logs it, and ParentHwnd keeps 0.
    ''' </summary>
    Private Sub SetParentHwnd()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("parenthwnd=", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _parentHwnd = item.Substring(pos + 1).Trim()
              End If
              _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ParentHwnd=" & _parentHwnd & Environment.NewLine
              Exit For
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetParentHwnd")
      End Try
    End Sub

    ''' <summary>
    ''' Same pattern for 'rebootdelay=': '/rebootdelay=30' gives 30, while text that cannot be
    ''' converted leaves the default 5 and is logged as an error.
    ''' </summary>
    Private Sub SetRebootDelay()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("rebootdelay=", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _rebootDelay = item.Substring(pos + 1).Trim()
              End If
              _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": ParentHwnd=" & _rebootDelay & Environment.NewLine
              Exit For
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetParentHwnd")
      End Try
    End Sub

    ''' <summary>
    ''' TestSetRebootMode forces this branch; without either trigger the field keeps its previous
    ''' value.
    ''' </summary>
    Private Sub SetRebootMode()
      Try
        If TestSetRebootMode OrElse Command().IndexOf("/RebootMode", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isRebootMode = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": RebootMode=" & _isRebootMode & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetReboot")
      End Try
    End Sub

    Private Sub SetRecordMode()
      Try
        ' With "/recordmode=path" the path is normalized, published through
        ' PublicVariable.PRecordFilePath, and the folder is created if missing. A failure to
        ' create it is logged and record mode still clears silent mode.
        If Command().IndexOf("/recordmode=", StringComparison.OrdinalIgnoreCase) <> -1 Then
          ' Every piece containing 'recordmode' with an '=' sets the path, so the last one wins; a
          ' bare 'recordmode' piece has no '=' and is skipped here.
          Dim arrayCmdLine() As String = Command().Split("/"c)
          For Each item As String In arrayCmdLine
            If Not String.IsNullOrEmpty(item) Then
              If item.IndexOf("recordmode", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                If pos <> -1 Then
                  _recordPath = FileDisk.NormalizePath(CutQuotes(item.Substring(pos + 1).Trim()))
                  _isRecordMode = True
                  PublicVariable.PRecordFilePath = _recordPath
                  _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": RecordMode=" & _isRecordMode & Environment.NewLine
                  _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": RecordPath=" & _recordPath & Environment.NewLine
                  If Not IO.Directory.Exists(_recordPath) Then
                    Try
                      IO.Directory.CreateDirectory(_recordPath)
                    Catch ex As Exception
                      SetLogErrorMsg("SetRecordMode")
                    End Try
                  End If
                End If
              End If
            End If
          Next
        Else
          ' Without '=', '/recordmode' or any switch starting with '/record' turns record mode on
          ' with no path.
          If Command().IndexOf("/recordmode", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Command().IndexOf("/record", StringComparison.OrdinalIgnoreCase) <> -1 Then
            _isRecordMode = True
            _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": RecordMode=" & _isRecordMode & Environment.NewLine
          End If
        End If
        ' Record mode and silent mode exclude each other. Silent mode is cleared along with the
        ' Ra_Auto.ini path that SetSilentMode chose, which is why this routine runs after
        ' SetSilentMode in Read.
        If _isRecordMode Then
          _isSilentMode = False
          _raAutoFullPath = String.Empty
          PrintLog("reset silentmode because of record mode", True)
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetRecordMode")
      End Try
    End Sub

    Private Sub SetSeconFillOnlyRepository()
      Try
        ' Sets the flag only when the switch is present; otherwise the flag keeps its previous
        ' value.
        If Command().IndexOf("/seconfillonlyrepository", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isSeconFillOnlyRepository = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SeconFillOnlyRepository=" & _isSeconFillOnlyRepository & Environment.NewLine
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetSeconFillOnlyRepository")
      End Try
    End Sub

    Private Sub SetSetContinueAfterReboot()
      Try
        ' The Else resets the flag so a Read without the switch clears it.
        If Command().IndexOf("/setcontinueafterreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isSetContinueAfterReboot = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SetContinueAfterReboot=" & _isSetContinueAfterReboot & Environment.NewLine
        Else
          _isSetContinueAfterReboot = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetSetContinueAfterReboot")
      End Try
    End Sub

    ''' <summary>
    ''' Takes the value of pieces containing 'setuplanguage' as text into SetupLanguage. This is
    ''' separate from the 'lxxxx' form handled by SetSetupLanguage2 and does not touch
    ''' SetupLanguageInt.
    ''' </summary>
    Private Sub SetSetupLanguage()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("setuplanguage", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _setupLanguage = item.Substring(pos + 1).Trim()
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SetupLanguage=" & _setupLanguage & Environment.NewLine
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetSetupLanguage")
      End Try
    End Sub

    Private Sub SetSetupsIniPath()
      Try
        ' Read only in reboot mode, the opposite of SetBundlePath, so RebootMode must already be
        ' set.
        If RebootMode Then
          Dim arrayCmdLine() As String = Command().Split("/"c)
          For Each item As String In arrayCmdLine
            If Not String.IsNullOrEmpty(item) Then
              If item.IndexOf("SetupsIniPath", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                If pos <> -1 Then
                  _setupsIniPath = CutQuotes(item.Substring(pos + 1).Trim())
                  _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": SetupsIniPath=" & _setupsIniPath & Environment.NewLine
                End If
              End If
            End If
          Next
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetSetupsIniPath")
      End Try
    End Sub

    Private Sub SetSilentMode()
      '! Sub SetSilentMode(): The behavior has been changed. 
      '! First we check for Setups.ini for "SIMATIC Management Agent"
      Dim pos As Integer
      Dim ret As Integer
      Dim setupDisplayname As String
      Dim setupsIniStr As String = String.Empty
      Try
        ' Reads the Title key of section BUNDLE from setups.ini beside the executable into a
        ' 500-character buffer; if the file is absent, the title stays empty.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "setups.ini") Then
          Dim returnedString As New System.Text.StringBuilder(500)
          ret = GetPrivateProfileString("BUNDLE", "Title", "", returnedString, returnedString.Capacity, My.Application.Info.DirectoryPath & "\" & "setups.ini")
          setupsIniStr = returnedString.ToString()
        End If

        ' Automatic silent mode: a Ra_Auto.ini beside the executable enables it unless
        ' '/undersmccontrol' is given or the bundle title contains the checked product string.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "Ra_Auto.ini") AndAlso
           Command().IndexOf("/undersmccontrol", StringComparison.OrdinalIgnoreCase) = -1 AndAlso
           setupsIniStr.IndexOf("SIMATIC Management Agent", StringComparison.OrdinalIgnoreCase) = -1 Then
          _isSilentMode = True
          _raAutoFullPath = My.Application.Info.DirectoryPath & "\Ra_Auto.ini"
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SilentMode=" & _isSilentMode & Environment.NewLine
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SilentModeRaAutoPath=" & _raAutoFullPath & Environment.NewLine
        Else
          ' We search for the Ra_auto.ini file with the full path from parameter.

          'With the new SMM the Ra_Auto.ini must be read with path from command line /silent. (WinCC_SCADA_V7-4SP1Plus)
          Dim arrayCmdLine() As String = Command().Split("/"c)
          ' Otherwise the path comes from the command line. Any piece containing 'silent'
          ' qualifies, which already covers 'silentmode', and the last one wins. With '=' the
          ' value is unquoted and passed to CheckForPlaceholder; a bare '/silent' uses Ra_Auto.ini
          ' in PublicVariable.PWindowsDir.
          For Each item As String In arrayCmdLine
            If Not String.IsNullOrEmpty(item) Then
              If item.IndexOf("silent", StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                 item.IndexOf("silentmode", StringComparison.OrdinalIgnoreCase) <> -1 Then
                pos = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                If pos <> -1 Then
                  _raAutoFullPath = CutQuotes(item.Substring(pos + 1).Trim())
                  _raAutoFullPath = CheckForPlaceholder(_raAutoFullPath, True)
                Else
                  _raAutoFullPath = IO.Path.Combine(PublicVariable.PWindowsDir, "Ra_Auto.ini")
                End If
              End If
            End If
          Next

          ' Silent mode needs a path whose text contains 'Ra_Auto.ini' and that points to an
          ' existing file. A correct name with a missing file leaves silent mode off without a log
          ' line, while a path lacking that name is logged.
          If String.IsNullOrEmpty(_raAutoFullPath) Then
            _isSilentMode = False
          Else
            _isSilentMode = False
            If _raAutoFullPath.IndexOf("Ra_Auto.ini", StringComparison.OrdinalIgnoreCase) <> -1 Then
              If IO.File.Exists(_raAutoFullPath) Then
                _isSilentMode = True
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SilentMode=" & _isSilentMode & Environment.NewLine
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SilentModeRaAutoPath=" & _raAutoFullPath & Environment.NewLine
              End If
            Else
              _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SilentMode=" & _isSilentMode & Environment.NewLine
              _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": SilentModeRaAutoPath=" & _raAutoFullPath & Environment.NewLine
              _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": The filename 'Ra_Auto.ini' doesn't exist in the silentpath parameter" & Environment.NewLine
            End If
          End If
        End If
      Catch ex As Exception
        setupDisplayname = "SetSilentMode"
        SetLogErrorMsg(setupDisplayname)
      End Try
    End Sub

    ''' <summary>
    ''' Evaluated after SetSilentMode, which checks the same switch directly in the command line.
    ''' </summary>
    Private Sub SetUnderSmcControl()
      Try
        If Command().IndexOf("/undersmccontrol", StringComparison.OrdinalIgnoreCase) <> -1 Then
          _isUnderSmcControl = True
          _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": UnderSMCControl=" & _isUnderSmcControl & Environment.NewLine
        Else
          _isUnderSmcControl = False
        End If
      Catch ex As Exception
        SetLogErrorMsg("SetUnderSMCControl")
      End Try
    End Sub

    ''' <summary>
    ''' The caption is the trimmed text after '=', with quotes kept. Because pieces are split on
    ''' '/', a caption containing '/' is cut off there.
    ''' </summary>
    Private Sub SetWindowsCaption()
      Try
        Dim arrayCmdLine() As String = Command().Split("/"c)
        For Each item As String In arrayCmdLine
          If Not String.IsNullOrEmpty(item) Then
            If item.IndexOf("windowscaption", StringComparison.OrdinalIgnoreCase) <> -1 Then
              Dim pos As Integer = item.IndexOf("=", StringComparison.OrdinalIgnoreCase)
              If pos <> -1 Then
                _windowsCaption = item.Substring(pos + 1).Trim()
                _logMessages = _logMessages + Now.ToString("HH:mm:ss") + ": WindowsCaption=" & _windowsCaption & Environment.NewLine
              End If
            End If
          End If
        Next
      Catch ex As Exception
        SetLogErrorMsg("SetWindowsCaption")
      End Try
    End Sub

#End Region

#End Region

  End Class
End Namespace
