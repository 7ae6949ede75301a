Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls

Public Class WizardPageTests

    <Fact>
    Public Sub IdentificationPageKeepsNextDisabledWhileTheCompanyIsEmpty()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Pages" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Pages" & vbCrLf &
                     "[DIALOG_IDENTIFICATION]" & vbCrLf & "ShowDialog=1" & vbCrLf & "ShowSerialNumber=1" & vbCrLf)
        Dim page As New DcIdentification
        Dim nextEnabled As Boolean? = Nothing
        AddHandler page.EnableButtonContinue, Sub(sender, e) nextEnabled = e.blnValue
        page.Initialize(bundle.ReadSetupsIni())

        page.TextBoxName.Text = "Ann"
        page.TextBoxCompany.Text = "Acme"
        page.TextBoxSerialNumber.Text = "0123456789"
        Assert.True(nextEnabled)
        page.TextBoxCompany.Text = ""
        Assert.False(nextEnabled)
    End Sub

End Class
