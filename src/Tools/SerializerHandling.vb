Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Tools
    ''' <summary>
    ''' Keeps binary copies of the product data (SsfProducts2 and everything it holds is
    ''' Serializable) under a name: after reading, after the destination path was changed, and
    ''' before a reboot. The copies of a run are kept in memory; the reboot copy is also written to
    ''' a file in the log folder, because the run after the restart reads it.
    ''' </summary>
    Friend NotInheritable Class SerializerHandling

        Public Enum NameOfFile
            AfterRead
            ChangedPath
            Reboot
        End Enum

        Private Shared ReadOnly Copies As New Dictionary(Of NameOfFile, Byte())

        ''' <summary>
        ''' The default log folder of RsLog; the reboot run may log elsewhere, but finds the copy here.
        ''' </summary>
        Private Shared ReadOnly Property RebootCopyFullPath() As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                                    "Siemens\Automation\Logfiles\Setup\RS\RASETUP_Reboot.bin")
            End Get
        End Property

        ''' <summary>
        ''' Stores a copy of ssfProducts under name, replacing the one stored before. Errors
        ''' are logged.
        ''' </summary>
        Public Shared Sub CreateCopy(ByVal ssfProducts As SsfProducts2, ByVal name As NameOfFile)
            Try
                Dim formatter As New BinaryFormatter
                Using stream As New MemoryStream
                    formatter.Serialize(stream, ssfProducts)
                    Copies(name) = stream.ToArray()
                End Using
                If name = NameOfFile.Reboot Then
                    Directory.CreateDirectory(Path.GetDirectoryName(RebootCopyFullPath))
                    File.WriteAllBytes(RebootCopyFullPath, Copies(name))
                End If
                CommonFunction.PrintLog("Copy of the product data stored: " & name.ToString(), True)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Returns a new object made from the copy stored under name (the reboot copy is read
        ''' from its file when this run stored none), linked again to mainTemplateData and its bundle
        ''' xml, which are not serialized. Without a copy, or on an error, the products that
        ''' mainTemplateData holds are returned unchanged.
        ''' </summary>
        Public Shared Function GetCopy(ByVal mainTemplateData As MainTemplateData, ByVal name As NameOfFile) As SsfProducts2
            Try
                Dim data As Byte() = Nothing
                If Not Copies.TryGetValue(name, data) AndAlso name = NameOfFile.Reboot AndAlso File.Exists(RebootCopyFullPath) Then
                    data = File.ReadAllBytes(RebootCopyFullPath)
                End If
                If data Is Nothing Then
                    CommonFunction.PrintLog("No copy of the product data stored: " & name.ToString(), True)
                    Return mainTemplateData.SsfMain.SsfProducts2
                End If
                Dim formatter As New BinaryFormatter
                Using stream As New MemoryStream(data)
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
