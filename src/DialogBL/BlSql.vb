' Drives the SQL Server instance selection dialog. It fills the combo box with instances that
' appear both in the setup ini list and in the detected instance table, pre-selects one, shows the
' selected instance's details and records the choice. Initialize must run first, because it stores
' the DcSql control and the resources that every other method reads. SetTexts caches localized
' label prefixes, which ExistInstanceChange later joins with instance values. NextDialogAction
' writes the final choice and its bitness back into PublicInstances.PSqlDialogInfos, the same
' shared object the dialog was filled from.
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports System

Namespace DialogBL
    Friend NotInheritable Class BlSql

#Region "Fields"

        Private WithEvents _dcSql As DcSql
        Private _resources As ParameterFiles.Resources
        Private _mainTemplateData As Main.MainTemplateData
        ''' <summary>
        ''' These label prefixes are filled by SetTexts and reused by ExistInstanceChange, so each
        ''' detail label reads as prefix, colon, value.
        ''' </summary>
        Private _label64Bit As String = String.Empty
        Private _labelEditionType As String = String.Empty
        Private _labelInstanceName As String = String.Empty
        Private _labelRelease As String = String.Empty
        Private _labelReportingService As String = String.Empty
        Private _labelVersion As String = String.Empty
        ''' <summary>
        ''' _labelYes and _labelNo turn the Sql64Bit flag into localized words in the 64-bit label.
        ''' </summary>
        Private _labelYes As String = String.Empty
        Private _labelNo As String = String.Empty

#End Region

#Region "Public Functions"

        ''' <summary>
        ''' Order matters here. SetTexts runs before the combo is filled, so labels get their texts
        ''' even when no instance exists. The combo is filled before the marking pass, which can
        ''' only select items already in it. Any error is logged and swallowed, leaving the dialog
        ''' partly set up.
        ''' </summary>
        Public Sub Initialize(ByRef dcSql As DcSql, ByRef mainTemplateData As Main.MainTemplateData)
            Try
                Dim instanceNumber As Integer
                'Stores the default Instance
                Dim defaultInstancename = String.Empty
                Dim markedInstancename As String = String.Empty
                Dim is64BitInstance As Boolean

                _dcSql = dcSql
                _mainTemplateData = mainTemplateData
                _resources = mainTemplateData.Resources

                SetTexts()

                ' Index 0 is a fallback selection. It stays when the marking pass below is skipped
                ' or finds no matching combo item.
                If PublicInstances.PSqlDialogInfos.ExistInstance Then
                    FillComboBox()
                    _dcSql.ComboBoxExistInstance.SelectedIndex = 0
                End If

                ' This picks the default instance but prefers a 64-bit one. For example, with ini
                ' list A, B, C, default B at 32 bit and C at 64 bit, C is marked. If no 64-bit
                ' instance exists, B stays marked.
                If PublicInstances.PSqlDialogInfos.ListInstanzNames.ContainsKey(PublicInstances.PSqlDialogInfos.DefaultInstanceName) Then
                    markedInstancename = PublicInstances.PSqlDialogInfos.DefaultInstanceName
                    'Firstly mark the Instance where the order of Instancename corresponds to the order in the interface
                    For Each instanceName As String In _mainTemplateData.Setupsini.ListSQLInstanceName.GetList
                        If PublicInstances.PSqlDialogInfos.ListInstanzNames.ContainsKey(instanceName) Then
                            ' is64BitInstance is only taken from the default's entry when the
                            ' default also appears in the ini list. Otherwise it stays False and
                            ' the 64-bit search below always runs.
                            If String.Equals(instanceName, PublicInstances.PSqlDialogInfos.DefaultInstanceName, StringComparison.OrdinalIgnoreCase) Then
                                Dim namedInstance As ShellClass.SqlInstanceNameItem = PublicInstances.PSqlDialogInfos.ListInstanzNames.Item(instanceName)
                                markedInstancename = instanceName
                                is64BitInstance = namedInstance.Sql64Bit

                            End If
                        End If
                    Next

                    'If the mark Instance is not a 64 bit, find the next 64 Bit Instance
                    If Not is64BitInstance Then
                        ' The first 64-bit instance in ini order wins.
                        For Each instanceName As String In _mainTemplateData.Setupsini.ListSQLInstanceName.GetList
                            If PublicInstances.PSqlDialogInfos.ListInstanzNames.ContainsKey(instanceName) Then
                                Dim namedInstance As ShellClass.SqlInstanceNameItem = PublicInstances.PSqlDialogInfos.ListInstanzNames.Item(instanceName)
                                If namedInstance.Sql64Bit Then
                                    markedInstancename = instanceName
                                    is64BitInstance = namedInstance.Sql64Bit
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    ' The marked name is found in the combo by position, ignoring case. The
                    ' matching index becomes the selection; with no match, the earlier selection
                    ' is kept.
                    instanceNumber = 0
                    For Each item In _dcSql.ComboBoxExistInstance.Items
                        If String.Equals(item.ToString, markedInstancename, StringComparison.OrdinalIgnoreCase) Then
                            _dcSql.ComboBoxExistInstance.SelectedIndex = instanceNumber
                            Exit For
                        End If
                        instanceNumber += 1
                    Next
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "Initialize", "", ex)
            End Try

        End Sub
        ''' <summary>
        ''' Looks up the instance by the combo's displayed text, so that text must be a name
        ''' PSqlDialogInfos recognizes. An exception from the lookup is logged and leaves the labels
        ''' as they were.
        ''' </summary>
        Public Sub ExistInstanceChange()
            Try
                Dim instanceInfo As ShellClass.SqlInstanceNameItem = PublicInstances.PSqlDialogInfos.Item(_dcSql.ComboBoxExistInstance.Text)
                _dcSql.LabelEdition.Text = _labelEditionType & ": " & instanceInfo.EditionType
                _dcSql.LabelRelease.Text = _labelRelease & ": " & instanceInfo.Release
                _dcSql.LabelVersion.Text = _labelVersion & ": " & instanceInfo.Version
                _dcSql.LabelInstanceName.Text = _labelInstanceName & ": " & instanceInfo.InstanceName
                ' IIf evaluates both branches and returns Object, which String.Format renders as
                ' the yes or no text. For example, prefix "64 Bit" with a 64-bit instance gives
                ' "64 Bit: " followed by the yes text.
                _dcSql.Label64Bit.Text = String.Format("{0}: {1}", _label64Bit, IIf(instanceInfo.Sql64Bit, _labelYes, _labelNo))

            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "cmbExistInstanceChange", "", ex)
            End Try

        End Sub

        Public Sub NextDialogAction()
            Try
                ' SelectedInstance is written first because the next line uses it as the lookup
                ' key. x86 is simply the inverse of the chosen instance's Sql64Bit flag.
                PublicInstances.PSqlDialogInfos.SelectedInstance = _dcSql.ComboBoxExistInstance.Text
                PublicInstances.PSqlDialogInfos.x86 = Not PublicInstances.PSqlDialogInfos(PublicInstances.PSqlDialogInfos.SelectedInstance).Sql64Bit
            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "NextDialogAction", "", ex)
            End Try

        End Sub

