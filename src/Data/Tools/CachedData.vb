Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles

Namespace Data.Tools
    ''' <summary>
    ''' Marked Serializable so that BundleSerializer can store this whole object graph in
    ''' Setups.cache with BinaryFormatter.
    ''' </summary>
    <Serializable()>
    Friend NotInheritable Class CachedData
        Public ListProduct As IDictionary(Of String, IniFiles.ProductData)
        Public ListPackage As IDictionary(Of String, IniFiles.PackageData)
        Public SetupsIniData As Data.IniFiles.SetupsIniData
    End Class
End Namespace
