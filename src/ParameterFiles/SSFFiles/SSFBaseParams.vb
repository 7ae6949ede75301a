' Describes a parameter file by its full path and a list of dependency entries. Each
' DependenciesItem names a target code, optional additional codes, a command that defaults to
' Recommend, action strings, and TermItem conditions that pair a term string with an expected
' Boolean. The nested types carry Serializable themselves so that the whole object graph can be
' serialized.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles.SSFFiles
    <Serializable()> _
    Public Class SsfBaseParams

        Public Sub New()
            _fullPath = String.Empty
            _listDependencies = New List(Of DependenciesItem)
        End Sub

        Public Property FullPath() As String

        Public Property ListDependencies() As List(Of DependenciesItem)

#Region "Module Class.dependencies"
        <Serializable()> _
        Public Class DependenciesItem

            ''' <summary>
            ''' Every list and string starts allocated or empty. AdditionalType is not set here, so
            ''' it keeps the enum's zero value.
            ''' </summary>
            Public Sub New()
                _sSfCode = String.Empty
                _additionalSsfCode = String.Empty
                _listAdditionalSsfCode = New List(Of String)
                _command = RsEnums.DependencyType.Recommend
                _listAction = New List(Of String)
                _listTerm = New List(Of TermItem)
                _termChkBox = String.Empty
            End Sub

            Public Property SSFCode() As String
            Public Property AdditionalType() As RsEnums.DependencyAdditionalType
            Public Property AdditionalSSFCode() As String
            Public Property ListAdditionalSSFCode() As List(Of String)

            Public Property Command() As RsEnums.DependencyType
            Public Property ListAction() As List(Of String)
            Public Property ListTerm() As List(Of TermItem)
            Public Property TermChkBox() As String


            <Serializable()> _
            Public Class TermItem

                Public Sub New()
                    _termString = String.Empty
                    ' A new term expects True unless it is changed.
                    _termResult = True
                End Sub

                Public Property TermString() As String
                Public Property TermResult() As Boolean

            End Class

        End Class
#End Region

    End Class   '.module class
End Namespace
