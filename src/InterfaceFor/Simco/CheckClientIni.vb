' Holds the values of a client ini in fields and lists, and forwards every change to a shared
' IniFile whose path comes from FullPath. ReadIniFile fills the object in a fixed order: the
' GENERAL values, the OS values pushed into the shared OS description, then the indexed PRODUCTS,
' INSTALLEDPRODUCTS and TARGETDRIVES lists. Each setter updates its field or list first, then
' writes the matching key. Because the section is state on the one IniFile instance, every reader
' and writer sets SectionName before its Get or Put calls. Failures are logged and turned into
' empty strings or False rather than thrown.
Option Explicit On

Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses

Namespace InterfaceFor.Simco
    ''' <summary>
    '''     Read and write options of the client ini.
    ''' </summary>
    Public NotInheritable Class CheckClientIni

        #Region "const declaration"

        ''' <summary>
        ''' Section names; every read and write selects one of these on _iniFile before touching a
        ''' key.
        ''' </summary>
        Private Const SectionGeneral As String = "GENERAL"
        Private Const SectionProducts As String = "PRODUCTS"
        Private Const SectionInstalledProducts As String = "INSTALLEDPRODUCTS"
        Private Const SectionOs As String = "OS"
        Private Const SectionTargetdrives As String = "TARGETDRIVES"

        'Section GENERAL
        Private Const MGeneralBundle As String = "Bundle"
        ''' <summary>
        ''' Key names; the PRODUCTS, INSTALLEDPRODUCTS and TARGETDRIVES keys get a zero-based index
        ''' appended, for example "Drive0", "Drive1".
        ''' </summary>
        Private Const MGeneralComputername As String = "ComputerName"
        Private Const MGeneralUsername As String = "UserName"
        Private Const MGeneralCompanyname As String = "CompanyName"
        Private Const MGeneralVersion As String = "Version"
        Private Const MGeneralTermcheck As String = "TermCheck"
        Private Const MGeneralTermmessage As String = "TermMessage"
        Private Const MGeneralProductLanguage As String = "ProductLanguage"
        'Section PRODUCTS
        Private Const MProductTermmessage As String = "TermMessage"
        'Section INSTALLEDPRODUCTS
        Private Const MInstalledproductVersion As String = "Version"
        'Section TARGETDRIVES
        Private Const MDrive As String = "Drive"

        'Section OS
        Private Const MOsIs64Bitos As String = "Is64BitOS"
        ''' <summary>
        ''' OS keys written by WriteOsSection and read back by SetOs, so both sides must keep using
        ''' the same names.
        ''' </summary>
        Private Const MOsName As String = "Name"
        Private Const MOsMajorversion As String = "MajorVersion"
        Private Const MOsMinorversion As String = "MinorVersion"
        Private Const MOsCsdversion As String = "CSDVersion"
        Private Const MOsSuitemask As String = "SuiteMask"
        Private Const MOsProducttype As String = "ProductType"
        Private Const MOsServicepackmajor As String = "ServicePackMajor"
        Private Const MOsServicepackminor As String = "ServicePackMinor"
        Private Const MOsSkuid As String = "SKUID"
        Private Const MOsId As String = "ID"
        Private Const MOsCharacterid As String = "CharacterID"
        Private Const MOsArchitecturid As String = "ArchitecturID"
        Private Const MOsIsmui As String = "IsMUI"

#End Region

#Region "declaration"

        ''' <summary>
        ''' Must be set through FullPath before any read or write, because only that setter passes
        ''' the path on to _iniFile.
        ''' </summary>
        Private _fullPath As String = String.Empty 'Full path of client ini file.
        'General
        Private _generalBundle As String = String.Empty
        Private _generalVersion As String = String.Empty
        Private _generalCompanyName As String = String.Empty
        Private _generalUserName As String = String.Empty
        Private _generalComputerName As String = String.Empty
        ''' <summary>
        ''' Filled by ReadGeneralSection with a default of True when the TermCheck key is absent.
        ''' </summary>
        Private _isGeneralTermCheck As Boolean = False
        Private _generalTermMessage As String = String.Empty
        Private _generalProductLanguage As String = String.Empty
        ''' <summary>
        ''' Single ini accessor shared by all members; its SectionName persists between calls, so
        ''' each member selects its own section first.
        ''' </summary>
        Private _iniFile As New IniFile
        ''' <summary>
        ''' Entries have the form "productCode;value", which is what the InstalledProducts lookup
        ''' searches for.
        ''' </summary>
        Private _listInstalledProducts As New ArrayString
        Private _listProductTermMessage As New ArrayString
        ''' <summary>
        ''' Position in this list matches the appended number of the "Drive" key written for the
        ''' entry.
        ''' </summary>
        Private _listTargetDrives As New ArrayString

