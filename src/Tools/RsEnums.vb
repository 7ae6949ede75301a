Option Strict Off
Namespace Tools
    ''' <summary>
    ''' Holds enumerations nested in a non-inheritable class, so they are referenced as RsEnums
    ''' followed by the enum name.
    ''' </summary>
    Public NotInheritable Class RsEnums
        ''' <summary>
        ''' The numbering does not follow declaration order: GreyUnchecked is 3 and GreyChecked is
        ''' 4. Code that compares raw values must use these numbers, not member positions.
        ''' </summary>
        Public Enum CheckBoxStatus
            Unchecked = 1
            [Checked] = 2
            GreyChecked = 4
            GreyUnchecked = 3
        End Enum

        ''' <summary>
        ''' Each non-zero member is a distinct power of two, so members can be OR-combined into one
        ''' integer and tested with And, although the enum has no Flags attribute. Noicon (0) means
        ''' no bit is set.
        ''' </summary>
        Public Enum CheckBoxIcons
            Noicon = 0
            Check = 1
            Uncheck = 2
            Graycheck = 4
            Grayuncheck = 8
            Folder = 16
            Installed = 32
            Ug = 64
            Excl = 128
            Sp = 256
            Old = 512
            Drive = 1024
            Ok = 2048
            Run = 4096
            Point = 8192
            ErrorIcon = 16384
        End Enum

        Public Enum DependencyType
            Force = 0
            Dependend = 1
            Dependend2 = 2
            DependendForce = 3
            DependendForce2 = 4
            DependendForce3 = 5
            Other = 6
            Recommend = 7
            SetReset = 8
            Toggle = 9
            ToggleAlways = 10
            ToggleForce = 11
            ToggleUpdate = 12
            UncheckGrey = 13
            DependendUncheck = 14
        End Enum

        Public Enum DependencyAdditionalType
            None = 0
            EitherOrNotInst = 1
            NoActionInst = 2
            Require = 3
        End Enum

        ''' <summary>
        ''' The numbering matches System.IO.DriveType value for value, with Remote, CdRom and
        ''' RamDisk standing where that enum has Network, CDRom and Ram.
        ''' </summary>
        Public Enum DriveType
            Unknown = 0
            NoRootDir = 1
            Removable = 2
            Fixed = 3
            Remote = 4
            CdRom = 5
            RamDisk = 6
        End Enum

        Public Enum LanguageReturnTypes
            Character = 0
            LongDescription = 1
            CodePage = 2
            Iso639 = 3
            CodePageNew = 4
        End Enum

        ''' <summary>
        ''' None (-1) lies outside the 0 to 8 range that the languages occupy.
        ''' </summary>
        Public Enum LanguageAvailableId
            None = -1
            German = 0
            English = 1
            French = 2
            Spanish = 3
            Italian = 4
            Japanese = 5
            Chinese = 6
            Korean = 7
            Taiwanese = 8
        End Enum

        ''' <summary>
        ''' All uses -1, outside the 0 to 2 range of the single modes.
        ''' </summary>
        Public Enum InstallType
            All = -1
            OnlyInst = 0
            OnlyUpdate = 1
            OnlyUninstall = 2
        End Enum

        Public Enum CompareOperator
            [Equal] = 0
            EqualBigger = 1
            EqualSmaller = 2
            Bigger = 3
            Smaller = 4
        End Enum

        Public Enum SsfPreselect
            None = 0
            Recommend = 1
            Force = 2
        End Enum

        ''' <summary>
        ''' None is -1, apart from the 0 to 2 range of the three handling modes.
        ''' </summary>
        Public Enum LicenseManagerHandling
            None = -1
            OnlyRS = 0
            RSAndProduct = 1
            OnlyProduct = 2
        End Enum
    End Class
End Namespace
