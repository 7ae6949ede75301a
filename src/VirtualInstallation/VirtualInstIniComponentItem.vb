Namespace VirtualInstallation
''' <summary>
''' Holds the keys of one ProdInst section of a simulated install record. Every value is a String,
''' so no number, duration or version format is checked here, and a key that is never set stays
''' Nothing.
''' </summary>
Public Class VirtualInstIniComponentItem

#Region "   Properties"

    '[ProdInst.Siemens RA AXISPOS 2009 DP SP1]
    '    RegFileReturn = 16785634        ' saved installation return for reinstallatio if setup is reinstalled
    '    ExitCode = 7777                 ' Cancelcode exitcode of msi setup
    '    Duration = 00:10                ' duration of installation
    '    InstalledTechVersion = 08.00.35.20  ' installed technology version (reinstallation must be with the same tech version. this tech version will be used for reinstall)
    '    InstalledMsiProductCode = [{linkto prodcode}itempcode] 'msi productcode of $$$InstalledMsiProductCode after package file was linked to $$$ProdCode

    ' ProdCode wird gesetzt, wenn Item existiert
    Public Property ProdCode As String
    ' immer vom Batch Setup zurückühren
    Public Property RegFileReturn As String
    ' immer vom Batch Setup zurückühren
    Public Property ExitCode As String
    ' immer vom Batch Setup zurückühren
    Public Property Duration As String
    ' immer vom Setup zurückühren  (.exe startet diesExe und setzt InstalledTechVersion = [FileVersion] (VS Projekte sind nicht zwingend gleich der TechVersion) )
    Public Property InstalledTechVersion As String
    ' immer vom Setup zurückühren (Setup-Package-Vendors müssen InstalledMsiProductCode installieren
    Public Property InstalledMsiProductCode As String
#End Region


End Class
End Namespace
