' Reads installer data from the registry and from the parameter ini file, and reorders the pending
' install actions. ReadComponentUpgradeCode and ReadUninstallString both build a Registry reader
' and let CheckKeyExistAlso64Bit decide whether the key exists and in which view. They report that
' view back through their ByRef is64Bit argument. ReadOsSection fills the product from the Os
' section. SortItemsInGlobalOrder rebuilds _listInstallAction to follow
' _setupsIni.Params.ListInstallOrder.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic.Compatibility

Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.Core.Tools

Namespace ParameterFiles
Partial Public NotInheritable Class SsfProducts
    Implements ISsfFiles


#Region "All Enums"

    ''' <summary>
    ''' This reads the UpgradeCode of a component from the shared tools registry key
    ''' </summary>
    Private Function ReadComponentUpgradeCode(ByVal regKeyName As String, ByRef is64Bit As Boolean) As String
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim value As String = String.Empty
        Dim isFound = False
        Try
            reg.SetRegPath("SOFTWARE\SIEMENS\Shared Tools\" + regKeyName, RegistryEx.MsiRootKey.LocalMachine)
            reg.SetRegView(is64Bit)
            ' is64Bit is written back only when the key is found. When the key is missing or an
            ' exception is thrown, the caller's flag keeps its value and an empty string is
            ' returned.
            If CheckKeyExistAlso64Bit(reg, isFound) Then
                value = reg.GetValue(Of String)("Win_UpgradeCode", Nothing)

                is64Bit = isFound
                Return value

            Else
                Return String.Empty
            End If


        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function


    Private Sub ReadOsSection()
        Try
            If IniFile.SectionEntriesExist(SetupsIni.ListSetupsIniSectionString(SetupsIni.SetupsIniSectionStrings.Os)) Then

                ' Initialized is set only after GetOsSection returns without throwing. If the
                ' section has no entries, or parsing fails and is logged, the flag is left as it
                ' was.
                _ssfProduct.Item.GetOsSection(IniFile, _setupsIni.Params.Item)

                _ssfProduct.Item.Initialized = True
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region


    Private Function ReadUninstallString(ByVal productCode As String, ByRef is64Bit As Boolean, Optional ByVal isComponent As Boolean = False) As String
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
        Dim value As String = String.Empty
        Dim isFound = False
        Try

            ' Components live under the shared tools key named by productCode. Products are looked
            ' up in the Windows uninstall key built from the product code.
            If isComponent Then
                reg.SetRegPath("SOFTWARE\SIEMENS\Shared Tools\" + productCode, RegistryEx.MsiRootKey.LocalMachine)
            Else
                reg.SetRegPath(SystemClasses.Registry.KnownRegPath.WindowsUninstall, New String(0) {productCode})
            End If

            If CheckKeyExistAlso64Bit(reg, isFound) Then
                reg.SetRegView(isFound)
                ' The quiet uninstall command is preferred. The plain UninstallString is read only
                ' when the quiet one is null or empty.
                value = reg.GetValue(Of String)("QuietUninstallString", Nothing)
                If String.IsNullOrEmpty(value) Then
                    value = reg.GetValue(Of String)("UninstallString", Nothing)
                End If

                is64Bit = isFound
                Return value
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function


    Private Sub SortItemsInGlobalOrder()
        'Desc: Changes the ListInstallAction into the order of the ListGlobalInstallOrder. 
        'SecId: GlobalInstallOrder
        Dim listInstallAction As New ArrayString
        Try

            ' The outer loop walks the global order, and each inner scan stops at the first action
            ' matching that entry. Start-on-end-begin actions met before the match are added
            ' first. For example, order [A,B] and actions [S,B,A], where S is a
            ' GlobalStartOnEndBegin action, yield [S,A,B]. Actions that are neither in the global
            ' order nor start-on-end-begin actions are dropped.
            For Each upperAction As String In _setupsIni.Params.ListInstallOrder
                For Each action As String In _listInstallAction.GetList
                    If listInstallAction.FindString(action) = -1 AndAlso _
                    (action.IndexOf(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.AppStartOnEndBegin), StringComparison.OrdinalIgnoreCase) <> -1 OrElse _
                            action.IndexOf("GlobalStartOnEndBegin", StringComparison.OrdinalIgnoreCase) <> -1) Then
                        listInstallAction.AddWithExistTest(action)
                    End If
                    'BugID 2061:Correct the install order of component RsNeeded and GlobalStartOnEndBegin
                    If String.Equals(action, upperAction, StringComparison.OrdinalIgnoreCase) Then
                        listInstallAction.AddWithExistTest(action)
                        Exit For
                    End If
                Next
            Next
            ' The list is replaced only when the whole loop finishes. After an exception, the old
            ' order is kept.
            _listInstallAction = listInstallAction
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

End Class

End Namespace
