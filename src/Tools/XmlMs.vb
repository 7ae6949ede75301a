' Builds an XmlDocument piece by piece so callers can create elements, attach them and save the
' result to a file. A caller writes the processing instruction first. It then appends a single
' root with AppendToDocDom and hangs children under it through the default AppendChild property
' before calling SaveXml. The methods with try blocks log failures and return False or Nothing.
' The two property setters have no handler, so their exceptions reach the caller.
Imports System
Imports System.Xml

Namespace Tools
Friend NotInheritable Class XmlMs

    Private _xmlDocument As XmlDocument = New XmlDocument()
    Private Const IsoSupportGerman As String = " encoding=""iso-8859-1"""

    Public Function WriteProcessingInstruction() As Boolean
        Try
            Dim pi As XmlProcessingInstruction
            pi = _xmlDocument.CreateProcessingInstruction("xml", "version=""1.0""" & IsoSupportGerman)
            ' On an empty document Item(0) is Nothing, so the instruction is simply appended;
            ' calling this before the root is added keeps it first in the file.
            _xmlDocument.InsertBefore(pi, _xmlDocument.ChildNodes.Item(0))
            Return True
        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")
            Return False

        End Try

    End Function


    Public Function SaveXml(ByRef fullPath As String) As Boolean
        Try
            _xmlDocument.Save(fullPath)
            Return True
        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    Public Function CreateElement(ByRef name As String) As XmlElement
        Try

            Return _xmlDocument.CreateElement(name)

        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")

            Return Nothing
        End Try

    End Function

    Public Sub AppendToDocDom(ByRef child As XmlElement)
        Try
            _xmlDocument.AppendChild(child)
        Catch ex As Exception
            Staticclasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


    Default Public WriteOnly Property AppendChild(ByVal parent As XmlElement) As XmlElement

        Set(ByVal value As XmlElement)
            parent.AppendChild(value)
        End Set

    End Property


    Public WriteOnly Property ElementText(ByVal element As XmlElement) As String

        Set(ByVal value As String)
            element.InnerText = value
        End Set

    End Property

End Class
End Namespace
