' Integer-backed enums that name a Windows generation, an edition and a processor architecture.
' They hold no logic, so other code fills, stores and compares them. OsCharacter sits in a region
' marked obsolete and is kept only for backward compatibility.
Namespace SystemClasses
''' <summary>
''' The class has no members of its own. It only groups the nested enums, which callers reach as
''' OsEnums.OsSystem and so on.
''' </summary>
Public NotInheritable Class OsEnums

#Region "Obsolete OS-enums for possible backward compatibility"

    ''' <summary>
    '''Obsolete May bee removed once we throw out xp. 
    ''' </summary>
    Public Enum OsCharacter As Integer
        ''' <summary>
        ''' Values are implicit, so Embedded is 0 and X64 is 4; inserting or reordering members
        ''' would change the numbers already stored or compared.
        ''' </summary>
        Embedded
        Professional
        Home
        NEdition
        X64
    End Enum
#End Region

    'Windows OS system idents, taken from https://msdn.microsoft.com/en-us/library/windows/desktop/ms724358(v=vs.85).aspx
    Public Enum OsSystem As Integer
        'VER_NT_WORKSTATION; NT_Server returns getOsSystem as Unknown
        Unknown = 0
        ''' <summary>
        ''' Values are explicit and not contiguous. Each 32-bit member has its X64 twin one above
        ''' it: Win7 is 16 and Win7X64 is 17, and Win10 is 26 and Win10X64 is 27.
        ''' </summary>
        WinServer2008 = 12
        WinServer2008X64 = 13
        Win7 = 16
        Win7X64 = 17
        WinServer2008R2X64 = 19
        Win8 = 20
        Win8X64 = 21
        Win2012X64 = 22
        Win81 = 23
        Win81X64 = 24
        Win2012R2X64 = 25
        Win10 = 26
        Win10X64 = 27
        Win2016 = 28
        Win2019 = 29
        Win11 = 30
        Win2022 = 31
    End Enum

    ''' <summary>
    ''' Gaps such as 27 or 29 to 35 have no name. Casting one of those integers still gives an
    ''' OsSku, and its ToString is just the number.
    ''' </summary>
    Public Enum OsSku As Integer
        Undefined = 0
        UltimateEdition = 1
        HomeBasicEdition = 2
        HomeBasicPremiumEdition = 3
        EnterpriseEdition = 4
        HomeBasicNEdition = 5
        BusinessEdition = 6
        StandardServerEdition = 7
        DatacenterServerEdition = 8
        SmallBusinessServerEdition = 9
        EnterpriseServerEdition = 10
        StarterEdition = 11
        DatacenterServerCoreEdition = 12
        StandardServerCoreEdition = 13
        EnterpriseServerCoreEdition = 14
        EnterpriseServerEditionforItaniumBasedSystems = 15
        BusinessNEdition = 16
        WebServerEdition = 17
        ClusterServerEdition = 18
        HomeServerEdition = 19
        StorageExpressServerEdition = 20
        StorageStandardServerEdition = 21
        StorageWorkgroupServerEdition = 22
        StorageEnterpriseServerEdition = 23
        ServerForSmallBusinessEdition = 24
        SmallBusinessServerPremiumEdition = 25
        HomePremiumEditionN = 26
        UltimateEditionN = 28
        StandardServerEditionWithoutHyperVFull = 36
        ServerEnterpriseWithoutHyperVFullInstallation = 38
        StandardServerEditionWithoutHyperVCore = 40
        ServerEnterpriseWithoutHyperVCoreInstallation = 41
        HyperVServer = 42
        StarterEditionN = 47
        Professional = 48
        ProfessionalN = 49
        SkuEmbedded = 65
        StarterEditionE = 66
        HomeBasicEditionE = 67
        HomeBasicPremiumEditionE = 68
        ProfessionalE = 69
        EnterpriseEditionE = 70
        UltimateEditionE = 71
        ServerStandardEvaluationInstallation = 79
        ServerDatacenterEvaluationInstallation = 80
    End Enum

    ''' <summary>
    ''' Members are implicit from 0. An unassigned OsArchitectur field therefore reads as X86, not
    ''' NotDefined.
    ''' </summary>
    Public Enum OsArchitectur As Integer
        X86
        X64
        NotDefined
    End Enum
End Class
End Namespace
