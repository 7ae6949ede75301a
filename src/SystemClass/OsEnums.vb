' Groups the enumerations used to describe an operating system: its architecture, its product
' line, a broad edition kind and its SKU number. The class holds no code or state, only these
' nested types, so any meaning comes from code that casts to them or compares against them. Each
' enum uses Integer as its underlying type, and none is marked Flags.
Namespace SystemClass
    Friend NotInheritable Class OsEnums

#Region "Public Attributes"

        ''' <summary>
        ''' The members carry implicit values X86 = 0, X64 = 1 and NotDefined = 2, so an unset
        ''' variable of this type reads as X86, not NotDefined.
        ''' </summary>
        Enum OsArchitectur
            X86
            X64
            NotDefined
        End Enum

        Enum OsSystem
            ''' <summary>
            ''' Unknown = 0 is the default of an unset variable, and the named values run without
            ''' gaps from 10 to 28. Casting any other integer, for example 5, gives a value with no
            ''' name, and ToString then returns only the digits.
            ''' </summary>
            Unknown = 0
            WinVista = 10
            WinVistaX64 = 11
            WinServer2008 = 12
            WinServer2008X64 = 13
            WinServer2003X64 = 14
            WinServer2003R2X64 = 15
            Win7 = 16
            Win7X64 = 17
            WinServer2008R2 = 18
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
        End Enum

        Enum OsCharacter
            ''' <summary>
            ''' Embedded holds 0, so an unset variable reads as Embedded.
            ''' </summary>
            Embedded = 0
            Professional = 1
            Home = 2
            NEdition = 3
            X64 = 4
        End Enum

        Enum OsSku
            ''' <summary>
            ''' The values are set explicitly and leave gaps; for example, 27 and 29 through 35 have
            ''' no member, so converting a number read at run time can give an unnamed value.
            ''' </summary>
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

#End Region

    End Class
End Namespace
