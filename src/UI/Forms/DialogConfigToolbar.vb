' Handles the commands of a toolbar form: writing a dump file, exiting, showing the version and
' opening the bundle XML editor. The dump command marks every product as selected and rebuilds the
' main action list. It then copies that list into the products' reboot settings and serializes the
' products as the reboot copy. MainTemplate must be assigned before the dump command runs.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.Windows.Forms

Namespace UI.Forms
Friend Class DialogConfigToolbar

    Inherits Form

    ''' <summary>
    ''' Nothing until the MainTemplate property is set; the dump handlers dereference it without a
    ''' check.
    ''' </summary>
    Dim _mainTemplate As MainTemplate

    Public WriteOnly Property MainTemplate() As MainTemplate
        Set(value As MainTemplate)
            _mainTemplate = value
        End Set
    End Property

    Public Sub mnuCreateDumpSelAll_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCreateDumpSelAll.Click
        'This function will search the structure and allows to create the dump file
        Dim objSearch As New UI.DialogBL.BlSearch
        objSearch.OnlyFillTheCollection = True
        objSearch.Initialize(Nothing, _mainTemplate.MainTemplateData, False)
        ' Must run before the next statement, because it replaces ActionList; copying first would
        ' store the previous list.
        Me.SelectAllProductsToInstall()
        ' The dump file of this version is the reboot copy of the products; a continued run takes
        ' the action list from its reboot settings.
        _mainTemplate.MainTemplateData.SsfMain.SsfProducts2.ForRebootSettings.ListOfInstallActions = New List(Of String)(_mainTemplate.MainTemplateData.SsfMain.ActionList.GetList)
        Tools.SerializerHandling.CreateCopy(_mainTemplate.MainTemplateData.SsfMain.SsfProducts2, Tools.SerializerHandling.NameOfFile.Reboot)
    End Sub

    Private Sub cmdKillApplication_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdKillApplication.Click, mnuExit.Click
        CommonFunction.KillApplication(0)
    End Sub

    Private Sub mnuRSVersion_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuRSVersion.Click
        MsgBox(Application.ProductVersion, MsgBoxStyle.Information, mnuRSVersion.Text)
    End Sub

    Private Sub SelectAllProductsToInstall()
        Dim ssfProducts2 = _mainTemplate.MainTemplateData.SsfMain.SsfProducts2

        For Each ssfParams In ssfProducts2.ListSsfParams.Values
            ssfParams.Selected = True
        Next

        ' Runs after every Selected flag is set, so the rebuilt action list covers all products.
        _mainTemplate.MainTemplateData.SsfMain.ActionList = ssfProducts2.SelectItemsToInstall(True)
    End Sub

    Private Sub cmdConfig_Click(sender As Object, e As EventArgs) Handles cmdConfig.Click
        ' Using disposes the editor once its modal dialog closes.
        Using form As New Global.Siemens.Automation.Setup.RaSetup.Data.Editor.BundleXmlEditor()
            form.ShowDialog()
        End Using
    End Sub

End Class

End Namespace
