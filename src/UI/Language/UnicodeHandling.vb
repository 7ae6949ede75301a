' Writes and reads UTF-16 little-endian text files. Writing goes through the Visual Basic
' file-number API and can put a byte-order mark ahead of the text. Reading uses File.ReadAllText
' and keeps the result for Content. Both methods log exceptions and swallow them.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.SystemClasses.FileDisk
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace UI.Language

    Friend NotInheritable Class UnicodeHandling


#Region "PRIVATE PROPERTIES"
        ''' <summary>
        ''' Holds the text of the last successful UnicodeFile_Read. A failed read leaves the earlier
        ''' value in place.
        ''' </summary>
        Private _content As String = String.Empty
#End Region 'PRIVATE PROPERTIES

#Region "PUBLIC PROPERTIES"
        Public ReadOnly Property Content() As String
            Get
                Return _content
            End Get
        End Property
#End Region 'PUBLIC PROPERTIES


        Public Sub UnicodeFile_Write(ByVal fileName As String, ByVal text As String, Optional ByVal isInsertedBom As Boolean = False)
            Dim fileNum As Integer
            Try
                KillFile(fileName)

                ' FreeFile returns a nonzero number, so fileNum stays 0 only if no file was
                ' opened, and the Catch block uses that to decide whether to close.
                fileNum = FreeFile()
                FileOpen(fileNum, fileName, OpenMode.Binary, OpenAccess.Write)

                Dim pBytes() As Byte
                Dim lPos As Long
                If isInsertedBom Then
                    ' 255 and 254 form the little-endian UTF-16 byte-order mark, matching the byte
                    ' order Encoding.Unicode uses below.
                    ReDim pBytes(0 To 1)
                    pBytes(0) = 255
                    pBytes(1) = 254
                    ' A record number of -1 makes FilePut write at the current position, so the
                    ' text follows the mark.
                    lPos = -1
                    FilePut(fileNum, pBytes, lPos)
                    pBytes = Nothing
                End If

                ' Encoding.Unicode adds no mark of its own, so "AB" becomes the bytes 41 00 42 00.
                pBytes = System.Text.Encoding.Unicode.GetBytes(text)
                lPos = -1
                FilePut(fileNum, pBytes, lPos)
                FileClose(fileNum)

            Catch ex As Exception
                PrintLogError(ex, "")
                If fileNum <> 0 Then FileClose(fileNum)
            End Try
        End Sub


        Public Function UnicodeFile_Read(ByVal fileName As String, Optional ByVal isRemovedBom As Boolean = False) As String
            Try
                _content = File.ReadAllText(fileName, System.Text.Encoding.Unicode)
                If isRemovedBom Then
                    ' Only a leading pair of these two characters is removed.
                    If _content.StartsWith("ÿþ", StringComparison.Ordinal) Then
                        _content = _content.Substring(2)
                    End If
                End If

                Return _content

            Catch ex As Exception
                PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

    End Class
End Namespace
