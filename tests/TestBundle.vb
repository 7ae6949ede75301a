Imports System.Text
Imports Siemens.Automation.Setup.RaSetup
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

''' <summary>
''' A small bundle the test writes to a folder of its own (Setups.ini and product files), read in
''' the process the way the program reads it after a start with /bundlepath= that folder.
''' </summary>
Friend NotInheritable Class TestBundle

    Public ReadOnly Folder As String

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "testbundle-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>Writes a file of the bundle (UTF-16 with byte-order mark when unicode).</summary>
    Public Sub Write(ByVal relativePath As String, ByVal text As String, Optional ByVal unicode As Boolean = False)
        Dim fullPath As String = Path.Combine(Folder, relativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(fullPath))
        IO.File.WriteAllText(fullPath, text, If(unicode, Encoding.Unicode, New UTF8Encoding(False)))
    End Sub

    ''' <summary>The text of a product file with an English title, followed by more sections.</summary>
    Public Shared Function Product(ByVal code As String, ByVal title As String, ByVal version As String, Optional ByVal fileType As String = "PRODUCT", Optional ByVal more As String = "") As String
        Return "[UNIT]" & vbCrLf & "FileType=" & fileType & vbCrLf & "SsfCode=" & code & vbCrLf & "SsfVersion=" & version & vbCrLf &
               "[ENGLISH]" & vbCrLf & "Title=" & title & vbCrLf & "SetupFile=setup.sh" & vbCrLf & more
    End Function

    ''' <summary>
    ''' Creates the shared objects as InitializePublicObjects does, then a MainTemplate whose
    ''' InitSetupsIni reads the bundle's Setups.ini; the shared links are set as
    ''' InitSetMainTemplateData sets them. Returns the template data.
    ''' </summary>
    Public Function ReadSetupsIni() As MainTemplateData
        PublicVariable.PSystemDrive = PublicInstances.PFileDisk.GetSystemDrive()
        PublicVariable.PWindowsDir = SystemClasses.FileDisk.NormalizePath(PublicInstances.PFileDisk.WindowsDirectory())
        PublicInstances.POsExtensions = New SystemClasses.OsExtensions
        PublicInstances.PStringExtension = New Tools.StringExtension
        PublicInstances.PSecon = New InterfaceFor.Secon
        PublicInstances.PLicenseProductList = New InterfaceFor.ALM.LicenseProducts
        PublicInstances.PCommandline = New ShellClasses.CommandLine
        PublicInstances.PCommandline.BundlePath = SystemClasses.FileDisk.NormalizePath(Folder)
        PublicInstances.PSqlDialogInfos = New UI.SqlDialogInfos
        PublicInstances.PComponentenPool = New InterfaceFor.ComponentenPool

        Dim template As New MainTemplate
        Dim data As MainTemplateData = template.MainTemplateData
        data.MainTemplate = template
        PublicInstances.PResources = data.Resources
        Placeholder2.MainTemplateData = data
        data.SsfMain.SsfProducts2.MainTemplateData = data
        PublicInstances.PMainTemplateData = data
        PublicInstances.PSecon.MainTemplateData = data
        data.Setupsini2.FileFullPath = Path.Combine(Folder, "Setups.ini")
        ' An unread [BUNDLE] section would end the process with the old-format message.
        Assert.NotNull(Siemens.Automation.Setup.Core.Data.Serialization.Read(Of Siemens.Automation.Setup.RaSetup.Data.IniFiles.SetupsIniData)(data.Setupsini2.FileFullPath).Bundle)
        Assert.True(template.InitSetupsIni())
        Return data
    End Function

    ''' <summary>
    ''' Reads Setups.ini and the product files into the template data's products with BlSearch,
    ''' as the config toolbar does (OnlyFillTheCollection), without its page (no message box).
    ''' </summary>
    Public Function ReadProducts() As MainTemplateData
        Dim data As MainTemplateData = ReadSetupsIni()
        Dim search As New UI.DialogBL.BlSearch
        search.OnlyFillTheCollection = True
        search.Initialize(Nothing, data, False, True)
        Return data
    End Function

End Class
