Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Tools
    ''' <summary>
    ''' Keeps binary copies of the product data (SsfProducts2 and everything it holds is
    ''' Serializable) under a name: after reading, after the destination path was changed, and
    ''' before a reboot. Each copy is a file in the log folder, so the reboot copy survives the restart.
    ''' </summary>
    Friend NotInheritable Class SerializerHandling

        Public Enum NameOfFile
            AfterRead
            ChangedPath
            Reboot
        End Enum

        ''' <summary>
        ''' The file of a copy, in the default log folder of RsLog; the reboot run may log elsewhere, but finds the copy here.
        ''' </summary>
        Private Shared Function CopyFullPath(ByVal name As NameOfFile) As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                                "Siemens\Automation\Logfiles\Setup\RS\RASETUP_" & name.ToString() & ".bin")
        End Function

        ''' <summary>
        ''' Stores a copy of ssfProducts under name, replacing the one stored before. Errors
        ''' are logged.
        ''' </summary>
        Public Shared Sub CreateCopy(ByVal ssfProducts As SsfProducts2, ByVal name As NameOfFile)
            Try
                Dim formatter As New BinaryFormatter
                Directory.CreateDirectory(Path.GetDirectoryName(CopyFullPath(name)))
                Using stream As New FileStream(CopyFullPath(name), FileMode.Create)
                    formatter.Serialize(stream, ssfProducts)
                End Using
                CommonFunction.PrintLog("Copy of the product data stored: " & name.ToString(), True)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Returns a new object made from the copy stored under name, linked again to mainTemplateData and its bundle
        ''' xml, which are not serialized. Without a copy, or on an error, the products that
        ''' mainTemplateData holds are returned unchanged.
        ''' </summary>
        Public Shared Function GetCopy(ByVal mainTemplateData As MainTemplateData, ByVal name As NameOfFile) As SsfProducts2
            Try
                If Not File.Exists(CopyFullPath(name)) Then
                    CommonFunction.PrintLog("No copy of the product data stored: " & name.ToString(), True)
                    Return mainTemplateData.SsfMain.SsfProducts2
                End If
                Dim formatter As New BinaryFormatter
                Using stream As New FileStream(CopyFullPath(name), FileMode.Open, FileAccess.Read)
                    Dim copy As SsfProducts2 = CType(formatter.Deserialize(stream), SsfProducts2)
                    copy.SetMainTemplateData(mainTemplateData)
                    copy.BundleXmlAdapter = mainTemplateData.SsfMain.BundleXmlAdapter
                    Return copy
                End Using
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return mainTemplateData.SsfMain.SsfProducts2
            End Try
        End Function

    End Class
End Namespace
