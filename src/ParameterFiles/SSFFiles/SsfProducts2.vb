' Holds the products listed in the setup ini and answers whole-list questions about them: disk
' space needed, drive space available, termination messages, license files and default paths. Add
' wraps one ProductData in a new SsfProductParams and stores it. AddItem stores a ready-built
' SsfProductParams and settles duplicate codes by OS architecture. ListSsfParams and
' ListSsfParamsISSFFile are filled together through AddToListSSFParams under upper-cased codes,
' and ClearAllList clears both along with ListOriginalData. MainTemplateData must be set before
' CheckDriveSpace or CheckSecon run, because they read resources and ini parameters through it.
Imports Microsoft.VisualBasic.MsgBoxResult
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports System.IO

Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor

Namespace ParameterFiles.SSFFiles

    ''' <summary>
    ''' SSF products2 class. It stores all products which are listed in the setups.ini file. 
    ''' And contains functions to work with the list of products.
    ''' </summary>
    <Serializable()> Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements ISsfFiles

#Region "Events"

        Public Event ReadNextFile As ReadNextFileEventHandler

#End Region

#Region "Fields"

        ''' <summary>
        ''' The product currently being built by Add. Both fields are overwritten on every Add call,
        ''' so they only describe the most recent product.
        ''' </summary>
        Private _activeProductData As ProductData
        Private _activeProduct As SsfProductParams
        Private _listInstallAction As New ArrayString()
        Private _isReadSqlInstances As Boolean = False

#End Region

#Region "Property"

        ''' <summary>
        ''' Non-serialized fields are not carried through binary serialization, so after
        ''' deserialization they stay Nothing until the property is assigned again.
        ''' </summary>
        <NonSerialized()> Private _mainTemplateData As MainTemplateData

        ''' <summary>
        ''' Get, set the object MainTemplate to access in ssf class
        ''' </summary>
        Public Property MainTemplateData() As MainTemplateData
            Get
                Return _mainTemplateData
            End Get
            Set(ByVal value As MainTemplateData)
                _mainTemplateData = value
                ' The setter reads Setupsini2 from the new value at once, so assigning Nothing
                ' throws and is not caught here.
                _setupsIni = _mainTemplateData.Setupsini2
            End Set
        End Property

        ''' <summary>
        ''' Cached copy of the template's Setupsini2, refreshed only by the MainTemplateData setter.
        ''' </summary>
        <NonSerialized()> Private _setupsIni As SetupsIni2

        ''' <summary>
        ''' Get the list of products. 
        ''' </summary>
        Public Property ListSsfParams() As New Dictionary(Of String, SsfProductParams)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Get the list of products as ISsfFiles. It contains the same list of products like ListSsfParams.
        ''' </summary>
        Public Property ListSsfParamsISSFFile() As New Dictionary(Of String, ISsfFile)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Get the list of products data which are originally iin the *.ini files.
        ''' </summary>
        Public Property ListOriginalData() As New Dictionary(Of String, ProductData)(StringComparer.OrdinalIgnoreCase)

        <NonSerialized()> Private _BundleXmlAdapter As BundleXmlAdapter

        ''' <summary>
        ''' Get, set the bundle xml file.
        ''' </summary>
        Public Property BundleXmlAdapter() As BundleXmlAdapter
            Get
                Return _BundleXmlAdapter
            End Get
            Set(ByVal value As BundleXmlAdapter)
                _BundleXmlAdapter = value
            End Set
        End Property

        ''' <summary>
        ''' Filled by CheckAppTermErr. CheckAppTermErrPackages builds its own local text and leaves
        ''' this property untouched.
        ''' </summary>
        Public Property BreakMessage As String

        ''' <summary>
        ''' Set by CheckDriveSpace when a drive is short of space. Nothing resets it on a later
        ''' successful check, so an old message can remain.
        ''' </summary>
        Private _msgNoSpaceOnDrive As String = String.Empty ' Message to the user if the there is not enough space on the drive

        Public ReadOnly Property MsgNoSpaceOnDrive As String
            Get
                Return _msgNoSpaceOnDrive
            End Get
        End Property

        Public Property ForRebootSettings As New ForReboot()