#End Region

#Region "Private Functions"

        ''' <summary>
        ''' Chooses one foreground value for all five detail labels and the description frame, plus
        ''' a separate back colour for the combo box, both by isEnable. Every value is an OLE colour
        ''' converted with ColorTranslator.FromOle.
        ''' </summary>
        Private Sub DisEnableDescription(ByRef isEnable As Boolean)
            Try
                Dim backColor As Integer
                If isEnable Then
                    backColor = &H80000012
                    _dcSql.ComboBoxExistInstance.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
                Else
                    backColor = &H8000000F
                    _dcSql.ComboBoxExistInstance.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
                End If

                _dcSql.LabelEdition.ForeColor = System.Drawing.ColorTranslator.FromOle(backColor)
                _dcSql.LabelRelease.ForeColor = System.Drawing.ColorTranslator.FromOle(backColor)
                _dcSql.LabelVersion.ForeColor = System.Drawing.ColorTranslator.FromOle(backColor)
                _dcSql.LabelInstanceName.ForeColor = System.Drawing.ColorTranslator.FromOle(backColor)
                _dcSql.Label64Bit.ForeColor = System.Drawing.ColorTranslator.FromOle(backColor)
                _dcSql.FrameDescription.ForeColor = System.Drawing.ColorTranslator.FromOle(backColor)
            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "DisEnableDescription", "", ex)
            End Try

        End Sub

        ''' <summary>
        ''' Returns True only when the given key exists under the SQL Server data path, passing back
        ''' its InstanceName string value through returnValue. When the key is absent or an
        ''' exception occurs, the result is False and returnValue is not assigned.
        ''' </summary>
        Private Function ExistDynamicInstanceKeyName(ByVal regKeyName As String, ByRef returnValue As String) As Boolean
            Dim sqlRegistry As New Registry(Registry.RegView.ModeSameAsApplication)
            Try
                sqlRegistry.SetRegPath(Registry.KnownRegPath.SqlServerData, regKeyName)
                If sqlRegistry.KeyExists Then
                    returnValue = sqlRegistry.GetValue(Registry.KnownRegStringValue.InstanceName, Nothing)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "ExistDynamicInstanceKeyName", "", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Clears the combo and re-adds entries in the ini's order, skipping ini names that were
        ''' not detected. Detected instances that are missing from the ini therefore never appear.
        ''' Each item added is the entry's InstanceName rather than the ini key.
        ''' </summary>
        Private Sub FillComboBox()
            Try
                Dim dicEntry As ShellClass.SqlInstanceNameItem
                _dcSql.ComboBoxExistInstance.Items.Clear()
                For Each instanceName As String In _mainTemplateData.Setupsini.ListSQLInstanceName.GetList
                    If PublicInstances.PSqlDialogInfos.ListInstanzNames.ContainsKey(instanceName) Then
                        dicEntry = PublicInstances.PSqlDialogInfos.ListInstanzNames.Item(instanceName)
                        _dcSql.ComboBoxExistInstance.Items.Add(dicEntry.InstanceName)
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "FillComboBox", "", ex)
            End Try

        End Sub

        ''' <summary>
        ''' Each resource read both caches the prefix and sets the label's initial text, so labels
        ''' show the bare prefix until ExistInstanceChange appends a value. The title's
        ''' [SQLProductName] placeholder is replaced with the detected product name.
        ''' </summary>
        Private Sub SetTexts()
            Try
                _labelInstanceName = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlInstanceName)
                _dcSql.LabelExistInstance.Text = _labelInstanceName
                _dcSql.FrameDescription.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlDescription)
                _dcSql.LabelTitel.Text = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlTitel).Replace("[SQLProductName]", PublicInstances.PSqlDialogInfos.ProductName)

                _label64Bit = _resources.GetResource(ParameterFiles.Resources.ResourceId.Sql64BitInstance)
                _dcSql.Label64Bit.Text = _label64Bit

                _labelEditionType = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlEditiontype)
                _dcSql.LabelEdition.Text = _labelEditionType

                _dcSql.LabelInstanceName.Text = _labelInstanceName

                _labelRelease = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlRelease)
                _dcSql.LabelRelease.Text = _labelRelease

                _labelVersion = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlVersion)
                _dcSql.LabelVersion.Text = _labelVersion

                _labelYes = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlYes)
                _labelNo = _resources.GetResource(ParameterFiles.Resources.ResourceId.SqlNo)

            Catch ex As Exception
                CommonFunction.PrintLogError("BlControlSql", "SetTexts", "", ex)
            End Try

        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Both properties return resource ids rather than resolved text.
        ''' </summary>
        Public ReadOnly Property DialogTitle As ParameterFiles.Resources.ResourceId
            Get
                Return ParameterFiles.Resources.ResourceId.Sqlinstruction
            End Get
        End Property
        Public ReadOnly Property DialogSubTitle As ParameterFiles.Resources.ResourceId
            Get
                Return ParameterFiles.Resources.ResourceId.Sqlinstruction2
            End Get
        End Property
#End Region
    End Class
End Namespace
