Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "Background" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class BackgroundSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' The colour and image names start empty rather than Nothing. The class only holds
            ' this text and never checks that the file or colour exists.
            CaptionColor = String.Empty
            Image = String.Empty
            ImageTopStripe = String.Empty
            ' The top stripe starts shown even while ImageTopStripe is still empty.
            ShowTopStripe = True
        End Sub

        ''' <summary>
        ''' Gets or sets the caption color
        ''' </summary>
        <DataKey>
        Public Property CaptionColor As String

        ''' <summary>
        ''' Gets or sets the background image file
        ''' </summary>
        <DataKey>
        Public Property Image As String

        ''' <summary>
        ''' Gets or sets the backgorund top stripe image file.
        ''' </summary>
        <DataKey>
        Public Property ImageTopStripe As String

        ''' <summary>
        ''' Gets or ses if the top stripe image has to be shown
        ''' </summary>
        <DataKey>
        Public Property ShowTopStripe As Boolean

    End Class

End Namespace
