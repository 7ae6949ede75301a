Imports System
Imports System.Xml
Imports System.Xml.Xsl

Namespace Tools
Friend NotInheritable Class XmlHandling

    Private _domDocument As XmlDocument
    Private _htmlFullpath As String = String.Empty
    Private _sourceXmlPath As String = String.Empty

    Public Enum OpenXmlDoc
        XmlOxFile
        XmlOxString
    End Enum

    ''' <summary>
    ''' Gets from the source the dom document.
    ''' </summary>
    ''' <param name="source">The source can be a filename or an XML string.</param>
    ''' <param name="openXmlDoc">Given parameter that declares whether the source is a file or a string.</param>
    ''' <returns>True if succeed, false otherwise.</returns>
    Public Function OpenXml(ByRef source As String, Optional ByRef openXmlDoc As OpenXmlDoc = OpenXmlDoc.XmlOxFile) As Boolean
        ' Each call replaces the previous document. If loading fails, _domDocument holds a new
        ' empty document, _sourceXmlPath still holds the new source, and the method logs the error
        ' and returns False.
        Try
            _domDocument = New XmlDocument
            ' With no resolver, external DTDs and entities referenced by the source are not
            ' fetched.
            _domDocument.XmlResolver = Nothing

            ' The source as given; TransFormStyleSheet transforms the loaded DOM. For
            ' XmlOxString it holds the XML text itself.
            _sourceXmlPath = source

            Select Case openXmlDoc
                Case OpenXmlDoc.XmlOxFile
                    _domDocument.Load(source)
                'Support the reading from the string.
                Case OpenXmlDoc.XmlOxString
                    _domDocument.LoadXml(source)
            End Select

            Return True
        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Given the query on the path, the name attribute reads the attribute's value
    ''' from the element that satisfies the query
    ''' </summary>
    ''' <returns>The value of the attribute, otherwise an empty string if an error has occured.</returns>
    Public Function ReadAttribute(ByRef query As String, ByRef name As String) As String
        Try
            ' A missing node or attribute throws here and comes back as an empty string, the same
            ' result as an attribute whose value is empty.
            Return _domDocument.DocumentElement.SelectSingleNode(query).Attributes(name).Value
        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Given the dom document, and the stylesheet, the transformation starts for this document
    ''' </summary>
    Public Sub TransFormStyleSheet(ByRef styleSheetFullpath As String, ByRef htmlFullpath As String)
        Try

            _htmlFullpath = htmlFullpath

            Dim xslTrans As New XslCompiledTransform

            xslTrans.Load(styleSheetFullpath)

            ' The loaded _domDocument is the input, so changes made to it reach the output.
            ' Errors are only logged.
            Using writer As XmlWriter = XmlWriter.Create(_htmlFullpath, xslTrans.OutputSettings)
                xslTrans.Transform(_domDocument, writer)
            End Using

        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


End Class
End Namespace
