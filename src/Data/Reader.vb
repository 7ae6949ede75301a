' Reads a setup configuration file, first making sure it is in UTF-16 by rewriting any other
' encoding into a new temp file. After that, _ssfFileFullPath points at the working copy and
' _originalSsfFileFullPath keeps the caller's path. GetData normalizes the file before asking
' GetDataType, which maps the file's Unit.FileType to a DataType and caches it. Any temp copy this
' reader creates is deleted on Dispose or when it is replaced.
Imports System.IO
Imports System.Text

Namespace Data
    Friend NotInheritable Class Reader : Implements IDisposable
		Private _ssfFileFullPath$
		''' <summary>
		''' True once _ssfFileFullPath points at a temp copy made by this reader; deletion of the
		''' working path happens only when it is set.
		''' </summary>
		Private setupConfigFileSavedToTempFolder As Boolean
		Private cachedData As Base.Data
		''' <summary>
		''' Unknown, the default, means the type is not yet known, so GetDataType reads the file
		''' again on each call until it finds a known type.
		''' </summary>
		Private cachedDataType As DataType
		Private ReadOnly _originalSsfFileFullPath As String
		Private disposedValue As Boolean
        Sub New(ssfFileFullPath As String)
            If String.IsNullOrEmpty(ssfFileFullPath) Then Throw New ArgumentException("setupConfigFilePath")
			_ssfFileFullPath = ssfFileFullPath
			_originalSsfFileFullPath = ssfFileFullPath
        End Sub
		Public Enum DataType
			Unknown
			Package
			Product
			Component
		End Enum
		Public Function GetData() As Base.Data
			If Not cachedData Is Nothing Then Return cachedData
			normalizeData()
			Select Case GetDataType()
				Case DataType.Package
					Exit Select
				Case DataType.Product
					Exit Select
			End Select
			If Not cachedData Is Nothing Then
			End If
			Return cachedData
		End Function
		''' <summary>
		''' Returns ProductCode, adding ":32bit" or ":64bit" when ForOSArchitectur contains "32" or
		''' "64". For example, "P1" with "64bit" gives "P1:64bit". Because "32" is checked first, a
		''' value containing both gives ":32bit". Returns Nothing when there is no product code.
		''' </summary>
		Public Function GetDataId() As String
			Dim data = Me.GetData()
			If Not data Is Nothing AndAlso Not data.General Is Nothing AndAlso Not String.IsNullOrEmpty(data.General.ProductCode) Then
				If Not String.IsNullOrEmpty(data.General.ForOSArchitectur) Then
					If data.General.ForOSArchitectur.Contains("32") Then
						Return data.General.ProductCode & ":32bit"
					ElseIf data.General.ForOSArchitectur.Contains("64") Then
						Return data.General.ProductCode & ":64bit"
					End If
				End If
				Return data.General.ProductCode
			End If
			Return Nothing
		End Function
		Public Function GetDataType() As DataType
			If Not cachedDataType = DataType.Unknown Then Return cachedDataType
			Dim setupDataDefinition = Setup.Core.Data.Serialization.Read(Of TypeData)(_ssfFileFullPath, Nothing)
			If Not setupDataDefinition.Unit Is Nothing Then
				' The comparison ignores case, so "ssf" and "SSF" both map to Product; any other
				' value leaves the type Unknown.
				Select Case setupDataDefinition.Unit.FileType.ToUpperInvariant()
					Case "COLLECTION"
						cachedDataType = DataType.Package
						Exit Select
					Case "SSF"
						cachedDataType = DataType.Product
						Exit Select
					Case "COMPONENT"
						cachedDataType = DataType.Component
						Exit Select
				End Select
			End If
			Return cachedDataType
		End Function

		Private Sub normalizeData()
			Dim fileEncoding = getFileEncoding(_ssfFileFullPath)
			' Only a file detected as Encoding.Unicode keeps its path; every other result,
			' including the default for short or unmarked files, is rewritten to a GUID-named .ini
			' file in the temp folder.
			If Not fileEncoding Is Encoding.Unicode Then
				' Convert the contents of the file to UTF-16 so that FileIO works correctly 
				Dim inputBytes = fileEncoding.GetBytes(IO.File.ReadAllText(_ssfFileFullPath, fileEncoding))
				Dim convertedBytes = Encoding.Convert(fileEncoding, Encoding.Unicode, inputBytes)
				' The file is saved to TEMP to avoid problems with possible read only setup files. 
				setupConfigFileSavedToTempFolder = True
				_ssfFileFullPath = Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString("N") & ".ini")
				System.IO.File.WriteAllText(_ssfFileFullPath, Encoding.Unicode.GetString(convertedBytes), Encoding.Unicode)
			Else
				_ssfFileFullPath = _ssfFileFullPath
			End If
		End Sub
		''' <summary>
		''' Copies the working file line by line into a new UTF-16 temp file. A line starting with a
		''' dictionary key, ignoring case, is replaced whole by that key's value, and the first
		''' matching key wins. For example, key "[A" with value "[B]" turns "[A] x" into "[B]".
		''' </summary>
		Private Sub correctLanguageSections(languagesToRename As IDictionary(Of String, String))
			If languagesToRename Is Nothing OrElse languagesToRename.Count = 0 Then Return
			Dim correctedFilePath = Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString("N") & ".ini")
			Using originalSsfReader = New StreamReader(_ssfFileFullPath)
				Using correctedSsfWriter = New StreamWriter(correctedFilePath, False, Encoding.Unicode)
					Dim currentLine = originalSsfReader.ReadLine()
					Do Until currentLine Is Nothing
						For Each languageToRename In languagesToRename
							If currentLine.StartsWith(languageToRename.Key, StringComparison.OrdinalIgnoreCase) Then
								currentLine = languageToRename.Value
								Exit For
							End If
						Next
						correctedSsfWriter.WriteLine(currentLine)
						currentLine = originalSsfReader.ReadLine()
					Loop
				End Using
			End Using
			' The old copy is deleted only if this reader made it, so the caller's file is never
			' removed; the new path is always a temp copy.
			If setupConfigFileSavedToTempFolder Then IO.File.Delete(_ssfFileFullPath)
			setupConfigFileSavedToTempFolder = True
			_ssfFileFullPath = correctedFilePath
		End Sub
		''' <summary>
		''' Compares the first five bytes with known byte order marks in order; files shorter than
		''' five bytes or with no recognised mark get Encoding.Default.
		''' </summary>
		Private Shared Function getFileEncoding(filePath As String) As Encoding
			Dim fileEncoding = Encoding.Default
			Dim bom(4) As Byte
			Using fileStream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
				If fileStream.Read(bom, 0, 5) < 5 Then Return fileEncoding

				If (bom(0) = &HEF) And (bom(1) = &HBB) And (bom(2) = &HBF) Then
					fileEncoding = Encoding.UTF8
				ElseIf (bom(0) = &HFF) And (bom(1) = &HFE) Then
					fileEncoding = Encoding.Unicode
				ElseIf (bom(0) = 0) And (bom(1) = 0) And (bom(2) = &HFE) And (bom(3) = &HFF) Then
					fileEncoding = Encoding.UTF32
				ElseIf (bom(0) = &H2B) And (bom(1) = &H2F) And (bom(2) = &H76) Then
					fileEncoding = Encoding.UTF7
				ElseIf (bom(0) = &HFE) And (bom(1) = &HFF) Then
					' Use big endian Unicode byte order mark 
					fileEncoding = Encoding.GetEncoding(1201)
				ElseIf (bom(0) = &HFF) And (bom(1) = &HFE) Then
					' Use little endian Unicode byte order mark 
					fileEncoding = Encoding.GetEncoding(1200)
				End If
				Return fileEncoding
			End Using
		End Function
		''' <summary>
		''' Deletes the working temp copy if one was made; disposedValue keeps this to one run.
		''' </summary>
		Protected Sub Dispose(ByVal disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
				End If
				If setupConfigFileSavedToTempFolder Then IO.File.Delete(_ssfFileFullPath)
			End If
			Me.disposedValue = True
		End Sub
		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
    End Class
End Namespace
