' Caches a Boolean per term with case-insensitive keys; the first value added for a term is kept,
' and lookup failures are logged and reported as False.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Namespace ParameterFiles.Common
Public Class TermsCache
    Public Sub New()
        ' Case-insensitive matching holds only while ListTerms keeps this dictionary, since its
        ' setter is public.
        _ListTerms = New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
    End Sub
    Public Property ListTerms As Dictionary(Of String, Boolean)

    Public Sub AddTerm(ByVal term As String, ByVal value As Boolean)
        Try
            ' A repeated term is ignored, so AddTerm("a", False) then AddTerm("A", True) leaves
            ' False.
            If (Not ListTerms.ContainsKey(term)) Then
                ListTerms.Add(term, value)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Public Function ExistTerm(ByVal term As String) As Boolean
        Try
            Return ListTerms.ContainsKey(term)
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    Public Function GetTermValue(ByVal term As String) As Boolean
        Try
            If (ListTerms.ContainsKey(term)) Then
                Return ListTerms(term)
            End If
            ' An absent term and a stored False both return False; use ExistTerm to tell them
            ' apart.
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function
End Class
End Namespace
