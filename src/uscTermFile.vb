''' <summary>
''' Declares two events for listeners: AddTerm, carrying a term and its type string, and Cancel,
''' which carries nothing.
''' </summary>
Public Class uscTermFile

#Region " EVENTS "

    Public Event AddTerm(ByVal term As String, ByVal termType As String)

    Public Event Cancel()

#End Region


End Class
