Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls

''' <summary>
''' Tests the wizard pages one at a time, without running the wizard. Each test writes a small
''' bundle with TestBundle and reads it back with ReadSetupsIni or ReadProducts. Where a test needs
''' it, it sets the state that earlier pages would leave, such as the setup language, ticked
''' products or the action list. It then calls the page's Initialize with that data and checks the
''' page's controls or events. The licence test shows a real form, and the document test shows a
''' modal dialog; the other tests never show a window.
''' </summary>
Public Class WizardPageTests

    <Fact>
    Public Sub LicencePageShowsTheLicenceFile()
        Dim bundle As New TestBundle
        ' DIALOG_LICENSE names the licence file per language, so once English is chosen the page
        ' must load license.txt from the bundle folder.
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Licence" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Licence" & vbCrLf &
                     "[DIALOG_LICENSE]" & vbCrLf & "English=license.txt" & vbCrLf)
        bundle.Write("license.txt", "Terms of the licence")
        Dim data = bundle.ReadSetupsIni()
        ' As the setup language page does when English is chosen.
        data.Setupsini2.SetLanguageDepent("English")
        ' The page sits on a form, and the form is shown before the hit test, because
        ' GetChildAtPoint with GetChildAtPointSkip.Invisible finds only children that are
        ' currently visible.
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
        ' Nullable, so a page that never raises EnableButtonContinue leaves Nothing, which fails
        ' both Assert.True and Assert.False.
        Dim nextEnabled As Boolean? = Nothing
        ' Only the last raised value is kept, so each assert checks the state after the most
        ' recent edit.
        AddHandler page.EnableButtonContinue, Sub(sender, e) nextEnabled = e.blnValue
        page.Initialize(bundle.ReadSetupsIni())

        page.TextBoxName.Text = "Ann"
        page.TextBoxCompany.Text = "Acme"
        ' ShowSerialNumber=1 shows the serial box, so a ten-digit number is filled in to make all
        ' three boxes non-empty before Next can be enabled.
        page.TextBoxSerialNumber.Text = "0123456789"
        Assert.True(nextEnabled)
        ' Emptying the company alone must disable Next again, even though name and serial stay
        ' filled.
        page.TextBoxCompany.Text = ""
        Assert.False(nextEnabled)
    End Sub

    <Fact>
    Public Sub IdentificationPageKeepsATypedLetterOutsideTheAnsiCodePage()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Pages" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Pages" & vbCrLf &
                     "[DIALOG_IDENTIFICATION]" & vbCrLf & "ShowDialog=1" & vbCrLf)
        Dim page As New DcIdentification
        page.Initialize(bundle.ReadSetupsIni())
        ' The last letter of the name "Michał", typed into the name box.
        Dim key As New Windows.Forms.KeyPressEventArgs(ChrW(&H142))
        ' OnKeyPress is protected, so reflection calls it on the name box. This raises KeyPress
        ' and runs the page's key handling as a typed key would, without a message loop.
        GetType(Windows.Forms.Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page.TextBoxName, {key})
        ' The page must neither replace the character nor mark it handled, since either one would
        ' drop the letter from the box.
        Assert.Equal(ChrW(&H142), key.KeyChar)
        Assert.False(key.Handled)
    End Sub

    <Fact>
    Public Sub LicenseNeededPageListsTheKeyOfEachSelectedProductThatHasOne()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Keys" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Keys" & vbCrLf)
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0", more:="[LICENSE]" & vbCrLf & "Handling=None" & vbCrLf & "LicenseKeyName=ALPHAKEY0123" & vbCrLf))
        bundle.Write("B/ProductB.ssf", TestBundle.Product("PRODB", "Product B", "1.0"))
        Dim data = bundle.ReadProducts()
        ' Both ticked on the products page; only A carries a licence key.
        data.SsfMain.SsfProducts2.ListSsfParams("PRODA").Selected = True
        data.SsfMain.SsfProducts2.ListSsfParams("PRODB").Selected = True
        Using page As New DcLicenseNeeded
            ' As the Done page's licence button opens it.
            page.Initialize(data)
            ' The pattern uses \t+ so that any number of tabs between the product title and the
            ' key still matches.
            Assert.Matches("Product A\t+: ALPHAKEY0123", page.AuthorList.Text)
            Assert.DoesNotContain("Product B", page.AuthorList.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentDialogOpensACompiledHelpFileFromATempCopyNamedHtm()
        Dim bundle As New TestBundle
        ' A new GUID each run gives a unique name, so a .htm copy left in the temp folder by an
        ' earlier run cannot make the check below pass.
        Dim name As String = "help-" & Guid.NewGuid().ToString("N")
        bundle.Write(name & ".chm", "Compiled help")
        Using dialog As New Siemens.Automation.Setup.RaSetup.UI.Forms.DialogWordpadWait
            dialog.DocumentFullpath = Path.Combine(bundle.Folder, name & ".chm")
            ' Showing the dialog opens the document; it closes itself when the call returns.
            dialog.ShowDialog()
        End Using
        ' The dialog is expected to open the help file through a copy in the temp folder with the
        ' same base name and the .htm extension.
        Assert.True(IO.File.Exists(Path.Combine(Path.GetTempPath(), name & ".htm")))
    End Sub

    <Fact>
    Public Sub SelectedProductsPageListsAProductAfterOneOutsideThePackageTree()
        Dim bundle As New TestBundle
        bundle.Write("Setups.ini", "[BUNDLE]" & vbCrLf & "Title=Order" & vbCrLf & "[ENGLISH]" & vbCrLf & "AppTitle=Order" & vbCrLf)
        bundle.Write("A/ProductA.ssf", TestBundle.Product("PRODA", "Product A", "1.0"))
        bundle.Write("B/ProductB.ssf", TestBundle.Product("PRODB", "Product B", "1.0"))
        ' The package's tree view: the master folder, then product B. Product A is in no entry.
        bundle.Write("bundle.xml", "<ProductXML xmlns=""http://tempuri.org/ProductXML.xsd""><SSFCodes><Id>1</Id><SSFCode>PACK</SSFCode><IsPackage>true</IsPackage></SSFCodes>" &
                     "<TreeView><Id>1</Id><SSFCodeId>1</SSFCodeId><Sequence>1</Sequence><Hierarchy>Pack\</Hierarchy></TreeView>" &
                     "<TreeView><Id>2</Id><SSFCodeId>1</SSFCodeId><Sequence>2</Sequence><Hierarchy>Pack\PRODB</Hierarchy></TreeView></ProductXML>")
        Dim data = bundle.ReadProducts()
        ' As the packages and products pages leave it: the package ticked, B placed at its tree entry.
        data.SsfMain.SsfPackages2.ListSsfParams("PACK").Selected = True
        ' B gets the hierarchy of its tree entry, as the products page sets it; A keeps none.
        data.SsfMain.SsfProducts2.ListSsfParams("PRODB").ArrangementStructur = "Pack\PRODB"
        ' Both products are in the action list with A first, so leaving out A is a choice the page
        ' makes, not a missing entry.
        data.SsfMain.ActionList.Add("PRODA")
        data.SsfMain.ActionList.Add("PRODB")
        Using page As New DcProductsSelected
            page.Initialize(data)
            Assert.Equal({"Product B"}, page.TreeListView.Items.Cast(Of Windows.Forms.ListViewItem).Select(Function(item) item.Text))
        End Using
    End Sub

End Class
