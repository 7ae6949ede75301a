' Serializable holder for the texts that depend on language: a description, a title, a message
' list keyed by integers and two OS message strings.
Namespace ParameterFiles.SSFFiles
    <Serializable()> _
    Public Class SsfBaseLanguageDependent

        ''' <summary>
        ''' Every string starts empty and the dictionary is allocated, so a new instance has no
        ''' Nothing members.
        ''' </summary>
        Public Sub New()
            _description = String.Empty
            _title = String.Empty
            _listTermMsg = New Dictionary(Of Integer, String)
            _termMsgOS = String.Empty
            _termMsgWarningOS = String.Empty
        End Sub

        Public Property Description() As String
        Public Property Title() As String
        Public Property ListTermMsg() As Dictionary(Of Integer, String)
        Public Property TermMsgOS() As String
        Public Property TermMsgWarningOS() As String

    End Class
End Namespace
