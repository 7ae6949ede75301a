' Writes the check-client INI file named on the command line. The old file is deleted first, and
' only after that succeeds are the general, product, OS and drive sections written through one
' CheckClientIni instance. Initialize stores the template data that every section writer reads, so
' it is the entry point.
Imports Siemens.Automation.Setup.RaSetup.Parameter
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Simco

Namespace Simco
Friend NotInheritable Class CheckClientWrite
    Private _mainTemplateData As MainTemplateData
    Private _ssfProducts As SsfProducts
    Private _checkClientIni As New CheckClientIni

    ''' <summary>
    ''' Returns False and writes nothing when KillFile returns False. Each section writer catches
    ''' and logs its own errors, so a failing section does not stop the later ones.
    ''' </summary>
    Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        Dim fullname As String
        fullname = String.Empty
        Try
            _mainTemplateData = mainTemplateData
            _ssfProducts = _mainTemplateData.SsfMain.SsfProducts
            fullname = PCommandline.CheckClientFileName
            If SystemClass.FileDisk.KillFile(fullname) Then
                _checkClientIni.FullPath = fullname
                WriteGeneralBundle()
                WriteProductInfo()
                _checkClientIni.WriteOsSection()
                WriteDiscInformation()
                Return True
            End If

            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError("CheckClientWrite", "Initialize", String.Empty, Nothing)
            Return False
        End Try
    End Function

    Private Sub WriteGeneralBundle()
        Try
            _checkClientIni.GeneralBundle = _mainTemplateData.Setupsini.CdTitle
            _checkClientIni.GeneralVersion = _mainTemplateData.Setupsini.PackVersion
            _checkClientIni.GeneralComputerName = PSystemExtensions.ComputerName
            _checkClientIni.GeneralUserName = CommonFunction.GetRegisteredOwner
            _checkClientIni.GeneralCompanyName = CommonFunction.GetRegisteredOrganization

            ' Non-empty term messages set GeneralTermCheck to False. Line breaks are replaced with
            ' %%CRLF%% so the text stays on one INI line.
            If Not String.IsNullOrEmpty(_mainTemplateData.Setupsini.TermMessages) Then
                _checkClientIni.GeneralTermCheck = False
                _checkClientIni.GeneralTermMessage = _mainTemplateData.Setupsini.TermMessages.Replace(Environment.NewLine, "%%CRLF%%")
            Else
                _checkClientIni.GeneralTermCheck = True
            End If
        Catch ex As System.Exception
            CommonFunction.PrintLogError("CheckClientWrite", "WriteGeneralBundle", String.Empty, Nothing)
        End Try
    End Sub

    Private Sub WriteProductInfo()
        Try
            For Each actProduct As SsfProduct In _ssfProducts.ListProducts.Values
                ' Each product whose IsCheckTerm is False assigns "code;message" to
                ' ProductTermMessage, once per such product.
                If Not actProduct.IsCheckTerm Then
                    _checkClientIni.ProductTermMessage = actProduct.ProductCode & ";" & actProduct.TermMessage
                End If

                If Not String.IsNullOrEmpty(actProduct.InstalledVersion) Then 'Just to avoid "Empty" Entries
                    'Default Value
                    _checkClientIni.Item(actProduct.ProductCode) = actProduct.InstalledVersion & ";" & actProduct.RegDefaultDestPath
                End If
            Next
        Catch ex As System.Exception
            CommonFunction.PrintLogError("CheckClientWrite", "WriteProductInfo", String.Empty, ex)
        End Try
    End Sub

    Private Sub WriteDiscInformation()
        Dim counter As Integer
        Dim d As New SystemClass.FileDisk
        Dim drvList() As String
        Dim s As String

        Try
            ' Each drive letter from the ;-separated list becomes "X:;capacity;free". Both sizes
            ' are in MB and formatted with the template resources, and the result is assigned to
            ' TargetDrive once per drive.
            drvList = d.GetAllFixedDrives.Split(New Char() {";"c})
            s = String.Empty
            For counter = 0 To drvList.Length - 1
                s = drvList(counter) & ":;"
                s &= d.GetDiskSpaceFormat(d.GetDriveCapacity(drvList(counter), SystemClass.FileDisk.SpaceMeasurement.SpaceInMb), _mainTemplateData.Resources) & ";"
                s &= d.GetDiskSpaceFormat(d.GetFreeSpace(drvList(counter), SystemClass.FileDisk.SpaceMeasurement.SpaceInMb), _mainTemplateData.Resources) & ""
                _checkClientIni.TargetDrive = s
            Next

        Catch Ex As Exception
            CommonFunction.PrintLogError("CheckClientWrite", "WriteDiscInformation", String.Empty, Nothing)
        End Try

    End Sub
End Class


End Namespace
