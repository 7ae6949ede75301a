' Collects the products read from .ssf product files into a case-insensitive dictionary keyed by
' product code, and runs checks over all collected products. MainTemplateData must be set first,
' because its setter caches the setups ini, action list, packages and common data that the readers
' use. IniFile must also be set before Add. Add keeps the product under construction in
' _ssfProduct, calls the parameterless section readers on it in a fixed order, then registers it
' through AddItem. After loading, the Check methods walk ListProducts to build termination
' messages, resolve default paths, fill the shared license list and choose the Secon executable.
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Types
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Sia.Engine
Imports LanguageHelper
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Namespace ParameterFiles

	''' <summary>Reads *.ssf files and all descendent files.</summary>
	Partial Public NotInheritable Class SsfProducts
		Implements ISsfFiles
		''' <summary>
		''' Logical names of the ini sections a product file may contain;
		''' ListSsfProductSectionString gives the literal section text for each.
		''' </summary>
		Public Enum SsfProductSectionStrings
			Arrangement
			UninstallOrder
			General
			PackageProductList
			SetupDependencies
			Terms
			Update
			Versions
			Secon
			DuringInstall
			Sql
			Simco
			Component
			ComponentNeed
			ListOfProductsToUninstall
		End Enum
		''' <summary>
		''' Maps each section enum value to its exact bracketed section name; the text does not
		''' always match the enum name, e.g. UninstallOrder is read from "DEINSTALLORDER".
		''' </summary>
		Public Shared ReadOnly ListSsfProductSectionString As New Dictionary(Of SsfProductSectionStrings, String) From {
			{SsfProductSectionStrings.Arrangement, "ARRANGEMENT"},
			{SsfProductSectionStrings.UninstallOrder, "DEINSTALLORDER"},
			{SsfProductSectionStrings.General, "GENERAL"},
			{SsfProductSectionStrings.PackageProductList, "PACKAGEPRODUCTLIST"},
			{SsfProductSectionStrings.SetupDependencies, "SETUP_DEPENDENCIES"},
			{SsfProductSectionStrings.Terms, "TERMS"},
			{SsfProductSectionStrings.Update, "UPDATE"},
			{SsfProductSectionStrings.Versions, "VERSIONS"},
			{SsfProductSectionStrings.Secon, "SECON"},
			{SsfProductSectionStrings.DuringInstall, "DURINGINSTALL"},
			{SsfProductSectionStrings.Sql, "SQL"},
			{SsfProductSectionStrings.Simco, "SIMCO"},
			{SsfProductSectionStrings.Component, "COMPONENT"},
			{SsfProductSectionStrings.ComponentNeed, "COMPONENTNEED"},
			{SsfProductSectionStrings.ListOfProductsToUninstall, "LIST_OF_PRODUCTS_TO_UNINSTALL"}
		}

		''' <summary>
		''' Logical names of the keys read from product files; the prefixed members (Term_, Update_,
		''' LanguageActive_, Secon, Version) belong to specific sections.
		''' </summary>
		Public Enum SsfProductStrings
			ActionExistNewerInstallation
			AddLanguageInstall
			AlwaysInstall
			AuthorName
			AutoDeinstall
			Build
			DefaultPathExtension
			DefaultPathRegKey
			DefaultPathRegPath
			DefaultPathReg64Bit
			DefaultPath
			DeinstallIgnoreCommandline
			DeinstallKey
			DeinstallMsiExec
			DeinstallParam
			DeinstallExpectedValue
			DeinstallRegKey
			DeinstallRegPath
			DontChangeExistPath
			DontCheckTermIfProdExist
			DontUpgrade
			DontCheckNetwork
			EnviromentVariableOrder
			EstimatedTime
			ForOsArchitectur
			HideInstall
			HideWindow
			IgnoreLicenseMsg
			InstallTyp
			IsDowngradeAble
			RebootAfterInstall
			SetupFileTerm
			SetupMode
			SpSetup
			IsCriticalComponent
			DefaultPathCriterium
			DiskSpaceDestDrv
			IsUpdateCheckVersion
			NoGreyCheckBoxPackage
			NotStartOnEndProgram
			ShowReadMe
			SetupDiscId
			SetupFilex64
			SetupFile
			SetupMsiFile
			SetupFileParametersx64
			SetupFileParameters
			ShowDialogWait
			ShowDriveSelectionInComponentDialog
			SilentModeCheckInstallPath
			WorkingDir
			AddParameter
			CompentRegkeyName
			DelOldUninstInfo
			IgnoreCommandline
			OnlyUninstall
			OverUpgradeCode
			UpgradeCode
			UseUninstallstring
			WaitForApplicationTitle
			ParaStartOnBegin
			StartOnBegin
			TermMessage
			TermToInstall
			SeconSecurityXml
			SeconHandling
			SeconPlaceholderReg
			VersionRegPath
			VersionRegKey
			VersionRegValueCutUnderline
			VersionRegIs64Bit
			SeconSecurityXmlTerm
			SeconVersionIniPath
			OPFileFullPath
			LangúageActive_AlternativeDescription
			General_ComponentToUninstall
			LangúageActive_Description
			LangúageActive_LongDescription
			General_FileType
			General_ProductCode
			General_RsInstallVersion
			Term_Prefix
			Term_LogicPrefix
			Term_TermLogicPrefix
			Update_ForcePrefix
			LanguageActive_LicenseFile
			LanguageActive_TermMessageOs
			LanguageActive_TermMessageWarningOs
			HideWindowInvisibleMode
			ListUninstallUpgradeCode
			ListUninstallAddParameter
		End Enum
		''' <summary>
		''' Maps each key enum value to the literal key text. The text values are not unique:
		''' UpgradeCode and ListUninstallUpgradeCode both map to "UpgradeCode", and AddParameter and
		''' ListUninstallAddParameter both map to "AddParameter". A lookup must therefore go from
		''' enum to text, never from text back to enum.
		''' </summary>
		Public Shared ReadOnly ListSsfProductString As New Dictionary(Of SsfProductStrings, String) From {
			{SsfProductStrings.ActionExistNewerInstallation, "ActionExistNewerInstallation"},
			{SsfProductStrings.AddLanguageInstall, "AddLanguageInstall"},
			{SsfProductStrings.AlwaysInstall, "AlwaysInstall"},
			{SsfProductStrings.AuthorName, "AuthorName"},
			{SsfProductStrings.AutoDeinstall, "AutoDeinstall"},
			{SsfProductStrings.Build, "Build"},
			{SsfProductStrings.DefaultPathExtension, "DefaultPathExtension"},
			{SsfProductStrings.DefaultPathRegKey, "DefaultPathRegKey"},
			{SsfProductStrings.DefaultPathRegPath, "DefaultPathRegPath"},
			{SsfProductStrings.DefaultPathReg64Bit, "DefaultPathReg64Bit"},
			{SsfProductStrings.DefaultPath, "DefaultPath"},
			{SsfProductStrings.DeinstallIgnoreCommandline, "DeinstallIgnoreCommandLine"},
			{SsfProductStrings.DeinstallKey, "DeinstallKey"},
			{SsfProductStrings.DeinstallMsiExec, "DeinstallMSIExec"},
			{SsfProductStrings.DeinstallParam, "DeinstallParam"},
			{SsfProductStrings.DeinstallExpectedValue, "DeinstallExpectedValue"},
			{SsfProductStrings.DeinstallRegKey, "DeinstallRegKey"},
			{SsfProductStrings.DeinstallRegPath, "DeinstallRegPath"},
			{SsfProductStrings.DontChangeExistPath, "DontChangeExistPath"},
			{SsfProductStrings.DontCheckTermIfProdExist, "DontCheckTermIfProdExist"},
			{SsfProductStrings.DontUpgrade, "DontUpgrade"},
			{SsfProductStrings.DontCheckNetwork, "DontCheckNetwork"},
			{SsfProductStrings.EnviromentVariableOrder, "EnviromentVariableOrder"},
			{SsfProductStrings.EstimatedTime, "EstimatedTime"},
			{SsfProductStrings.ForOsArchitectur, "ForOSArchitectur"},
			{SsfProductStrings.HideInstall, "HideInstall"},
			{SsfProductStrings.HideWindow, "HideWindow"},
			{SsfProductStrings.IgnoreLicenseMsg, "IgnoreLicenseMsg"},
			{SsfProductStrings.InstallTyp, "InstallTyp"},
			{SsfProductStrings.IsDowngradeAble, "IsDowngradeAble"},
			{SsfProductStrings.RebootAfterInstall, "RebootAfterInstall"},
			{SsfProductStrings.SetupFileTerm, "SetupFileTerm"},
			{SsfProductStrings.SetupMode, "SetupMode"},
			{SsfProductStrings.SpSetup, "SPSetup"},
			{SsfProductStrings.IsCriticalComponent, "IsCriticalComponent"},
			{SsfProductStrings.DefaultPathCriterium, "DefaultPathCriterium"},
			{SsfProductStrings.DiskSpaceDestDrv, "DiskSpaceDestDrv"},
			{SsfProductStrings.IsUpdateCheckVersion, "IsUpdateCheckVersion"},
			{SsfProductStrings.NoGreyCheckBoxPackage, "NoGreyCheckBoxPackage"},
			{SsfProductStrings.NotStartOnEndProgram, "NotStartOnEndProgram"},
			{SsfProductStrings.ShowReadMe, "ShowReadMe"},
			{SsfProductStrings.SetupDiscId, "SetupDiscID"},
			{SsfProductStrings.SetupFilex64, "SetupFilex64"},
			{SsfProductStrings.SetupFile, "SetupFile"},
			{SsfProductStrings.SetupMsiFile, "SetupMSIFile"},
			{SsfProductStrings.SetupFileParametersx64, "SetupFileParametersx64"},
			{SsfProductStrings.SetupFileParameters, "SetupFileParameters"},
			{SsfProductStrings.ShowDialogWait, "ShowDialogWait"},
			{SsfProductStrings.ShowDriveSelectionInComponentDialog, "ShowDriveSelectionInComponentDialog"},
			{SsfProductStrings.SilentModeCheckInstallPath, "SilentModeCheckInstallPath"},
			{SsfProductStrings.WorkingDir, "WorkingDir"},
			{SsfProductStrings.AddParameter, "AddParameter"},
			{SsfProductStrings.CompentRegkeyName, "CompentRegkeyName"},
			{SsfProductStrings.DelOldUninstInfo, "DelOldUninstInfo"},
			{SsfProductStrings.IgnoreCommandline, "IgnoreCommandline"},
			{SsfProductStrings.OnlyUninstall, "OnlyUninstall"},
			{SsfProductStrings.OverUpgradeCode, "OverUpgradeCode"},
			{SsfProductStrings.UpgradeCode, "UpgradeCode"},
			{SsfProductStrings.UseUninstallstring, "UseUninstallstring"},
			{SsfProductStrings.WaitForApplicationTitle, "WaitForApplicationTitle"},
			{SsfProductStrings.ParaStartOnBegin, "ParaStartOnBegin"},
			{SsfProductStrings.StartOnBegin, "StartOnBegin"},
			{SsfProductStrings.TermMessage, "TermMessage"},
			{SsfProductStrings.TermToInstall, "TermToInstall"},
			{SsfProductStrings.SeconSecurityXml, "SecurityXML"},
			{SsfProductStrings.SeconHandling, "Handling"},
			{SsfProductStrings.SeconPlaceholderReg, "PlaceHolderReg"},
			{SsfProductStrings.VersionRegPath, "RegPath"},
			{SsfProductStrings.VersionRegKey, "RegKey"},
			{SsfProductStrings.VersionRegValueCutUnderline, "RegValueCutUnderline"},
			{SsfProductStrings.VersionRegIs64Bit, "Reg64Bit"},
			{SsfProductStrings.SeconSecurityXmlTerm, "SecurityXML_Term"},
			{SsfProductStrings.SeconVersionIniPath, "VersionIniPath"},
			{SsfProductStrings.ListUninstallUpgradeCode, "UpgradeCode"},
			{SsfProductStrings.ListUninstallAddParameter, "AddParameter"},
			{SsfProductStrings.OPFileFullPath, "OPFileFullPath"},
			{SsfProductStrings.LangúageActive_AlternativeDescription, "AlternativeDescription"},
			{SsfProductStrings.General_ComponentToUninstall, "ComponentToDeinstall"},
			{SsfProductStrings.LangúageActive_Description, "Description"},
			{SsfProductStrings.LangúageActive_LongDescription, "LongDescription"},
			{SsfProductStrings.General_FileType, "FileType"},
			{SsfProductStrings.General_ProductCode, "ProductCode"},
			{SsfProductStrings.General_RsInstallVersion, "RSInstallVersion"},
			{SsfProductStrings.Term_Prefix, "Term"},
			{SsfProductStrings.Term_LogicPrefix, "Logic"},
			{SsfProductStrings.Term_TermLogicPrefix, "TermLogic"},
			{SsfProductStrings.Update_ForcePrefix, "Force"},
			{SsfProductStrings.LanguageActive_LicenseFile, "LicenseFile"},
			{SsfProductStrings.LanguageActive_TermMessageOs, "TermMessageOS"},
			{SsfProductStrings.LanguageActive_TermMessageWarningOs, "TermMessageWarningOS"},
			{SsfProductStrings.HideWindowInvisibleMode, "HideWindowInvisibleMode"}
		}

		''' <summary>
		''' Product currently being built by Add; each call to Add replaces it with a new instance.
		''' </summary>
		Private _ssfProduct As SsfProduct
		Private ReadOnly _registry As New Registry(Registry.RegView.ModeSameAsApplication)
		Private _IsInUnitTestMode As Boolean
		''' <summary>
		''' Combined termination text built by CheckAppTermErr; it is reset at the start of each
		''' call.
		''' </summary>
		Public Property BreakMessage As String
		Public Property IniFile As IniFile
		Public Property ListOldVersionDescription As New ArrayString
		Public Property SsfName As String = String.Empty
		Private _mainTemplateData As MainTemplateData
		Private _setupsIni As SetupsIni2
		Private _listInstallAction As ArrayString
		Private _ssfPackages As SsfPackages
		Private _ssfCommon As SsfCommon
		Private _isReadSqlInstances As Boolean = False
		Private _msgNoSpaceOnDrive As String = String.Empty
		Public ReadOnly Property MsgNoSpaceOnDrive As String
			Get
				Return _msgNoSpaceOnDrive
			End Get
		End Property
		''' <summary>
		''' Case-insensitive dictionary returned through the ISsfFiles.Items implementation.
		''' </summary>
		Public Property ListProductsISsf As Dictionary(Of String, ISsfFile) = New Dictionary(Of String, ISsfFile)(StringComparer.OrdinalIgnoreCase)
		''' <summary>
		''' Products registered by AddItem, keyed case-insensitively by ProductCode, so "abc" and
		''' "ABC" collide.
		''' </summary>
		Public Property ListProducts As New Dictionary(Of String, SsfProduct)(StringComparer.OrdinalIgnoreCase)
		''' <summary>
		''' Setting this also caches four sub-objects of the template. If value is Nothing,
		''' _mainTemplateData is assigned first and the following line throws. The exception is
		''' logged, and the cached fields keep their earlier values.
		''' </summary>
		Public Property MainTemplateData As MainTemplateData
			Get
				Return _mainTemplateData
			End Get
			Set(value As MainTemplateData)
				Try
					_mainTemplateData = value
					_setupsIni = _mainTemplateData.Setupsini2
					_listInstallAction = _mainTemplateData.SsfMain.ActionList
					_ssfPackages = _mainTemplateData.SsfMain.SsfPackages
					_ssfCommon = _mainTemplateData.SsfMain.SsfCommon
				Catch ex As Exception
					PrintLogError(ex, "")
				End Try
			End Set
		End Property

		Private ReadOnly Property Items As IDictionary(Of String, ISsfFile) Implements ISsfFiles.Items
			Get
				Return ListProductsISsf
			End Get
		End Property

		''' <summary>
		''' Builds one product from the current IniFile. The section readers run in this order, and
		''' GetVersionIni runs only after all of them. Any exception stops the sequence, and Nothing
		''' is returned. Because AddItem is the last step, a product that fails partway is never
		''' registered.
		''' </summary>
		Public Function Add() As SsfProduct
			Try
				PrintLog("**********", True)
				_ssfProduct = New SsfProduct
				_ssfProduct.SsfProducts = Me
				_ssfProduct.MainTemplateData = _mainTemplateData
				_ssfProduct.SsfFileFullPath = IniFile.FullPath
				' SsfFilePath holds the folder part of the product file's path.
				' CheckProductLicense uses the same folder part to resolve relative license paths.
				_ssfProduct.SsfFilePath = PublicInstances.PFileDisk.GetPathPart(IniFile.FullPath)
				GetGeneralSection()
				GetDuringInstallSection()
				GetSetupDependenciesSection()
				GetComponentToUninstall()
				GetStartOnEndExe()
				GetTermSection()
				GetComponentSection()
				GetUpdateSection()
				GetVersionSection()
				GetLicenseStart()
				GetSeCon()
				GetSqlSection()
				GetSimcoSection()
				_ssfProduct.GetVersionIni()
				'HardDeinstallation 09.09.2016
				GetUninstallSection()
				GetListUninstallProducts()
				' Reached only when every reader above completed without throwing.
				AddItem(_ssfProduct)
				Return _ssfProduct
			Catch ex As Exception
				PrintLogError(ex, "")
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Registers a product under its ProductCode and points it back to this collection. An
		''' empty code is only logged, and the product is still stored under the "" key. A Nothing
		''' code makes ContainsKey throw, and that exception is caught and logged.
		''' </summary>
		Public Sub AddItem(ByRef ssfProduct As SsfProduct)
			Try
				ssfProduct.SsfProducts = Me

				Dim strTmp As String
				If String.IsNullOrEmpty(ssfProduct.ProductCode) Then
					strTmp = "ProductCode = '' SSFFile=" & ssfProduct.SsfFileFullPath
					PrintLog(strTmp, True)
				End If
				' Duplicate codes are allowed only for the same product built for the other
				' architecture. For example, an existing "ABC" marked x32 plus a new "ABC" marked
				' x64 stores the new one as "ABC]-[x64". In every other duplicate case, such as
				' both x64, the new product is not added to ListProducts, but the "Read" line
				' below is still logged.
				If ListProducts.ContainsKey(ssfProduct.ProductCode) Then
					strTmp = "ProductCode=" & ssfProduct.ProductCode & " is already exist."
					PrintLog(strTmp, True)
					Dim tmpProduct As SsfProduct = ListProducts.Item(ssfProduct.ProductCode)
					'01.09.2011:
					'If ProductCode is already exist, then rename the second ProductCode with operation system appendix 
					'Same Product for different OS-Version. (x64)
					Select Case tmpProduct.ForOsArchitectur.ToLowerInvariant
						Case "x32"
							If String.Equals(ssfProduct.ForOsArchitectur, "x64", StringComparison.OrdinalIgnoreCase) Then
								' If a third product with the same suffixed key arrives, Add
								' throws ArgumentException; it is caught by the handler below.
								ListProducts.Add(ssfProduct.ProductCode & "]-[x64", ssfProduct)
								' The product's own code is changed to match its dictionary key,
								' so later lookups by ProductCode find it.
								ssfProduct.ProductCode = ssfProduct.ProductCode & "]-[x64"
								strTmp = "ProductCode=" & ssfProduct.ProductCode & " is changed to " & ssfProduct.ProductCode & "]-[x64"
								PrintLog(strTmp, True)
							End If
						Case "x64"
							If String.Equals(ssfProduct.ForOsArchitectur, "x32", StringComparison.OrdinalIgnoreCase) Then
								ListProducts.Add(ssfProduct.ProductCode & "]-[x32", ssfProduct)
								ssfProduct.ProductCode = ssfProduct.ProductCode & "]-[x32"
								strTmp = "ProductCode=" & ssfProduct.ProductCode & " is changed to " & ssfProduct.ProductCode & "]-[x32"
								PrintLog(strTmp, True)
							End If
					End Select

				Else
					ListProducts.Add(ssfProduct.ProductCode, ssfProduct)
				End If
				strTmp = "Read " & ssfProduct.ProductCode & " Filepath=" & ssfProduct.SsfFileFullPath
				PrintLog(strTmp, True)
			Catch ex As Exception
				PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Returns True when any selected product has a TermMessage, and leaves the combined text
		''' in BreakMessage. Products are visited in dictionary enumeration order. Each contributing
		''' product adds "Description:" plus a newline and its message, and a blank line separates
		''' products. For example, A and B give "A:", "msgA", a blank line, "B:", "msgB".
		''' </summary>
		Public Function CheckAppTermErr() As Boolean
			Dim ret As Boolean
			Try
				'04.05.07: All SsfProducts in sequence of ssf packages
				BreakMessage = String.Empty

				For Each product As SsfProduct In ListProducts.Values
					If Not String.IsNullOrEmpty(product.TermMessage) AndAlso product.Selected Then
						If Not String.IsNullOrEmpty(BreakMessage) Then
							BreakMessage += Environment.NewLine + Environment.NewLine
						End If
						BreakMessage += product.Description & ":"
						BreakMessage += Environment.NewLine & product.TermMessage
					End If
				Next

				' An exception mid-loop returns False, but BreakMessage may still hold the text
				' gathered before the failure.
				If Not String.IsNullOrEmpty(BreakMessage) Then
					ret = True
				Else
					ret = False
				End If

			Catch ex As Exception
				PrintLogError(ex, "")
				ret = False
			End Try

			Return ret

		End Function

		''' <summary>
		''' 19.03.07 new function
		''' </summary>
		Public Function CheckAppTermErrPackages() As String

			Dim strApplicationTermMsg = String.Empty

			Try
				For Each ssfProduct As SsfProduct In ListProducts.Values
					If ssfProduct.IsPackageItem AndAlso (Not ssfProduct.IsCheckTerm) Then
						If Not String.IsNullOrEmpty(ssfProduct.TermMessage) Then
							strApplicationTermMsg &= ssfProduct.Description & ": "
							strApplicationTermMsg &= ssfProduct.TermMessage
							' Under SMC control, each message is also written as its own error
							' line.
							If PublicInstances.PCommandline.UnderSmcControl Then
								Dim line = ssfProduct.Description & ": " & ssfProduct.TermMessage
								Dim warning = ""
								SilentModeUnicode.WriteError(line, warning, False)
							End If
						End If
					End If
				Next
				' The silent-mode ini file is saved once after the loop, and only if at least one
				' message was found.
				If Not String.IsNullOrEmpty(strApplicationTermMsg) AndAlso PublicInstances.PCommandline.UnderSmcControl Then
					SilentModeUnicode.SaveIniFile()
				End If
				Return strApplicationTermMsg

			Catch ex As Exception
				PrintLogError(ex, "")
				Return String.Empty
			End Try

		End Function

		''' <summary>
		''' For each product with a DefaultPathPlaceholder, resolves it into DefaultPath and derives
		''' the drive and the path without its trailing separator. Products without a placeholder
		''' keep their existing values.
		''' </summary>
		Public Sub CheckPlaceholderDefaultPath()
			Try
				For Each tmpProd As SsfProduct In ListProducts.Values
					If Not String.IsNullOrEmpty(tmpProd.DefaultPathPlaceholder) Then
						tmpProd.DefaultPath = Placeholder2.CheckForPlaceholder(tmpProd.DefaultPathPlaceholder, False)
						' UNC paths starting with "\\" have no drive letter, so DestDrive is left
						' unchanged for them. Otherwise the first two characters are taken, e.g.
						' "D:\Prog\" gives "D:". A one-character path would throw here, and the
						' shared Try would skip all remaining products.
						If Not String.IsNullOrEmpty(tmpProd.DefaultPath) AndAlso Not tmpProd.DefaultPath.StartsWith("\\", StringComparison.OrdinalIgnoreCase) Then
							tmpProd.DestDrive = tmpProd.DefaultPath.Substring(0, 2)
						End If
						' Only a trailing backslash triggers this assignment, e.g. "D:\Prog\"
						' gives DestPath "D:\Prog". A path without one leaves DestPath as it was.
						If Not String.IsNullOrEmpty(tmpProd.DefaultPath) AndAlso tmpProd.DefaultPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
							tmpProd.DestPath = tmpProd.DefaultPath.Substring(0, tmpProd.DefaultPath.Length - 1)
						End If
					End If
				Next
			Catch ex As Exception
				PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Rebuilds the global license list from scratch, adding the license file of each selected
		''' product whose resolved file exists.
		''' </summary>
		Public Sub CheckProductLicense()
			Dim strLicenseFile As String = String.Empty
			Dim licenseFullPathFile = String.Empty
			Try
				' Clearing first means repeated calls do not accumulate duplicates or stale
				' entries.
				PublicInstances.PLicenseProductList.LicenseList.Clear()
				Dim strTmp = "Check Product License"
				PrintLogHeader(strTmp, False)

				For Each product As SsfProduct In ListProducts.Values
					strLicenseFile = product.LicenseFile
					If Not String.IsNullOrEmpty(strLicenseFile) AndAlso product.Selected Then
						' A value containing ":\" is treated as an absolute path. Anything else is
						' taken as relative to the product file's folder, with one leading
						' backslash dropped before joining.
						If Not strLicenseFile.IndexOf(":\", StringComparison.OrdinalIgnoreCase) = -1 Then
							licenseFullPathFile = strLicenseFile
						Else
							If strLicenseFile.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
								licenseFullPathFile = PublicInstances.PFileDisk.GetPathPart(product.SsfFileFullPath) & strLicenseFile.Substring(1, strLicenseFile.Length - 1)
							Else
								licenseFullPathFile = PublicInstances.PFileDisk.GetPathPart(product.SsfFileFullPath) & strLicenseFile
							End If
						End If
						' GetFullPath normalizes the joined path, e.g. it collapses
						' "sub\..\lic.txt" to "lic.txt" in the same folder. An invalid path throws
						' here and ends the loop for the remaining products.
						licenseFullPathFile = IO.Path.GetFullPath(licenseFullPathFile)
						' Missing files are skipped without logging.
						If System.IO.File.Exists(licenseFullPathFile) Then
							PublicInstances.PLicenseProductList.Add(licenseFullPathFile)
						End If
					End If
				Next
			Catch ex As Exception
				PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Selects the Secon executable that matches the OS architecture and checks the Secon
		''' features of the products. Nothing happens when the install type is OnlyUninstall.
		''' </summary>
		Public Sub CheckSecon()
			Try
				If PublicVariable.PInstallType <> RsEnums.InstallType.OnlyUninstall Then
					' Only X86 and X64 choose an executable. For any other architecture, SeconExe
					' keeps whatever value it had before.
					If PublicInstances.POsExtensions.OsArchitectur = SystemClasses.OsEnums.OsArchitectur.X86 Then
						PublicInstances.PSecon.SeconExe = _setupsIni.Params.Secon.Exe
					ElseIf PublicInstances.POsExtensions.OsArchitectur = SystemClasses.OsEnums.OsArchitectur.X64 Then
						PublicInstances.PSecon.SeconExe = _setupsIni.Params.Secon.Exe64Bit
					End If

					Dim strTmp = "Secon"
					PrintLogHeader(strTmp, False)

					strTmp = "Secon Exe=" & PublicInstances.PSecon.SeconExe
					PrintLog(strTmp, True)
					' The feature check is skipped when the architecture is NotDefined, although
					' the header and exe path are still logged.
					If Not PublicInstances.POsExtensions.OsArchitectur = SystemClasses.OsEnums.OsArchitectur.NotDefined Then
						PublicInstances.PSecon.CheckAllFeaturesOfProducts(False)
					End If
				End If
			Catch ex As Exception
				PrintLogError(ex, "")
			End Try
		End Sub

	End Class

End Namespace
