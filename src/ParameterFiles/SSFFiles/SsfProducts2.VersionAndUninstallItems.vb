' Holds the per-product parameters read from an SSF parameter file: term logic, uninstall data,
' version settings, and the ISsfFile members that callers query to decide checkbox state. Most
' ISsfFile properties pass straight through to backing fields or to other members of the partial
' class. DoGrayChkBox and DoGrayChkBoxSel instead invert the selectability flags of
' ActualVersionItem.ActualVersionActionItem. The nested serializable classes model the file
' location, registry-based version detection, version actions and uninstall entries.
' VersionActionItem parses its own action string as soon as ActionString is assigned, so its
' ActionType must already be set, which its only constructor ensures.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces

Namespace ParameterFiles.SSFFiles

    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements ISsfFiles

        Partial Public Class SsfProductParams
            Inherits SsfBaseParams
            Implements IOsTerm, ISsfFile

            Private _TermLogic As SectionTermLogic
            Private _Uninstall As SectionUninstall
            Private _VersionSettings As SectionVersionSetting
            Private _DependenceTypeOther As String
            ''' <summary>
            ''' Checkbox state reported through ISsfFile. It is held separately from
            ''' DependenceTypeOtherTrue, which ignores stored values.
            ''' </summary>
            Private _DependenceTypeOtherTrueCheckBox As RsEnums.CheckBoxStatus
            ''' <summary>
            ''' Stays Nothing until a caller assigns it, because no initializer or constructor here
            ''' creates it.
            ''' </summary>
            Private _ListSubjectToAppProductCode As ArrayString
            Private _LockedCheckboxApp As String
            ''' <summary>
            ''' Plain counter exposed through ISsfFile. Nothing in this class increments it, so its
            ''' value is whatever callers last stored.
            ''' </summary>
            Private _SharedCount As Integer

            Public Property TermLogic As SectionTermLogic
                Get
                    Return _TermLogic
                End Get
                Set(value As SectionTermLogic)
                    _TermLogic = value
                End Set
            End Property

            Public Property Uninstall As SectionUninstall
                Get
                    Return _Uninstall
                End Get
                Set(value As SectionUninstall)
                    _Uninstall = value
                End Set
            End Property

            Public Property VersionSettings As SectionVersionSetting
                Get
                    Return _VersionSettings
                End Get
                Set(value As SectionVersionSetting)
                    _VersionSettings = value
                End Set
            End Property

            Public Property DependenceTypeOther As String Implements ISsfFile.DependenceTypeOther
                Get
                    Return _DependenceTypeOther
                End Get
                Set(value As String)
                    _DependenceTypeOther = value
                End Set
            End Property

            ''' <summary>
            ''' The getter returns True whatever was assigned, and the empty setter discards its
            ''' value, so writes through ISsfFile have no effect for this product.
            ''' </summary>
            Public Property DependenceTypeOtherTrue As Boolean Implements ISsfFile.DependenceTypeOtherTrue
                Get
                    Return True
                End Get
                Set(value As Boolean)
                End Set
            End Property

            Public Property DependenceTypeOtherTrueCheckBox As RsEnums.CheckBoxStatus Implements ISsfFile.DependenceTypeOtherTrueCheckBox
                Get
                    Return _DependenceTypeOtherTrueCheckBox
                End Get
                Set(value As RsEnums.CheckBoxStatus)
                    _DependenceTypeOtherTrueCheckBox = value
                End Set
            End Property

            ''' <summary>
            ''' Actual Grey Version Settings Checkboxen
            ''' </summary>
            Public Property DoGrayChkBox As Boolean Implements ISsfFile.DoGrayChkBox
                Get
                    ' Grey means "cannot be selected", so the flag is inverted: CommandSelectAble
                    ' False reads as True here. Access goes through ActualVersionItem and its
                    ' ActualVersionActionItem, so both must be assigned first or a
                    ' NullReferenceException follows.
                    Return Not ActualVersionItem.ActualVersionActionItem.CommandSelectAble
                End Get
                Set(value As Boolean)
                    ' Stores the inverse, so writing True sets CommandSelectAble to False. That
                    ' setter also logs if the flag was already False.
                    ActualVersionItem.ActualVersionActionItem.CommandSelectAble = Not value
                End Set
            End Property

            Public Property DoGrayChkBoxSel As Boolean Implements ISsfFile.DoGrayChkBoxSel
                Get
                    ' Same inversion for the deselect side, backed by CommandDeselectAble, whose
                    ' setter does not log.
                    Return Not ActualVersionItem.ActualVersionActionItem.CommandDeselectAble
                End Get
                Set(value As Boolean)
                    ActualVersionItem.ActualVersionActionItem.CommandDeselectAble = Not value
                End Set
            End Property

            Public ReadOnly Property InstallTyp As Integer Implements ISsfFile.InstallTyp
                Get
                    ' Converts the dialog's install type to its underlying integer for the
                    ' interface.
                    Return CInt(DialogSettings.InstallType)
                End Get
            End Property

            ''' <summary>
            ''' Kurzes Kürzel wie zB PCS7Essentials
            ''' </summary>
            Public ReadOnly Property SSFCode As String Implements ISsfFile.SSFCode
                Get
                    Return Unit.SsfCode
                End Get
            End Property

            Public ReadOnly Property ListSetupDependencies() As List(Of DependenciesItem) Implements ISsfFile.ListSetupDependencies
                Get
                    ' Returns the shared ListDependencies instance itself, so callers that modify
                    ' the returned list change the product's dependencies.
                    Return ListDependencies
                End Get
            End Property

            Public Property ListSubjectToAppProductCode As ArrayString Implements ISsfFile.ListSubjectToAppProductCode
                Get
                    Return _ListSubjectToAppProductCode
                End Get
                Set(value As ArrayString)
                    _ListSubjectToAppProductCode = value
                End Set
            End Property

            ''' <summary>
            ''' variable für die Software (zur Zeit within) welche beim ausgrauen anderer Pakete angezeigt wird.
            ''' </summary>
            Public Property LockedCheckboxApp As String Implements ISsfFile.LockedCheckboxApp
                Get
                    Return _LockedCheckboxApp
                End Get
                Set(value As String)
                    _LockedCheckboxApp = value
                End Set
            End Property

            Public Property SharedCount As Integer Implements ISsfFile.SharedCount
                Get
                    Return _SharedCount
                End Get
                Set(value As Integer)
                    _SharedCount = value
                End Set
            End Property

            <Serializable()>
            Public Class SectionSSFFileSettings
                ''' <summary>
                ''' Starts empty rather than Nothing, so reading FileFullPath before any assignment
                ''' yields an empty string.
                ''' </summary>
                Private _fileFullPath As String = String.Empty

                Public Sub New()
                    ' Gives FilePath the same empty starting value, so both properties agree until
                    ' FileFullPath is assigned.
                    FilePath = String.Empty
                End Sub

                Public Property FileFullPath() As String
                    Get
                        Return _fileFullPath
                    End Get
                    Set(value As String)
                        _fileFullPath = value
                        ' Keeps FilePath in step with the full path, e.g. Setup\Product.ssf gives
                        ' Setup. Assigning FilePath directly does not touch FileFullPath, so the
                        ' two only agree when FileFullPath was set last.
                        FilePath = Path.GetDirectoryName(value)
                    End Set
                End Property
                Public Property FilePath() As String
            End Class

            ''' <summary>
            ''' class to save the value and versionAction
            ''' </summary>
            <Serializable()>
            Public Class VersionItem
                'wert aus der registry
                Public Property CheckPackageResult As String = String.Empty
                '<Productcode>;<UpgradeCode>;
                ''' <summary> first installation of this package</summary>
                Public Property FirstInstAction As VersionActionItem
                'default action If not found version from registry 
                '<VersionAction><productcode><version><commands to ignore package and version>
                ''' <summary> Default action if no version is  </summary>
                Public Property DefaultAction As VersionActionItem
                'version actions found if action can not be destinguished with use of registry value
                '<version action> zB. keine neue Installation für Servicepack, 
                Public Property ListVersionAction As New Dictionary(Of Integer, VersionActionItem)
                'Selected Version Action
                Public Property ActualVersionActionItem As VersionActionItem
            End Class

            '''' <summary>
            '''' gesetzte Commands in <see cref="commands"/> für <see cref="actionString"/> action
            '''' </summary>
            <Serializable()>
            Public Class VersionActionItem

                ''' <summary>
                ''' Chooses the layout SetProperties expects. FirstInstall and DefaultAction strings
                ''' hold codes and optional commands; VersionAction strings hold a version, then
                ''' codes, then optional commands.
                ''' </summary>
                Enum ActionTypes
                    FirstInstall = 0
                    VersionAction 'installation append action 
                    DefaultAction 'installation not found value or version is lower as value
                End Enum

                ''' <summary>
                ''' Matched by their ToString names, case-insensitively, anywhere inside the command
                ''' part of the action string.
                ''' </summary>
                Enum Commands
                    PackageSelect
                    PackageDeselect
                    NotSelectAble
                    NotDeselectAble
                End Enum

                ''' <summary>
                ''' Must be set before ActionString, because the ActionString setter parses at once
                ''' using this value. Changing it afterwards does not reparse.
                ''' </summary>
                Public Property ActionType As ActionTypes
                Public Property ActionString As String
                    Get
                        Return _actionString
                    End Get
                    Set(value As String)
                        _actionString = value
                        ' Parsing runs on every assignment and appends to ListSSFCodes without
                        ' clearing it. Assigning twice therefore accumulates codes, and flags
                        ' cleared by an earlier string stay cleared.
                        SetProperties()
                    End Set
                End Property
                Public Property Version As String
                ''' <summary>
                ''' Created up front so the AddRange calls in SetProperties always have a list to
                ''' fill.
                ''' </summary>
                Public Property ListSSFCodes As New List(Of String)
                ''' <summary>
                ''' True by default. A PackageDeselect command clears it, and a PackageSelect
                ''' command in the same string sets it back.
                ''' </summary>
                Public Property CommandPackageSelect As Boolean = True
                Private Property _commandSelectAble As Boolean = True

                Public Property CommandSelectAble As Boolean
                    Get
                        Return _commandSelectAble
                    End Get
                    Set(value As Boolean)
                        ' Checks the old value before it is replaced. The log call runs whenever
                        ' the flag is already False, whatever the new value is.
                        If Not _commandSelectAble Then
                            CommonFunction.PrintLog("", True)
                        End If
                        _commandSelectAble = value
                    End Set
                End Property

                ''' <summary>
                ''' True by default. Only a NotDeselectAble command in the action string clears it.
                ''' </summary>
                Public Property CommandDeselectAble As Boolean = True

                Private _actionString As String = String.Empty


                ''' <summary>
                ''' Splits _actionString on "]-[" into parts and each code part on ",", dropping
                ''' empty pieces. It fills ListSSFCodes and Version, then lowers the command flags
                ''' for each command name found in the last part.
                ''' </summary>
                Public Sub SetProperties()
                    Try
                        'parse  only, if actionstring is set and length > 0
                        If Not String.IsNullOrEmpty(_actionString) Then
                            Select Case ActionType
                                Case ActionTypes.FirstInstall, ActionTypes.DefaultAction
                                    ' Example: "A,B]-[NotDeselectAble" yields the parts "A,B" and
                                    ' "NotDeselectAble", so codes A and B are added and
                                    ' CommandDeselectAble becomes False.
                                    Dim val() As String = _actionString.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
                                    ' One part means codes only, and every flag keeps its default.
                                    ' Three or more parts match neither branch, so nothing at all
                                    ' is added.
                                    If val.Length = 1 Then
                                        'no commands found, include all ssfcodes
                                        ListSSFCodes.AddRange(val(0).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries))
                                    ElseIf val.Length = 2 Then
                                        Dim temp() As String = val(0).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                                        ListSSFCodes.AddRange(temp)
                                        ' Substring search is safe between the names here:
                                        ' "NotDeselectAble" does not contain "NotSelectAble", and
                                        ' "PackageDeselect" does not contain "PackageSelect". Each
                                        ' check therefore fires only for its own command.
                                        If val(1).IndexOf(Commands.NotDeselectAble.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandDeselectAble = False
                                        End If
                                        If val(1).IndexOf(Commands.NotSelectAble.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandSelectAble = False
                                        End If
                                        If val(1).IndexOf(Commands.PackageDeselect.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandPackageSelect = False
                                        End If
                                        ' Checked after PackageDeselect, so when both appear
                                        ' PackageSelect wins and the flag ends True.
                                        If val(1).IndexOf(Commands.PackageSelect.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandPackageSelect = True
                                        End If
                                    End If
                                ' Covers VersionAction, the only remaining enum value. Example:
                                ' "2.1]-[A,B]-[NotSelectAble" sets Version to "2.1", adds A and B,
                                ' and clears CommandSelectAble through its logging setter.
                                Case Else
                                    ' VersionAction
                                    Dim val() As String = _actionString.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
                                    ' Two parts mean version and codes with no commands. A single
                                    ' part has no separate version, so this branch and the next
                                    ' both skip it and nothing is parsed.
                                    If val.Length = 2 Then
                                        Version = val(0)
                                        ListSSFCodes.AddRange(val(1).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries))
                                    ElseIf val.Length = 3 Then
                                        'commands found
                                        Version = val(0)
                                        ListSSFCodes.AddRange(val(1).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries))
                                        If val(2).IndexOf(Commands.NotDeselectAble.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandDeselectAble = False
                                        End If
                                        If val(2).IndexOf(Commands.NotSelectAble.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandSelectAble = False
                                        End If
                                        If val(2).IndexOf(Commands.PackageDeselect.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandPackageSelect = False
                                        End If
                                        If val(2).IndexOf(Commands.PackageSelect.ToString, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                                            CommandPackageSelect = True 'Default
                                        End If
                                    End If
                            End Select

                        End If

                    Catch ex As Exception
                        ' Any exception is logged and swallowed. Codes and flags set before the
                        ' failure remain on the item.
                        CommonFunction.PrintLogError(ex, "")
                    End Try
                End Sub

                ''' <summary>
                ''' The only constructor, so ActionType is always fixed before ActionString can
                ''' trigger parsing.
                ''' </summary>
                Public Sub New(type As ActionTypes)
                    ActionType = type
                End Sub
            End Class


            <Serializable()>
            Public Class SectionVersionSetting
                ''' <summary>
                ''' Gives every setting a defined value. Strings start empty and most flags start
                ''' False.
                ''' </summary>
                Public Sub New()
                    ' Hotfix is the default reaction when an installation already exists and a new
                    ' one is requested.
                    ActionExistNewInst = ActionExistNewInstValues.Hotfix
                    AlwaysInstall = False
                    ChkInstWithPackageAndVersion = String.Empty
                    ChkPackageReg = String.Empty
                    ChkPackageRegResult = String.Empty
                    ' Products are selected for upgrade unless the settings turn this off.
                    SelectForUpgrade = True
                    ShowDowngradeAbleText = False
                    Release = String.Empty
                    UpdateChkNotDeselectAble = False
                    ' Starts with an empty lookup. ActualVersionRegItem is not set here and stays
                    ' Nothing until chosen.
                    ListVersionReg = New Dictionary(Of Integer, VersionRegItem)
                    LogProductVersion = False
                End Sub

                Public Property ActionExistNewInst As ActionExistNewInstValues
                Public Property AlwaysInstall() As Boolean
                Public Property ChkInstWithPackageAndVersion As String
                Public Property ChkPackageReg As String
                Public Property ChkPackageRegResult As String
                Public Property SelectForUpgrade As Boolean
                Public Property ShowDowngradeAbleText As Boolean
                Public Property Release As String
                Public Property UpdateChkNotDeselectAble As Boolean 'if false no upgrad is possible
                Public Property ListVersionReg As Dictionary(Of Integer, VersionRegItem)
                Public Property ActualVersionRegItem As VersionRegItem
                Public Property LogProductVersion As Boolean

            End Class


            <Serializable()>
            Public Class VersionRegItem
                ''' <summary>
                ''' Initializes every string empty and both flags False, so the registry data holds
                ''' no Nothing values before it is filled.
                ''' </summary>
                Public Sub New()
                    VersionRegString = String.Empty
                    RegKeyWithValueName = String.Empty
                    RegKeyPath = String.Empty
                    Cut = False
                    Is64Bit = False
                    RegKeyValue = String.Empty
                End Sub

                Public Property VersionRegString As String
                Public Property RegKeyWithValueName As String
                Public Property RegKeyPath As String
                Public Property Cut As Boolean
                Public Property Is64Bit As Boolean
                Public Property RegKeyValue As String
            End Class

            <Serializable()>
            Public Class MsiExecCallItem
                Public Property MsiExecCall As String
                Public Property MsiExecCallTerm As String
                ''' <summary>
                ''' Both the call and its term start as empty strings rather than Nothing.
                ''' </summary>
                Public Sub New()
                    MsiExecCall = String.Empty
                    MsiExecCallTerm = String.Empty
                End Sub
            End Class

            <Serializable()>
            Public Class UninstallNameItem
                Public Property UninstallName As String
                Public Property UninstallNameTerm As String
                Public Property ProductCode As String
                Public Property Commandline As String
                Public Property Flag As String
                Public Sub New()
                    UninstallName = String.Empty
                    UninstallNameTerm = String.Empty
                    ProductCode = String.Empty
                    Commandline = String.Empty
                    Flag = String.Empty
                    ' IgnoreCommandline defaults to True, unlike every other flag in these
                    ' classes. Its declaration sits after the constructor, but it is still set
                    ' here.
                    IgnoreCommandline = True
                End Sub

                Public Property IgnoreCommandline As Boolean
            End Class

            <Serializable()>
            Public Class SectionUninstallUpgradecodes
                ''' <summary>
                ''' Both values start empty, so an entry without an extra parameter still holds a
                ''' usable string.
                ''' </summary>
                Public Sub New()
                    UpgradeCode = String.Empty
                    AddParameter = String.Empty
                End Sub

                Public Property UpgradeCode As String
                Public Property AddParameter As String
            End Class
        End Class
    End Class
End Namespace
