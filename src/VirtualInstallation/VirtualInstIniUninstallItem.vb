Namespace VirtualInstallation
''' <summary>
''' Maps one Uninstall entry of a simulated install record. Title is only a comment in the file and
''' has no property here; ProdCode links the entry to its ProdInst section.
''' </summary>
Public Class VirtualInstIniUninstallItem


    'Title = "Siemens RA - AxisPos 2009 SP3"             ' required, comment only
    'ProdCode = ProdInstCode  ' optional , has to match $$$ProdCode of the corresponding ProdInst section (same PackageCode as record of ssf2)
    'ExistProdCode = ProgramVersion.Btss                 ' optional, (must match a section from SoftwareKatalog.ini). If ExistProdCode does not exist the Uninstall item is only existing for Reporting purpose and a manual Uninstallation is required, This can be used as a hint for the customer for required manual actions
    'DisplayName = ProgramVersion.Executable             ' optional, used for show this name on systray icon instead of ExistProdCode and $(Axis)$(TechSetupVersion) in Types Data

    Public Property ProdCode As String
    Public Property ExistProdCode As String
    Public Property DisplayName As String

End Class
End Namespace
