' Reads the version resource of a file through FileVersionInfo. GetFileInfo copies eight resource
' strings into private fields, and the read-only properties expose those fields. The properties
' therefore stay Nothing until one call succeeds, and a failing call leaves the earlier values in
' place. GetFileVersion is independent of that state and returns only the file version string.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClasses
Friend NotInheritable Class VersionInfo

#Region "RaSetupFileVersion/ItemVersion"

    ''' <summary>
    ''' Written only by GetFileInfo; read only through the matching property.
    ''' </summary>
    Private _companyName As String
    Private _fileDescription As String
    Private _fileVersion As String
    Private _internalName As String
    Private _legalCopyright As String
    Private _originalFileName As String
    Private _productName As String
    Private _productVersion As String

    Public ReadOnly Property CompanyName() As String
        Get
            Return _companyName
        End Get
    End Property

    Public ReadOnly Property FileDescription() As String
        Get
            Return _fileDescription
        End Get
    End Property

    Public ReadOnly Property FileVersion() As String
        Get
            Return _fileVersion
        End Get
    End Property

    Public ReadOnly Property InternalName() As String
        Get
            Return _internalName
        End Get
    End Property

    Public ReadOnly Property LegalCopyright() As String
        Get
            Return _legalCopyright
        End Get
    End Property

    Public ReadOnly Property OriginalFileName() As String
        Get
            Return _originalFileName
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            Return _productName
        End Get
    End Property

    Public ReadOnly Property ProductVersion() As String
        Get
            Return _productVersion
        End Get
    End Property

    ''' <summary>
    ''' strFileName is ByRef but is never assigned, so the caller's variable is unchanged. Errors
    ''' such as a missing file are logged and give False.
    ''' </summary>
    Public Function GetFileInfo(ByRef strFileName As String) As Boolean
        Try
            Dim myFileVersionInfo As FileVersionInfo
            ' The read comes before any assignment. If it throws, no field changes, and a mix of
            ' two files' data cannot occur.
            myFileVersionInfo = FileVersionInfo.GetVersionInfo(strFileName)
            _companyName = myFileVersionInfo.CompanyName
            _fileDescription = myFileVersionInfo.FileDescription
            _fileVersion = myFileVersionInfo.FileVersion
            _internalName = myFileVersionInfo.InternalName
            _legalCopyright = myFileVersionInfo.LegalCopyright
            _originalFileName = myFileVersionInfo.OriginalFilename
            _productName = myFileVersionInfo.ProductName
            _productVersion = myFileVersionInfo.ProductVersion
            Return True
        Catch ex As Exception
            PrintLogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives the file version string of the file. An
    ''' empty string means the read failed.
    ''' </summary>
    Public Function GetFileVersion(ByVal fullPath As String) As String
        ' Each call reads the file afresh. It never touches the fields that GetFileInfo fills.
        Try
            Return FileVersionInfo.GetVersionInfo(fullPath).FileVersion
        Catch ex As Exception
            PrintLogError(ex)
            Return String.Empty
        End Try
    End Function

#End Region

End Class
End Namespace
