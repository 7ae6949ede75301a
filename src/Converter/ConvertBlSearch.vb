Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Converter

    ''' <summary>
    ''' Search of the old-format SSF files without a dialog: fills SsfMain.SsfProducts and
    ''' SsfMain.SsfPackages of the given MainTemplateData for ConvertProduct and ConvertPackage.
    ''' Files with [General] FileType=collection are packages; ssf and component are products.
    ''' </summary>
    Public Class ConvertBlSearch
        Private ReadOnly _iniFile As New IniFile
        Private _mainTemplateData As Main.MainTemplateData

        ''' <summary>
        ''' Searches bundlePath and its subdirectories down to the old Setups.ini Level (0 = all)
        ''' and reads every .ssf file found.
        ''' </summary>
        Public Sub Initialize(ByVal bundlePath As String, ByVal mainTemplateData As Main.MainTemplateData)
            Try
                _mainTemplateData = mainTemplateData
                _mainTemplateData.SsfMain.SsfProducts.MainTemplateData = mainTemplateData
                _mainTemplateData.SsfMain.SsfPackages.MainTemplateData = mainTemplateData
                _mainTemplateData.SsfMain.SsfPackages.RemoveAllItem()
                _mainTemplateData.SsfMain.SsfProducts.RemoveAllItem()

                CommonFunction.PrintLogHeader("Founded SSF-Files")
                For Each ssfFullPath As String In FindSsfFiles(FileDisk.NormalizePath(bundlePath)).GetList
                    GetSsfInformation(ssfFullPath)
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Function FindSsfFiles(ByVal searchPath As String) As ArrayString
            Dim fileDisk As New FileDisk
            Dim listSsfFile As New ArrayString
            Dim listDir As ArrayString

            Try
                ' GetDirsEx gives Nothing when there is no subdirectory; the files of the bundle
                ' path itself are searched as well. Directory entries end with a backslash.
                listDir = fileDisk.GetDirsEx(searchPath, _mainTemplateData.Setupsini.Level, Nothing)
                If listDir Is Nothing Then listDir = New ArrayString
                listDir.Add(searchPath)

                For Each dirPath As String In listDir.GetList
                    If String.IsNullOrEmpty(dirPath) Then Continue For
                    For Each fileName As String In fileDisk.FilesToArray(dirPath, False, False, ".ssf", String.Empty).GetList
                        If String.IsNullOrEmpty(fileName) Then Continue For
                        CommonFunction.PrintLog(dirPath & fileName, True)
                        listSsfFile.Add(dirPath & fileName)
                    Next
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try

            Return listSsfFile
        End Function

        Private Sub GetSsfInformation(ByVal ssfFullPath As String)
            Dim fileType As String = String.Empty

            Try
                _iniFile.FullPath = ssfFullPath
                _iniFile.SectionName = "General"
                fileType = _iniFile.GetString("FileType", String.Empty, False).ToLowerInvariant

                ' Language sections and [ProdInfo] section name shared by products and packages.
                _mainTemplateData.SsfMain.SsfCommon.SsfIniFile = _iniFile
                _mainTemplateData.SsfMain.SsfCommon.ReadProdInfoSection()

                Select Case fileType
                    Case "collection"
                        _mainTemplateData.SsfMain.SsfPackages.SsfIniFile = _iniFile
                        _mainTemplateData.SsfMain.SsfPackages.ProdInfoSection = _mainTemplateData.SsfMain.SsfCommon.ProdInfoSectionName
                        _mainTemplateData.SsfMain.SsfPackages.Add()
                    Case "ssf", "component"
                        _mainTemplateData.SsfMain.SsfProducts.IniFile = _iniFile
                        _mainTemplateData.SsfMain.SsfProducts.SsfName = ssfFullPath
                        _mainTemplateData.SsfMain.SsfProducts.Add()
                End Select
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

    End Class

End Namespace
