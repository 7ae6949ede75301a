' Keeps a client description INI file and an in-memory copy of its values in step: each setter
' stores a value in a field and then writes it under the matching key, while ReadIniFile fills the
' fields, the three lists and the shared POsExtensions state from the file. All access goes
' through one IniFile instance whose SectionName acts as a shared cursor, so every read or write
' first selects its own section. FullPath must be assigned before any setter, WriteOsSection or
' ReadIniFile, because that assignment is what points the IniFile at a file. List-valued sections
' are stored as numbered keys starting at 0. The add-style properties write them, and loops read
' them back until the first missing number.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.SystemClass

Namespace Simco
    Friend NotInheritable Class CheckClientIni
#Region "Constants"
        ''' <summary>
        ''' Section names group the keys below; each key is looked up inside whichever section was
        ''' selected last on _iniFile.
        ''' </summary>
        Private Const SectionGeneral As String = "GENERAL"
        Private Const SectionProducts As String = "PRODUCTS"
        Private Const SectionInstalledProducts As String = "INSTALLEDPRODUCTS"
        Private Const SectionOs As String = "OS"
        Private Const SectionTargetdrives As String = "TARGETDRIVES"

        Private Const MGeneralBundle As String = "Bundle"
        Private Const MGeneralComputername As String = "ComputerName"
        Private Const MGeneralUsername As String = "UserName"
        Private Const MGeneralCompanyname As String = "CompanyName"
        ''' <summary>
        ''' "Version" is used both as a single GENERAL key and as the prefix of the numbered
        ''' INSTALLEDPRODUCTS keys; the section selected before each call keeps the two apart.
        ''' </summary>
        Private Const MGeneralVersion As String = "Version"
        Private Const MGeneralTermcheck As String = "TermCheck"
        Private Const MGeneralTermmessage As String = "TermMessage"
        ''' <summary>
        ''' Same text as MGeneralTermmessage, but used under PRODUCTS as the prefix of TermMessage0,
        ''' TermMessage1, and so on.
        ''' </summary>
        Private Const MProductTermmessage As String = "TermMessage"
        Private Const MInstalledproductVersion As String = "Version"
        Private Const MDrive As String = "Drive"

        ''' <summary>
        ''' WriteOsSection writes and SetOs reads this same set of OS keys, so a key added to one
        ''' must be added to the other.
        ''' </summary>
        Private Const MOsIs64Bitos As String = "Is64BitOS"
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


