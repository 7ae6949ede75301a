' Reads version-resource fields of a file through FileVersionInfo. GetFileInfo fills eight private
' fields in one call, and the read-only properties then return them. The properties therefore stay
' Nothing until a call succeeds and show the most recent successful read. GetFileVersion is a
' separate one-off read that returns only the file version and leaves the stored fields untouched.
Namespace SystemClass
    Friend NotInheritable Class VersionInfo
        ''' <summary>
        ''' These fields are written only by GetFileInfo, and each property below returns one of
        ''' them without reading the file again.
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
                Return Me._companyName
            End Get
        End Property

        Public ReadOnly Property FileDescription() As String
            Get
                Return Me._fileDescription
            End Get
        End Property

        Public ReadOnly Property FileVersion() As String
            Get
                Return Me._fileVersion
            End Get
        End Property

        Public ReadOnly Property InternalName() As String
            Get
                Return Me._internalName
            End Get
        End Property

        Public ReadOnly Property LegalCopyright() As String
            Get
                Return Me._legalCopyright
            End Get
        End Property

        Public ReadOnly Property OriginalFileName() As String
            Get
                Return Me._originalFileName
            End Get
        End Property

        Public ReadOnly Property ProductName() As String
            Get
                Return Me._productName
            End Get
        End Property

        Public ReadOnly Property ProductVersion() As String
            Get
                Return Me._productVersion
            End Get
        End Property

        Public Function GetFileInfo(ByRef strFileName As String) As Boolean
            Try
                ' GetVersionInfo is the only step here that can throw, for example on a missing
                ' file. It runs before any field is assigned, so a failed call keeps the values
                ' from the previous successful read.
                Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(strFileName)
                Me._companyName = myFileVersionInfo.CompanyName
                Me._fileDescription = myFileVersionInfo.FileDescription
                Me._fileVersion = myFileVersionInfo.FileVersion
                Me._internalName = myFileVersionInfo.InternalName
                Me._legalCopyright = myFileVersionInfo.LegalCopyright
                Me._originalFileName = myFileVersionInfo.OriginalFilename
                Me._productName = myFileVersionInfo.ProductName
                Me._productVersion = myFileVersionInfo.ProductVersion
                Return True
            Catch ex As System.Exception
                StaticClasses.CommonFunction.PrintLogError("VersionInfo", "GetFileInfo")
                ' False tells the caller that the properties were not refreshed by this call.
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns the file version string of the file. Returns an empty string when the file
        ''' cannot be read.
        ''' </summary>
        Public Function GetFileVersion(ByVal fullPath As String) As String
            Dim tmpVersionInfo As FileVersionInfo

            Try
                tmpVersionInfo = FileVersionInfo.GetVersionInfo(fullPath)
                ' A file that opens but carries no version resource does not throw, so its
                ' FileVersion value is passed through as is; the empty string comes only from the
                ' catch.
                Return tmpVersionInfo.FileVersion
            Catch ex As System.Exception
                StaticClasses.CommonFunction.PrintLogError("VersionInfo", "GetFileVersion")
                Return String.Empty
            End Try
        End Function

    End Class
End Namespace
