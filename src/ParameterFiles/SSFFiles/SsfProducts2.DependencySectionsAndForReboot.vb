' Fills the active product's parameter object (_activeProduct) from the parsed SSF data
' (_activeProductData) and the bundle XML tables, one section at a time: dependencies with their
' evaluated terms, default install path, component settings and unit fields. Helpers resolve
' relative bundle paths against the SSF file's folder, and setup file paths through placeholder
' and media-name substitution. IniUnit has to run before IniDependenciesSection and
' IniDefaultPathSection, because both read the converted unit values from _activeProduct. Each
' step catches and logs its own exceptions, so a failure leaves the product partly filled instead
' of stopping the read. The class also answers ISsfFiles lookups by SSF code, and its nested
' ForReboot holds settings and applies the chosen language.
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ParameterFiles.SSFFiles

   Partial Public Class SsfProducts2
      Inherits SsfBaseFunctions
      Implements Interfaces.ISsfFiles


#Region "Ini"
#Region "Ini2"

#Region "Dependency Section"
      ''' <summary>
      ''' Builds one DependenciesItem per row of the Dependencies table for this product's SSF code.
      ''' Columns are read by position: 0 is the id, 2 the command, 3 the additional type, 4 the
      ''' additional SSF codes and 5 the target SSF code.
      ''' </summary>
      Private Sub IniDependenciesSection()
         Dim foundRows() As DataRow
         Dim foundRows2() As DataRow
         Dim dependenciesItem As SsfBaseParams.DependenciesItem
         Dim dependenciesTermItem As SsfBaseParams.DependenciesItem.TermItem
         Dim command As String = String.Empty
         Dim type As String = String.Empty
         Dim terms As Common.Terms2

         ' One Terms2 instance evaluates every term of every dependency handled in this call.
         terms = New Common.Terms2()
         Try
            ' The architecture flag is true only for _64Bit; None and _32Bit both pass False.
            foundRows = BundleXmlAdapter.GetSSFCodeDataRows(Data.BundleXmlAdapter.DataTableNames.Dependencies, _activeProductData.Unit.SsfCode, CBool(IIf(_activeProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._64Bit, True, False)))
            ' A null or empty result means there are no dependencies, and the list is left
            ' unchanged.
            If foundRows Is Nothing = False AndAlso foundRows.Length > 0 Then

               For i As Integer = 0 To foundRows.GetUpperBound(0)

                  dependenciesItem = New SsfBaseParams.DependenciesItem
                  dependenciesItem.SSFCode = foundRows(i).Item(5).ToString

                  ' An additional type that matches no case leaves the item's default
                  ' AdditionalType in place.
                  Select Case (foundRows(i).Item(3).ToString)
                     Case "None", String.Empty
                        dependenciesItem.AdditionalType = RsEnums.DependencyAdditionalType.None
                     Case "EitherOrNotInst"
                        dependenciesItem.AdditionalType = RsEnums.DependencyAdditionalType.EitherOrNotInst
                     Case "NoActionInst"
                        dependenciesItem.AdditionalType = RsEnums.DependencyAdditionalType.NoActionInst
                     Case "Require"
                        dependenciesItem.AdditionalType = RsEnums.DependencyAdditionalType.Require
                  End Select

                  dependenciesItem.AdditionalSSFCode = foundRows(i).Item(4).ToString
                  ' Column 4 is kept both raw and split on commas. For example, "A,B" adds "A" and
                  ' "B", while an empty cell adds a single empty entry.
                  dependenciesItem.ListAdditionalSSFCode.AddRange(foundRows(i).Item(4).ToString.Split(","c))

                  command = foundRows(i).Item(2).ToString
                  ' Matching is case-insensitive. Unknown commands are logged and fall back to
                  ' Recommend, so the dependency is still kept.
                  Select Case command.ToLowerInvariant
                     Case "recommend"
                        dependenciesItem.Command = RsEnums.DependencyType.Recommend
                     Case "force"
                        dependenciesItem.Command = RsEnums.DependencyType.Force
                     Case "dependend"
                        dependenciesItem.Command = RsEnums.DependencyType.Dependend
                     Case "dependend2"
                        dependenciesItem.Command = RsEnums.DependencyType.Dependend2
                     Case "dependendforce"
                        dependenciesItem.Command = RsEnums.DependencyType.DependendForce
                     Case "dependendforce2"
                        dependenciesItem.Command = RsEnums.DependencyType.DependendForce2
                     Case "dependendforce3"
                        dependenciesItem.Command = RsEnums.DependencyType.DependendForce3
                     Case "dependenduncheck"
                        dependenciesItem.Command = RsEnums.DependencyType.DependendUncheck
                     Case "setreset"
                        dependenciesItem.Command = RsEnums.DependencyType.SetReset
                     Case "toggle"
                        dependenciesItem.Command = RsEnums.DependencyType.Toggle
                     Case "togglealways"
                        dependenciesItem.Command = RsEnums.DependencyType.ToggleAlways
                     Case "toggleforce"
                        dependenciesItem.Command = RsEnums.DependencyType.ToggleForce
                     Case "toggleupdate"
                        dependenciesItem.Command = RsEnums.DependencyType.ToggleUpdate
                     Case "uncheckgrey"
                        dependenciesItem.Command = RsEnums.DependencyType.UncheckGrey
                     Case Else
                        CommonFunction.PrintLog("Warning: Unknown command " & command & " in SSF file " & _activeProductData.FullPath, True)
                        dependenciesItem.Command = RsEnums.DependencyType.Recommend
                  End Select

                  ' Terms are linked to their dependency through the id in column 0, using a
                  ' filter expression such as "DependencyId=7".
                  foundRows2 = BundleXmlAdapter.GetDataRows(Data.BundleXmlAdapter.DataTableNames.DependencyTerms, "DependencyId=" & foundRows(i).Item(0).ToString)
                  If foundRows2.Length > 0 Then
                     For j As Integer = 0 To foundRows2.GetUpperBound(0)

                        dependenciesTermItem = New SsfBaseParams.DependenciesItem.TermItem

                        dependenciesTermItem.TermString = foundRows2(j).Item(2).ToString
                        ' Each term is evaluated here against MainTemplateData, and the result is
                        ' stored next to its text.
                        dependenciesTermItem.TermResult = terms.CheckOneTerm(dependenciesTermItem.TermString, MainTemplateData)
                        dependenciesItem.ListTerm.Add(dependenciesTermItem)

                     Next j
                  End If
                  ' The item is added only after all its terms are collected. Because the Catch
                  ' encloses the whole loop, an exception in one row stops the remaining rows,
                  ' while items already added stay in the list.
                  _activeProduct.ListDependencies.Add(dependenciesItem)

               Next i
            End If
         Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
         End Try

      End Sub
#End Region

      ''' <summary>
      ''' Copies the SSF default-path settings and then makes sure DefaultPath is not empty. For
      ''' example, with no SSF path, a setup-wide DefaultInstallPath of "D:\Apps", no suffix and SSF
      ''' code "ABC", the result is "D:\Apps\ABC\".
      ''' </summary>
      Private Sub IniDefaultPathSection()
         Try
            If _activeProductData.DefaultPath IsNot Nothing Then
               _activeProduct.DefaultPath.ChangeExistPath = _activeProductData.DefaultPath.ChangeExistPath
               _activeProduct.DefaultPath.DefaultPath = _activeProductData.DefaultPath.DefaultPath
               If _activeProduct.DefaultPath.DefaultPath.IndexOf("[DEFAULTPATH=", StringComparison.OrdinalIgnoreCase) = -1 Then
               Else
                  _activeProduct.DefaultPath.DefaultPathPlaceholder = _activeProduct.DefaultPath.DefaultPath
               End If
               _activeProduct.DefaultPath.RegDefaultDestPathItem.RegInstallationPath = _activeProductData.DefaultPath.RegInstallationPath
               _activeProduct.DefaultPath.DefaultPathSuffix = _activeProductData.DefaultPath.DefaultPathSuffix
            End If


            ' A non-empty suffix replaces the SSF code as the folder name, so "D:\Apps" with
            ' suffix "Tools" gives "D:\Apps\Tools\". Each fallback ends with a backslash.
            If String.IsNullOrEmpty(_activeProduct.DefaultPath.DefaultPath) Then
               If String.IsNullOrEmpty(_setupsIni.Params.Product.DefaultInstallPath) Then
                  ' Without a setup-wide default, the path becomes Program Files\Siemens\<SSF
                  ' code>\, and any suffix is ignored.
                  _activeProduct.DefaultPath.DefaultPath = IO.Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.ProgramFiles), "Siemens\" & _activeProduct.Unit.SsfCode & "\")

               Else
                  If String.IsNullOrEmpty(_activeProduct.DefaultPath.DefaultPathSuffix) Then
                     _activeProduct.DefaultPath.DefaultPath = IO.Path.Combine(_setupsIni.Params.Product.DefaultInstallPath, _activeProduct.Unit.SsfCode & "\")
                  Else
                     _activeProduct.DefaultPath.DefaultPath = IO.Path.Combine(_setupsIni.Params.Product.DefaultInstallPath, _activeProduct.DefaultPath.DefaultPathSuffix & "\")
                  End If
               End If
            Else
               ' Only a path given in the SSF goes through placeholder resolution; the computed
               ' fallback paths are used as built.
               _activeProduct.DefaultPath.DefaultPath = Placeholder2.CheckForPlaceholder(_activeProduct.DefaultPath.DefaultPath, False)
            End If
            ' Runs once DefaultPath is settled, whichever branch set it.
            GetDestPath()
         Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
         End Try
      End Sub

      ''' <summary>
      ''' The component section is optional and is skipped when absent. Any OSPlatform text other
      ''' than 32bit, 64bit or wow32 (case-insensitive) becomes All.
      ''' </summary>
      Private Sub IniComponentSection()
         Try
            If _activeProductData.Component IsNot Nothing Then
               Select Case _activeProductData.Component.OSPlatform.ToLowerInvariant()
                  Case "32bit"
                     _activeProduct.Component.OSPlatform = SsfProductParams.ComponentOSPlatform._32Bit
                  Case "64bit"
                     _activeProduct.Component.OSPlatform = SsfProductParams.ComponentOSPlatform._64Bit
                  Case "wow32"
                     _activeProduct.Component.OSPlatform = SsfProductParams.ComponentOSPlatform.Wow32
                  Case Else
                     _activeProduct.Component.OSPlatform = SsfProductParams.ComponentOSPlatform.All
               End Select

               _activeProduct.Component.HasNoClientUninstall = _activeProductData.Component.HasNoClientUninstall
               _activeProduct.Component.InstallDirect = _activeProductData.Component.InstallDirect
               _activeProduct.Component.RegKeyName = _activeProductData.Component.RegKeyName

            End If
         Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
         End Try
      End Sub

      ''' <summary>
      ''' Converts the unit's text fields into enums. An unknown file type is logged and treated as
      ''' Product. Any architecture other than 32bit or 64bit becomes None without a warning.
      ''' </summary>
      Private Sub IniUnit()
         Try
            Select Case _activeProductData.Unit.FileType.ToLowerInvariant()
               Case "product"
                  _activeProduct.Unit.FileType = SsfBaseUnitParams.FileTypes.Product
               Case "component"
                  _activeProduct.Unit.FileType = SsfBaseUnitParams.FileTypes.Component
               Case Else
                  CommonFunction.PrintLog("Warning: Unknown Filetype " & _activeProductData.Unit.FileType & " in SSF file " & _activeProductData.FullPath, True)
                  _activeProduct.Unit.FileType = SsfBaseUnitParams.FileTypes.Product
            End Select

            Select Case _activeProductData.Unit.ForOsArchitectur.ToLowerInvariant()
               Case "32bit"
                  _activeProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._32Bit
               Case "64bit"
                  _activeProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur._64Bit
               Case Else
                  _activeProduct.Unit.ForOsArchitectur = SsfProductParams.ForOSArchitectur.None
            End Select

            ' The SSF code is stored upper-case, so folder names built from it in
            ' IniDefaultPathSection are upper-case too.
            _activeProduct.Unit.SsfCode = _activeProductData.Unit.SsfCode.ToUpperInvariant
            _activeProduct.Unit.SsfVersion = _activeProductData.Unit.SsfVersion
            _activeProduct.Unit.VersionIniPath = _activeProductData.Unit.VersionIniPath
         Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
         End Try
      End Sub
#End Region

      ''' <summary>
      ''' Turns a relative path into one under the SSF file's folder. Any value containing ":\"
      ''' counts as absolute and is returned unchanged. Empty input returns empty, and an error
      ''' returns String.Empty.
      ''' </summary>
      Private Function SetBundlePathIntoParam(ByVal value As String) As String
         Dim bundlePath As String = String.Empty
         Try
            bundlePath = value
            If String.IsNullOrEmpty(bundlePath) = False Then
               If bundlePath.IndexOf(":\", StringComparison.OrdinalIgnoreCase) = -1 Then
                  ' The leading backslash is removed because Path.Combine returns a rooted second
                  ' argument as is. For example, with the SSF at "C:\Bundle\p.ssf", "\Setup\s.exe"
                  ' becomes "C:\Bundle\Setup\s.exe".
                  If bundlePath.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                     bundlePath = IO.Path.Combine(IO.Path.GetDirectoryName(_activeProductData.FullPath), bundlePath.Substring(1, bundlePath.Length - 1))
                  Else
                     bundlePath = IO.Path.Combine(IO.Path.GetDirectoryName(_activeProductData.FullPath), bundlePath)
                  End If
               End If
            End If
            Return bundlePath
         Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
         End Try
      End Function
#End Region

#Region "Read"


      ''' <summary>
      ''' Returns the resolved setup path, or String.Empty when the input is empty or an error
      ''' occurs; setupFile itself is not changed. ActualSsfProduct is set first so that
      ''' placeholders resolve against this product.
      ''' </summary>
      Private Function GetSetupFile(ByRef setupFile As String) As String
         Dim setupPath As String = String.Empty
         Dim setupPathPlaceholder As String = String.Empty
         Try
            If Not String.IsNullOrEmpty(setupFile) Then
               Placeholder2.ActualSsfProduct = _activeProduct
               setupPathPlaceholder = Placeholder2.CheckForPlaceholder(setupFile, False)
               ' Text that is unchanged after resolution (ignoring case) is treated as having no
               ' placeholder. It then goes through the media-name check, unless it refers to
               ' MsiExec.exe, in which case it is returned as given.
               If String.Equals(setupPathPlaceholder, setupFile, StringComparison.OrdinalIgnoreCase) Then
                  If setupFile.IndexOf("MsiExec.exe", StringComparison.OrdinalIgnoreCase) = -1 Then
                     setupPath = CommonFunction.CheckForMediaName2(setupFile, _activeProduct, MainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                  Else
                     setupPath = setupFile
                  End If
               Else
                  setupPath = setupPathPlaceholder
               End If

            End If
            Return setupPath
         Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
         End Try
      End Function


#End Region


      ''' <summary>
      ''' Count, Exist and Item all work on ListSsfParams, keyed by SSF code using whatever comparer
      ''' that dictionary has.
      ''' </summary>
      Public Function Count() As Integer Implements Interfaces.ISsfFiles.Count
         Return ListSsfParams.Count
      End Function

      Public Function Exist(ByVal ssfCode As String) As Boolean Implements Interfaces.ISsfFiles.Exist
         Return ListSsfParams.ContainsKey(ssfCode)
      End Function
      Public Function Item(ByVal ssfCode As String) As Interfaces.ISsfFile Implements Interfaces.ISsfFiles.Item
         ' An unknown code returns Nothing instead of throwing.
         If ListSsfParams.ContainsKey(ssfCode) Then
            Return ListSsfParams.Item(ssfCode)
         End If
         Return Nothing
      End Function
      ''' <summary>
      ''' Items exposes ListSsfParamsISSFFile, which is a different collection from the
      ''' ListSsfParams used by Count, Exist and Item.
      ''' </summary>
      Public ReadOnly Property Items As IDictionary(Of String, Interfaces.ISsfFile) Implements Interfaces.ISsfFiles.Items
         Get
            Return Me.ListSsfParamsISSFFile
         End Get
      End Property
      <Serializable()>
      Partial Public Class ForReboot
         ''' <summary>
         ''' Every settings object and list starts as a new instance, so a freshly constructed
         ''' ForReboot has no Nothing members unless one is assigned later.
         ''' </summary>
         Public Property InstallDialogSettings As InstallDialog = New InstallDialog
         Public Property GeneralSettings As General = New General
         Public Property ParameterSettings As Parameters = New Parameters

         Public Property ListOfPackages As New List(Of String)
         Public Property ListOfInstallActions As New List(Of String)
         Public Property ListOfComponents As New List(Of ComponentItem)

         Public Property ListOfComponentPool As New List(Of String)
         Public Property ListOfComponentPoolInstall As New List(Of String)
         Public Property ListOfComponentPoolNotUninstall As New List(Of String)
         ''' <summary>
         ''' Flag kept alongside the three component-pool lists above; nothing in this class reads
         ''' it.
         ''' </summary>
         Public Property ComponentPoolNoStartComponents As Boolean
#Region "Read"

         ''' <summary>
         ''' Applies ParameterSettings.DefaultLanguage across the setup. It sets the global default
         ''' and then pushes the code-page, ISO 639 and long-description keys from GetLanguageKey
         ''' into language handling, resources and setups ini. After that it refreshes the main
         ''' template texts and every loaded product. It returns True only if every step completes;
         ''' on an exception, the steps already done stay applied and False is returned.
         ''' </summary>
         Public Function ReadLanguage(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
            Dim retVal As Boolean
            Dim data As String
            Try
               data = "ParameterSettings.DefaultLanguage" & Me.ParameterSettings.DefaultLanguage.ToString
               CommonFunction.PrintLog(data, True)
               PublicVariable.PDefaultLanguage = Me.ParameterSettings.DefaultLanguage
               mainTemplateData.LanguageHandling.LanguageId = CType(CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.CodePage, Tools.RsEnums.LanguageAvailableId.None), UI.Language.LanguageEnums.LanguageApiValues)
               data = CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.Iso639, Tools.RsEnums.LanguageAvailableId.None)
               mainTemplateData.Resources.SetLanguageItem(data)

               mainTemplateData.Setupsini2.SetLanguageDepent(CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.LongDescription, Tools.RsEnums.LanguageAvailableId.None))

               mainTemplateData.MainTemplate.RefreshTexts()
               ' Iterates the products of the SsfProducts2 reached through mainTemplateData, not
               ' an enclosing instance.
               For Each item As SsfProducts2.SsfProductParams In mainTemplateData.SsfMain.SsfProducts2.ListSsfParams.Values
                  item.SetActualLanguageDepent(PublicVariable.PDefaultLanguage)
               Next
               retVal = True
            Catch ex As Exception
               CommonFunction.PrintLogError(ex, "")

            End Try
            Return retVal
         End Function

#End Region


      End Class
   End Class

End Namespace
