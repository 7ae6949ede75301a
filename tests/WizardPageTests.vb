Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls

Public Class WizardPageTests

    <Fact>
    Public Sub LicencePageShowsTheLicenceFile()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Licence" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Licence" & vbCrLf &
                     "[DIALOG_LICENSE]" & vbCrLf & "English=license.txt" & vbCrLf)
        bundle.Write("license.txt", "Terms of the licence")
        Dim data = bundle.ReadSetupsIni()
        ' As the setup language page does when English is chosen.
        data.Setupsini2.SetLanguageDepent("English")
        Using form As New Windows.Forms.Form, page As New DcLicense
            form.Controls.Add(page)
            page.Initialize(data)
            form.Show()
            ' The box in front where the page shows the licence text.
            Assert.Equal("Terms of the licence", page.GetChildAtPoint(New Drawing.Point(20, 20), Windows.Forms.GetChildAtPointSkip.Invisible).Text)
        End Using
    End Sub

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
