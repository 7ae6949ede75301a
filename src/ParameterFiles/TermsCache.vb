Imports System.Collections.Generic
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ParameterFiles

    ''' <summary>
    ''' Cache used to manage terms
    ''' The key represents the term (case insensitive)
    ''' the boolean value represents the state of the term: True if it has to be converted, False otherwise
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TermsCache

        Public Sub New()
            ' OrdinalIgnoreCase makes "Setup" and "SETUP" the same key.
            ListTerms = New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        End Sub

#Region "properties"

        Public Property ListTerms() As Dictionary(Of String, Boolean)

#End Region

#Region "methods"

        ''' <summary>
        ''' Add term and the flag if term must be converted
        ''' </summary>
        ''' <param name="term"></param>
        ''' <param name="value"></param>
        Public Sub AddTerm(ByVal term As String, ByVal value As Boolean)
            Try
                ' The first flag stored for a term is kept; adding it again in any casing changes
                ' nothing.
                If Not ListTerms.ContainsKey(term) Then
                    ListTerms.Add(term, value)
                End If
            Catch Ex As Exception
                ' A Nothing term makes ContainsKey throw, so it is only logged and never added.
                PrintLogError("TermsCache", "AddTerm", "", Ex)
            End Try
        End Sub

        ''' <summary>
        ''' Check if term exist
        ''' </summary>
        ''' <param name="term"></param>
        ''' <returns></returns>
        Public Function ExistTerm(ByVal term As String) As Boolean
            Try
                Return ListTerms.ContainsKey(term)
            Catch Ex As Exception
                PrintLogError("TermsCache", "ExistTerm", "", Ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Get the value of term
        ''' </summary>
        ''' <param name="term"></param>
        ''' <returns></returns>
        Public Function GetTermValue(ByVal term As String) As Boolean
            Try
                If ListTerms.ContainsKey(term) Then
                    Return ListTerms(term)
                End If
                ' False both for unknown terms and terms stored as False; ExistTerm tells them
                ' apart.
                Return False
            Catch Ex As Exception
                PrintLogError("TermsCache", "GetTermValue", "", Ex)
                Return False
            End Try
        End Function

#End Region

    End Class
End Namespace