#End Region

#Region "Methods"

        ''' <summary>
        ''' Adds product to the list. 
        ''' </summary>
        Public Function Add(ByVal productData As ProductData, Optional ByVal isTest As Boolean = False) As SsfProductParams
            Try
                ' Products built for the other OS architecture are skipped and Nothing is
                ' returned. For example, a unit marked "32Bit" on a 64-bit OS is skipped unless
                ' isTest is True.
                If PublicInstances.POsExtensions.Is64BitOs AndAlso productData.Unit.ForOsArchitectur = "32Bit" AndAlso Not isTest Then
                    Return Nothing
                ElseIf Not PublicInstances.POsExtensions.Is64BitOs AndAlso productData.Unit.ForOsArchitectur = "64Bit" AndAlso Not isTest Then
                    Return Nothing
                End If
                ' The active fields are set before Initialize runs, so Initialize sees this
                ' product. ListOriginalData.Add throws on a duplicate code, and the Catch then
                ' returns Nothing before the product reaches ListSsfParams.
                _activeProductData = productData
                _activeProduct = New SsfProductParams
                _activeProduct.MainTemplateData = MainTemplateData

                ' Save the original product data
                ListOriginalData.Add(productData.Unit.SsfCode.ToUpperInvariant(), productData)
                ' Initialize product
                Initialize()
                ' Add active product Object to the list
                AddToListSSFParams(productData.Unit.SsfCode, _activeProduct)

                Return _activeProduct
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                ' Callers get Nothing both for a skipped architecture and for any exception, so
                ' they cannot tell the two apart.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds an already-built product and resolves code collisions by OS architecture instead of
        ''' throwing. An empty SsfCode is only logged and is still added.
        ''' </summary>
        Public Sub AddItem(ByRef ssfProduct As SsfProductParams)
            Try
                ' Gives the product a back-reference to this list before it is stored.
                ssfProduct.SsfProducts2 = Me
                If String.IsNullOrEmpty(ssfProduct.Unit.SsfCode) Then
                    Dim msg As String = "SSFCode = '' SSFFile=" + ssfProduct.FullPath
                    CommonFunction.PrintLog(msg, True)
                End If
                ' Codes are matched case-insensitively because the dictionary uses
                ' OrdinalIgnoreCase.
                If ListSsfParams.ContainsKey(ssfProduct.Unit.SsfCode) Then

                    CommonFunction.PrintLog("SSFCode=" + ssfProduct.Unit.SsfCode + " is already exist.", True)

                    Dim checkSsfProduct As SsfProductParams
                    checkSsfProduct = ListSsfParams(ssfProduct.Unit.SsfCode)
                    ' An existing 32-bit entry is replaced only on a 64-bit OS by a 64-bit
                    ' newcomer. In every other case with a 32-bit entry, the existing entry is
                    ' kept and the new one is dropped.
                    Select Case checkSsfProduct.Unit.ForOsArchitectur
                        Case SsfProductParams.ForOSArchitectur._32Bit
                            If PublicInstances.POsExtensions.Is64BitOs AndAlso ssfProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._64Bit Then
                                RemoveToListSSFParams(ssfProduct.Unit.SsfCode)
                                AddToListSSFParams(ssfProduct.Unit.SsfCode, ssfProduct)
                                CommonFunction.PrintLog("SSFCode=" + ssfProduct.Unit.SsfCode + " is changed to OSArchitectur=64-bit.", True)
                            End If
                        ' On a 32-bit OS an existing 64-bit entry is always removed. It is then
                        ' replaced only if the newcomer is 32-bit, so a second 64-bit entry leaves
                        ' no product under that code. On a 64-bit OS the existing entry is kept.
                        Case SsfProductParams.ForOSArchitectur._64Bit
                            If Not PublicInstances.POsExtensions.Is64BitOs Then
                                RemoveToListSSFParams(ssfProduct.Unit.SsfCode)
                            End If
                            If Not PublicInstances.POsExtensions.Is64BitOs AndAlso ssfProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._32Bit Then
                                AddToListSSFParams(ssfProduct.Unit.SsfCode, ssfProduct)
                                CommonFunction.PrintLog("SSFCode=" + ssfProduct.Unit.SsfCode + " is changed to OSArchitectur=32-bit.", True)
                            End If
                    End Select

                Else

                    ' New code: stored in both dictionaries.
                    AddToListSSFParams(ssfProduct.Unit.SsfCode, ssfProduct)

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try

        End Sub

        Private Sub AddToListSSFParams(ByVal ssfCode As String, ByVal ssfProduct As SsfProductParams)
            Try
                ' Keys are stored upper-cased. A duplicate key makes Dictionary.Add throw, and
                ' that exception is logged here rather than passed to the caller.
                ListSsfParams.Add(ssfCode.ToUpperInvariant(), ssfProduct)
                ListSsfParamsISSFFile.Add(ssfCode.ToUpperInvariant(), ssfProduct)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Clear all lists.
        ''' </summary>
        Public Sub ClearAllList()
            Try
                ' All three dictionaries are cleared so that the shared keys stay consistent
                ' across them.
                ListSsfParams.Clear()
                ListSsfParamsISSFFile.Clear()
                ListOriginalData.Clear()

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Calculates the space needed of all product.
        ''' </summary>
        ''' <returns>Return installation size in MB </returns>
        Public Function CalculateSpaceNeeded() As Integer
            ' Sums CalculateSpaceNeededProduct over every product, sharing one list of counted
            ' codes so that no code is added twice. For example, if A is selected with version
            ' codes B and C, and B is also selected, the total is A+B+C: when B's turn comes it is
            ' already in the list and adds 0.
            Dim space As Integer = 0

            Dim listAlreadyCountedProd As New List(Of String)

            Try
                listAlreadyCountedProd.Clear()
                ' Unselected products contribute 0 here, but they can still be counted through
                ' another selected product's version code list.
                For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                    space += CalculateSpaceNeededProduct(ssfProduct.Unit.SsfCode, listAlreadyCountedProd)
                Next
                Return space
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Calculates the space for the product.
        ''' </summary>
        ''' <param name="productCode">Product code to determine which package is to be used</param>
        ''' <param name="listAlreadyCountedProd">List of already counted products</param>
        ''' <returns>Calculated harddisk space for product</returns>
        Public Function CalculateSpaceNeededProduct(ByVal productCode As String, ByRef listAlreadyCountedProd As List(Of String)) As Integer
            Dim space As Integer
            Dim productText As String = String.Empty
            Dim ssfProductParams As SsfProductParams
            Try
                ' An unknown productCode throws KeyNotFoundException, which the Catch turns into
                ' 0.
                If ListSsfParams(productCode).Selected Then
                    If ListSsfParams(productCode).ActualVersionItem Is Nothing Then
                        ' This branch skips a product already in listAlreadyCountedProd and adds the one it counts.
                        If Not listAlreadyCountedProd.Contains(productCode) Then
                            space += ListSsfParams(productCode).Measurement.ProgramDiskspace
                            listAlreadyCountedProd.Add(productCode)
                        End If
                    Else
                        ' Codes from the actual version's action list are counted only when
                        ' present in ListSsfParams. They do not need to be selected.
                        For Each ssfCode As String In ListSsfParams(productCode).ActualVersionItem.ActualVersionActionItem.ListSSFCodes
                            If ListSsfParams.ContainsKey(ssfCode) AndAlso Not listAlreadyCountedProd.Contains(ssfCode) Then
                                ssfProductParams = ListSsfParams(ssfCode)

                                space += ssfProductParams.Measurement.ProgramDiskspace
                                listAlreadyCountedProd.Add(ssfCode)
                            End If
                        Next
                        ' The product itself is counted after its version codes, and only if it
                        ' was not already counted through another product.
                        If Not listAlreadyCountedProd.Contains(productCode) Then
                            space += ListSsfParams(productCode).Measurement.ProgramDiskspace
                            listAlreadyCountedProd.Add(productCode)
                        End If
                    End If
                End If
                Return space
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Checks if the term msg of one of the products has some information
        ''' </summary>
        ''' <returns>Returns true if a break occurs</returns>
        Public Function CheckAppTermErr() As Boolean
            Try
                ' Reset first so that the result reflects only this call.
                BreakMessage = String.Empty
                For Each sSfProduct As SsfProductParams In ListSsfParams.Values
                    If Not String.IsNullOrEmpty(sSfProduct.TermMessage) AndAlso sSfProduct.Selected Then
                        If Not String.IsNullOrEmpty(BreakMessage) Then
                            BreakMessage += Environment.NewLine + Environment.NewLine
                        End If
                        ' Entries are separated by a blank line. For example, products A with text
                        ' x and B with text y give "A:", "x", blank line, "B:", "y".
                        BreakMessage += sSfProduct.ActualLanguageDepent.Title + ":"
                        BreakMessage += Environment.NewLine + sSfProduct.TermMessage
                    End If
                Next
                ' Returns True exactly when at least one selected product had a non-empty
                ' TermMessage.
                If Not String.IsNullOrEmpty(BreakMessage) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks if the term msg of one of the packages has some information
        ''' </summary>
        ''' <returns>Return string empty if no information is found else error message</returns>
        Public Function CheckAppTermErrPackages() As String
            ' In VB, names are case-insensitive, so this local variable hides the BreakMessage
            ' property for the whole function.
            Dim breakMessage As String = String.Empty
            Try

                For Each sSfProduct As SsfProductParams In ListSsfParams.Values
                    ' Only package items not yet term-checked are examined, and Selected is not
                    ' consulted. Each hit adds one line of the form "Title: message".
                    If sSfProduct.IsPackageItem AndAlso Not sSfProduct.IsCheckTerm Then
                        If Not String.IsNullOrEmpty(sSfProduct.TermMessage) Then
                            breakMessage += sSfProduct.ActualLanguageDepent.Title + ": "
                            breakMessage += sSfProduct.TermMessage + Environment.NewLine
                            ' Under SMC control each message is also written to the silent-mode
                            ' output as it is found.
                            If PublicInstances.PCommandline.UnderSmcControl Then
                                SilentModeUnicode.WriteError(sSfProduct.ActualLanguageDepent.Title + ": " + sSfProduct.TermMessage, "", False)
                            End If
                        End If
                    End If
                Next

                ' The silent-mode ini file is written only under SMC control and when at least
                ' one message was found.
                If Not String.IsNullOrEmpty(breakMessage) AndAlso PublicInstances.PCommandline.UnderSmcControl Then
                    SilentModeUnicode.SaveIniFile()
                End If
                Return breakMessage

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Check if the space is enough on the drives.
        ''' </summary>
        ''' <returns>Returns true if it is possible to install on the found drives</returns>
        Public Function CheckDriveSpace(Optional ByVal showMsgBox As Boolean = False) As Boolean
            Try
                Dim index As Integer
                Dim isDriveIn As Boolean = False
                Dim freeSpace As Long
                Dim neededSpace As Long
                Dim listDrive As New List(Of String)
                Dim msg As String = String.Empty
                Dim msg2 As String = String.Empty

                Dim result As Boolean = True

                ' First pass: collect one root per drive letter used by a selected product. For
                ' example, "c:\a", "D:\b" and "C:\c" give "C:\" and "D:\".
                For Each ssfParam As SsfProductParams In ListSsfParams.Values

                    isDriveIn = False
                    ' Check if the destination drive is an existing one
                    If Not String.IsNullOrEmpty(ssfParam.DefaultPath.DestinationDrive) Then
                        ' Drives are compared only by their first character, case-insensitively.
                        If listDrive.Count > 0 Then
                            For Each drive As String In listDrive
                                If String.Equals(ssfParam.DefaultPath.DestinationDrive.Substring(0, 1), drive.Substring(0, 1), StringComparison.OrdinalIgnoreCase) Then
                                    isDriveIn = True
                                    Exit For
                                End If
                            Next
                        End If

                        If Not isDriveIn AndAlso ssfParam.Selected Then
                            ' Unselected products never add a drive, even though they pass through
                            ' the duplicate check.
                            listDrive.Add(ssfParam.DefaultPath.DestinationDrive.Substring(0, 1).ToUpper() + ":\")
                        End If
                    End If
                Next

                CommonFunction.PrintLogHeader("Space needed", False)
                index = 0

                ' Do...Loop runs its body at least once, so the empty-list exit must happen inside
                ' the body.
                Do
                    neededSpace = 0
                    result = True
                    ' Calculate program space
                    For Each ssfParam As SsfProductParams In ListSsfParams.Values
                        ' Sums the space of selected products on the current drive. Products
                        ' flagged IgnoreDestDrvSpace add nothing.
                        If Not String.IsNullOrEmpty(ssfParam.DefaultPath.DestinationDrive) AndAlso ssfParam.Selected AndAlso _
                           String.Equals(ssfParam.DefaultPath.DestinationDrive.Substring(0, 1), listDrive(index).Substring(0, 1), StringComparison.OrdinalIgnoreCase) Then
                            If Not ssfParam.IgnoreDestDrvSpace Then
                                neededSpace += ssfParam.Measurement.ProgramDiskspace
                            End If
                        End If
                    Next

                    'No drive found
                    If listDrive.Count = 0 Then
                        ' With no drive to check, the result stays True.
                        Exit Do
                    End If

                    'Get free space
                    freeSpace = PublicInstances.PFileDisk.GetFreeSpace(listDrive(index), FileDisk.SpaceMeasurement.SpaceInMb)
                    ' Both values are in MB: free space is requested as SpaceInMb, and program
                    ' disk space is summed in the same units as CalculateSpaceNeeded.
                    CommonFunction.PrintLog("Drive " + listDrive(index) + " free space=" & freeSpace & " space needed=" & neededSpace, True)

                    ' If free space is smaller than program space where Setup is started
                    If freeSpace < neededSpace Then
                        ' The message names the drive by its first two characters, for example
                        ' "D:".
                        msg = _mainTemplateData.Resources.GetResource(Resources.ResourceId.CustomNotenoughspace1)
                        If showMsgBox Then
                            msg2 = _mainTemplateData.Resources.GetResource(Resources.ResourceId.CustomNotenoughspace2)
                            _msgNoSpaceOnDrive = msg + " " + listDrive(index).Substring(0, 2).ToUpperInvariant() + Environment.NewLine + msg2
                            ' The default button is No. Answering Yes keeps result True and moves
                            ' on to the next drive, while No stops the check with False.
                            If CustomMessageBox.Show(_msgNoSpaceOnDrive, "", MsgBoxStyle.YesNo, MessageBoxIcon.Question, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                                result = True
                            Else
                                result = False
                                Exit Do
                            End If
                        Else
                            msg2 = _mainTemplateData.Resources.GetResource(Resources.ResourceId.CustomNotenoughspace2)
                            ' Without a dialog, only the first short drive is reported. Result
                            ' False ends the loop through its While condition, and a fixed English
                            ' text is used if the resource is empty.
                            _msgNoSpaceOnDrive = msg + " " + listDrive(index).Substring(0, 2).ToUpperInvariant()
                            If String.IsNullOrEmpty(msg) Then
                                _msgNoSpaceOnDrive = "Not enough space on " + listDrive(index).Substring(0, 2).ToUpperInvariant()
                            End If
                            result = False
                        End If
                    End If
                    ' The loop continues while drives remain and no drive has failed.
                    index += 1
                Loop While index <= listDrive.Count - 1 And result

                ' Returns True when every drive had enough space, when the user accepted every
                ' shortage, or when no drive was collected.
                Return result
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Check placeholder in Default Path
        ''' </summary>
        Public Sub CheckPlaceholderDefaultPath()
            Try
                For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                    If Not String.IsNullOrEmpty(ssfProduct.DefaultPath.DefaultPathPlaceholder) Then
                        ' Resolves placeholders in the configured path. DestinationDrive and
                        ' DestinationPath are derived from the result, and CheckDriveSpace groups
                        ' products by that drive.
                        ssfProduct.DefaultPath.DefaultPath = Placeholder2.CheckForPlaceholder(ssfProduct.DefaultPath.DefaultPathPlaceholder, False)
                        If Not String.IsNullOrEmpty(ssfProduct.DefaultPath.DefaultPath) AndAlso Not ssfProduct.DefaultPath.DefaultPath.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
                            ' For non-UNC paths the drive is the first two characters. For
                            ' example, "C:\Program Files\" gives "C:". UNC paths such as
                            ' "\\server\share" leave the drive unchanged.
                            ssfProduct.DefaultPath.DestinationDrive = ssfProduct.DefaultPath.DefaultPath.Substring(0, 2)
                        End If
                        If Not String.IsNullOrEmpty(ssfProduct.DefaultPath.DefaultPath) AndAlso ssfProduct.DefaultPath.DefaultPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                            ' One trailing backslash is trimmed. For example, "C:\Program Files\"
                            ' gives "C:\Program Files". Without a trailing backslash,
                            ' DestinationPath is not set here.
                            ssfProduct.DefaultPath.DestinationPath = ssfProduct.DefaultPath.DefaultPath.Substring(0, ssfProduct.DefaultPath.DefaultPath.Length - 1)
                        End If
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Adds the license file to the product list
        ''' </summary>
        Public Sub CheckProductLicense()
            Dim licensefile As String = String.Empty
            Dim licensefilepath As String = String.Empty
            Try
                ' The shared license list is rebuilt from scratch on each call.
                PublicInstances.PLicenseProductList.LicenseList.Clear()

                Dim header As String = "Check Product License"
                CommonFunction.PrintLogHeader(header, False)

                For Each ssfProduct As SsfProductParams In ListSsfParams.Values
                    licensefile = ssfProduct.ActualLanguageDepent.LicenseFile
                    'Check if license file exist
                    If Not String.IsNullOrEmpty(licensefile) AndAlso ssfProduct.Selected Then
                        ' A ":\" anywhere in the value is treated as an absolute path. Otherwise
                        ' the value is resolved against the folder of the product's SSF file.
                        If licensefile.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            'Full path is given
                            licensefilepath = licensefile
                        Else
                            'Path mentioned in setups.ini (License file) is added before the path of SSF file
                            If licensefile.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                ' One leading backslash is dropped before joining. For example,
                                ' "\lic.xml" and "lic.xml" both resolve to the SSF folder part
                                ' followed by "lic.xml".
                                licensefilepath = PublicInstances.PFileDisk.GetPathPart(ssfProduct.SSFFileSettings.FileFullPath) + licensefile.Substring(1, licensefile.Length - 1)
                            Else
                                licensefilepath = PublicInstances.PFileDisk.GetPathPart(ssfProduct.SSFFileSettings.FileFullPath) + licensefile
                            End If
                        End If

                        'Check if the license XML file exists
                        licensefilepath = Path.GetFullPath(licensefilepath)
                        ' Path.GetFullPath has already collapsed segments such as "..\". Only
                        ' files that exist are registered, and missing ones are skipped silently.
                        If File.Exists(licensefilepath) Then
                            PublicInstances.PLicenseProductList.Add(licensefilepath)
                        End If
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ' SECON has to be started once only per Setup run, becuase of efficient reasons.
        ' This should be done at the beginning, e.g. before the selection page appears
        Public Sub CheckSecon()
            Try
                ' don't start this program when user selected "only uninstall"
                If PublicVariable.PInstallType = RsEnums.InstallType.OnlyUninstall Then
                    ' Returns early when only uninstalling, so none of the feature check below
                    ' runs.
                    Return
                End If
                ' Take the correct secon.exe file
                If PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X86 Then
                    ' The executable is chosen from the ini parameters by OS architecture. When
                    ' the architecture is NotDefined, SeconExe keeps whatever value it had before.
                    PublicInstances.PSecon.SeconExe = _mainTemplateData.Setupsini2.Params.Secon.Exe
                ElseIf PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X64 Then
                    PublicInstances.PSecon.SeconExe = _mainTemplateData.Setupsini2.Params.Secon.Exe64Bit
                End If
                CommonFunction.PrintLogHeader("Secon", False)
                CommonFunction.PrintLog("Secon Exe=" & PublicInstances.PSecon.SeconExe, True)
                ' The feature check runs only when the OS architecture is known, which matches the
                ' executable choice above.
                If Not PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.NotDefined Then
                    PublicInstances.PSecon.CheckAllFeaturesOfProducts(False)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
