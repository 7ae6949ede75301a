Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles
    ''' <summary>
    ''' One program of a StartAppOnBegin or StartAppOnEnd section: the program with its parameters,
    ''' for which install type it runs, what is deleted after it ran, and the SaveExe files that are
    ''' copied, linked into the autostart folder and registered. Serializable, because the products
    ''' keep their lists of these items.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class StartAppOnItem
#Region "Constructor"
        Public Sub New()
            SaveExe = New ArrayString
        End Sub
#End Region

#Region "Properties"
        Public Property SetupFile() As String = String.Empty
        Public Property SetupFileParameters() As String = String.Empty
        Public Property SetupFileHideWindow() As Boolean
        Public Property InstallType() As RsEnums.InstallType = RsEnums.InstallType.All
        ''' <summary>
        ''' An item runs only while this is True; it is True for every item read.
        ''' </summary>
        Public Property AllowedToInstall() As Boolean = True
        Public Property DelExe() As String = String.Empty
        Public Property DelAutoStartLink() As String = String.Empty
        Public Property DelRegistryValue() As String = String.Empty
        Public Property SaveExe() As ArrayString
        Public Property SaveExeNeedIniFile() As Boolean
        Public Property SaveExeLinkToAutoStart() As String = String.Empty
        Public Property SaveExeTo() As String = String.Empty
        Public Property RegistryKey() As String = String.Empty
        Public Property RegistryValueName() As String = String.Empty
        ''' <summary>
        ''' RegistryValue as written in the file, before placeholders are resolved.
        ''' </summary>
        Public Property RegistryValueUnmodified() As String = String.Empty
        Public Property RegistryValue() As String = String.Empty
#End Region
    End Class
End Namespace
