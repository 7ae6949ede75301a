Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Tools
    ''' <summary>
    ''' These helpers only read their argument. Despite ByRef, the caller's variable is never
    ''' reassigned.
    ''' </summary>
    Friend NotInheritable Class StringExtension

#Region "Contructor"

        ''' <summary>
        ''' Initializes a new instance of the <see cref="StringExtension"/> class.
        ''' </summary>
        Public Sub New()

        End Sub

#End Region

#Region "Extensions to System.String"

        ''' <summary>
        ''' This function returns a string with all non numeric characters removed
        ''' </summary>
        ''' <param name="value">String to remove the non numeric characters</param>
        ''' <returns>String containing only numeric characters</returns>
        Public Function MakeNumeric(ByRef value As String) As String
            Dim result As Integer
            Dim makeNumericFeedback As String = String.Empty
            Try
                ' Keeps only the ASCII digits 0 to 9, so "A1-b23" gives "123". An empty string
                ' gives an empty result.
                For counter As Integer = 0 To value.Length - 1
                    result = Asc(value.Substring(counter, 1))
                    Select Case result
                        Case 48 To 57
                            makeNumericFeedback &= value.Substring(counter, 1)
                    End Select
                Next
                Return makeNumericFeedback
            Catch ex As Exception
                ' A null value fails at Length and ends here, so the caller gets an empty string
                ' and an error log entry instead of an exception.
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' This function returns a string with all numeric characters removed
        ''' </summary>
        ''' <param name="value">String to remove the numeric characters</param>
        ''' <returns>String containing all non numeric characters</returns>
        Public Function MakeString(ByRef value As String) As String
            Dim result As Integer
            Dim makeNumericFeedback As String = String.Empty
            Try
                ' Inverse of MakeNumeric, so "R2D2" gives "RD".
                For counter As Integer = 0 To value.Length - 1
                    result = Asc(value.Substring(counter, 1))
                    Select Case result
                        Case 48 To 57
                            Continue For
                        Case Else
                            makeNumericFeedback &= value.Substring(counter, 1)
                    End Select
                Next
                Return makeNumericFeedback
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' This function returns everything after the back slash
        ''' </summary>
        ''' <param name="value">String to make the cut</param>
        ''' <returns>String value</returns>
        Public Function CutBeforBackslash(ByRef value As String) As String

            Try
                ' Removes at most one leading backslash, so "\\server" becomes "\server". Any
                ' other value is returned unchanged.
                If value.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                    Return value.Substring(1)
                Else
                    Return value
                End If

            Catch ex As Exception
                ' A null value ends here and yields an empty string.
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function
#End Region

    End Class

End Namespace
