' Drives the dialog for picking an existing SQL instance: it fills the dialog's combo box from the
' instance data held in PSqlDialogInfos, preselects an entry, shows details for the selected entry
' and records the choice when the user moves on. Initialize must run first, since it stores the
' dialog, template data and resources in fields that every other method reads, and it loads the
' localized label prefixes through SetTexts. ExistInstanceChange then rebuilds the detail labels
' from those prefixes, and NextDialogAction writes the selection and its bitness back to
' PSqlDialogInfos. Each method logs exceptions instead of throwing them, so a failure can leave
' the dialog only partly set up.
Option Explicit On
Option Infer Off
Option Strict On

Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace UI.DialogBL

    ''' <summary>
    ''' This class provides the program logic for the SQL dialog class.
    ''' </summary>
    ''' <history>    dd.mm.yy       Create
    ''' </history>
    Friend NotInheritable Class BlSql

#Region " Class definitions"

#Region "Class variables"
        Private WithEvents _dcSql As DcSql
        Private _resources As Resources
        Private _mainTemplateData As MainTemplateData
        ''' <summary>
        ''' Localized label prefixes filled by SetTexts; ExistInstanceChange puts them in front of
        ''' the selected instance's values, and _labelYes/_labelNo render the 64-bit flag.
        ''' </summary>
        Private _label64Bit As String = String.Empty
        Private _labelEditionType As String = String.Empty
        Private _labelInstanceName As String = String.Empty
        Private _labelRelease As String = String.Empty
        Private _labelReportingService As String = String.Empty
        Private _labelVersion As String = String.Empty
        Private _labelYes As String = String.Empty
        Private _labelNo As String = String.Empty
#End Region

#Region "Properties"

        ''' <summary>
        ''' Returns only a resource id, not text; no lookup happens here.
        ''' </summary>
        Public ReadOnly Property DialogTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Sqlinstruction
            End Get
        End Property


        Public ReadOnly Property DialogSubTitle() As Resources.ResourceId
            Get
                Return Resources.ResourceId.Sqlinstruction2
            End Get
        End Property

#End Region

#End Region


#Region "NextDialogActionSql"
        ''' <summary>
        ''' Do the next dialog action.
        ''' </summary>
        ''' <history>    dd.mm.yy       Create
        ''' </history>

        Public Sub NextDialogAction()
            Try

                ' The combo text, not the selected index, is the lookup key; if the lookup below
                ' fails, the exception is logged and x86 keeps its previous value.
                PSqlDialogInfos.SelectedInstance = _dcSql.ComboBoxExistInstance.Text
                ' x86 is the inverse of the instance's 64-bit flag, so a 64-bit instance gives x86
                ' = False.
                PSqlDialogInfos.x86 = Not CBool(PSqlDialogInfos.Item(PSqlDialogInfos.SelectedInstance).Sql64Bit)

            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try

        End Sub
#End Region

#Region "Exist Instance Change"
        ''' <summary>
        ''' Change the instance explanation
        ''' </summary>
        ''' <history>    dd.mm.yy       Create
        ''' </history>

        Public Sub ExistInstanceChange()
            Try
                ' Looks up the entry named by the current combo text and rebuilds each detail
                ' label as prefix, colon, space and value, e.g. a prefix "Version" and a version
                ' "15.0" give "Version: 15.0".
                Dim sqlInstanze As SqlInstanceNameItem = PSqlDialogInfos.Item(_dcSql.ComboBoxExistInstance.Text)
                _dcSql.LabelEdition.Text = _labelEditionType & ": " & sqlInstanze.EditionType
                _dcSql.LabelRelease.Text = _labelRelease & ": " & sqlInstanze.Release
                _dcSql.LabelVersion.Text = _labelVersion & ": " & sqlInstanze.Version
                _dcSql.LabelInstanceName.Text = _labelInstanceName & ": " & sqlInstanze.InstanceName
                ' IIf evaluates both branches and returns Object, hence the CStr; a True flag
                ' shows the localized yes text, False the no text.
                _dcSql.Label64Bit.Text = (_label64Bit & ": " & CStr(IIf(sqlInstanze.Sql64Bit, _labelYes, _labelNo)))
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub
#End Region


