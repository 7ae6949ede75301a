' Plain serializable data holders, one class per settings section, whose properties carry DataKey
' or DataArray attributes from the imported annotations namespace. Each DataKey property is a
' String or Boolean, and each DataArray property is a List(Of String). The constructors set
' defaults, so an instance whose properties are never assigned still has defined values.
Imports Siemens.Automation.Setup.Core.Data.Annotations


Namespace Data.IniFiles
<Serializable()>
Public NotInheritable Class IESection

    ''' <summary>
    ''' Both flags start False and both version strings start empty, so none of this section's
    ''' values is Nothing.
    ''' </summary>
    Public Sub New()
        Me.Check = False
        Me.MinVersionText = String.Empty
        Me.MinVersion = String.Empty

        Me.Warning = False
    End Sub

#Region "Properties"

    <DataKey()> Public Property Check() As Boolean

    <DataKey()> Public Property MinVersionText() As String

    <DataKey()> Public Property MinVersion() As String

    <DataKey()> Public Property Warning() As Boolean

#End Region

End Class

<Serializable()>
Public NotInheritable Class InstallOrderSection

    ''' <summary>
    ''' No list is created here, so ListInstallOrder stays Nothing until it is assigned, and readers
    ''' must handle that case.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Properties"

    <DataArray()> Public Property ListInstallOrder() As List(Of String)

#End Region

End Class

<Serializable()>
Public NotInheritable Class NotStartOnEndSection

    ''' <summary>
    ''' As with the install order section, ListNotStartOnEnd stays Nothing until it is assigned.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Properties"

    <DataArray()> Public Property ListNotStartOnEnd() As List(Of String)

#End Region
End Class

<Serializable()>
Public NotInheritable Class MediaSection

    Public Sub New()
        Me.Name = String.Empty
    End Sub

#Region "Properties"

    <DataKey()> Public Property Name() As String

#End Region
End Class

<Serializable()>
Public NotInheritable Class LanguageDependentSection

    Public Sub New()
        ' Parameters starts as an empty list, so callers can add to it or loop over it without a
        ' Nothing check.
        Me.Parameters = New List(Of String)()
    End Sub

#Region "Properties"
    <DataArray()> Public Property Parameters() As List(Of String)
#End Region

End Class

<Serializable()>
Public NotInheritable Class OpenSourceLicenseSection

    ''' <summary>
    ''' Every language entry starts as an empty string.
    ''' </summary>
    Public Sub New()
        Me.German = String.Empty
        Me.English = String.Empty
        Me.French = String.Empty
        Me.Spanish = String.Empty
        Me.Italian = String.Empty
        Me.Japanese = String.Empty
        Me.Chinese = String.Empty
        Me.Korean = String.Empty
        Me.Taiwanese = String.empty
    End Sub
#Region "Properties"
    <DataKey()> Public Property German() As String

    <DataKey()> Public Property English() As String

    <DataKey()> Public Property French() As String

    <DataKey()> Public Property Spanish() As String

    <DataKey()> Public Property Italian() As String

    <DataKey()> Public Property Japanese() As String

    <DataKey()> Public Property Chinese() As String

    <DataKey()> Public Property Korean() As String

    <DataKey()> Public Property Taiwanese() As String
#End Region

End Class

<Serializable()>
Public NotInheritable Class LicenseSection

    Public Sub New()
        Me.ALMCaption = String.Empty
        ' Handling defaults to the text "none"; it is the only string in these classes that starts
        ' non-empty.
        Me.Handling = "none"
        Me.ShowMsgNewLicense = false
    End Sub

#Region "Properties"

    <DataKey()> Public Property ALMCaption() As String

    <DataKey()> Public Property Handling() As String

    <DataKey()> Public Property ShowMsgNewLicense() As Boolean

#End Region

End Class


End Namespace
