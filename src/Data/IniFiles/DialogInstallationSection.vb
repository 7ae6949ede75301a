Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "DialogInstallation" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class DialogInstallationSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' A fresh instance has the install order flag on and the node setting hidden. The wait
            ' title starts empty rather than Nothing.
            IsInstallOrderAfterVersionCheck = True
            ShowNodeSetting = False
            WaitAppTitle = String.Empty
        End Sub

        ''' <summary>
        ''' Gets or sets if component are installed by install order
        ''' </summary>
        <DataKey>
        Public Property IsInstallOrderAfterVersionCheck As Boolean

        ''' <summary>
        ''' Gets or sets if the node setting has to be shown
        ''' </summary>
        <DataKey>
        Public Property ShowNodeSetting As Boolean

        ''' <summary>
        ''' Gets or sets the wait application title
        ''' </summary>
        <DataKey>
        Public Property WaitAppTitle As String

    End Class

End Namespace
