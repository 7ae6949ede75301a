Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "DialogDone" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class DialogDoneSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' Only the readme info starts shown. The license button and the reboot option buttons
            ' stay hidden until set to True.
            ShowLicenseButton = False
            ShowReadMeInfo = True
            ShowRebootOptionButtons = False
        End Sub

        ''' <summary>
        ''' Gets or sets if the license button has to be shown.
        ''' </summary>
        <DataKey>
        Public Property ShowLicenseButton As Boolean

        ''' <summary>
        ''' Gets or sets if every component content readme info has to be shown
        ''' </summary>
        <DataKey>
        Public Property ShowReadMeInfo As Boolean

        ''' <summary>
        ''' Gets or sets, if buttons, which define the reboot type, should be shown
        ''' </summary>
        <DataKey>
        Public Property ShowRebootOptionButtons As Boolean

    End Class

End Namespace
