' Reads the .ssf setup description files found under a bundle directory and collects the product
' and component entries, keyed by their SsfCode. ReadSsfFiles stores the bundle path and calls
' FindSsfFiles only while the cached path list is empty. FindSsfFiles fills that list in the
' configured order and can limit it by folder depth. Each path is then deserialized twice: first
' to read the unit's file type, then as full product data, which is kept or dropped based on the
' running OS architecture. Both steps raise the progress event, and the two term logic classes are
' plain serializable holders.
Imports System.IO
Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ParameterFiles.SSFFiles
    Public Class SsfRead

#Region "Events, Delegates and Events"

        ''' <summary>
        ''' Always raised with 1: once for each path FindSsfFiles accepts, and once for each product
        ''' or component file read, even when the architecture filter drops that file.
        ''' </summary>
        Public Event ProgressBarTick(ByVal value As Integer)

#End Region

#Region "Properties"

        ''' <summary>
        ''' Dictionary.Add throws on a duplicate SsfCode; the catch then returns False and leaves
        ''' the entries already added in place.
        ''' </summary>
        Public Property ListProductData() As Dictionary(Of String, ProductData) = New Dictionary(Of String, ProductData)
        Public Property Products() As SsfProducts2 = New SsfProducts2
#End Region

#Region "Variables"
        Private _bundlePath As String = String.Empty

        ''' <summary>
        ''' Only FindSsfFiles adds to this list and nothing here clears it, so later calls on the
        ''' same instance reuse the first search even when they pass another bundle path.
        ''' </summary>
        Private _listSsfFilesPath As New List(Of String) 'Liste enthält alle mit suchlevel gefundenen SSF-Files

#End Region