#Region "Initialize"
        ''' <summary>
        ''' Initialize the dialog values.
        ''' </summary>
        ''' <param name="dcSql">The sql dialog</param>
        ''' <history>    dd.mm.yy       Create
        ''' </history>

        Public Sub Initialize(ByRef dcSql As DcSql, ByRef mainTemplateData As MainTemplateData)

            Dim x As Integer
            Dim instanceName As String = String.Empty
            Dim selectInstanceName As String = String.Empty
            Dim is64Bit As Boolean

            Try
                ' Stored first, because SetTexts, FillComboBox and the selection logic below all
                ' read these fields.
                _dcSql = dcSql
                _mainTemplateData = mainTemplateData
                _resources = mainTemplateData.Resources


                SetTexts()

                ' Only when instances exist is the combo filled, with its first entry selected as
                ' the fallback choice.
                If PSqlDialogInfos.ExistInstance Then
                    FillComboBox()
                    _dcSql.ComboBoxExistInstance.SelectedIndex = 0
                End If

                ' Preselection runs only if the default instance name is a known instance;
                ' otherwise the first combo entry stays selected.
                If PSqlDialogInfos.ListInstanzNames.ContainsKey(PSqlDialogInfos.DefaultInstanceName) Then

                    selectInstanceName = PSqlDialogInfos.DefaultInstanceName
                    Dim sqlInstance As SqlInstanceNameItem
                    ' Walks the configured order to find the default's spelling in that list
                    ' (compared case-insensitively) and its 64-bit flag; if the default is missing
                    ' from the order list, is64Bit stays False and the 64-bit fallback below runs.
                    For Each instanzSearchName As String In _mainTemplateData.Setupsini2.Params.ListSqlInstanceOrder
                        If PSqlDialogInfos.ListInstanzNames.ContainsKey(instanzSearchName) Then
                            If String.Equals(instanzSearchName, PSqlDialogInfos.DefaultInstanceName, StringComparison.OrdinalIgnoreCase) Then
                                sqlInstance = PSqlDialogInfos.ListInstanzNames(instanzSearchName)
                                selectInstanceName = instanzSearchName
                                is64Bit = sqlInstance.Sql64Bit
                            End If
                        End If
                    Next

                    ' If the default is not 64-bit, the first 64-bit instance in list order wins.
                    ' For the order A, B, C where B and C are
                    ' 64-bit, B is chosen. If none is 64-bit, the default stays selected.
                    If Not is64Bit Then
                        For Each instanzSearchName As String In _mainTemplateData.Setupsini2.Params.ListSqlInstanceOrder
                            If PSqlDialogInfos.ListInstanzNames.ContainsKey(instanzSearchName) Then
                                sqlInstance = PSqlDialogInfos.ListInstanzNames(instanzSearchName)
                                If sqlInstance.Sql64Bit Then
                                    selectInstanceName = instanzSearchName
                                    is64Bit = sqlInstance.Sql64Bit
                                    Exit For
                                End If

                            End If
                        Next
                    End If

                    ' For Each gives no index, so x counts positions; the first item whose text
                    ' equals the chosen name, ignoring case, is selected. With items B and C and
                    ' the chosen name "c", x reaches 1 and C is selected. Without a match, the
                    ' earlier selection stays.
                    x = 0
                    For Each item As Object In _dcSql.ComboBoxExistInstance.Items
                        If String.Equals(item.ToString, selectInstanceName, StringComparison.OrdinalIgnoreCase) Then
                            _dcSql.ComboBoxExistInstance.SelectedIndex = x
                            Exit For
                        End If
                        x += 1
                    Next

                End If
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub
#End Region