#Region "Private and Public Variables/Fields"

        ''' <summary>
        ''' ReadGeneralSection assigns these fields directly instead of through the properties, so
        ''' reading the file never writes the values back to it.
        ''' </summary>
        Private _fullPath As String = String.Empty
        Private _generalBundle As String = String.Empty
        Private _generalVersion As String = String.Empty
        Private _generalCompanyName As String = String.Empty
        Private _generalUserName As String = String.Empty
        Private _generalComputerName As String = String.Empty
        ''' <summary>
        ''' Starts False here, but ReadGeneralSection uses True when the key is missing from the
        ''' file.
        ''' </summary>
        Private _isGeneralTermCheck As Boolean = False
        Private _generalTermMessage As String = String.Empty

        ''' <summary>
        ''' One IniFile is shared by every member, and nearly every member changes its SectionName.
        ''' No caller can rely on a section still being selected between calls.
        ''' </summary>
        Private _iniFile As New IniFile
        ''' <summary>
        ''' Each list holds the entries of one numbered section, whether read by the Read* loops or
        ''' added through the matching property. The lists are never cleared, so a second
        ''' ReadIniFile adds entries to what is already held.
        ''' </summary>
        Private _listInstalledProducts As New ArrayString
        Private _listProductTermMessage As New ArrayString
        Private _listTargetDrives As New ArrayString

#End Region

#Region "Properties"

        ''' <summary>
        ''' FullPath to the IniFile
        ''' </summary>
        ''' <value>String</value>
        Public Property FullPath() As String
            Set(ByVal value As String)
                _fullPath = value
                ' Handing the path to the IniFile decides where every later PutString and
                ' GetString goes; the property itself reads nothing.
                _iniFile.FullPath = _fullPath
            End Set
            Get
                Return _fullPath
            End Get
        End Property

        ''' <summary>
        ''' User name of the licensee
        ''' </summary>
        ''' <value>String</value>
        Public Property GeneralUserName() As String
            Get
                Return _generalUserName
            End Get
            Set(ByVal value As String)
                ' The field takes the new value before the write, so it keeps that value even when
                ' PutString throws; the error is only logged.
                Try
                    _generalUserName = value
                    ' The section must be selected on every write because other members leave
                    ' _iniFile on their own section. Without this line the key could land under OS
                    ' or TARGETDRIVES.
                    _iniFile.SectionName = SectionGeneral
                    _iniFile.PutString(MGeneralUsername, _generalUserName)
                Catch ex As Exception
                    PrintLogError("CheckClientIni", "GeneralUserName")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Company name from which is to be installed
        ''' </summary>
        ''' <value>String</value>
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
                    PrintLogError("CheckClientIni", "GeneralCompanyName")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Description of the checked hard drive 
        ''' </summary>
        ''' <value>String</value>
        Public Property GeneralBundle() As String
            Get
                Return _generalBundle
            End Get
            Set(ByVal value As String)
                Try
                    _generalBundle = value
                    _iniFile.SectionName = SectionGeneral
                    ' Bundle also marks a valid file: ReadGeneralSection rejects a file whose
                    ' Bundle value is empty.
                    _iniFile.PutString(MGeneralBundle, _generalBundle)
                Catch ex As Exception
                    PrintLogError("CheckClientIni", "GeneralBundle")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Name of the checked computer
        ''' </summary>
        ''' <value>String</value>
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
                    PrintLogError("CheckClientIni", "GeneralComputerName")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' version of the bundle:  Hardware, Simatic, Simops, Combi
        ''' </summary>
        ''' <value>String</value>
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

                    PrintLogError("CheckClientIni", "GeneralVersion")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' If true, the msgboxes after setup will show
        ''' </summary>
        ''' <value>Boolean</value>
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

                    PrintLogError("CheckClientIni", "GeneralTermCheck")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Msg box text
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        ''' Message will be show only if GeneralTermCheck = true
        ''' The product message texts are taken from the setups.ini to which the product code refers
        ''' *General = general message
        ''' </remarks>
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

                    PrintLogError("CheckClientIni", "GeneralTermMessage")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Returns or sets a Version from the scanned filesystem by productcode
        ''' </summary>
        ''' <param name="productCode">ProductCode</param>
        ''' <value>String</value>
        Default Public Property InstalledProducts(ByVal productCode As String) As String
            Get
                ' The getter returns the whole stored entry, not just the version. For example,
                ' code "P1" set to "2.0" comes back as "P1;2.0". It returns an empty string when
                ' nothing is found or an error occurs.
                Dim index As Integer = 0
                Try
                    ' The code is searched for together with the ";" separator that the setter
                    ' puts between code and value.
                    index = _listInstalledProducts.FindInString(productCode & ";")
                    If Not index = -1 Then
                        Return _listInstalledProducts(index)
                    End If
                    Return String.Empty
                Catch ex As Exception
                    PrintLogError("CheckClientIni", "InstalledProducts")
                    Return String.Empty
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    ' The key is written only when AddWithExistTest returns True. Count - 1 is
                    ' then the position of the new entry, so the first entry becomes Version0 and
                    ' the second Version1, matching the keys ReadInstalledProducts looks for.
                    If _listInstalledProducts.AddWithExistTest(productCode & ";" & value) Then
                        _iniFile.SectionName = SectionInstalledProducts
                        _iniFile.PutString(MInstalledproductVersion & CStr(_listInstalledProducts.Count - 1), productCode & ";" & value)
                    End If
                Catch ex As Exception

                    PrintLogError("CheckClientIni", "InstalledProducts")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Add single drives
        ''' </summary>
        ''' <value>String</value>
        Public WriteOnly Property TargetDrive() As String
            Set(ByVal value As String)
                Try
                    ' Same numbering as InstalledProducts: the first added drive is written as
                    ' Drive0, the next as Drive1.
                    If _listTargetDrives.AddWithExistTest(value) Then
                        _iniFile.SectionName = SectionTargetdrives
                        _iniFile.PutString(MDrive & CStr(_listTargetDrives.Count - 1), value)
                    End If
                Catch ex As Exception

                    PrintLogError("CheckClientIni", "TargetDrive")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Add single Producttermmessage
        ''' </summary>
        ''' <value>String</value>
        ''' <remarks>
        ''' Message will be show only when GeneralTermCheck = True
        ''' </remarks>
        Public WriteOnly Property ProductTermMessage() As String
            Set(ByVal value As String)
                Try
                    ' Values are stored exactly as given. GetProductTermMessage finds them by
                    ' searching for the product code followed by ";", so only values in the
                    ' "code;message" form can be found by code.
                    If _listProductTermMessage.AddWithExistTest(value) Then
                        _iniFile.SectionName = SectionProducts
                        _iniFile.PutString(MProductTermmessage & CStr(_listProductTermMessage.Count - 1), value)
                    End If
                Catch ex As Exception
                    PrintLogError("CheckClientIni", "ProductTermMessage")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Get the TargetDrives.
        ''' </summary>
        ''' <param name="index">The current index from the Drive array</param>
        Public Function GetTargetDrive(ByVal index As Integer) As String
            Try
                ' Returns an empty string when no drives are held or the index is past the last
                ' entry.
                If _listTargetDrives.Count > 0 Then
                    If Not index > _listTargetDrives.Count - 1 Then
                        Return _listTargetDrives(index)
                    End If
                End If
                Return String.Empty
            Catch ex As Exception
                PrintLogError("CheckClientIni", "GetTargetDrive")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Get the Term message of the specified product.
        ''' </summary>
        ''' <param name="productCode">Key from the current product.</param>
        Public Function GetProductTermMessage(ByVal productCode As String) As String
            Dim index As Integer = 0
            Try
                ' Like the InstalledProducts getter, this returns the whole entry including its
                ' code prefix, or an empty string when no entry matches.
                index = _listProductTermMessage.FindInString(productCode & ";")
                If Not index = -1 Then
                    Return _listProductTermMessage(index)
                End If
                Return String.Empty
            Catch ex As Exception
                PrintLogError("CheckClientIni", "ProductTermMessage")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Ini file: Section [OS]
        ''' </summary>
        Public Sub WriteOsSection()
            Try

                ' Copies the current process-wide POsExtensions values into the OS section; SetOs
                ' reads the same keys back into POsExtensions.
                _iniFile.SectionName = SectionOs
                _iniFile.PutBoolean(MOsIs64Bitos, POsExtensions.Is64BitOs)
                _iniFile.PutString(MOsName, POsExtensions.OsName)
                _iniFile.PutString(MOsMajorversion, POsExtensions.OsMajorVersion)
                _iniFile.PutString(MOsMinorversion, POsExtensions.OsMinorVersion)
                _iniFile.PutString(MOsCsdversion, POsExtensions.OsCsdVersion)
                _iniFile.PutString(MOsSuitemask, POsExtensions.OsSuiteMask)
                _iniFile.PutString(MOsProducttype, POsExtensions.OsProductType)
                _iniFile.PutString(MOsServicepackmajor, POsExtensions.ServicePackMajor)
                _iniFile.PutString(MOsServicepackminor, POsExtensions.ServicePackMinor)
                _iniFile.PutString(MOsSkuid, POsExtensions.OsSku)
                _iniFile.PutString(MOsId, POsExtensions.OsSystem)
                _iniFile.PutString(MOsCharacterid, POsExtensions.OsCharacter)
                _iniFile.PutString(MOsArchitecturid, POsExtensions.OsArchitectur)
                _iniFile.PutString(MOsIsmui, POsExtensions.OsIsMui)
            Catch ex As Exception

                PrintLogError("CheckClientIni", "WriteOSSection")
            End Try
        End Sub
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Fills the Properties with contents from the IniFile
        ''' </summary>
        ''' <returns>Returns True if sucessful</returns>
        Public Function ReadIniFile() As Boolean
            Try
                ' Sections are read in a fixed chain: General, OS, product term messages,
                ' installed products, target drives. The first step returning False stops the
                ' chain, so later sections stay unread and False is returned. Fields and
                ' POsExtensions values set by earlier steps remain.
                If ReadGeneralSection() Then
                    If SetOs() Then
                        If ReadTermSection() Then
                            If ReadInstalledProducts() Then
                                If ReadTargetDrive() Then
                                    Return True
                                End If
                            End If
                        End If
                    End If
                End If
                Return False
            Catch ex As Exception

                PrintLogError("CheckClientIni", "ReadIniFile")
                Return False
            End Try
        End Function

        ''' <summary>
        '''  Set the Os-Version
        ''' </summary>
        Public Function SetOs() As Boolean
            Try
                _iniFile.SectionName = SectionOs
                ' These assignments overwrite the shared POsExtensions, so code that runs
                ' afterwards sees the OS described in the file rather than the running one.
                POsExtensions.Is64BitOs = _iniFile.GetBoolean(MOsIs64Bitos, False)
                POsExtensions.OsName = _iniFile.GetString(MOsName, String.Empty, False)
                ' This must run before the next line: it saves the running system's major version
                ' in OsMajorVersionHost before the file's value replaces it.
                POsExtensions.OsMajorVersionHost = POsExtensions.OsMajorVersion
                ' Missing numeric keys fall back to "-1". A non-numeric value makes CInt throw,
                ' which is logged and returns False, with the assignments above already applied.
                POsExtensions.OsMajorVersion = CInt(_iniFile.GetString(MOsMajorversion, "-1", False))
                POsExtensions.OsMinorVersion = CInt(_iniFile.GetString(MOsMinorversion, "-1", False))
                POsExtensions.OsCsdVersion = _iniFile.GetString(MOsCsdversion, String.Empty, False)
                POsExtensions.OsSuiteMask = CInt(_iniFile.GetString(MOsSuitemask, "-1", False))
                ' ProductType is the one numeric key whose fallback is "1" rather than "-1".
                POsExtensions.OsProductType = CType(CInt(_iniFile.GetString(MOsProducttype, "1", False)), Siemens.Automation.Setup.Core.Tools.ApiNativeFunctions.ProductType)
                POsExtensions.ServicePackMajor = CInt(_iniFile.GetString(MOsServicepackmajor, "-1", False))
                POsExtensions.ServicePackMinor = CInt(_iniFile.GetString(MOsServicepackminor, "-1", False))
                POsExtensions.OsSku = CType(CInt(_iniFile.GetString(MOsSkuid, "-1", False)), OsEnums.OsSku)
                POsExtensions.OsSystem = CType(CInt(_iniFile.GetString(MOsId, "-1", False)), OsEnums.OsSystem)
                POsExtensions.OsCharacter = CType(CInt(_iniFile.GetString(MOsCharacterid, "-1", False)), OsEnums.OsCharacter)
                POsExtensions.OsArchitectur = CType(CInt(_iniFile.GetString(MOsArchitecturid, "-1", False)), OsEnums.OsArchitectur)
                POsExtensions.OsIsMui = _iniFile.GetBoolean(MOsIsmui, False)
                PrintLog("SetOS=True")
                Return True
            Catch ex As Exception
                PrintLogError("CheckClientIni", "SetOS")
                Return False
            End Try
        End Function

#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Read Section "General" from the IniFile
        ''' </summary>
        ''' <returns>Returns True if sucessful</returns>
        Private Function ReadGeneralSection() As Boolean
            Try
                _iniFile.SectionName = SectionGeneral
                _generalBundle = _iniFile.GetString(MGeneralBundle, String.Empty, False)
                _generalVersion = _iniFile.GetString(MGeneralVersion, String.Empty, False)
                ' A missing TermCheck key is read as True.
                _isGeneralTermCheck = _iniFile.GetBoolean(MGeneralTermcheck, True)
                _generalTermMessage = _iniFile.GetString(MGeneralTermmessage, String.Empty, False)
                _generalComputerName = _iniFile.GetString(MGeneralComputername, String.Empty, False)
                _generalUserName = _iniFile.GetString(MGeneralUsername, String.Empty, False)
                _generalCompanyName = _iniFile.GetString(MGeneralCompanyname, String.Empty, False)
                ' An empty Bundle means the file is rejected, even if the other keys were read.
                If Not String.IsNullOrEmpty(_generalBundle) Then
                    Return True
                Else
                    PrintLog("Wrong ClientIni File!")
                    Return False
                End If
            Catch ex As Exception

                PrintLogError("CheckClientIni", "ReadGeneralSection")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Read Section "Term" from the IniFile
        ''' </summary>
        ''' <returns>Returns True if sucessful</returns>
        Private Function ReadTermSection() As Boolean
            Dim strItemValue As String = String.Empty
            Dim counter As Integer = 0

            Try
                _iniFile.SectionName = SectionProducts
                ' Reads TermMessage0, TermMessage1, and so on, stopping at the first missing or
                ' empty key. For a file with only TermMessage0 and TermMessage2, just the first is
                ' loaded.
                Do
                    strItemValue = _iniFile.GetString(MProductTermmessage & CStr(counter), String.Empty, False)
                    If Not String.IsNullOrEmpty(strItemValue) Then
                        _listProductTermMessage.AddWithExistTest(strItemValue)
                        counter += 1
                    Else
                        Exit Do
                    End If
                Loop

                Return True
            Catch ex As Exception

                PrintLogError("CheckClientIni", "ReadTermSection")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Read Section "Installedproducts" from the IniFile
        ''' </summary>
        ''' <returns>Returns True if sucessful</returns>
        Private Function ReadInstalledProducts() As Boolean
            Dim strItemValue As String = String.Empty
            Dim counter As Integer = 0

            Try
                _iniFile.SectionName = SectionInstalledProducts
                Do
                    ' Same stop-at-first-gap scheme, over Version0, Version1, and so on, mirroring
                    ' the numbering the InstalledProducts setter writes.
                    strItemValue = _iniFile.GetString(MInstalledproductVersion & CStr(counter), String.Empty, False)
                    If Not String.IsNullOrEmpty(strItemValue) Then
                        _listInstalledProducts.AddWithExistTest(strItemValue)
                        counter += 1
                    Else
                        Exit Do
                    End If
                Loop

                Return True
            Catch ex As Exception

                PrintLogError("CheckClientIni", "ReadInstalledProducts")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Read Section "Targetdrive" from the IniFile
        ''' </summary>
        ''' <returns>Returns True if sucessful</returns>
        Private Function ReadTargetDrive() As Boolean
            Dim strItemValue As String = String.Empty
            Dim counter As Integer = 0

            Try
                _iniFile.SectionName = SectionTargetdrives
                Do
                    ' Same scheme over Drive0, Drive1, and so on; a drive listed after a gap in
                    ' the numbering is never read.
                    strItemValue = _iniFile.GetString(MDrive & CStr(counter), String.Empty, False)
                    If Not String.IsNullOrEmpty(strItemValue) Then
                        _listTargetDrives.AddWithExistTest(strItemValue)
                        counter += 1
                    Else
                        Exit Do
                    End If
                Loop

                Return True
            Catch ex As Exception

                PrintLogError("CheckClientIni", "ReadTargetDrive")
                Return False
            End Try
        End Function
#End Region

    End Class
End Namespace
