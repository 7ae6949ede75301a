Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "DialogLicense" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class DialogLicenseSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' Every license text starts as String.Empty rather than Nothing. The keys match
            ' DialogInformationSection one for one. Each language is read on its own with no
            ' fallback, so a language without a value keeps an empty text.
            German = String.Empty
            English = String.Empty
            French = String.Empty
            Spanish = String.Empty
            Italian = String.Empty
            Japanese = String.Empty
            Chinese = String.Empty
            Korean = String.Empty
            ' Taiwanese is a separate key from Chinese, so each needs its own value.
            Taiwanese = String.Empty
        End Sub

        ''' <summary>
        ''' Gets or sets the german message text.
        ''' </summary>
        <DataKey>
        Public Property German As String

        ''' <summary>
        ''' Gets or sets the english message text.
        ''' </summary>
        <DataKey>
        Public Property English As String

        ''' <summary>
        ''' Gets or sets the french message text.
        ''' </summary>
        <DataKey>
        Public Property French As String

        ''' <summary>
        ''' Gets or sets the spanish message text.
        ''' </summary>
        <DataKey>
        Public Property Spanish As String

        ''' <summary>
        ''' Gets or sets the italian message text.
        ''' </summary>
        <DataKey>
        Public Property Italian As String

        ''' <summary>
        ''' Gets or sets the japanese message text.
        ''' </summary>
        <DataKey>
        Public Property Japanese As String

        ''' <summary>
        ''' Gets or sets the chinese message text.
        ''' </summary>
        <DataKey>
        Public Property Chinese As String

        ''' <summary>
        ''' Gets or sets the korean message text.
        ''' </summary>
        <DataKey>
        Public Property Korean As String

        ''' <summary>
        ''' Gets or sets the taiwanese message text.
        ''' </summary>
        <DataKey>
        Public Property Taiwanese As String

    End Class

End Namespace