#Region "DisEnableDescription"
        ''' <summary>
        ''' Disable description for default instance name
        ''' </summary>
        ''' <history>    dd.mm.yy       Create
        ''' </history>
        Private Sub DisEnableDescription(ByRef isEnable As Boolean)

            ' Switches the combo box background and the description labels' text color between two
            ' color schemes; the codes are OLE colors converted by ColorTranslator.FromOle.
            Dim colorCode As Integer

            Try
                If isEnable Then
                    colorCode = &H80000012
                    _dcSql.ComboBoxExistInstance.BackColor = ColorTranslator.FromOle(&HFFFFFF)
                Else
                    ' In this branch the combo background uses the same code as the labels' text
                    ' color.
                    colorCode = &H8000000F
                    _dcSql.ComboBoxExistInstance.BackColor = ColorTranslator.FromOle(&H8000000F)
                End If
                _dcSql.LabelEdition.ForeColor = ColorTranslator.FromOle(colorCode)
                _dcSql.LabelRelease.ForeColor = ColorTranslator.FromOle(colorCode)
                _dcSql.LabelVersion.ForeColor = ColorTranslator.FromOle(colorCode)
                _dcSql.LabelInstanceName.ForeColor = ColorTranslator.FromOle(colorCode)
                _dcSql.Label64Bit.ForeColor = ColorTranslator.FromOle(colorCode)
                _dcSql.FrameDescription.ForeColor = ColorTranslator.FromOle(colorCode)
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub
#End Region

#Region "Exist dynamic instance name key"
        ''' <summary>
        ''' Check exist dynamic keyname.
        ''' </summary>
        ''' <param name="regKeyName">RegkeyName</param>
        ''' <remarks>    dd.mm.yy       Create
        '''             10.04.07       Subkey modifications
        ''' </remarks>
        Private Function ExistDynamicInstanceKeyName(ByVal regKeyName As String, ByRef returnValue As String) As Boolean
            ' The registry view follows the application's own bitness. Returns True when the key
            ' named by regKeyName exists under the SQL server data path and then sets returnValue
            ' to its InstanceName value, with Nothing as the default; on a missing key or an error
            ' it returns False and leaves returnValue unchanged.
            Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
            Try
                reg.SetRegPath(Registry.KnownRegPath.SqlServerData, regKeyName)
                If reg.KeyExists Then
                    returnValue = reg.GetValue(Registry.KnownRegStringValue.InstanceName, Nothing)
                    Return True
                End If
                Return False
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
                Return False
            End Try
        End Function
#End Region

#Region "Fill combo box"
        ''' <summary>
        ''' Fill Combobox with instances name.
        ''' </summary>
        ''' <history>    dd.mm.yy       Create
        ''' </history>
        Private Sub FillComboBox()
            Try
                ' Cleared first so that repeated calls do not duplicate entries.
                _dcSql.ComboBoxExistInstance.Items.Clear()
                Dim sqlInstance As SqlInstanceNameItem
                ' Entries follow the configured order list, so an instance absent from that list
                ' never appears; the shown text is the item's InstanceName, not the dictionary
                ' key.
                For Each instanzSearchName As String In _mainTemplateData.Setupsini2.Params.ListSqlInstanceOrder
                    If PSqlDialogInfos.ListInstanzNames.ContainsKey(instanzSearchName) Then
                        sqlInstance = PSqlDialogInfos.ListInstanzNames(instanzSearchName)
                        _dcSql.ComboBoxExistInstance.Items.Add(sqlInstance.InstanceName)
                    End If
                Next
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub
#End Region

#Region "Set texts"

        Private Sub SetTexts()
            Try
                ' The instance-name prefix serves both the combo caption and the detail label.
                _labelInstanceName = _resources.GetResource(Resources.ResourceId.SqlInstanceName)
                _dcSql.LabelExistInstance.Text = _labelInstanceName
                _dcSql.FrameDescription.Text = _resources.GetResource(Resources.ResourceId.SqlDescription)
                ' The [SQLProductName] placeholder in the title resource is replaced with the
                ' product name from PSqlDialogInfos.
                _dcSql.LabelTitel.Text = _resources.GetResource(Resources.ResourceId.SqlTitel).Replace("[SQLProductName]", PSqlDialogInfos.ProductName)

                _label64Bit = _resources.GetResource(Resources.ResourceId.Sql64BitInstance)
                ' Labels first show the bare prefix; ExistInstanceChange adds the values later.
                _dcSql.Label64Bit.Text = _label64Bit
                _labelEditionType = _resources.GetResource(Resources.ResourceId.SqlEditiontype)
                _dcSql.LabelEdition.Text = _labelEditionType
                _dcSql.LabelInstanceName.Text = _labelInstanceName
                _labelRelease = _resources.GetResource(Resources.ResourceId.SqlRelease)
                _dcSql.LabelRelease.Text = _labelRelease
                _labelVersion = _resources.GetResource(Resources.ResourceId.SqlVersion)
                _dcSql.LabelVersion.Text = _labelVersion
                ' The yes/no texts are only stored here, for rendering the 64-bit flag.
                _labelYes = _resources.GetResource(Resources.ResourceId.SqlYes)
                _labelNo = _resources.GetResource(Resources.ResourceId.SqlNo)
            Catch exception As Exception
                CommonFunction.PrintLogError(exception, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