#End Region

#Region "Properties"

        ''' <summary>
        ''' Full ini file path.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property FullPath() As String
            Get
                Return _fullPath
            End Get
            Set(ByVal value As String)
                _fullPath = value
                ' Forwarded so that later reads and writes on _iniFile use this file.
                _iniFile.FullPath = _fullPath
            End Set
        End Property

        ''' <summary>
        '''     Username from Target PC. For setup user and company name.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralUserName() As String
            Get
                Return _generalUserName
            End Get
            Set(ByVal value As String)
                Try
                    _generalUserName = value
                    ' The section is selected on every write because another member may have left
                    ' _iniFile pointing at a different section.
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralUsername, _generalUserName)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     Companyname from Target PC. For setup user and company name.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralCompanyName() As String
            Get
                Return _generalCompanyName
            End Get
            Set(ByVal value As String)
                Try
                    _generalCompanyName = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralCompanyname, _generalCompanyName)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     GeneralProductLanguage
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralProductLanguage() As String
            Get
                Return _generalProductLanguage
            End Get
            Set(ByVal value As String)
                Try
                    _generalProductLanguage = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralProductLanguage, _generalProductLanguage)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property


        ''' <summary>
        '''     Bundle 
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralBundle() As String
            Get
                Return _generalBundle
            End Get
            Set(ByVal value As String)
                Try
                    _generalBundle = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralBundle, _generalBundle)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     Computername from Target PC.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralComputerName() As String
            Get
                Return _generalComputerName
            End Get
            Set(ByVal value As String)
                Try
                    _generalComputerName = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralComputername, _generalComputerName)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     Bundle version.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>

        Public Property GeneralVersion() As String
            Get
                Return _generalVersion
            End Get
            Set(ByVal value As String)
                Try
                    _generalVersion = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralVersion, _generalVersion)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     If it is true, confirm term dialog will open. False no term check.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralTermCheck() As Boolean
            Get
                Return _isGeneralTermCheck
            End Get
            Set(ByVal value As Boolean)
                Try
                    _isGeneralTermCheck = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutBoolean(MGeneralTermcheck, _isGeneralTermCheck)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     General term check message.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property GeneralTermMessage() As String
            Get
                Return _generalTermMessage
            End Get
            Set(ByVal value As String)
                Try
                    _generalTermMessage = value
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralTermmessage, _generalTermMessage)
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property


        ''' <summary>
        '''     Return a complete product description. For example:
        '''     {D9101SE85B13D46BC4F9AC4BE0A33FBB3} -> procert 10.
        ''' </summary>
        ''' <param name="productCode"></param>
        ''' <value></value>
        ''' <remarks></remarks>
        Default Public Property InstalledProducts(ByVal productCode As String) As String
            Get
                Dim indexCheck As Integer = 0
                Try
                    ' The search text ends in ";" so the lookup targets the code part of a stored
                    ' "code;value" entry; the whole entry, code included, is returned.
                    indexCheck = _listInstalledProducts.FindInString(productCode & ";")
                    If indexCheck <> -1 Then
                        Return _listInstalledProducts.Item(indexCheck)
                    Else
                        Return String.Empty
                    End If
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    ' The key is written only when AddWithExistTest returns True, so repeating a
                    ' value that is already stored writes nothing.
                    If _listInstalledProducts.AddWithExistTest(productCode & ";" & value) Then
                        _iniFile.SectionName = SectionInstalledProducts
                        ' Count - 1 is the position of the entry just added; with two entries
                        ' already stored, the third is written as "Version2", continuing the
                        ' sequence ReadInstalledProducts walks.
                        _iniFile.PutString(MInstalledproductVersion & CStr(_listInstalledProducts.Count - 1), productCode & ";" & value)
                    End If
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     Write a active target drive.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public WriteOnly Property TargetDrive() As String
            Set(ByVal value As String)
                Try
                    ' Same add-then-write pattern as InstalledProducts, without the code prefix;
                    ' for example, a first new drive becomes key "Drive0".
                    If _listTargetDrives.AddWithExistTest(value) Then
                        _iniFile.SectionName = SectionTargetdrives
                        _iniFile.PutString(MDrive & CStr(_listTargetDrives.Count - 1), value)
                    End If
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        '''     Write a term message for specific product. 
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public WriteOnly Property ProductTermMessage() As String
            Set(ByVal value As String)
                Try
                    ' Values are stored as given; GetProductTermMessage later searches them by
                    ' "productCode;", so callers need to pass text in that form for lookups to
                    ' work.
                    If _listProductTermMessage.AddWithExistTest(value) Then
                        _iniFile.SectionName = SectionProducts
                        _iniFile.PutString(MProductTermmessage & CStr(_listProductTermMessage.Count - 1), value)
                    End If
                Catch ex As Exception
                    StaticClasses.CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