#Region "Methods"
        Public Function ReadSsfFiles(ByVal bundlePath As String, ByVal searchLevel As Integer, ByVal SortSSFFiles As ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams.SortSsfFiles) As System.Boolean

            Try
                _bundlePath = bundlePath

                If _listSsfFilesPath.Count = 0 Then
                    FindSsfFiles(searchLevel, SortSSFFiles) 'parameter Suchtiefe(Langster Pfad); muss immer mit "1" beginnen. 
                End If

                If _listSsfFilesPath.Count <> 0 Then
                    'Alle ssf- Files einlesen..
                    Dim typeData As TypeData
                    Dim deserlizeValue As ProductData
                    ListProductData.Clear()

                    For Each filePath As String In _listSsfFilesPath
                        ' This first pass reads only the unit header to learn the file type. A
                        ' file whose Unit is Nothing is logged and skipped.
                        typeData = Serialization.Read(Of TypeData)(filePath, Nothing)
                        If typeData.Unit IsNot Nothing Then
                            ' Any other file type is ignored and raises no progress tick.
                            Select Case typeData.Unit.FileType.ToUpperInvariant
                                Case "PRODUCT", "COMPONENT"
                                    deserlizeValue = Serialization.Read(Of ProductData)(filePath, Nothing)
                                    deserlizeValue.FullPath = filePath
                                    ' An empty architecture means the file fits any OS. A value
                                    ' such as "64bit" on a 32-bit OS matches neither branch below,
                                    ' so that file is not added.
                                    If String.IsNullOrEmpty(deserlizeValue.Unit.ForOsArchitectur) Then
                                        ListProductData.Add(deserlizeValue.Unit.SsfCode, deserlizeValue)
                                    Else
                                        If PublicInstances.POsExtensions.Is64BitOs = False AndAlso String.Equals(deserlizeValue.Unit.ForOsArchitectur, "32bit", StringComparison.OrdinalIgnoreCase) Then
                                            ListProductData.Add(deserlizeValue.Unit.SsfCode, deserlizeValue)
                                        ElseIf PublicInstances.POsExtensions.Is64BitOs AndAlso String.Equals(deserlizeValue.Unit.ForOsArchitectur, "64bit", StringComparison.OrdinalIgnoreCase) Then
                                            ListProductData.Add(deserlizeValue.Unit.SsfCode, deserlizeValue)
                                        End If
                                    End If
                                    RaiseEvent ProgressBarTick(+1)
                            End Select
                        Else
                            PrintLog("Find ssf File can not read. Filepath=" & filePath, True)
                        End If
                    Next

                    ' True once any path was found, even if no entry passed the filters. False
                    ' means no files were found or an exception occurred.
                    Return True
                End If
                Return False

            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

        Private Sub FindSsfFiles(ByVal searchLevel As Integer, SortSSFFiles As ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams.SortSsfFiles)
            Dim PathlenghtBundle As String()
            Dim PathlenghtSSFFile As String()
            Dim listSSFFiles As String()
            Dim delimiter As String() = {"\"}

            Try
                PrintLogHeader("Setup contains following SSF-Files", False)

                ' Abarbeitungsreihenfolge (LUT, TRC, SSF, usw.)
                listSSFFiles = Directory.GetFiles(_bundlePath, "*.ssf", SearchOption.AllDirectories)
                ' Ascending and Descending use Array.Sort with the default string comparison. Any
                ' other setting only reverses the order in which Directory.GetFiles returned the
                ' paths.
                If SortSSFFiles = ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams.SortSsfFiles.Ascending Then
                    Array.Sort(listSSFFiles)
                ElseIf SortSSFFiles = ParameterFiles.IniFiles.SetupsIni2.SetupsIniParams.SortSsfFiles.Descending Then
                    Array.Sort(listSSFFiles)
                    Array.Reverse(listSSFFiles)
                Else
                    Array.Reverse(listSSFFiles)
                End If

                ' Depth is counted in path segments. For example, the bundle path C:\Setup has 2
                ' segments, so with searchLevel 1 the file C:\Setup\a.ssf (3 segments) is kept and
                ' C:\Setup\Sub\b.ssf (4 segments) is skipped. Zero or a negative value keeps every
                ' file.
                If searchLevel > 0 Then 'Es soll nicht in versionsketten gesucht werden
                    ' RemoveEmptyEntries stops a trailing or doubled backslash from adding
                    ' segments to the count.
                    PathlenghtBundle = _bundlePath.Split(delimiter, StringSplitOptions.RemoveEmptyEntries) 'funktioniert auch bei pfad mit EINEM Backslash')

                    For Each File As String In listSSFFiles
                        PathlenghtSSFFile = (File.Split(delimiter, StringSplitOptions.RemoveEmptyEntries))
                        'nur dateien bis zur SucheEbene X laden
                        If (PathlenghtBundle.Length + searchLevel) >= PathlenghtSSFFile.Length Then
                            _listSsfFilesPath.Add(File)
                            PrintLog(File, True)
                            RaiseEvent ProgressBarTick(+1)
                        End If
                    Next
                Else 'Es soll solange gesucht werden, bis keine weiteren versionen gefunden werden..
                    For Each File As String In listSSFFiles
                        _listSsfFilesPath.Add(File)
                        PrintLog(File, True)
                        RaiseEvent ProgressBarTick(+1)
                    Next
                End If
            Catch ex As Exception
                ' Only logged: paths added before the failure stay in the list, and ReadSsfFiles
                ' goes on with them.
                PrintLogError(ex, "")
            End Try
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Four properties with defaults (empty strings and False), marked serializable so they can be
    ''' serialized by the serializer.
    ''' </summary>
    <Serializable()>
    Public Class SsfTermLogic
        Property TermLogic As String = String.Empty
        Property TermValue As Boolean = False
        Property TermMessage As String = String.Empty
        Property TermKey As String = String.Empty
    End Class

    ''' <summary>
    ''' Same shape and defaults as SsfTermLogic, kept as a separate serializable type.
    ''' </summary>
    <Serializable()>
    Public Class SsfTermLogicItem
        Property TermLogic As String = String.Empty
        Property TermValue As Boolean = False
        Property TermMessage As String = String.Empty
        Property TermKey As String = String.Empty
    End Class

End Namespace
