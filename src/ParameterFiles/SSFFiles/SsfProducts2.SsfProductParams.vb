' SsfProductParams holds the settings of one product read from an SSF file and runs that product's
' installation checks against them. CallCheckTermsLogic, CallCheckTerms, CheckOsTerms and
' CheckNotAus each report pass or fail as a Boolean and add text to the shared TermMessage, so the
' message grows across calls and the order of calls decides the order of its text. The term checks
' pass MainTemplateData to Terms2 or to the Secon security XML items. Errors are logged with
' PrintLogError, and the Boolean checks then return False.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicInstances

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Main

Namespace ParameterFiles.SSFFiles
Partial Public Class SsfProducts2
    Inherits SsfBaseFunctions
    Implements ISsfFiles

#Region "SsfProductParams"

    <Serializable()>
    Partial Public Class SsfProductParams
        Inherits SsfBaseParams
        Implements IOsTerm, ISsfFile

        Private _checkBox As RsEnums.CheckBoxStatus = RsEnums.CheckBoxStatus.Unchecked
        Private _installedVersion As String = String.Empty

        ''' <summary>
        ''' NonSerialized, so after deserialization this is Nothing and must be assigned again
        ''' before the term checks use MainTemplateData.
        ''' </summary>
        <NonSerialized()> Private _mainTemplateData As MainTemplateData
        Private _selected As Boolean
        ''' <summary>
        ''' Also NonSerialized, so a deserialized instance loses this back reference.
        ''' </summary>
        <NonSerialized()> Private _ssfProducts2 As SsfProducts2

        ''' <summary>
        ''' Starts empty, and the check methods below append or prepend their messages to it.
        ''' </summary>
        Private _termMessage As String = String.Empty

        ''' <summary>
        ''' Every section and list starts empty, so the Ini* readers of SsfProducts2 can fill them
        ''' and a section missing in the SSF file keeps its defaults.
        ''' </summary>
        Public Sub New()
            Unit = New SectionUnit
            Component = New SectionComponent
            DefaultPath = New SectionDefaultPath
            DialogSettings = New SectionDialogSettings
            DuringInstall = New SectionDuringInstall
            License = New SectionLicense
            Measurement = New SectionMeasurement
            OPFile = New SectionOPFile
            Registry = New SectionRegistry
            Secon = New SectionSecon
            SilentInstall = New SectionSilentInstall
            Simco = New SectionSimco
            Sql = New SectionSQL
            SSFFileSettings = New SectionSSFFileSettings
            TermSettings = New SectionTermSettings
            TermLogic = New SectionTermLogic
            Uninstall = New SectionUninstall
            VersionSettings = New SectionVersionSetting
            Item = New OsTermItem
            ListLanguageDependentSections = New Dictionary(Of RsEnums.LanguageAvailableId, SectionLanguageDependent)
            ListMsiExecCall = New List(Of MsiExecCallItem)
            ListNotStartOnEndExe = New List(Of String)
            ListOpfileEntries = New List(Of String)
            ListOpfileStartOnEndWorkingDir = New List(Of String)
            ListStartAppOnBegin = New List(Of StartAppOnItem)
            ListStartAppOnEnd = New List(Of StartAppOnItem)
            ListTerms = New List(Of String)
            ListUninstallName = New List(Of UninstallNameItem)
            ListUninstallDependencies = New List(Of String)
            ListUninstallUpgradecodes = New List(Of SectionUninstallUpgradecodes)
            ListUpdateDependencies = New List(Of String)
            ListVersion = New Dictionary(Of Integer, VersionItem)
            ListWaitAppTitle = New List(Of String)
            ListSubjectToAppProductCode = New ArrayString
        End Sub

        ''' <summary>
        ''' Each security XML item gets MainTemplateData before its own CheckTerms. An exception
        ''' ends the loop, so later items go unchecked, and it is only logged.
        ''' </summary>
        Public Sub AllSeconXmlCheckTerms()
            Try
                For Each SeconXMLItem As SeconSecurityXML In Secon.ListSecurityXML.Values
                    SeconXMLItem.MainTemplateData = MainTemplateData
                    SeconXMLItem.CheckTerms()
                Next
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub
        Public Function CallCheckTermsLogic() As Boolean
            Dim TermsMessageLogic As String = String.Empty
            Dim TermsResult As Boolean = True
            Dim Terms2Obj As New Terms2
            Try
                ' With no logic entries the method returns True and leaves TermMessage as it was.
                If TermLogic.ListLogic.Count <> 0 Then
                    Terms2Obj.CheckLogic(TermLogic.ListLogic, ActualLanguageDepent.ListTermMsg, _mainTemplateData)

                    ' CheckTermLogic returns the failure text. Any non-empty result marks the
                    ' check as failed.
                    TermsMessageLogic = Terms2Obj.CheckTermLogic(TermLogic.ListTermLogic, TermLogic.ListLogic, _
                                                                ActualLanguageDepent.ListTermMsg, _mainTemplateData)
                    If Not String.IsNullOrEmpty(TermsMessageLogic) Then
                        ' Appended with no separator, directly after any earlier text.
                        TermMessage += TermsMessageLogic
                        TermsResult = False
                    End If
                End If

                Return TermsResult
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function
        Public Function CallCheckTerms() As Boolean
            Dim TermsMessage As String = String.Empty
            Dim Terms2Obj As New Terms2
            Try
                ' Keeps the message from earlier checks so it can be merged with the one Terms2
                ' produces.
                If Not String.IsNullOrEmpty(Me.TermMessage) Then TermsMessage = Me.TermMessage

                ' Assigning to the function name sets the return value while the merge below still
                ' runs. An exception overrides it with False.
                CallCheckTerms = Terms2Obj.CheckTerms(ListTerms, ActualLanguageDepent.ListTermMsg, MainTemplateData)
                ' If Terms2 reports no message, TermMessage keeps the message it had before the
                ' check.
                If String.IsNullOrEmpty(Terms2Obj.TermMessage) Then
                    Me.TermMessage = TermsMessage
                Else
                    If String.IsNullOrEmpty(TermsMessage) Then
                        Me.TermMessage = Terms2Obj.TermMessage
                    ElseIf Terms2Obj.TermMessage.Contains(TermsMessage) Then
                        Me.TermMessage = Terms2Obj.TermMessage
                    Else
                        Me.TermMessage = TermsMessage + Environment.NewLine + Terms2Obj.TermMessage
                    End If
                End If

                ' Copied only after a successful check, so an exception leaves these flags at
                ' their previous values.
                SetupDependRegValueExist = Terms2Obj.SetupDependRegValueExist
                ShowTermDialog = Terms2Obj.ShowTermDialog

            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function
        Public Function CheckOsTerms() As Boolean
            Try
                ' Default result. Exit Try jumps past the OS checks, so an uninitialized Item
                ' counts as passing.
                CheckOsTerms = True

                If Not Item.Initialized Then Exit Try
                CheckOsTerms = POsExtensions.CheckOsVersion(Me)
                If Not CheckOsTerms Then
                    ' A failed version check can still pass as a warning. WarningOs is then set
                    ' and the warning text goes in front of the existing message.
                    Dim CheckOsWarning As Boolean = POsExtensions.CheckOsWarning(Me)
                    If CheckOsWarning Then
                        Me.WarningOs = True
                        CheckOsTerms = True
                        If Not String.IsNullOrEmpty(ActualLanguageDepent.TermMsgWarningOS) Then _
                            Me.TermMessage = ActualLanguageDepent.TermMsgWarningOS + Environment.NewLine + TermMessage
                    Else
                        ' Hard failure. The result stays False and the OS message is put before
                        ' the existing text.
                        WarningOs = False
                        If Not String.IsNullOrEmpty(ActualLanguageDepent.TermMsgOS) Then _
                            Me.TermMessage = ActualLanguageDepent.TermMsgOS + Environment.NewLine + TermMessage
                    End If
                Else
                    PrintLog("OS term blocked", True)
                End If
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function
        Public Function CheckNotAus(ByRef intLanguage As Integer) As Boolean
            Dim NotAusShellClass As New NotAus()
            Try
                ' Falls back to the registry key of the version ini and writes it into
                ' Registry.AutSwName, so later reads see the fallback.
                If String.IsNullOrEmpty(Registry.AutSwName) Then Registry.AutSwName = Unit.VersionIni.RegKey
                ' If the name is still empty or the DLL is absent, nothing is called and the check
                ' passes.
                If Not String.IsNullOrEmpty(Registry.AutSwName) AndAlso NotAusShellClass.ExistNotAusDll Then
                    If Not NotAusShellClass.CallNotAusDll(Registry.AutSwName, NotAus.NotAusAction.Install, intLanguage) Then
                        ' The failure text starts on a new line and holds the resource message
                        ' followed by the DLL's error description.
                        TermMessage += Environment.NewLine + _
                            MainTemplateData.Resources.GetResource(Resources.ResourceId.Notausmsg) + _
                            Environment.NewLine + NotAusShellClass.ErrorDescription
                        Return False
                    End If
                End If
                Return True
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The local shares its name with the ActualLanguageDepent property, so Me. is needed to
        ''' assign the property.
        ''' </summary>
        Public Sub CreateDummySectionLanguageDependent(ByVal title As String, ByVal description As String)
            Dim ActualLanguageDepent As New SectionLanguageDependent
            Try
                Me.ActualLanguageDepent = ActualLanguageDepent
                ' Title and description are set on the local after it is assigned to the property.
                ActualLanguageDepent.Description = description
                ActualLanguageDepent.Title = title
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

    End Class

#End Region

End Class
End Namespace
