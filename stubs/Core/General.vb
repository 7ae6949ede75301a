' Stands in for Siemens.Automation.Setup.Core.Tools.General of the maker's outside assembly
' Siemens.Automation.Setup.Core: user rights and text conversion.
Imports System.Globalization
Imports System.Security.Principal

Namespace Siemens.Automation.Setup.Core.Tools

    Public NotInheritable Class General

        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the user running this process is in the Administrators role.
        ''' </summary>
        Public Shared Function UserIsAdministrator() As Boolean
            Using identity = WindowsIdentity.GetCurrent()
                Return New WindowsPrincipal(identity).IsInRole(WindowsBuiltInRole.Administrator)
            End Using
        End Function

        ''' <summary>
        ''' Converts text to T; Boolean also takes "1" and "0". Empty text or text that does not
        ''' convert gives defaultValue.
        ''' </summary>
        Public Shared Function ConvertString(Of T)(ByVal text As String, Optional ByVal defaultValue As T = Nothing) As T
            If String.IsNullOrEmpty(text) Then
                Return defaultValue
            End If
            text = text.Trim()
            Try
                If GetType(T) Is GetType(Boolean) Then
                    Select Case text
                        Case "1"
                            Return DirectCast(CObj(True), T)
                        Case "0"
                            Return DirectCast(CObj(False), T)
                    End Select
                End If
                Return DirectCast(Convert.ChangeType(text, GetType(T), CultureInfo.InvariantCulture), T)
            Catch ex As Exception
                ' FormatException, InvalidCastException or OverflowException
                Return defaultValue
            End Try
        End Function

    End Class

End Namespace