#End Region

#Region "read methods"

        ''' <summary>
        '''     Return target drive from client ini.
        ''' </summary>
        ''' <param name="index">Index of entry in list.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetTargetDrive(ByVal index As Integer) As String
            Try
                ' An empty list or an index past the last entry gives String.Empty; any exception
                ' from the lookup is logged and also gives String.Empty.
                If _listTargetDrives.Count > 0 AndAlso index <= _listTargetDrives.Count - 1 Then
                    Return _listTargetDrives.Item(index)
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     Return specific product term message. For specific operation.
        ''' </summary>
        ''' <param name="productCode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetProductTermMessage(ByVal productCode As String) As String
            Dim indexCheck As Integer = 0
            Try
                ' Returns the first matching entry in full, so for a stored "code;text" the caller
                ' receives "code;text", not only the text.
                indexCheck = _listProductTermMessage.FindInString(productCode & ";")
                If indexCheck <> -1 Then
                    Return _listProductTermMessage.Item(indexCheck)
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        '''     Setup the OS information. 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub WriteOsSection()
            Try
                ' Serializes the current OS description into the OS section; SetOs is the reverse
                ' step that loads these keys back into the same shared object.
                _iniFile.SectionName = SectionOs
                _iniFile.PutBoolean(MOsIs64Bitos, PublicInstances.POsExtensions.Is64BitOs)
                _iniFile.PutString(MOsName, PublicInstances.POsExtensions.OsName)
                _iniFile.PutString(MOsMajorversion, PublicInstances.POsExtensions.OsMajorVersion)
                _iniFile.PutString(MOsMinorversion, PublicInstances.POsExtensions.OsMinorVersion)
                _iniFile.PutString(MOsCsdversion, PublicInstances.POsExtensions.OsCsdVersion)
                _iniFile.PutString(MOsSuitemask, PublicInstances.POsExtensions.OsSuiteMask)
                ' Product type is written as its numeric byte value; SetOs reads it back as an
                ' Integer and converts it to the enum.
                _iniFile.PutString(MOsProducttype, CType(PublicInstances.POsExtensions.OsProductType, Byte))
                _iniFile.PutString(MOsServicepackmajor, PublicInstances.POsExtensions.ServicePackMajor)
                _iniFile.PutString(MOsServicepackminor, PublicInstances.POsExtensions.ServicePackMinor)
                ' Enum values are written as their numeric Integer values so that SetOs can
                ' convert the strings back with CType.
                _iniFile.PutString(MOsSkuid, CType(PublicInstances.POsExtensions.OsSku, Integer))
                _iniFile.PutString(MOsId, CType(PublicInstances.POsExtensions.OsSystem, Integer))
                _iniFile.PutString(MOsCharacterid, CType(PublicInstances.POsExtensions.OsCharacter, Integer))
                _iniFile.PutString(MOsArchitecturid, CType(PublicInstances.POsExtensions.OsArchitectur, Integer))
                _iniFile.PutString(MOsIsmui, CType(PublicInstances.POsExtensions.OsIsMui, Integer))
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        '''     Read ini file.
        ''' </summary>
        ''' <returns>True.OK, false.Not OK.</returns>
        ''' <remarks></remarks>
        Public Function ReadIniFile() As Boolean
            Try
                ' Steps run in this order and stop at the first failure; effects of earlier steps,
                ' such as OS values already replaced, are not undone.
                If Not ReadGeneralSection() Then
                    Return False
                End If

                ' Runs only after the GENERAL section has been accepted, that is, after a
                ' non-empty Bundle was found.
                If Not SetOs() Then
                    Return False
                End If

                If Not ReadTermSection() Then
                    Return False
                End If

                If Not ReadInstalledProducts() Then
                    Return False
                End If

                If Not ReadTargetDrive() Then
                    Return False
                End If

                ' True only when all five steps succeed; empty list sections still count as
                ' success.
                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Overwrites the shared OS description with the values from the OS section. A missing
        ''' numeric key becomes -1, and a missing product type becomes 1. A non-numeric value throws
        ''' inside CType; it is logged and gives False, leaving the fields assigned before it
        ''' already replaced.
        ''' </summary>
        Public Function SetOs() As Boolean
            Try
                _iniFile.SectionName = SectionOs
                PublicInstances.POsExtensions.Is64BitOs = _iniFile.GetBoolean(MOsIs64Bitos, False)
                PublicInstances.POsExtensions.OsName = _iniFile.GetString(MOsName, String.Empty, False)
                ' The current major version is copied into OsMajorVersionHost before it is
                ' overwritten on the next line, so the running machine's value is kept; swapping
                ' these two lines would lose it.
                PublicInstances.POsExtensions.OsMajorVersionHost = PublicInstances.POsExtensions.OsMajorVersion
                PublicInstances.POsExtensions.OsMajorVersion = CType(_iniFile.GetString(MOsMajorversion, "-1", False), Integer)
                PublicInstances.POsExtensions.OsMinorVersion = CType(_iniFile.GetString(MOsMinorversion, "-1", False), Integer)
                PublicInstances.POsExtensions.OsCsdVersion = _iniFile.GetString(MOsCsdversion, String.Empty, False)
                PublicInstances.POsExtensions.OsSuiteMask = CType(_iniFile.GetString(MOsSuitemask, "-1", False), Integer)
                ' Two conversions are needed: the string first becomes an Integer, then that
                ' Integer becomes the ProductType enum.
                PublicInstances.POsExtensions.OsProductType = CType(CType(_iniFile.GetString(MOsProducttype, "1", False), Integer), ApiNativeFunctions.ProductType)
                PublicInstances.POsExtensions.ServicePackMajor = CType(_iniFile.GetString(MOsServicepackmajor, "-1", False), Integer)
                PublicInstances.POsExtensions.ServicePackMinor = CType(_iniFile.GetString(MOsServicepackminor, "-1", False), Integer)
                PublicInstances.POsExtensions.OsSku = CType(_iniFile.GetString(MOsSkuid, "-1", False), OsEnums.OsSku)
                PublicInstances.POsExtensions.OsSystem = CType(_iniFile.GetString(MOsId, "-1", False), OsEnums.OsSystem)
                PublicInstances.POsExtensions.OsCharacter = CType(_iniFile.GetString(MOsCharacterid, "-1", False), OsEnums.OsCharacter)
                PublicInstances.POsExtensions.OsArchitectur = CType(_iniFile.GetString(MOsArchitecturid, "-1", False), OsEnums.OsArchitectur)
                PublicInstances.POsExtensions.OsIsMui = _iniFile.GetBoolean(MOsIsmui, False)

                ' Logged only when every OS field converted without an exception.
                CommonFunction.PrintLog("SetOS=True", True)

                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Read general section from client ini.
        ''' </summary>
        ''' <returns>True.OK, false.not OK.</returns>
        ''' <remarks></remarks>
        Private Function ReadGeneralSection() As Boolean
            Try
                ' Missing keys leave the fields as empty strings, except TermCheck, which defaults
                ' to True.
                _iniFile.SectionName = SectionGeneral
                _generalBundle = _iniFile.GetString(MGeneralBundle, String.Empty, False)
                _generalVersion = _iniFile.GetString(MGeneralVersion, String.Empty, False)
                _isGeneralTermCheck = _iniFile.GetBoolean(MGeneralTermcheck, True)
                _generalTermMessage = _iniFile.GetString(MGeneralTermmessage, String.Empty, False)
                _generalComputerName = _iniFile.GetString(MGeneralComputername, String.Empty, False)
                _generalUserName = _iniFile.GetString(MGeneralUsername, String.Empty, False)
                _generalCompanyName = _iniFile.GetString(MGeneralCompanyname, String.Empty, False)
                ' A non-empty Bundle is the only check that decides whether the file is accepted;
                ' with an empty Bundle the other fields are still filled, but ReadIniFile stops.
                If Not String.IsNullOrEmpty(_generalBundle) Then
                    Return True
                Else
                    CommonFunction.PrintLog("Wrong ClientIni File!", True)
                    Return False
                End If

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Read term message for all products.
        ''' </summary>
        ''' <returns>True.OK, false.not OK.</returns>
        ''' <remarks></remarks>
        Private Function ReadTermSection() As Boolean
            Dim indexVersion As Integer = 0
            Dim versionTmp As String = String.Empty
            Try
                ' Keys are read as TermMessage0, TermMessage1 and so on until the first missing or
                ' empty one; for example, with TermMessage0, TermMessage1 and TermMessage3
                ' present, only the first two are loaded.
                _iniFile.SectionName = SectionProducts
                While True
                    versionTmp = _iniFile.GetString(MProductTermmessage & CStr(indexVersion), String.Empty, False)
                    If Not String.IsNullOrEmpty(versionTmp) Then
                        ' The index advances even when AddWithExistTest skips a duplicate, so the
                        ' loop walks the key numbers and not the list size.
                        _listProductTermMessage.AddWithExistTest(versionTmp)
                        indexVersion += 1
                    Else
                        Exit While
                    End If
                End While

                ' A section with no entries still returns True.
                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Read all Installed products.
        ''' </summary>
        ''' <returns>True.OK, false.not OK.</returns>
        ''' <remarks></remarks>
        Private Function ReadInstalledProducts() As Boolean
            Dim indexVersion As Integer = 0
            Dim versionTmp As String = String.Empty
            Try
                ' Uses the same indexed walk as ReadTermSection over Version0, Version1 and so on;
                ' the loop ends at the first gap.
                _iniFile.SectionName = SectionInstalledProducts
                While True
                    versionTmp = _iniFile.GetString(MInstalledproductVersion & CStr(indexVersion), String.Empty, False)
                    If Not String.IsNullOrEmpty(versionTmp) Then
                        ' Entries are expected in "productCode;value" form, the format the
                        ' InstalledProducts setter writes and its getter searches.
                        _listInstalledProducts.AddWithExistTest(versionTmp)
                        indexVersion += 1
                    Else
                        Exit While
                    End If
                End While

                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        '''     Read all target drives.
        ''' </summary>
        ''' <returns>True.OK, false.not OK.</returns>
        ''' <remarks></remarks>
        Private Function ReadTargetDrive() As Boolean
            Dim indexDrive As Integer = 0
            Dim driveTmp As String = String.Empty
            Try
                ' Walks Drive0, Drive1 and so on until the first missing or empty key, matching
                ' the numbering that the TargetDrive setter writes.
                _iniFile.SectionName = SectionTargetdrives
                While True
                    driveTmp = _iniFile.GetString(MDrive & CStr(indexDrive), String.Empty, False)
                    If Not String.IsNullOrEmpty(driveTmp) Then
                        ' A drive listed twice is stored once, but the walk still continues to the
                        ' next key number.
                        _listTargetDrives.AddWithExistTest(driveTmp)
                        indexDrive += 1
                    Else
                        Exit While
                    End If
                End While

                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

#End Region

    End Class

End Namespace
