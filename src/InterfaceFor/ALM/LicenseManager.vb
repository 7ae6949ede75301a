' Collects license XML fragments, wraps them in a Setup XML envelope and passes the result to an
' external license plug-in. Callers add fragments with AddLicense, and TransferXmlToLicenseManager
' then builds the document through GetXmlString and hands it to the plug-in. UpdateRepository and
' TransferXmlToLicenseManager both run CheckLibraryPath first, which reads the library path from
' the registry again on every call and stores it in _libraryPath for the plug-in call that
' follows. LicenseProducts separately keeps a list of license paths and logs each path it adds.
Namespace InterfaceFor.ALM
    Friend NotInheritable Class LicenseProducts
        '''<summary>contain lists of pathLic, currently not used</summary>
        '''<remarks>not thread safe</remarks>
        Private _listLicense As New Tools.ArrayString()

        ''' <summary>
        ''' contain lists of pathLic, currently not used
        ''' </summary>
        Public ReadOnly Property LicenseList() As Tools.ArrayString
            Get
                ' Returns the list instance held by this object, so changes a caller makes to it
                ' change this object's list too.
                Return _listLicense
            End Get
        End Property
        ''' <summary>
        ''' add new pathLic and log into file
        ''' </summary>
        ''' <param name="licensePath">pathLic</param>
        ''' <returns>true, if _successfully added into array (it is new). false, if it was already in array.</returns>
        Public Function Add(ByRef licensePath As String) As Boolean
            ' The log line is written only when AddWithExistTest returns True, so a path it does
            ' not add produces no log entry.
            If (_listLicense.AddWithExistTest(licensePath)) Then
                Call StaticClasses.CommonFunction.PrintLog("Show license for product path=" & licensePath, True)
                Return True
            End If
            Return False
        End Function

        Public Function GetNext() As String
            Return String.Empty
        End Function


    End Class
    Friend NotInheritable Class LicenseManager
        Private _libraryPath As String
        ''' <summary>
        ''' Holds every fragment passed to AddLicense, joined in call order with no separator, and
        ''' starts empty; TransferXmlToLicenseManager does nothing but log while it is empty.
        ''' </summary>
        Private _licenceXml As String
        Private Const _strTemplateTop As String = "<?xml version=""1.0"" encoding=""ISO-8859-1"" ?>"
        ''' <summary>
        ''' The bracketed placeholders are filled by String.Replace in GetXmlString, and the values
        ''' are inserted as given, with no XML escaping.
        ''' </summary>
        Private Const _strTemplateFirstLine As String = "<Setup Name=""[Caption]"" LanguageId=""[LanguageID]"" Source=""[SourceDrive]"" Banner=""[Banner]"" Target=""[TargetDrive]"">"
        Private Const _strTemplateLastLine As String = "</Setup>"
        Sub New()
            _libraryPath = String.Empty
            _licenceXml = String.Empty
        End Sub

        ''' <summary>
        ''' Fragments are appended as they are, without any check, and nothing in this class clears
        ''' them, so an instance keeps growing with each call.
        ''' </summary>
        Public Sub AddLicense(ByRef licenseXml As String)
            _licenceXml = _licenceXml & licenseXml
        End Sub

        ''' <summary>Build the license xml string from the template and the added license content</summary>
        ''' <param name="licenseManagerCaption">nls</param>
        Public Function GetXmlString(ByRef authorDrive As String,
                                        ByRef authorDestDrive As String,
                                        ByRef licenseManagerCaption As String,
                                        ByRef dialogTopImage As String,
                                        homePath As String) As String
            ' With caption "Setup", homePath "D:\App\" and dialogTopImage "top.bmp", the result
            ' has Name="Setup" and Banner="D:\App\top.bmp". Because Banner is plain concatenation,
            ' homePath needs a trailing separator.
            Dim strXml As String = String.Empty
            Try

                '******* Template Content

                strXml = _strTemplateTop
                strXml = strXml & _strTemplateFirstLine 'second line
                Dim languageId As Integer

                languageId = StaticClasses.CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.CodePage, Tools.RsEnums.LanguageAvailableId.None)
                'Spanish (modern sort) is replaced with Spanish (traditional sort).
                If (languageId = 3082) Then
                    languageId = 1034
                End If
                ' At this point strXml holds only the XML declaration and the Setup opening tag,
                ' so the replacements touch only the template.
                strXml = strXml.Replace("[Caption]", licenseManagerCaption)
                strXml = strXml.Replace("[LanguageID]", languageId.ToString())
                strXml = strXml.Replace("[SourceDrive]", "C:\") 'always replaced
                strXml = strXml.Replace("[Banner]", homePath & dialogTopImage)
                strXml = strXml.Replace("[TargetDrive]", "C:\")

                '******* Add License Content
                strXml = strXml & _licenceXml
                '******* Add End
                strXml = strXml & _strTemplateLastLine

                Return strXml

            Catch ex As Exception
                Call StaticClasses.CommonFunction.PrintLogError(ex, "")
                ' An empty string on failure still reaches the plug-in call in
                ' TransferXmlToLicenseManager, which does not test the result.
                Return String.Empty
            End Try

        End Function
        Public Function UpdateRepository() As Boolean
            Try
                ' CheckLibraryPath assigns _libraryPath, so it must run before the plug-in call
                ' that reads it.
                If (CheckLibraryPath() = True) Then
                    Call StaticClasses.CommonFunction.PrintLog("", True)
                    ' A return value of 0 counts as success; any other value makes this function
                    ' return False.
                    If (Sia.Engine.Exec.PlugIn.LicenseDll.DoSetupUpdateRepository(_libraryPath) = 0) Then
                        Call StaticClasses.CommonFunction.PrintLog("License Manager UpdateReprository=True", True)
                        Return True
                    Else
                        Call StaticClasses.CommonFunction.PrintLog("License Manager UpdateReprository=False", True)
                        Return False
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Call StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Transfer licence xml file to license manager ImportLicenseFromFile
        ''' </summary>
        Public Sub TransferXmlToLicenseManager(ByRef authorDrive As String,
                                                    ByRef authorDestDrive As String,
                                                    ByRef licenseManagerCaption As String,
                                                    ByRef dialogTopImage As String,
                                                    ByRef hwnd As Integer,
                                                    homePath As String)
            Dim strXml As String = String.Empty
            Try

                ' AndAlso skips the registry and file check when no license content has been
                ' added, so "No setup licensing." is logged both when there is no content and when
                ' the library file is missing.
                If (String.IsNullOrEmpty(_licenceXml) = False AndAlso CheckLibraryPath() = True) Then
                    strXml = GetXmlString(authorDrive, authorDestDrive, licenseManagerCaption, dialogTopImage, homePath)
                    Call StaticClasses.CommonFunction.PrintLogHeader("Transfer License", False)
                    Call StaticClasses.CommonFunction.PrintLog("License XML: " & strXml, True)
                    Call StaticClasses.CommonFunction.PrintLog("Call DoSetupLicensing(" & strXml & ", " & StaticClasses.PublicInstances.PRsLog.LogFileFullPath & ", " & hwnd, True)
                    Sia.Engine.Exec.PlugIn.LicenseDll.DoSetupLicensing(_libraryPath, strXml, StaticClasses.PublicInstances.PRsLog.LogFileFullPath, 0)
                    '0 instead of hwnd, Hide LicenseManagerProcess
                Else
                    Call StaticClasses.CommonFunction.PrintLog("No setup licensing.", True)
                End If
            Catch ex As Exception
                Call StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Function CheckLibraryPath() As Boolean
            Dim reg As New SystemClasses.Registry(SystemClasses.Registry.KnownRegPath.SiemensAutSwGlobal, False)
            Try
                ' With a SharedPath value of "D:\Shared" this gives
                ' "D:\Shared\SWS\almesxapix.dll". If the value is Nothing, & treats it as an empty
                ' string and the path starts with "\SWS".
                _libraryPath = reg.GetValue(SystemClasses.Registry.KnownRegStringValue.SharedPath, Nothing) & "\SWS\almesxapix.dll"
                If (IO.File.Exists(_libraryPath)) Then
                    Return True
                Else
                    Call StaticClasses.CommonFunction.PrintLog("License: the file " & _libraryPath & " not exist!", True)
                    Return False
                End If
            Catch ex As Exception
                Call StaticClasses.CommonFunction.PrintLogError(ex, "")
                ' If the registry read throws, _libraryPath keeps its earlier value, but callers
                ' only use it after a True result.
                Return False
            End Try

        End Function

    End Class

End Namespace
