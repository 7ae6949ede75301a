Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Data.Tools
    ''' <summary>
    ''' Builds the bundle's CachedData by reading every .ssf file and Setups.ini under one folder,
    ''' writes it to Setups.cache with BinaryFormatter, and reads it back, rebuilding it from the
    ''' files when the cache is missing or unusable.
    ''' </summary>
    Friend NotInheritable Class BundleSerializer
        ''' <summary>
        ''' When True, LogError throws after logging, so any logged problem aborts the running
        ''' operation; Serialize sets it, and it keeps its value for later calls on the same
        ''' instance.
        ''' </summary>
        Private _exitOnError As Boolean
        Private ReadOnly _bundlePath As String

        Private ReadOnly _backgroundWorker As BackgroundWorker

        Private Const CachedDataFileName As String = "Setups.cache"
        Private Const FrameDataFileName As String = "Version.ini"
        Private Const ThisClassName As String = "BundleSerializer"

        Public Sub New(Optional ByVal bundlePath As String = Nothing, Optional ByVal backgroundWorker As BackgroundWorker = Nothing)
            ' Falls back to the folder of the executing assembly when no existing folder is given.
            If bundlePath IsNot Nothing AndAlso Directory.Exists(bundlePath) Then
                Me._bundlePath = bundlePath
            Else
                Me._bundlePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
            End If

            Dim splittedParts As String() = Me._bundlePath.Split(New Char() {Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar})
            ' A path ending in a Resources folder moves up one level: C:\Bundle\Resources splits
            ' into three parts and becomes C:\Bundle. A trailing separator leaves an empty last
            ' part, so the path stays unchanged then.
            If splittedParts.Length > 2 AndAlso String.Compare(splittedParts(splittedParts.Length - 1), "Resources", True) = 0 Then
                Me._bundlePath = Path.GetDirectoryName(Me._bundlePath)
            End If

            ' A worker that does not report progress is dropped, which turns progress reporting
            ' off in GetCachedData.
            If backgroundWorker IsNot Nothing AndAlso backgroundWorker.WorkerReportsProgress Then
                Me._backgroundWorker = backgroundWorker
            End If
        End Sub

        Public Function Serialize() As Boolean
            ' Any error logged while the data is built now throws and lands in the Catch below, so
            ' an unreadable .ssf file or Setups.ini makes Serialize return False.
            Me._exitOnError = True

            Try
                ' FileMode.Create replaces an existing cache file.
                Using fs As New FileStream(Path.Combine(Me._bundlePath, CachedDataFileName), FileMode.Create, FileAccess.Write, FileShare.Read)
                    Dim bf As New BinaryFormatter()
                    bf.TypeFormat = System.Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
                    bf.Serialize(fs, GetCachedData)
                End Using
            Catch ex As Exception
                ' Cleared before logging so that this LogError only logs instead of throwing
                ' again.
                Me._exitOnError = False
                LogError("Serialize", "The bundle serialization has failed.", ex)
                Return False
            End Try

            Return True
        End Function

        Public Function Deserialize(Optional ByVal BundleTitle As String = Nothing) As CachedData
            Dim cacheFile As String = Path.Combine(Me._bundlePath, CachedDataFileName)
            ' A cache is returned only when it holds SetupsIniData with a Bundle and, if a title
            ' is given, that Bundle's title matches exactly; otherwise the data is rebuilt from
            ' the files, and the rebuilt data is not written back to the cache.
            If File.Exists(cacheFile) Then
                Try
                    Using fs As New FileStream(cacheFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                        Dim bf As New BinaryFormatter()
                        Dim cachedData As CachedData = TryCast(bf.Deserialize(fs), CachedData)
                        If cachedData Is Nothing OrElse cachedData.SetupsIniData Is Nothing OrElse (cachedData.SetupsIniData.Bundle Is Nothing) Then
                            LogError("Deserialize", "The bundle cache file has invalid data.")
                        ElseIf BundleTitle IsNot Nothing AndAlso (cachedData.SetupsIniData.Bundle.Title <> BundleTitle) Then
                            LogError("Deserialize", "The bundle cache file does not belong to this bundle.")
                        Else
                            Return cachedData
                        End If
                    End Using
                Catch ex As Exception
                    LogError("Deserialize", Nothing, ex)
                End Try
            End If

            Return Me.GetCachedData
        End Function

        Private Sub LogError(ByVal errorMethod As String, Optional ByVal errorMessage As String = Nothing, Optional ByVal exception As Exception = Nothing)
            Dim message = String.Empty
            If Not String.IsNullOrEmpty(errorMessage) Then
                message = errorMessage
            End If
            ' With only an exception given, the message starts with a line feed before the
            ' exception text.
            If exception IsNot Nothing Then
                message = message & vbLf & "The following exception occurred:" & vbLf & exception.ToString
            End If
            CommonFunction.PrintLogError(ThisClassName, errorMethod, message, Nothing)
            If _exitOnError Then
                Throw New ApplicationException(message, exception)
            End If
        End Sub

        Private Function GetCachedData(Optional ByVal exitOnError As Boolean = False) As CachedData
            Dim result As New CachedData()
            ' Keys of both dictionaries ignore letter case.
            result.ListProduct = New Dictionary(Of String, IniFiles.ProductData)(StringComparer.OrdinalIgnoreCase)
            result.ListPackage = New Dictionary(Of String, IniFiles.PackageData)(StringComparer.OrdinalIgnoreCase)

            Dim ssfFiles As String()
            Try
                ssfFiles = Directory.GetFiles(Me._bundlePath, "*.ssf", SearchOption.AllDirectories)
            Catch ex As Exception
                LogError("getCachedData", String.Format("The folder '{0}' could not be accessed.", Me._bundlePath), ex)
                ' An unreadable folder gives empty dictionaries and no SetupsIniData, unless
                ' _exitOnError makes LogError throw first.
                Return result
            End Try
            Dim progress As Integer
            For Each ssfFile In ssfFiles
                'Set progress.
                If Me._backgroundWorker IsNot Nothing Then
                    progress += 1
                    ' Reports the percentage done after each file: with 4 files the worker gets
                    ' 25, 50, 75 and 100.
                    Me._backgroundWorker.ReportProgress(CInt(100 / ssfFiles.Length * progress), ssfFile)
                End If

                Using dataReader As New Reader(ssfFile)
                    Dim data As Base.Data
                    Try
                        data = dataReader.GetData()
                    Catch ex As Exception
                        LogError("getCachedData", String.Format("The file '{0}' could not be read.", ssfFile))
                        ' Files that cannot be read, or that give no data, are skipped after
                        ' logging.
                        Continue For
                    End Try

                    If data Is Nothing Then
                        LogError("getCachedData", String.Format("The file '{0}' has invalid data.", ssfFile))
                        Continue For
                    End If
                    ' Store file path relatively.
                    data.FilePath = ssfFile.Substring(Me._bundlePath.Length).TrimStart(New Char() {Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar})

                    Dim id As String = dataReader.GetDataId
                    Try
                        Select Case dataReader.GetDataType
                            Case Reader.DataType.Product
                                Exit Select
                            Case Reader.DataType.Package
                                Exit Select
                        End Select
                    Catch ex As ArgumentException
                        LogError("getCachedData", String.Format("The ID '{0}' has illegally been found a second time in file '{1}'.", id, data.FilePath), ex)
                    End Try
                End Using
            Next

            ' Setups.ini is read from the bundle root only, not from subfolders.
            result.SetupsIniData = Serialization.Read(Of IniFiles.SetupsIniData)(Path.Combine(Me._bundlePath, "Setups.ini"), Nothing)

            If result.SetupsIniData Is Nothing Then
                LogError("getCachedData", String.Format("The setup config file '{0}' has invalid data.", Path.Combine(Me._bundlePath, "Setups.ini")))
            End If

            Return result
        End Function

        ''' <summary>
        ''' Joins parts with single separators after trimming the separators at both ends of each
        ''' part, then restores a leading \\ for UNC paths: \\srv\share\ and /a/ give \\srv\share\a.
        ''' </summary>
        Private Shared Function combine(ByVal ParamArray pathParts As String()) As String
            If pathParts.Length = 0 Then
                Return String.Empty
            End If

            Dim uncPath As Boolean = pathParts(0).StartsWith("\\", StringComparison.OrdinalIgnoreCase)
            Dim result As New StringBuilder(256)
            For Each pathPart In pathParts
                result.Append(pathPart.Trim(New Char() {Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar})).Append(Path.DirectorySeparatorChar)
            Next
            ' Drops the separator that was appended after the last part.
            result.Length -= 1
            If uncPath Then
                result.Insert(0, "\\")
            End If

            Return result.ToString
        End Function

    End Class
End Namespace
