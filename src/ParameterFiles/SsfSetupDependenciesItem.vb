' Holds one parsed setup dependency: the upper-cased target product code, its dependency type or
' term-based type text with its evaluated result, three requirement lists and a term list. The
' constructor creates all four ArrayString lists, so none of them is Nothing on a new item.
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles
    Public NotInheritable Class SsfSetupDependenciesItem

#Region "Constructor"

        Public Sub New()
            MyBase.New()

            AdditionalRequirementList = New ArrayString
            AdditionalRequirementOrList = New ArrayString
            AdditionalNoActionList = New ArrayString
            TermList = New ArrayString
        End Sub

#End Region

#Region "Properties"
        Public Property AdditionalRequirementList As ArrayString
        Public Property AdditionalNoActionList As ArrayString
        Public Property AdditionalRequirementOrList As ArrayString
        Public Property DependenceType As RsEnums.DependencyType
        Public Property DependenceTypeOther As String = String.Empty
        Public Property DependenceTypeOtherTrue As Boolean = False
        Public Property TargetSSFCode As String = String.Empty
        Public Property TermList As ArrayString
        Public Property TermResult As Boolean = False
#End Region

    End Class
End Namespace
