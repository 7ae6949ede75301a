Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions

#Region "DELEGATE"
        ''' <summary>
        ''' The delegate takes no arguments and returns nothing, so a handler gets no file name or
        ''' position from the call and must find what to read next from state it can reach itself.
        ''' </summary>
        Public Delegate Sub ReadNextFileEventHandler()
#End Region

        Partial Public Class SsfProductParams
            Inherits SsfBaseParams

            ''' <summary>
            ''' Members start at 1, so a field of this type that was never assigned holds 0, which
            ''' matches no named status.
            ''' </summary>
            Public Enum InstallStatus
                ''' <summary>
                ''' The members run 1 to 5 with no gaps and are compared one by one, not as bits, so
                ''' test a status with equality; an integer cast in outside 1 to 5 names no member.
                ''' </summary>
                SameVersion = 1 ' Die gleiche Version ist installiert = kein Update
                NotInstalled = 2 'Es ist kein Produkt vorhanden = Installation wenn kein Update dann installation also Default
                ''' <summary>
                ''' DefaultVersion sits between NotInstalled and Bigger in number only; nothing in
                ''' this enum orders the statuses by meaning, so do not compare them with &lt; or
                ''' &gt;.
                ''' </summary>
                DefaultVersion = 3
                Bigger = 4 'Es ist eine höhere Version installiert = kein Update
                Smaller = 5   'Es ist eine niedrigere Version installiert = Update
            End Enum

            ''' <summary>
            ''' Values can be combined. OnlyInstall Or OnlyUpdate = 3 allows both, and None (0)
            ''' allows neither.
            ''' </summary>
            <Flags()> _
            Public Enum InstallType
                ''' <summary>
                ''' Because None is 0, (x And None) is always 0 and x.HasFlag(InstallType.None) is
                ''' True for every x, so test for None with x = InstallType.None instead.
                ''' </summary>
                None = 0
                ''' <summary>
                ''' OnlyInstall is bit 0 (value 1); a test such as (x And OnlyInstall) &lt;&gt; 0 is
                ''' True for both 1 and 3.
                ''' </summary>
                OnlyInstall = 1
                ''' <summary>
                ''' OnlyUpdate is bit 1 (value 2); with OnlyInstall it gives 3, the largest value
                ''' built from named members.
                ''' </summary>
                OnlyUpdate = 2
            End Enum

            ''' <summary>
            ''' Each member is a separate bit, e.g. Hotfix Or ServicePack = 6. There is no zero
            ''' member, so an unassigned field holds 0, and a bit test against any member is false.
            ''' </summary>
            <Flags()> _
            Public Enum ActionExistNewInstValues
                ''' <summary>
                ''' NotAllow and Allow are separate bits, so nothing in the type stops a value from
                ''' holding both, e.g. NotAllow Or Allow = 17; code that reads the value decides
                ''' which one wins.
                ''' </summary>
                NotAllow = 1
                ''' <summary>
                ''' Test a single bit with And, e.g. for Hotfix Or MinorVersion = 10, (10 And
                ''' Hotfix) = 2 is non-zero, while (10 And ServicePack) = 0.
                ''' </summary>
                Hotfix = 2
                ''' <summary>
                ''' ServicePack is bit 2 (value 4); all five members together give 31.
                ''' </summary>
                ServicePack = 4
                ''' <summary>
                ''' MinorVersion is bit 3 (value 8); each member doubles the one before, so new
                ''' members must keep to powers of two to stay separate bits.
                ''' </summary>
                MinorVersion = 8
                Allow = 16
            End Enum

            ''' <summary>
            ''' None = 0 is both the value SectionUnit sets in its constructor and the value of an
            ''' unassigned field.
            ''' </summary>
            Public Enum ForOSArchitectur
                ''' <summary>
                ''' Not a Flags enum, so a unit holds one architecture at a time; there is no member
                ''' meaning both.
                ''' </summary>
                None = 0
                ''' <summary>
                ''' The leading underscore is needed because a Visual Basic identifier cannot start
                ''' with a digit; the same holds in ComponentOSPlatform.
                ''' </summary>
                _32Bit = 1
                _64Bit = 2
            End Enum

            ''' <summary>
            ''' Not a Flags enum: Wow32 = 3 is its own value, not _32Bit combined with _64Bit. All =
            ''' 0 is also the value of an unassigned field.
            ''' </summary>
            Public Enum ComponentOSPlatform
                ''' <summary>
                ''' ComponentOSPlatform and ForOSArchitectur share the numbers 1 and 2 for 32 and 64
                ''' bit but are distinct types, so moving a value from one to the other needs a
                ''' cast, and casting Wow32 (3) into ForOSArchitectur gives a number with no name
                ''' there.
                ''' </summary>
                All = 0
                _32Bit = 1
                _64Bit = 2
                ''' <summary>
                ''' Wow32 = 3 is a value of its own, so (x And _64Bit) &lt;&gt; 0 is also True for
                ''' Wow32; compare with = to tell the members apart.
                ''' </summary>
                Wow32 = 3
            End Enum


            ''' <summary>
            ''' For standard .NET serialization to accept this class, the base
            ''' SsfBaseLanguageDependent must be serializable too; the field types used here, String
            ''' and List(Of String), are.
            ''' </summary>
            <Serializable()> _
            Public Class SectionLanguageDependent
                Inherits SsfBaseLanguageDependent

                ''' <summary>
                ''' Every string starts as String.Empty and the list as an empty list. Readers can
                ''' therefore use them without checking for Nothing, unless a setter later assigns
                ''' Nothing.
                ''' </summary>
                Sub New()
                    ' Each file field has an Unmodified twin, and both start as the same empty
                    ' string, so code that compares a pair sees them equal until one is assigned.
                    _LicenseFile = String.Empty
                    _LicenseFileUnmodified = String.Empty
                    _ReadMeFile = String.Empty
                    _ReadMeFileUnmodified = String.Empty


                    ' MediaID starts empty like the path fields; no setter here checks or changes
                    ' the text it is given.
                    _MediaID = String.Empty
                    _SetupFile = String.Empty
                    _SetupFileUnmodified = String.Empty
                    _SetupFile64Bit = String.Empty
                    _SetupFile64BitUnmodified = String.Empty
                    _SetupFileParameters = String.Empty
                    _SetupFileParametersUnmodified = String.Empty

                    ' The 64Bit setup file and parameter fields are kept apart from the plain
                    ' ones; nothing in this class copies one into the other, so a 64Bit field
                    ' stays empty when only the plain one is filled.
                    _SetupFileParameters64Bit = String.Empty
                    _SetupFileParameters64BitUnmodified = String.Empty
                    ' Each instance gets its own new list, so adding terms to one section's list
                    ' does not change another section's.
                    _ListSetupFileTerm = New List(Of String)
                    ' TitleDialogInstall starts empty, so a caller that never sets it gets an
                    ' empty string, not Nothing.
                    _TitleDialogInstall = String.Empty
                End Sub

                Private _LicenseFile As String
                Public Property LicenseFile() As String
                    Get
                        Return _LicenseFile
                    End Get
                    Set(value As String)
                        _LicenseFile = value
                    End Set
                End Property

                Private _LicenseFileUnmodified As String
                Public Property LicenseFileUnmodified() As String
                    Get
                        Return _LicenseFileUnmodified
                    End Get
                    Set(value As String)
                        _LicenseFileUnmodified = value
                    End Set
                End Property

                Private _ReadMeFile As String
                Public Property ReadMeFile() As String
                    Get
                        Return _ReadMeFile
                    End Get
                    Set(value As String)
                        _ReadMeFile = value
                    End Set
                End Property

                Private _ReadMeFileUnmodified As String
                Public Property ReadMeFileUnmodified() As String
                    Get
                        Return _ReadMeFileUnmodified
                    End Get
                    Set(value As String)
                        _ReadMeFileUnmodified = value
                    End Set
                End Property

                Private _MediaID As String
                Public Property MediaID() As String
                    Get
                        Return _MediaID
                    End Get
                    Set(value As String)
                        _MediaID = value
                    End Set
                End Property

                Private _SetupFile As String
                Public Property SetupFile() As String
                    Get
                        Return _SetupFile
                    End Get
                    Set(value As String)
                        _SetupFile = value
                    End Set
                End Property

                Private _SetupFileUnmodified As String
                Public Property SetupFileUnmodified() As String
                    Get
                        Return _SetupFileUnmodified
                    End Get
                    Set(value As String)
                        _SetupFileUnmodified = value
                    End Set
                End Property

                Private _SetupFile64Bit As String
                Public Property SetupFile64Bit() As String
                    Get
                        Return _SetupFile64Bit
                    End Get
                    Set(value As String)
                        _SetupFile64Bit = value
                    End Set
                End Property

                Private _SetupFile64BitUnmodified As String
                Public Property SetupFile64BitUnmodified() As String
                    Get
                        Return _SetupFile64BitUnmodified
                    End Get
                    Set(value As String)
                        _SetupFile64BitUnmodified = value
                    End Set
                End Property

                Private _SetupFileParameters As String
                Public Property SetupFileParameters() As String
                    Get
                        Return _SetupFileParameters
                    End Get
                    Set(value As String)
                        _SetupFileParameters = value
                    End Set
                End Property

                Private _SetupFileParametersUnmodified As String
                Public Property SetupFileParametersUnmodified() As String
                    Get
                        Return _SetupFileParametersUnmodified
                    End Get
                    Set(value As String)
                        _SetupFileParametersUnmodified = value
                    End Set
                End Property

                Private _SetupFileParameters64Bit As String
                Public Property SetupFileParameters64Bit() As String
                    Get
                        Return _SetupFileParameters64Bit
                    End Get
                    Set(value As String)
                        _SetupFileParameters64Bit = value
                    End Set
                End Property

                Private _SetupFileParameters64BitUnmodified As String
                Public Property SetupFileParameters64BitUnmodified() As String
                    Get
                        Return _SetupFileParameters64BitUnmodified
                    End Get
                    Set(value As String)
                        _SetupFileParameters64BitUnmodified = value
                    End Set
                End Property

                Private _ListSetupFileTerm As List(Of String)
                Public Property ListSetupFileTerm() As List(Of String)
                    Get
                        ' The getter returns the list itself, not a copy, so callers can add or
                        ' remove terms in place without going through the setter.
                        Return _ListSetupFileTerm
                    End Get
                    Set(value As List(Of String))
                        ' The setter keeps the reference it is given, so the caller and this
                        ' section then share one list, and passing Nothing makes the getter return
                        ' Nothing.
                        _ListSetupFileTerm = value
                    End Set
                End Property

                Private _TitleDialogInstall As String
                Public Property TitleDialogInstall() As String
                    Get
                        Return _TitleDialogInstall
                    End Get
                    Set(value As String)
                        _TitleDialogInstall = value
                    End Set
                End Property
            End Class


            ''' <summary>
            ''' Unlike the other section classes this one has no base class, so all of its state is
            ''' in the fields below; RsEnums.CheckBoxIcons is an enum and does not block
            ''' serialization.
            ''' </summary>
            <Serializable()> _
            Public Class SectionDuringInstall
                ''' <summary>
                ''' Only ChkNetwork and HideWindowInvisibleMode start as True. IconInstall and
                ''' IsTermToInstall are not set here and keep their type defaults, 0 and False.
                ''' </summary>
                Sub New()
                    ' Every Boolean except ChkNetwork and HideWindowInvisibleMode is set to False
                    ' here, which matches the type default but makes the start state explicit.
                    _ChkEnviromentVariableOrder = False
                    ' A caller that never assigns ChkNetwork sees True, so turning the network
                    ' check off needs an explicit False.
                    _ChkNetwork = True
                    _HideWindow = False
                    ' HideWindow and HideWindowInvisibleMode start with opposite values and are
                    ' separate fields; setting one does not change the other.
                    _HideWindowInvisibleMode = True
                    _HideInstallList = False
                    _IgnoreErrorFastSetups = False
                    _InstallationComment = String.Empty
                    _IsCriticalUnit = False
                    ' ReturnError and ReturnOK are kept as plain text and are neither parsed nor
                    ' checked here; both start empty.
                    _ReturnError = String.Empty
                    _ReturnOK = String.Empty
                    _RebootAfterInstall = False
                    ' TermToInstall and IsTermToInstall are independent: setting this text to
                    ' something non-empty does not raise IsTermToInstall.
                    _TermToInstall = String.Empty
                    _ShowDialogWait = False
                End Sub

                Private _ChkEnviromentVariableOrder As Boolean
                Public Property ChkEnviromentVariableOrder() As Boolean
                    Get
                        Return _ChkEnviromentVariableOrder
                    End Get
                    Set(value As Boolean)
                        _ChkEnviromentVariableOrder = value
                    End Set
                End Property

                Private _ChkNetwork As Boolean
                Public Property ChkNetwork() As Boolean
                    Get
                        Return _ChkNetwork
                    End Get
                    Set(value As Boolean)
                        _ChkNetwork = value
                    End Set
                End Property

                Private _HideWindow As Boolean
                Public Property HideWindow() As Boolean
                    Get
                        Return _HideWindow
                    End Get
                    Set(value As Boolean)
                        _HideWindow = value
                    End Set
                End Property

                Private _HideWindowInvisibleMode As Boolean
                Public Property HideWindowInvisibleMode() As Boolean
                    Get
                        Return _HideWindowInvisibleMode
                    End Get
                    Set(value As Boolean)
                        _HideWindowInvisibleMode = value
                    End Set
                End Property

                Private _HideInstallList As Boolean
                Public Property HideInstallList() As Boolean
                    Get
                        Return _HideInstallList
                    End Get
                    Set(value As Boolean)
                        _HideInstallList = value
                    End Set
                End Property

                ''' <summary>
                ''' IconInstall is not set in the constructor, so it holds the enum's zero value
                ''' until assigned.
                ''' </summary>
                Private _IconInstall As RsEnums.CheckBoxIcons
                Public Property IconInstall() As RsEnums.CheckBoxIcons
                    Get
                        Return _IconInstall
                    End Get
                    Set(value As RsEnums.CheckBoxIcons)
                        _IconInstall = value
                    End Set
                End Property

                Private _IgnoreErrorFastSetups As Boolean
                Public Property IgnoreErrorFastSetups() As Boolean
                    Get
                        Return _IgnoreErrorFastSetups
                    End Get
                    Set(value As Boolean)
                        _IgnoreErrorFastSetups = value
                    End Set
                End Property

                Private _InstallationComment As String
                Public Property InstallationComment() As String
                    Get
                        Return _InstallationComment
                    End Get
                    Set(value As String)
                        _InstallationComment = value
                    End Set
                End Property

                Private _IsCriticalUnit As Boolean
                Public Property IsCriticalUnit() As Boolean
                    Get
                        Return _IsCriticalUnit
                    End Get
                    Set(value As Boolean)
                        _IsCriticalUnit = value
                    End Set
                End Property


                Private _ReturnError As String
                Public Property ReturnError() As String
                    Get
                        Return _ReturnError
                    End Get
                    Set(value As String)
                        _ReturnError = value
                    End Set
                End Property

                Private _ReturnOK As String
                Public Property ReturnOK() As String
                    Get
                        Return _ReturnOK
                    End Get
                    Set(value As String)
                        _ReturnOK = value
                    End Set
                End Property

                Private _RebootAfterInstall As Boolean
                Public Property RebootAfterInstall() As Boolean
                    Get
                        Return _RebootAfterInstall
                    End Get
                    Set(value As Boolean)
                        _RebootAfterInstall = value
                    End Set
                End Property

                Private _TermToInstall As String
                Public Property TermToInstall() As String
                    Get
                        Return _TermToInstall
                    End Get
                    Set(value As String)
                        ' The setter stores the text only; keeping IsTermToInstall in step with it
                        ' is up to the caller.
                        _TermToInstall = value
                    End Set
                End Property

                Private _IsTermToInstall As Boolean
                Public Property IsTermToInstall() As Boolean
                    Get
                        Return _IsTermToInstall
                    End Get
                    Set(value As Boolean)
                        _IsTermToInstall = value
                    End Set
                End Property

                Private _ShowDialogWait As Boolean
                Public Property ShowDialogWait() As Boolean
                    Get
                        Return _ShowDialogWait
                    End Get
                    Set(value As Boolean)
                        _ShowDialogWait = value
                    End Set
                End Property

            End Class

            ''' <summary>
            ''' The class is marked Serializable, so its base SsfBaseDialogSettingsParams must also
            ''' be serializable for standard .NET serialization to accept it.
            ''' </summary>
            <Serializable()> _
            Public Class SectionDialogSettings
                Inherits SsfBaseDialogSettingsParams
                Sub New()
                    ' AllowPackageGrayChkBox and ShowDriveSelectionButton are the only fields in
                    ' this class that start as True.
                    _AllowPackageGrayChkBox = True
                    ' InstallType names both this property and the enum type. InstallType.None
                    ' resolves to the enum member, and the assignment goes through the property
                    ' setter. None equals the field's default of 0.
                    InstallType = InstallType.None
                    _ShowDriveSelectionButton = True
                End Sub

                Private _AllowPackageGrayChkBox As Boolean
                Public Property AllowPackageGrayChkBox() As Boolean
                    Get
                        Return _AllowPackageGrayChkBox
                    End Get
                    Set(value As Boolean)
                        _AllowPackageGrayChkBox = value
                    End Set
                End Property

                Private _InstallType As InstallType
                Public Property InstallType() As InstallType
                    Get
                        Return _InstallType
                    End Get
                    Set(value As InstallType)
                        ' The setter accepts any InstallType value without checking it, including
                        ' combinations such as 3 and numbers with bits no member defines.
                        _InstallType = value
                    End Set
                End Property

                Private _ShowDriveSelectionButton As Boolean
                Public Property ShowDriveSelectionButton() As Boolean
                    Get
                        Return _ShowDriveSelectionButton
                    End Get
                    Set(value As Boolean)
                        _ShowDriveSelectionButton = value
                    End Set
                End Property
            End Class

            ''' <summary>
            ''' Standard .NET serialization needs each field's type to be serializable, which is why
            ''' RegDefaultDestPathItem below carries the same attribute.
            ''' </summary>
            <Serializable()> _
            Public Class SectionDefaultPath
                ''' <summary>
                ''' The RegDefaultDestPathItem is created here, so a new section never returns
                ''' Nothing for it until a setter replaces it. Its key starts empty and Is64Bit
                ''' starts False.
                ''' </summary>
                Sub New()
                    ' ChangeExistPath starts False, so it holds False until a caller sets it.
                    _ChangeExistPath = False
                    _DefaultPath = String.Empty
                    _DefaultPathPlaceholder = String.Empty
                    _DestinationDrive = String.Empty
                    _DestinationPath = String.Empty
                    ' Created with the parameterless constructor, so the RegInstallationPath
                    ' setter does not run and the raw path stays Nothing.
                    _RegDefaultDestPathItem = New RegDefaultDestPathItem
                    ' RegDefaultDestPath is plain text kept apart from RegDefaultDestPathItem;
                    ' setting one updates neither the other nor its parsed key.
                    _RegDefaultDestPath = String.Empty
                    ' DefaultPathSuffix starts empty like the other strings here; no code in this
                    ' class joins it to DefaultPath.
                    _DefaultPathSuffix = String.Empty
                End Sub

                Private _ChangeExistPath As Boolean
                Public Property ChangeExistPath() As Boolean
                    Get
                        Return _ChangeExistPath
                    End Get
                    Set(value As Boolean)
                        _ChangeExistPath = value
                    End Set
                End Property

                Private _DefaultPath As String
                Public Property DefaultPath() As String
                    Get
                        Return _DefaultPath
                    End Get
                    Set(value As String)
                        _DefaultPath = value
                    End Set
                End Property


                Private _DefaultPathPlaceholder As String
                Public Property DefaultPathPlaceholder() As String
                    Get
                        Return _DefaultPathPlaceholder
                    End Get
                    Set(value As String)
                        _DefaultPathPlaceholder = value
                    End Set
                End Property

                Private _DestinationDrive As String
                Public Property DestinationDrive() As String
                    Get
                        Return _DestinationDrive
                    End Get
                    Set(value As String)
                        _DestinationDrive = value
                    End Set
                End Property

                Private _DestinationPath As String
                Public Property DestinationPath() As String
                    Get
                        Return _DestinationPath
                    End Get
                    Set(value As String)
                        _DestinationPath = value
                    End Set
                End Property

                Private _RegDefaultDestPathItem As RegDefaultDestPathItem
                Public Property RegDefaultDestPathItem() As RegDefaultDestPathItem
                    Get
                        Return _RegDefaultDestPathItem
                    End Get
                    Set(value As RegDefaultDestPathItem)
                        ' The setter keeps the reference it is given, and passing Nothing undoes
                        ' the constructor's guarantee, so a later
                        ' RegDefaultDestPathItem.RegkeyWithValueName would then throw
                        ' NullReferenceException.
                        _RegDefaultDestPathItem = value
                    End Set
                End Property

                Private _RegDefaultDestPath As String
                Public Property RegDefaultDestPath() As String
                    Get
                        Return _RegDefaultDestPath
                    End Get
                    Set(value As String)
                        ' The setter only stores the text and does not parse it into
                        ' RegDefaultDestPathItem; parsing happens only in that item's
                        ' RegInstallationPath setter.
                        _RegDefaultDestPath = value
                    End Set
                End Property

                Private _DefaultPathSuffix As String
                Public Property DefaultPathSuffix() As String
                    Get
                        Return _DefaultPathSuffix
                    End Get
                    Set(value As String)
                        _DefaultPathSuffix = value
                    End Set
                End Property

            End Class


            ''' <summary>
            ''' Must stay Serializable because SectionDefaultPath, which is Serializable, keeps an
            ''' instance of it in a field.
            ''' </summary>
            <Serializable()> _
            Public Class RegDefaultDestPathItem
                ''' <summary>
                ''' No initializer, so RegInstallationPath returns Nothing until it is assigned,
                ''' while the parsed RegkeyWithValueName starts as an empty string.
                ''' </summary>
                Private _regInstallationPath As String
                Public Property RegInstallationPath() As String
                    Get
                        Return _regInstallationPath
                    End Get
                    Set(value As String)
                        ' The Try block covers the split as well as the assignment, so any
                        ' exception there is logged and the caller's assignment still appears to
                        ' succeed.
                        Try
                            ' The raw text is stored before parsing, so it stays set even when the
                            ' split below fails and the exception is only logged.
                            _regInstallationPath = value
                            ' Nothing or an empty string stores only the raw value.
                            ' RegkeyWithValueName and Is64Bit keep whatever they held before.
                            If Not String.IsNullOrEmpty(_regInstallationPath) Then
                                ' The separator is the three-character text "]-[", and empty
                                ' pieces are dropped. "HKLM\Software\Example\Path]-[64bit" gives
                                ' two terms, the key text and "64bit". "]-[64bit" gives a single
                                ' term "64bit", which is then taken as the key.
                                Dim terms() As String = _regInstallationPath.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
                                ' A single term means no suffix was given. The key is replaced,
                                ' but Is64Bit is left as it was.
                                If terms.Length = 1 Then
                                    ' The term is used as it stands, with no trimming, so "Key
                                    ' ]-[64bit" stores "Key " with its trailing space; a value
                                    ' made only of separators such as "]-[" splits into zero terms
                                    ' and reaches neither branch.
                                    _RegkeyWithValueName = terms(0)
                                ElseIf terms.Length = 2 Then
                                    ' Three or more terms, e.g. "A]-[B]-[64bit", reach neither
                                    ' branch, so the key and Is64Bit keep their earlier values
                                    ' while the raw text is still replaced.
                                    _RegkeyWithValueName = terms(0)
                                    ' ToLowerInvariant makes the suffix match case-insensitive in
                                    ' every culture, so "64Bit" and "64BIT" also count. Any other
                                    ' suffix is ignored, but the first term is still used as the
                                    ' key.
                                    If terms(1).ToLowerInvariant() = "64bit" Then
                                        ' Is64Bit is only ever raised here and never cleared. A
                                        ' later value without the suffix leaves it True.
                                        _Is64Bit = True
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' Errors from the split are logged here instead of being passed to the
                            ' code that assigned the property.
                            PrintLogError(ex, "")
                        End Try
                    End Set
                End Property

                ''' <summary>
                ''' Starting as String.Empty means a new item, or one whose raw path was only
                ''' Nothing or empty, returns "" here instead of Nothing.
                ''' </summary>
                Private _RegkeyWithValueName As String = String.Empty
                Public Property RegkeyWithValueName() As String
                    Get
                        Return _RegkeyWithValueName
                    End Get
                    Set(value As String)
                        ' Setting the key directly skips parsing and leaves the raw
                        ' RegInstallationPath as it was, so the two can then disagree.
                        _RegkeyWithValueName = value
                    End Set
                End Property

                ''' <summary>
                ''' Once parsing has raised this flag, a direct assignment of False through this
                ''' property is the only way in this class to clear it.
                ''' </summary>
                Private _Is64Bit As Boolean = False
                Public Property Is64Bit() As Boolean
                    Get
                        Return _Is64Bit
                    End Get
                    Set(value As Boolean)
                        _Is64Bit = value
                    End Set
                End Property
            End Class

            ''' <summary>
            ''' SectionComponent has no base class; its fields are an enum, Booleans and a String,
            ''' so it can be serialized as it stands.
            ''' </summary>
            <Serializable()> _
            Public Class SectionComponent
                Sub New()
                    ' All is 0, the same as an unassigned field, so this line only makes the start
                    ' value explicit.
                    _OSPlatform = ComponentOSPlatform.All
                    ' HasNoClientUninstall is the one Boolean here that starts True, so a caller
                    ' that never sets it sees True.
                    _HasNoClientUninstall = True
                    _InstallDirect = False
                    ' RegKeyName starts empty; unlike RegDefaultDestPathItem it is a plain string
                    ' with no "]-[" parsing or 64-bit suffix.
                    _RegKeyName = String.Empty
                End Sub

                Private _OSPlatform As ComponentOSPlatform
                Public Property OSPlatform() As ComponentOSPlatform
                    Get
                        Return _OSPlatform
                    End Get
                    Set(value As ComponentOSPlatform)
                        ' The setter accepts any ComponentOSPlatform, including numbers outside 0
                        ' to 3 cast to the type, without checking.
                        _OSPlatform = value
                    End Set
                End Property

                Private _HasNoClientUninstall As Boolean
                Public Property HasNoClientUninstall() As Boolean
                    Get
                        Return _HasNoClientUninstall
                    End Get
                    Set(value As Boolean)
                        _HasNoClientUninstall = value
                    End Set
                End Property

                Private _InstallDirect As Boolean
                Public Property InstallDirect() As Boolean
                    Get
                        Return _InstallDirect
                    End Get
                    Set(value As Boolean)
                        _InstallDirect = value
                    End Set
                End Property

                Private _RegKeyName As String
                Public Property RegKeyName() As String
                    Get
                        Return _RegKeyName
                    End Get
                    Set(value As String)
                        _RegKeyName = value
                    End Set
                End Property
            End Class

            ''' <summary>
            ''' SectionUnit is marked Serializable, so its base SsfBaseUnitParams and the VersionIni
            ''' type it holds must also be serializable for standard .NET serialization to accept
            ''' it.
            ''' </summary>
            <Serializable()> _
            Public Class SectionUnit
                Inherits SsfBaseUnitParams
                ''' <summary>
                ''' VersionIni is created here, so a new unit does not return Nothing for it.
                ''' VersionIniExist is not set and starts False.
                ''' </summary>
                Sub New()
                    ' None is 0, the same as an unassigned field, so the unit stays without an
                    ' architecture until ForOsArchitectur is set.
                    _ForOsArchitectur = ForOSArchitectur.None
                    ' VersionIni names both the property and its type; the assignment target
                    ' resolves to the property, so this goes through its setter, while New
                    ' VersionIni() resolves to the type.
                    VersionIni = New VersionIni()
                    ' Both paths start empty through their setters, so a new unit returns ""
                    ' instead of Nothing for each.
                    VersionIniPath = String.Empty
                    VersionIniFullPath = String.Empty

                End Sub

                Private _ForOsArchitectur As ForOSArchitectur
                Public Property ForOsArchitectur() As ForOSArchitectur
                    Get
                        Return _ForOsArchitectur
                    End Get
                    Set(value As ForOSArchitectur)
                        _ForOsArchitectur = value
                    End Set
                End Property

                Private _VersionIni As VersionIni
                Public Property VersionIni() As VersionIni
                    Get
                        Return _VersionIni
                    End Get
                    Set(value As VersionIni)
                        ' The setter stores the reference as given, so Nothing is accepted and
                        ' undoes the constructor's guarantee of a VersionIni object.
                        _VersionIni = value
                    End Set
                End Property

                Private _VersionIniExist As Boolean
                Public Property VersionIniExist() As Boolean
                    Get
                        ' VersionIniExist is separate from VersionIni: a new unit already holds a
                        ' VersionIni object while this returns False, so a non-Nothing VersionIni
                        ' does not mean it exists.
                        Return _VersionIniExist
                    End Get
                    Set(value As Boolean)
                        _VersionIniExist = value
                    End Set
                End Property

                Private _VersionIniPath As String
                Public Property VersionIniPath() As String
                    Get
                        Return _VersionIniPath
                    End Get
                    Set(value As String)
                        ' VersionIniPath and VersionIniFullPath are independent; setting one does
                        ' not derive or update the other.
                        _VersionIniPath = value
                    End Set
                End Property

                Private _VersionIniFullPath As String
                Public Property VersionIniFullPath() As String
                    Get
                        Return _VersionIniFullPath
                    End Get
                    Set(value As String)
                        _VersionIniFullPath = value
                    End Set
                End Property
            End Class
        End Class

    End Class
End Namespace
