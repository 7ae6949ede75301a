Imports System.Text
Imports Siemens.Automation.Setup.RaSetup.SystemClass

Namespace Language

#Region " Class UnicodeHandling "

    ''' =============================================================================
    ''' <summary>
    ''' This class contains the fucntion to handle with unicode files
    ''' </summary>
    ''' =============================================================================
    Friend NotInheritable Class UnicodeHandling


#Region " Attibutes "

        ''' <summary>
        ''' Holds the text of the last successful read. A failed read leaves the earlier value here,
        ''' while the method returns an empty string.
        ''' </summary>
        Private _content As String = String.Empty

#End Region

#Region " Properties "

        ''' <summary>
        ''' Gets the content type.
        ''' </summary>
        ''' <value>The content.</value>
        Public ReadOnly Property Content As String
            Get
                Return Me._content
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Writes the unicode file.
        ''' </summary>
        ''' <param name="fileName">Name of the file.</param>
        ''' <param name="text">The text.</param>
        ''' <param name="isInsertedBom">if set to <c>true</c> [is inserted bom].</param>
        Public Sub UnicodeFile_Write(ByVal fileName As String, ByVal text As String, Optional ByVal isInsertedBom As Boolean = False)
            ' The old file is deleted first because a binary-mode write only overwrites the bytes
            ' it puts, so a shorter text would otherwise leave the tail of the old content. The
            ' optional header bytes 255, 254 are the little-endian UTF-16 byte order mark,
            ' matching Encoding.Unicode used for the text. Any error is only logged, and the
            ' caller gets no signal that the file was not written.
            ' temporary var
            Dim fileId As Integer

            Try

                'kill file
                FileDisk.KillFile(fileName)

                'determine file id
                fileId = FreeFile()

                'open file for write
                FileSystem.FileOpen(fileId, fileName, OpenMode.Binary, OpenAccess.Write)

                'check for insert Bom
                If isInsertedBom = True Then

                    'temporary var
                    Dim tempArray() As Byte

                    'make array of bytes to represent the file's header
                    tempArray = New Byte(1) {255, 254}

                    'write the header
                    FilePut(fileId, tempArray)

                    'destroy the array no longer needed
                    tempArray = Nothing

                End If

                'make array of bytes containing the text
                Dim Byte_Array() As Byte = System.Text.Encoding.Unicode.GetBytes(text)

                'writes content
                FilePut(fileId, Byte_Array)

                'close file
                FileSystem.FileClose(fileId)

            Catch ex As Exception
                'close file if it was opened
                If fileId <> 0 Then FileSystem.FileClose(fileId)

                'check for errors
                StaticClasses.CommonFunction.PrintLogError("UnicodeHandling", "UnicodeFile_Write", "", Nothing)

            End Try
        End Sub

        ''' <summary>
        ''' Reads the unicode file.
        ''' </summary>
        ''' <param name="fileName">Name of the file.</param>
        ''' <param name="isRemovedBom">if set to <c>true</c> [is removed bom].</param>
        ''' <returns>content of the file</returns>
        Public Function UnicodeFile_Read(ByVal fileName As String, Optional ByVal isRemovedBom As Boolean = False) As String
            ' ReadAllText already drops a leading byte order mark it recognises. With isRemovedBom
            ' true, a "ÿþ" pair at the start of the text is removed.
            ' A read failure is logged and yields an empty string.
            Try

                'opens files for read
                Me._content = System.IO.File.ReadAllText(fileName, System.Text.Encoding.Unicode)

                'check  if removes bom
                If isRemovedBom = True Then
                    'check if contains the bom
                    If Me._content.StartsWith("ÿþ", StringComparison.Ordinal) Then
                        'remove bom
                        Me._content = Me._content.Substring(2)

                    End If
                End If

                'returns content
                Return Me._content


            Catch ex As Exception
                'check for errors
                StaticClasses.CommonFunction.PrintLogError("UnicodeHandling", "UnicodeFile_Read", "", Nothing)

                'returns nothing
                Return String.Empty

            End Try
        End Function

#End Region

    End Class

#End Region

End Namespace
