' Reads the process command line, through Read, into private fields that the rest of the program
' reads back through properties, and appends a timestamped trace of each recognised switch to
' LogMessages. Read calls one private Set method per switch in a fixed order, and several of them
' depend on that order: silent mode is cleared by the later record check and forced again by the
' later OnlyUpdate check, AutoReboot overrides AutoEndReboot, and the setups ini path is read only
' after reboot mode is known. Some switches also write shared values in
' StaticClasses.PublicVariable. SetSetupLanguage2 is a separate pass, called with a SetupsIni,
' that narrows that file's language list to one language named on the command line. Each Set
' method catches its own exceptions and records them in LogMessages through SetLogErrorMsg, so one
' bad value does not stop the remaining switches.
Namespace ShellClass
Friend NotInheritable Class CommandLine
#Region "   Properties"
    ''' <summary>
    ''' A field keeps its initial value when its switch is absent, so an empty string or False means
    ''' the switch was not given. Several boolean switches are only ever set to True and never
    ''' reset, so calling Read a second time can leave values from the first call in place.
    ''' </summary>
    Private _autoSystemTest As String = String.Empty
    Private _bundlePath As String = String.Empty
    Private _checkClientFileName As String = String.Empty
    Private _clientFile As String = String.Empty
    Private _copyAllParametersTo As String = String.Empty
    Private _isAutoBetweenReboot As Boolean = False
    Private _isAutoEndReboot As Boolean = False
    Private _isAutoReboot As Boolean = False
    Private _isCancelRahmensetup As Boolean = False
    Private _isCheckClient As Boolean = False
    Private _isCheckVersion8Digits As Boolean = False
    Private _isConfigMode As Boolean = False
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
    Private _logMessages As String = String.Empty
    ''' <summary>
    ''' Stays 0 unless a parenthwnd= segment carries a number that CInt accepts.
    ''' </summary>
    Private _parentHwnd As Integer = 0
    Private _raAutoFullPath As String = String.Empty
    ''' <summary>
    ''' Kept at 5 unless a rebootdelay= segment holds a value CInt accepts; CInt rounds, so a value
    ''' such as 2.5 becomes 2.
    ''' </summary>
    Private _rebootDelay As Integer = 5
    Private _recordPath As String = String.Empty
    Private _setupLanguage As String = String.Empty
    ''' <summary>
    ''' The constructor overwrites this 0 with -1, so SetupLanguageInt reads -1 until
    ''' SetSetupLanguage2 accepts a language from the command line.
    ''' </summary>
    Private _setupLanguageId As Integer = 0 'Default
    Private _setupsIniPath As String = String.Empty
    Private _virtualInstIniFileName As String = String.Empty
    Private _windowsCaption As String = String.Empty

    Public ReadOnly Property BundlePath As String
        Get
            Return _bundlePath
        End Get
    End Property

    Public ReadOnly Property AutoEndReboot As Boolean
        Get
            Return _isAutoEndReboot
        End Get
    End Property

    Public ReadOnly Property AutoReboot As Boolean
        Get
            Return _isAutoReboot
        End Get
    End Property

    Public ReadOnly Property AutoBetweenReboot As Boolean
        Get
            Return _isAutoBetweenReboot
        End Get
    End Property

    Public ReadOnly Property AutoSystemTest As String
        Get
            Return _autoSystemTest
        End Get
    End Property

    Public ReadOnly Property CancelRahmensetup As Boolean
        Get
            Return _isCancelRahmensetup
        End Get
    End Property

    Public ReadOnly Property CheckClient As Boolean
        Get
            Return _isCheckClient
        End Get
    End Property

    Public ReadOnly Property CheckClientFileName As String
        Get
            Return _checkClientFileName
        End Get
    End Property

    Public ReadOnly Property CheckVersion8Digits As Boolean
        Get
            Return _isCheckVersion8Digits
        End Get
    End Property

    Public ReadOnly Property ClientFile As String
        Get
            Return _clientFile
        End Get
    End Property

    Public ReadOnly Property ConfigMode As Boolean
        Get
            Return _isConfigMode
        End Get
    End Property

    Public ReadOnly Property CopyAllParametersTo As String
        Get
            Return _copyAllParametersTo
        End Get
    End Property

    Public ReadOnly Property FirstInstall As Boolean
        Get
            Return _isFirstInstall
        End Get
    End Property

    Public ReadOnly Property InvisibleMode As Boolean
        Get
            Return _isInvisibleMode
        End Get
    End Property

    Public ReadOnly Property LogCheckBoxStatus As Boolean
        Get
            Return _isLogCheckBoxStatus
        End Get
    End Property

    Public ReadOnly Property LogMessages As String
        Get
            Return _logMessages
        End Get
    End Property

    Public ReadOnly Property NoBackground As Boolean
        Get
            Return _isNoBackground
        End Get
    End Property

    Public ReadOnly Property NoOsCheck As Boolean
        Get
            Return _isNoOsCheck
        End Get
    End Property

    Public ReadOnly Property NoPendingFile As Boolean
        Get
            Return _isNoPendingFile
        End Get
    End Property

    ''' <summary>
    ''' Writable so other code can change the flag after Read; assigning it only stores the value
    ''' and does not force silent mode or set PIsUnattendedInstallation the way the /onlyupdate
    ''' switch does in SetOnlyUpdate.
    ''' </summary>
    Public Property OnlyUpdate As Boolean
        Get
            Return _isOnlyUpdate
        End Get
        Set(ByVal value As Boolean)
            _isOnlyUpdate = value
        End Set
    End Property

    Public ReadOnly Property ParentHwnd As Integer
        Get
            Return _parentHwnd
        End Get
    End Property

    Public ReadOnly Property RaAutoFullPath As String
        Get
            Return _raAutoFullPath
        End Get
    End Property

    Public ReadOnly Property RebootMode As Boolean
        Get
            Return _isRebootMode
        End Get
    End Property

    Public ReadOnly Property RebootDelay As Integer
        Get
            Return _rebootDelay
        End Get
    End Property

    Public ReadOnly Property RecordPath As String
        Get
            Return _recordPath
        End Get
    End Property

    ''' <summary>
    ''' Setting this after Read only stores the flag; unlike SetRecordMode it neither clears silent
    ''' mode nor empties RaAutoFullPath, and RecordPath is left as it is.
    ''' </summary>
    Public Property RecordMode As Boolean
        Get
            Return _isRecordMode
        End Get
        Set(ByVal value As Boolean)
            _isRecordMode = value
        End Set
    End Property

    Public ReadOnly Property SeconFillOnlyRepository As Boolean
        Get
            Return _isSeconFillOnlyRepository
        End Get
    End Property

    Public ReadOnly Property SetContinueAfterReboot As Boolean
        Get
            Return _isSetContinueAfterReboot
        End Get
    End Property

    Public ReadOnly Property SetupsIniPath As String
        Get
            Return _setupsIniPath
        End Get
    End Property

    Public ReadOnly Property SetupLanguage As String
        Get
            Return _setupLanguage
        End Get
    End Property

    Public ReadOnly Property SetupLanguageInt As Integer
        Get
            Return _setupLanguageId
        End Get
    End Property

    Public ReadOnly Property SilentMode As Boolean
        Get
            Return _isSilentMode
        End Get
    End Property

    ''' <summary>
    ''' Set this before Read: when True, SetRebootMode treats the run as reboot mode and
    ''' SetBundlePath skips the bundle path, just as if /RebootMode were on the command line.
    ''' </summary>
    Public Property TestSetRebootMode As Boolean = False

    Public ReadOnly Property UnderSmcControl As Boolean
        Get
            Return _isUnderSmcControl
        End Get
    End Property

    Public ReadOnly Property VirtualInstIniFileName As String
        Get
            Return _virtualInstIniFileName
        End Get
    End Property

    Public ReadOnly Property WindowsCaption As String
        Get
            Return _windowsCaption
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Marks the setup language id as not chosen with -1; only a successful SetSetupLanguage2
    ''' replaces it.
    ''' </summary>
    Public Sub New()
        _setupLanguageId = -1

    End Sub

    ''' <summary>
    ''' Switches are found in two ways. Either the whole Command() text is searched
    ''' case-insensitively for "/name", so any longer switch starting with the same text also
    ''' matches, or the text is split on "/" and each segment containing the name yields the text
    ''' after its first "=". Because of that split a value ends at the next "/", e.g.
    ''' "/bundlepath=C:\a /silent" gives the segments "bundlepath=C:\a " and "silent".
    ''' </summary>
    Public Function Read() As Boolean
        ' Assigning rather than appending starts a fresh trace on every call, with the raw
        ' argument text first.
        _logMessages = "Commandline: " & Command() & System.Environment.NewLine


        '1. Set MessageLine

        _logMessages = _logMessages & StaticClasses.PublicConst.ListRsNeededConstNames(StaticClasses.PublicConst.RsNeededConstNames.LogFileLine) & System.Environment.NewLine

        '2. Set Log Now
        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "Commandline analyse: " & System.Environment.NewLine

        ' Call order matters from here on; each Set method can read or overwrite what an earlier
        ' one stored, so moving a call can change the resulting flags.
        SetNoOsCheck()
        SetConfigMode()
        SetLogCheckBoxStatus()

        SetNoPendingFile()

        SetInvisibleMode()

        SetBundlePath()
        ' SetSilentMode must run before SetRecordMode, because record mode switches silent mode
        ' off and clears RaAutoFullPath afterwards.
        SetSilentMode()
        SetRecordMode()

        'atention: no Exit Function 

        SetNoRebootEnd()

        ' SetRebootMode has to precede SetSetupsIniPath, which reads RebootMode and skips its
        ' switch otherwise.
        SetRebootMode()
        SetSeconFillOnlyRepository()

        SetCopyAllParametersTo()
        SetCheckClient()
        SetClientFile()

        SetSetupLanguage()
        'SetupLanguage überschreibt Default
        SetNoBackground()
        SetWindowsCaption()
        SetDebugIniFileName()

        SetUnderSmcControl()
        ' SetAutoEndReboot must come first: SetAutoReboot forces AutoEndReboot to True, whereas
        ' SetAutoEndReboot sets it to False when its own switch is missing, so swapping the two
        ' would lose the forced value.
        SetAutoEndReboot()
        SetAutoReboot()
        SetFirstInstall()
        SetParentHwnd()
        SetSetContinueAfterReboot()
        SetCheckVersion8Digits()
        SetAutoSystemTest()
        ' Because this runs after SetRecordMode, an /onlyupdate switch turns silent mode back on
        ' even in record mode.
        SetOnlyUpdate()

        'Only if reboot mode exist
        SetSetupsIniPath()
        ' The default of 5 survives here when the switch is absent or its value cannot be
        ' converted.
        SetRebootDelay()
        SetAutoBetweenReboot()

    End Function

    ''' <summary>
    ''' Looks for a segment of the form "l" plus four characters, hands those four characters to
    ''' LanguageHandling.GetLanguageEnum2, and accepts the result only if setupsini marks that
    ''' language with 0. On acceptance the language list is narrowed to that language, the shared
    ''' default language and SetupLanguageInt are updated, and the return value is the code page
    ''' from CommonFunction.GetLanguageKey cast to LanguageApiValues. If no segment matches or the
    ''' language is rejected, nothing is changed and the return value stays at the enum's default.
    ''' </summary>
    Public Function SetSetupLanguage2(ByRef setupsini As ParameterFiles.SetupsIni) As Language.LanguageEnums.LanguageApiValues

        Dim commandStart As String() = Nothing
        Dim languageAvailableId As Tools.RsEnums.LanguageAvailableId
        Dim languageCode As String
        Dim found As Boolean = False
        Dim x As Integer
        Dim returnType As Tools.RsEnums.LanguageReturnTypes
        Dim languageHandling As New Language.LanguageHandling
        Dim languageFound As String = String.Empty
        Try
            languageAvailableId = Tools.RsEnums.LanguageAvailableId.None
            'Überprüfen der String 
            commandStart = Command().Split("/"c)
            ' nach der einstelligen Language Parameter in der CommandLine gesucht
            For Each Value As String In commandStart
                ' Segments keep the spaces that separated them, so the trim is needed for the
                ' length test in CheckIsSetupLanguage; "lxxxx " would be six characters and be
                ' rejected.
                Value = Value.Trim()
                If Not String.IsNullOrEmpty(Value) Then
                    If CheckIsSetupLanguage(Value) Then
                        Value = Value.Trim()
                        ' Substring(1) drops the leading "l", so only the four remaining
                        ' characters reach GetLanguageEnum2; the Exit For means only the first
                        ' matching segment is used.
                        languageAvailableId = languageHandling.GetLanguageEnum2(Value.Substring(1))
                        found = True
                        languageFound = Value
                        Exit For
                    End If
                End If
            Next

            'Anpassung des Parameters SetupLanguage in der Commandline
            If found AndAlso (setupsini.ListSetupLanguage(languageAvailableId) = 0) Then
                ' Reached only when a language segment was found and its slot in ListSetupLanguage
                ' is 0. Slots 0 through 8, nine in all, are first set to 2, then the chosen slot
                ' is set back to 0, so among those nine only the chosen one keeps 0 and
                ' SetupLanguageCount becomes 1.
                x = 0
                Do
                    setupsini.ListSetupLanguage(x) = 2
                    x = x + 1
                Loop While (x <= 8)

                setupsini.ListSetupLanguage(languageAvailableId) = 0
                setupsini.SetupLanguageCount = 1

                ' Both the shared default and the field receive the chosen id before the code page
                ' lookup below.
                StaticClasses.PublicVariable.PDefaultLanguage = languageAvailableId

                _setupLanguageId = languageAvailableId

                returnType = Tools.RsEnums.LanguageReturnTypes.CodePage
                SetSetupLanguage2 = CType(CInt(StaticClasses.CommonFunction.GetLanguageKey(returnType, Tools.RsEnums.LanguageAvailableId.None)), Language.LanguageEnums.LanguageApiValues)
                ' The log records the matched segment as typed, e.g. "SetupLanguage=lxxxx".
                languageCode = "SetupLanguage=" + languageFound + System.Environment.NewLine
                StaticClasses.CommonFunction.PrintLog(languageCode)

            ElseIf found AndAlso Not (languageAvailableId = Tools.RsEnums.LanguageAvailableId.None) Then

                'verwerfen!
                languageCode = "SetupLanguage is not supported in the Setups.ini:" + languageFound + System.Environment.NewLine
                ' A segment that maps to a language other than None whose slot is not 0 is only
                ' logged and dropped; setupsini and the default language keep their values.
                StaticClasses.CommonFunction.PrintLog(languageCode)

            End If


        Catch ex As Exception
            ' Any exception ends the pass with whatever changes were already made and a generic
            ' log entry that carries no exception details.
            StaticClasses.CommonFunction.PrintLogError("CommandLine", "SetSetupLanguage2", "", Nothing)

        End Try

    End Function

    ''' <summary>
    ''' Decides whether a trimmed segment is a language switch: it must be exactly five characters,
    ''' start with "l" or "L", not contain "level" and not be one of the log switch names. "lxxxx"
    ''' returns True; any value that passes none of the return statements falls through and returns
    ''' False, as does an exception.
    ''' </summary>
    Private Function CheckIsSetupLanguage(ByRef value As String) As Boolean
        Try
            ', weil wegen die Umfang der ersten Language Versionen die Ausnahme types l bis zu 5 levels von 0-4
            Select Case value.ToLowerInvariant()
                ' The log switch names are rejected outright before the shape test.
                Case "logcheckboxstatus", "log"
                    Return False
            End Select
            'Check auf Level0 , Level1 ...
            If value.IndexOf("level", StringComparison.OrdinalIgnoreCase) <> -1 Then Return False
            If value.Length = 5 AndAlso value.StartsWith("l", StringComparison.OrdinalIgnoreCase) Then Return True

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError("CommandLine", "CheckIsSetupLanguage", "", Nothing)

        End Try
    End Function

    ''' <summary>
    ''' Trims the value and removes one pair of surrounding double quotes, e.g. `  "C:\My Dir"  `
    ''' becomes C:\My Dir; inner quotes and a quote on only one side are left alone, and null or
    ''' empty input is returned unchanged.
    ''' </summary>
    Private Function CutQuotes(ByVal value As String) As String
        Try
            If Not String.IsNullOrEmpty(value) Then
                value = value.Trim()
                ' A lone quote character both starts and ends with a quote; after the first
                ' Substring the value is empty, the second Substring throws, and the catch returns
                ' that empty string after logging an error block.
                If value.StartsWith(Chr(34), StringComparison.OrdinalIgnoreCase) AndAlso value.EndsWith(Chr(34), StringComparison.OrdinalIgnoreCase) Then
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

    ''' <summary>
    ''' Reset to False when /autoendreboot is missing, which is why SetAutoReboot has to run after
    ''' this method.
    ''' </summary>
    Private Sub SetAutoEndReboot()

        Try
            If Command().IndexOf("/autoendreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isAutoEndReboot = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "AutoEndReboot=" & _isAutoEndReboot & System.Environment.NewLine
            Else
                _isAutoEndReboot = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetAutoEndReboot")
        End Try
    End Sub

    ''' <summary>
    ''' /autoreboot also sets AutoEndReboot and the shared PIsAutoReboot flag; the text
    ''' "/autoreboot" does not occur inside "/autoendreboot" or "/autobetweenreboot", so those
    ''' switches do not trigger it.
    ''' </summary>
    Private Sub SetAutoReboot()
        Try
            If Command().IndexOf("/autoreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isAutoReboot = True
                _isAutoEndReboot = True
                StaticClasses.PublicVariable.PIsAutoReboot = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "AutoReboot=" & _isAutoReboot & System.Environment.NewLine
            Else
                _isAutoReboot = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetAutoEndReboot")
        End Try
    End Sub

    ''' <summary>
    ''' Called last in Read and depends on no earlier result; the flag is reset to False when the
    ''' switch is absent.
    ''' </summary>
    Private Sub SetAutoBetweenReboot()
        Try
            If Command().IndexOf("/autobetweenreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isAutoBetweenReboot = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "AutoBetweenReboot=" & _isAutoBetweenReboot & System.Environment.NewLine
            Else
                _isAutoBetweenReboot = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetAutoEndReboot")
        End Try
    End Sub

    ''' <summary>
    ''' Every segment containing "autosystemtest" with an "=" overwrites the value, so the last one
    ''' wins; the text is trimmed but any quotes are kept because CutQuotes is not applied.
    ''' </summary>
    Private Sub SetAutoSystemTest()
        Try
            Dim index As Integer
            ' Splitting text that begins with "/" yields an empty first segment, which the
            ' IsNullOrEmpty test skips.
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("autosystemtest", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _autoSystemTest = Value.Substring(index + 1).Trim()
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "AutoSystemTest=" & _autoSystemTest & System.Environment.NewLine
                    End If
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetAutoSystemTest")
        End Try
    End Sub

    ''' <summary>
    ''' Skipped entirely in reboot mode, whether that comes from TestSetRebootMode or the
    ''' /RebootMode switch, so BundlePath stays empty then. The switch is checked here directly
    ''' because SetRebootMode has not run yet at this point in Read.
    ''' </summary>
    Private Sub SetBundlePath()
        Try
            If Not (TestSetRebootMode OrElse Command().IndexOf("/RebootMode", StringComparison.OrdinalIgnoreCase) <> -1) Then

                Dim index As Integer
                For Each Value As String In Command().Split("/"c)
                    If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("bundlepath", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)

                        If index <> -1 Then
                            ' The value is trimmed, unquoted and passed through
                            ' FileDisk.NormalizePath; e.g. `bundlepath="C:\Pkg A" ` yields C:\Pkg
                            ' A before normalising. A later bundlepath segment overwrites an
                            ' earlier one.
                            _bundlePath = SystemClass.FileDisk.NormalizePath(CutQuotes(Value.Substring(index + 1).Trim()))
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "BundlePath=" & _bundlePath & System.Environment.NewLine

                        End If

                    End If

                Next
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetBundlePath")
        End Try
    End Sub

    ''' <summary>
    ''' Only the first segment containing "checkclient=" counts. Finding it turns on both
    ''' CheckClient and invisible mode, and both stay on even when the file name is rejected
    ''' afterwards.
    ''' </summary>
    Private Sub SetCheckClient()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("checkclient=", StringComparison.OrdinalIgnoreCase) <> -1 Then '-CheckClient=C:\temp\Checkclient.ini
                    _isCheckClient = True
                    _isInvisibleMode = True
                    _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "CheckClient=" & _isCheckClient & System.Environment.NewLine

                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        ' CutQuotes trims before unquoting, so no separate Trim is needed here.
                        _checkClientFileName = CutQuotes(Value.Substring(index + 1))
                    Else
                        _checkClientFileName = "CheckClient.ini" 'Standardfile
                    End If

                    ' Only names ending in "ini" are kept: C:\temp\a.ini stays, while
                    ' C:\temp\a.txt becomes empty and CheckClient remains True.
                    If Not _checkClientFileName.EndsWith("ini", StringComparison.OrdinalIgnoreCase) Then
                        _checkClientFileName = String.Empty
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "CheckClientFileName has not correct file format. Only ini files are allowed." & System.Environment.NewLine
                    Else
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "CheckClientFileName=" & _checkClientFileName & System.Environment.NewLine
                    End If

                    Exit For
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetCheckClient")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag only when the switch is present and never resets it.
    ''' </summary>
    Private Sub SetCheckVersion8Digits()
        'Deprecated: Only for the Backward Compatibility reason for the old package. See CheckClient
        Try
            If Command().IndexOf("/checkversion8digits", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isCheckVersion8Digits = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "CheckVersion8Digits=" & _isCheckVersion8Digits & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetCheckVersion8Digits")
        End Try
    End Sub

    ''' <summary>
    ''' The path after "=" must name an existing file; otherwise ClientFile is emptied and
    ''' CancelRahmensetup is set, the only place in this class that sets that flag. Every matching
    ''' segment is processed, so a later valid one fills ClientFile again but does not clear an
    ''' earlier cancel.
    ''' </summary>
    Private Sub SetClientFile()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("clientfile", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _clientFile = CutQuotes(Value.Substring(index + 1).Trim())
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "ClientFile=" & _clientFile & System.Environment.NewLine
                        'The source client file must exist, otherwise the setup is canceled
                        If Not IO.File.Exists(_clientFile) Then
                            _clientFile = String.Empty
                            _isCancelRahmensetup = True
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "ClientFile don't exist!" & System.Environment.NewLine

                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetCheckClientIniFile")
        End Try
    End Sub

    ''' <summary>
    ''' Either /showconfig or /configmode turns config mode on; the flag is never reset here.
    ''' </summary>
    Private Sub SetConfigMode()
        Try
            If Command().IndexOf("/showconfig", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Command().IndexOf("/configmode", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isConfigMode = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "ConfigMode=" & _isConfigMode & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetConfigMode")
        End Try
    End Sub

    ''' <summary>
    ''' The last matching segment wins; the value is trimmed and unquoted but, unlike BundlePath,
    ''' not normalised, and whether the folder exists is not checked.
    ''' </summary>
    Private Sub SetCopyAllParametersTo()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("copyallparametersto", StringComparison.OrdinalIgnoreCase) <> -1 Then '-CopyAllParametersTo=C:\temp\
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _copyAllParametersTo = CutQuotes(Value.Substring(index + 1).Trim())
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "CopyAllParametersTo=" & _copyAllParametersTo & System.Environment.NewLine
                    End If
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetCopyAllParametersTo")
        End Try
    End Sub

    ''' <summary>
    ''' Fills VirtualInstIniFileName from any segment containing "virtualinstinifilename"; the value
    ''' is trimmed but its quotes are kept, and the last match wins.
    ''' </summary>
    Private Sub SetDebugIniFileName()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("virtualinstinifilename", StringComparison.OrdinalIgnoreCase) <> -1 Then '-virtualinstinifilename=DEBUG.INI'
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _virtualInstIniFileName = Value.Substring(index + 1).Trim()
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "VirtualInstIniFileName=" & _virtualInstIniFileName & System.Environment.NewLine
                    End If
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetDebugIniFileName")
        End Try
    End Sub

    ''' <summary>
    ''' Reset to False when /firstinstall is absent.
    ''' </summary>
    Private Sub SetFirstInstall()
        Try
            If Command().IndexOf("/firstinstall", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isFirstInstall = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "FirstInstall=" & _isFirstInstall & System.Environment.NewLine
            Else
                _isFirstInstall = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetFirstInstall")
        End Try
    End Sub

    ''' <summary>
    ''' /invisiblemode or /unvisible turns the mode on; it is never turned off here, and
    ''' SetCheckClient can also turn it on later in Read.
    ''' </summary>
    Private Sub SetInvisibleMode()
        Try
            '/invisiblemode = true
            'enabled actually also by CheckClient: Please use CheckClient and let other project use /invisible if wanted
            If Command().IndexOf("/invisiblemode", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Command().IndexOf("/unvisible", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isInvisibleMode = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "InvisibleMode=" & _isInvisibleMode & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetInvisibleMode")
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the flag; CheckIsSetupLanguage rejects "logcheckboxstatus", so this switch is
    ''' never read as a language.
    ''' </summary>
    Private Sub SetLogCheckBoxStatus()
        Try
            If Command().IndexOf("/logcheckboxstatus", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isLogCheckBoxStatus = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "LogCheckBoxStatus=" & _isLogCheckBoxStatus & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetLogCheckBoxStatus")
        End Try
    End Sub

    ''' <summary>
    ''' Reset to False when the switch is absent; the search is case-insensitive, so the mixed case
    ''' of "/NoBackground" does not matter.
    ''' </summary>
    Private Sub SetNoBackground()
        Try
            If Command().IndexOf("/NoBackground", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isNoBackground = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "NoBackground=" & _isNoBackground & System.Environment.NewLine
            Else
                _isNoBackground = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetNoBackground")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the flag into the shared PIsNoOsCheck; neither is reset when the switch is absent.
    ''' </summary>
    Private Sub SetNoOsCheck()
        Try
            If Command().IndexOf("/nooscheck", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isNoOsCheck = True
                StaticClasses.PublicVariable.PIsNoOsCheck = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "NoOSCheck=" & _isNoOsCheck & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetNoOSCheck")
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the flag when /nopendingfile appears and never clears it.
    ''' </summary>
    Private Sub SetNoPendingFile()
        Try
            If Command().IndexOf("/nopendingfile", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isNoPendingFile = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "NoPendingFile=" & _isNoPendingFile & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetNoPendingFile")
        End Try
    End Sub

    ''' <summary>
    ''' Has no field of its own: the result lives only in the shared PIsNoRebootEnd, which is set to
    ''' False whenever the switch is missing.
    ''' </summary>
    Private Sub SetNoRebootEnd()
        Try
            If Command().IndexOf("/norebootend", StringComparison.OrdinalIgnoreCase) <> -1 Then
                StaticClasses.PublicVariable.PIsNoRebootEnd = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "NoRebootEnd=" & StaticClasses.PublicVariable.PIsNoRebootEnd & System.Environment.NewLine
            Else
                StaticClasses.PublicVariable.PIsNoRebootEnd = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetNoRebootEnd")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a framed error block to LogMessages from the VB Err object, which the calling Catch
    ''' block has just filled, plus the label passed in. Any failure while formatting is swallowed
    ''' so that logging an error does not raise a new one.
    ''' </summary>
    Private Sub SetLogErrorMsg(ByRef functionName As String)
        Try
            Dim errorNumber As String = Err().Number
            Dim errorSource As String = Err().Source
            Dim errorDescription As String = Err().Description

            _logMessages = _logMessages & " " & System.Environment.NewLine
            _logMessages = _logMessages & StaticClasses.PublicConst.ListRsNeededConstNames(StaticClasses.PublicConst.RsNeededConstNames.MessageStart) & System.Environment.NewLine
            _logMessages = _logMessages & "Number     : " & errorNumber & System.Environment.NewLine
            _logMessages = _logMessages & "Source     : " & errorSource & System.Environment.NewLine
            _logMessages = _logMessages & "Description: " & errorDescription & System.Environment.NewLine
            _logMessages = _logMessages & "Object     : " & "CommandLine" & System.Environment.NewLine
            _logMessages = _logMessages & "Function   : " & functionName & System.Environment.NewLine
            _logMessages = _logMessages & StaticClasses.PublicConst.ListRsNeededConstNames(StaticClasses.PublicConst.RsNeededConstNames.MessageEnd) & System.Environment.NewLine
            _logMessages = _logMessages & " " & System.Environment.NewLine

        Catch ex As Exception
            'nothing to do
        End Try
    End Sub

    Private Sub SetOnlyUpdate()
        Try
            If Command().IndexOf("/onlyupdate", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isOnlyUpdate = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "OnlyUpdate=" & _isOnlyUpdate & System.Environment.NewLine

                ' OnlyUpdate includes SilentMode 
                _isSilentMode = _isOnlyUpdate ' for the LogArchive 
                ' /onlyupdate marks the run as unattended in shared state; RaAutoFullPath is not
                ' set on this path even though silent mode is now on.
                StaticClasses.PublicVariable.PIsUnattendedInstallation = True
            Else
                _isOnlyUpdate = False       'Exittyp bei Unattended Installation berücksichtigen (SystemClass REG)
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetUnderSMCControl")
        End Try
    End Sub

    ''' <summary>
    ''' Only the first segment containing "parenthwnd=" is used; a value such as 123 becomes 123,
    ''' while text CInt rejects throws, so the catch logs an error, ParentHwnd stays 0 and no
    ''' ParentHwnd line is written.
    ''' </summary>
    Private Sub SetParentHwnd()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("parenthwnd=", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _parentHwnd = CInt(Value.Substring(index + 1).Trim())
                    End If
                    _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "ParentHwnd=" & _parentHwnd & System.Environment.NewLine
                    Exit For
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetParentHwnd")
        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as SetParentHwnd: the first "rebootdelay=" segment wins, e.g. /rebootdelay=10
    ''' gives 10, and a value CInt rejects leaves the default 5 with an error block in the log.
    ''' </summary>
    Private Sub SetRebootDelay()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("rebootdelay=", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _rebootDelay = CInt(Value.Substring(index + 1).Trim())
                    End If
                    _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "RebootDelay=" & _rebootDelay & System.Environment.NewLine
                    Exit For
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetRebootDelay")
        End Try
    End Sub

    ''' <summary>
    ''' Only turns the mode on, never off; TestSetRebootMode gives the same result as the switch.
    ''' </summary>
    Private Sub SetRebootMode()
        Try
            If (TestSetRebootMode OrElse Command().IndexOf("/RebootMode", StringComparison.OrdinalIgnoreCase) <> -1) Then
                _isRebootMode = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "RebootMode=" & _isRebootMode & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetReboot")
        End Try
    End Sub

    ''' <summary>
    ''' Two forms: /recordmode=path sets RecordPath, copies it to the shared PRecordFilePath and
    ''' creates the folder if missing; a bare /recordmode or /record sets only the flag. Whichever
    ''' form applies, record mode then overrides the silent mode chosen earlier by SetSilentMode.
    ''' </summary>
    Private Sub SetRecordMode()
        Try
            Dim index As Integer
            ' The "=" form is tested first because the bare /record test below would also match
            ' "/recordmode=...".
            If Command().IndexOf("/recordmode=", StringComparison.OrdinalIgnoreCase) <> -1 Then
                For Each Value As String In Command().Split("/"c)
                    If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("recordmode", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                        If index <> -1 Then
                            _recordPath = SystemClass.FileDisk.NormalizePath(CutQuotes(Value.Substring(index + 1).Trim()))
                            _isRecordMode = True
                            StaticClasses.PublicVariable.PRecordFilePath = _recordPath
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "RecordMode=" & _isRecordMode & System.Environment.NewLine
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "RecordPath=" & _recordPath & System.Environment.NewLine
                            ' A failure to create the folder is caught here, so record mode stays
                            ' on with the path set and only an error block is logged.
                            If Not IO.Directory.Exists(_recordPath) Then
                                Try
                                    IO.Directory.CreateDirectory(_recordPath)
                                Catch ex As Exception
                                    SetLogErrorMsg("SetRecordMode")
                                End Try
                            End If
                        End If
                    End If
                Next
            Else
                ' Any text starting with "/record" matches, so a bare /recordmode and, for
                ' example, /recording both turn record mode on.
                If Command().IndexOf("/recordmode", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Command().IndexOf("/record", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    _isRecordMode = True
                    _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "RecordMode=" & _isRecordMode & System.Environment.NewLine
                End If
            End If


            ' Record mode and silent mode exclude each other at this point in Read; this notice
            ' goes straight to PrintLog instead of LogMessages.
            If _isRecordMode Then
                ' Attention 
                _isSilentMode = False
                _raAutoFullPath = String.Empty
                StaticClasses.CommonFunction.PrintLog("reset silentmode because of record mode")
            End If

        Catch ex As Exception
            SetLogErrorMsg("SetRecordMode")
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the flag when /seconfillonlyrepository appears.
    ''' </summary>
    Private Sub SetSeconFillOnlyRepository()
        Try
            If Command().IndexOf("/seconfillonlyrepository", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isSeconFillOnlyRepository = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SeconFillOnlyRepository=" & _isSeconFillOnlyRepository & System.Environment.NewLine
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetSeconFillOnlyRepository")
        End Try
    End Sub

    ''' <summary>
    ''' Reset to False when /setcontinueafterreboot is absent.
    ''' </summary>
    Private Sub SetSetContinueAfterReboot()
        Try
            If Command().IndexOf("/setcontinueafterreboot", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isSetContinueAfterReboot = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SetContinueAfterReboot=" & _isSetContinueAfterReboot & System.Environment.NewLine
            Else
                _isSetContinueAfterReboot = False
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetSetContinueAfterReboot")
        End Try
    End Sub

    ''' <summary>
    ''' Stores only the raw text after "=" of any segment containing "setuplanguage", trimmed and
    ''' unvalidated, with the last match winning; the five-character language segments are handled
    ''' by SetSetupLanguage2, not here.
    ''' </summary>
    Private Sub SetSetupLanguage()
        ' ChangeLangCode ODER ChangeLangId sind ganz
        ' normale Parameter, die bei der Startphase im Start zur Anwendung kommen, wenn SetIpVariables aufgerufen wird
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("setuplanguage", StringComparison.OrdinalIgnoreCase) <> -1 Then 'Ohne Fehlerprüfung - Vorab erleidigt durch IpVariable Check(?) oder SetIpVariable
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _setupLanguage = Value.Substring(index + 1).Trim()
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SetupLanguage=" & _setupLanguage & System.Environment.NewLine
                    End If
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetSetupLanguage")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the full path of the setups ini only in reboot mode, so SetRebootMode must have run
    ''' first; otherwise SetupsIniPath stays empty.
    ''' </summary>
    Private Sub SetSetupsIniPath()
        Try
            If RebootMode Then
                Dim index As Integer
                For Each Value As String In Command().Split("/"c)
                    If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("SetupsIniPath", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                        If index <> -1 Then
                            'wird der ganze Pfad weitergegeben (also mit ini am Ende)
                            _setupsIniPath = CutQuotes(Value.Substring(index + 1).Trim())
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SetupsIniPath=" & _setupsIniPath & System.Environment.NewLine
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetSetupsIniPath")
        End Try
    End Sub

    ''' <summary>
    ''' A Ra_Auto.ini under PHomePath wins over any switch: silent mode is then on and the switches
    ''' are not read. Otherwise a segment containing "silent" supplies the path after "=", with
    ''' placeholders resolved, or, without "=", a Ra_Auto.ini under PWindowsDir; the last such
    ''' segment wins.
    ''' </summary>
    Private Sub SetSilentMode()
        Try
            If IO.File.Exists(StaticClasses.PublicVariable.PHomePath & "Ra_Auto.ini") Then
                _isSilentMode = True
                _raAutoFullPath = StaticClasses.PublicVariable.PHomePath & "Ra_Auto.ini"
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SilentMode=" & _isSilentMode & System.Environment.NewLine
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SilentModeRaAutoPath=" & _raAutoFullPath & System.Environment.NewLine
            Else
                Dim index As Integer
                Dim commandStart As String() = Command().Split(Chr(47)) '/
                For Each Value As String In commandStart
                    ' The "silent" test already matches "silentmode", so either spelling is
                    ' accepted.
                    If Not String.IsNullOrEmpty(Value) AndAlso (Value.IndexOf("silent", StringComparison.OrdinalIgnoreCase) <> -1 OrElse Value.IndexOf("silentmode", StringComparison.OrdinalIgnoreCase) <> -1) Then
                        index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                        If index <> -1 Then
                            _raAutoFullPath = CutQuotes(Value.Substring(index + 1).Trim())
                            _raAutoFullPath = StaticClasses.PublicInstances.PPlaceholder.CheckForPlaceholder(_raAutoFullPath, True)

                        Else
                            _raAutoFullPath = StaticClasses.PublicVariable.PWindowsDir & "Ra_Auto.ini"
                        End If
                    End If
                Next
                ' Silent mode needs a path containing "Ra_Auto.ini" and an existing file; e.g.
                ' /silent=C:\x\other.ini leaves it off and logs that the name is missing, while
                ' the path itself is still kept in RaAutoFullPath.
                If String.IsNullOrEmpty(_raAutoFullPath) Then
                    _isSilentMode = False
                Else
                    _isSilentMode = False
                    If _raAutoFullPath.IndexOf("Ra_Auto.ini", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        If IO.File.Exists(_raAutoFullPath) Then
                            _isSilentMode = True
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SilentMode=" & _isSilentMode & System.Environment.NewLine
                            _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SilentModeRaAutoPath=" & _raAutoFullPath & System.Environment.NewLine
                        End If
                    Else
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SilentMode=" & _isSilentMode & System.Environment.NewLine
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "SilentModeRaAutoPath=" & _raAutoFullPath & System.Environment.NewLine
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "The Filename 'Ra_Auto.ini' doesn't exist in the Silentpath Parameter" & System.Environment.NewLine
                    End If
                End If
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetSilentMode")

        End Try
    End Sub

    ''' <summary>
    ''' Reset to False when /undersmccontrol is absent.
    ''' </summary>
    Private Sub SetUnderSmcControl()
        Try
            If Command().IndexOf("/undersmccontrol", StringComparison.OrdinalIgnoreCase) <> -1 Then
                _isUnderSmcControl = True
                _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "UnderSMCControl=" & _isUnderSmcControl & System.Environment.NewLine
            Else
                _isUnderSmcControl = False        'Exittyp bei Unattended Installation berücksichtigen (SystemClass REG)
            End If
        Catch ex As Exception
            SetLogErrorMsg("SetUnderSMCControl")
        End Try
    End Sub

    ''' <summary>
    ''' The last segment containing "windowscaption" wins; the caption keeps inner spaces and any
    ''' quotes, and it cannot contain "/" because of the split.
    ''' </summary>
    Private Sub SetWindowsCaption()
        Try
            Dim index As Integer
            For Each Value As String In Command().Split("/"c)
                If Not String.IsNullOrEmpty(Value) AndAlso Value.IndexOf("windowscaption", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    index = Value.IndexOf("=", StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        _windowsCaption = Value.Substring(index + 1).Trim()
                        _logMessages = _logMessages & Now.ToString("HH:mm:ss") & ": " & "WindowsCaption=" & _windowsCaption & System.Environment.NewLine
                    End If
                End If
            Next
        Catch ex As Exception
            SetLogErrorMsg("SetWindowsCaption")
        End Try
    End Sub

End Class
End Namespace
