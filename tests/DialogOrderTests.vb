Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.UI

''' <summary>
''' The test reads the page order from the dialog-state events DialogOrder raises, with no window
''' shown.
''' </summary>
Public Class DialogOrderTests

    <Fact>
    Public Sub PageOrderFollowsTheRunAndThePagesSetupsIniSwitches()
        Dim bundle As New TestBundle
        ' Setups.ini switches some dialogs on and others off; Pages records skipped pages as well,
        ' so the Install list still names every page in its order.
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Pages" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Pages" & vbCrLf &
                     "[DIALOG_INSTALLTYPE]" & vbCrLf & "ShowDialog=1" & vbCrLf & "[DIALOG_IDENTIFICATION]" & vbCrLf & "ShowDialog=0" & vbCrLf &
                     "[DIALOG_PACKAGEUSER]" & vbCrLf & "ShowDialog=1" & vbCrLf & "[DIALOG_SECURITY]" & vbCrLf & "ShowDialog=1" & vbCrLf &
                     "[DIALOG_PRODUCT_SELECTED]" & vbCrLf & "ShowDialog=0" & vbCrLf)
        Dim data = bundle.ReadSetupsIni()

        ' Install walks every page in turn; Silent passes only Search, TermInstallation,
        ' Installation and Done, and Reboot only Installation and Done.
        Assert.Equal("SetupLanguage,Welcome,ReadMe,Search,License,Information,Installtype,Languages,UserOrPackage,Package," &
                     "TermInstallation,Product,LicenseProduct,LicenseProduct2,Sql,Secon,Installation,Done",
                     Pages(data, DialogOrderEnums.DialogModus.Install))
        Assert.Equal("Search,TermInstallation,Installation,Done", Pages(data, DialogOrderEnums.DialogModus.Silent))
        Assert.Equal("Installation,Done", Pages(data, DialogOrderEnums.DialogModus.Reboot))
    End Sub

    ''' <summary>Every page the wizard steps through with Next, shown or skipped, up to Done.</summary>
    Private Shared Function Pages(ByVal data As MainTemplateData, ByVal modus As DialogOrderEnums.DialogModus) As String
        Dim order As New DialogOrder
        Dim seen As New List(Of String)
        ' BeforeShowDialog fires once for each status the order reaches, so the list records every
        ' step, whether shown or skipped.
        AddHandler order.BeforeShowDialog, Sub(ByRef status As DialogOrderEnums.DialogStatus) seen.Add(status.ToString())
        ' Initialize must succeed before NextDialog is called.
        Assert.True(order.Initialize(data, modus))
        ' The loop runs NextDialog at least once and stops at Done, or once more than 30 statuses
        ' are recorded, so an order that never reaches Done still ends with a failing comparison.
        Do
            order.NextDialog()
        Loop Until order.ActualDialogStatus = DialogOrderEnums.DialogStatus.Done OrElse seen.Count > 30
        Return String.Join(",", seen)
    End Function

End Class
