' Collects licensing XML fragments, wraps them in a Setup root element with caption, language,
' drive and banner attributes, and hands the result to a native licensing library whose path comes
' from the registry. Callers add fragments with AddLicense first, and TransferXmlToLicenseManager
' then builds the document through GetXmlString. CheckLibraryPath must run before each library
' call because it is what fills _libraryPath. Failures are logged and turned into an empty string,
' False or no action instead of an exception.
Imports System.IO
Imports Siemens.Automation.Setup.Sia.Engine
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClass

Namespace ShellClass
Friend NotInheritable Class LicenseManager
    Private _libraryPath As String = String.Empty
    ''' <summary>
    ''' Nothing in this class clears the buffer, so fragments keep piling up across transfers made
    ''' with the same instance.
    ''' </summary>
    Private _licenceXml As String = String.Empty

    Public Sub AddLicense(ByRef licenseXml As String)
        ' Plain concatenation with no separator or validation, and the text ends up verbatim
        ' inside the Setup element.
        _licenceXml &= licenseXml
    End Sub

    Public Function GetXmlString(ByRef authorDrive As String, ByRef authorDestDrive As String, ByRef licenseManagerCaption As String, ByRef dialogTopImage As String) As String
        Dim XML As String = String.Empty

        Try
            XML = "<?xml version=""1.0"" encoding=""ISO-8859-1"" ?>"
            XML &= "<Setup Name=""[Caption]"" LanguageId=""[LanguageID]"" Source=""[SourceDrive]"" Banner=""[Banner]"" Target=""[TargetDrive]"">"

            Dim languageId As Integer = CInt(CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.CodePage, Tools.RsEnums.LanguageAvailableId.None))
            ' Only the value 3082 is remapped, to 1034, and any other value goes into LanguageId
            ' unchanged, so 1031 stays 1031.
            If languageId = 3082 Then ' with spanisch lost the lib
                languageId = 1034
            End If

            ' Placeholders are filled in the header alone, before the fragments are appended, so
            ' fragment text that holds the same bracketed names is left as it is.
            XML = XML.Replace("[Caption]", licenseManagerCaption)
            XML = XML.Replace("[LanguageID]", languageId.ToString)
            XML = XML.Replace("[SourceDrive]", "C:\")  'always C:\
            XML = XML.Replace("[Banner]", PHomePath & dialogTopImage)
            XML = XML.Replace("[TargetDrive]", "C:\") 'always C:\

            ' The fragments become the children of Setup, and with none added the result is an
            ' empty Setup element.
            XML &= _licenceXml & "</Setup>"

            Return XML
        Catch ex As Exception
            CommonFunction.PrintLogError("LicenseManager", "GetXMLString", "", Nothing)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    '''  Prepare actions for 'real' update repository from ResidentAgent end in xml file with actions
    ''' </summary>
    Public Function UpdateRepository() As Boolean
        Try
            If CheckLibraryPath() Then
                PrintLog( _
                    String.Empty)

                ' A return code of 0 from the library is taken as success, and any other code
                ' yields False.
                If Exec.PlugIn.LicenseDll.DoSetupUpdateRepository(_libraryPath) = 0 Then
                    PrintLog("License Manager UpdateReprository=True")
                    Return True
                Else
                    PrintLog("License Manager UpdateReprository=False")
                    Return False
                End If

            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("LicenseManager", "UpdateRepository", "", Nothing)
            Return False
        End Try
    End Function

    Public Sub TransferXmlToLicenseManager(ByRef authorDrive As String, ByRef authorDestDrive As String, ByRef licenseManagerCaption As String, ByRef dialogTopImage As String, ByRef hwnd As Integer)
        Dim licenseXML As String = String.Empty
        Try
            ' An empty fragment buffer and a missing library both skip the call and log the same
            ' message.
            If Not String.IsNullOrEmpty(_licenceXml) AndAlso CheckLibraryPath() Then
                licenseXML = GetXmlString(authorDrive, authorDestDrive, licenseManagerCaption, dialogTopImage)
                PrintLogHeader("Transfer License")
                PrintLog("License XML: " & licenseXML)
                PrintLog("Call DoSetupLicensing(" & licenseXML & ", " & PRsLog.LogFileFullPath & ", " & CStr(hwnd))
                ' Any exception from the library call lands in the Catch below and is only logged.
                Exec.PlugIn.LicenseDll.DoSetupLicensing(_libraryPath, licenseXML, PRsLog.LogFileFullPath, 0)
            Else
                PrintLog("No setup licensing.")
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("LicenseManager", "TransferXMLToLicenseManager", "", Nothing)
        End Try
    End Sub

    Private Function CheckLibraryPath() As Boolean
        Dim regClass As New Tools.Registry(Tools.Registry.KnownRegPath.SiemensAutSwGlobal, False)
        Try
            ' Builds the path from the SharedPath registry value plus a fixed subfolder and file
            ' name, and stores it even when the file turns out not to exist.
            _libraryPath = regClass.GetValue(Tools.Registry.KnownRegStringValue.SharedPath, Nothing) & "\SWS\almesxapix.dll"
            If File.Exists(_libraryPath) Then
                Return True
            Else
                CommonFunction.PrintLog("License: the file " & _libraryPath & " not exist!")
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("LicenseManager", "CheckLibraryPath", "", Nothing)
            Return False
        End Try
    End Function
End Class
End Namespace
