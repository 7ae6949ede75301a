Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "Bundle" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class BundleSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' A new instance starts permissive. UNC paths and the system account stay allowed
            ' until these are set to False.
            AllowUncPath = True
            AllowSystemAccount = True
            ' Text settings start as String.Empty rather than Nothing, so a fresh instance can be
            ' used with string methods before any value is read.
            BundlePath = String.Empty
            FrameLicense = String.Empty
            KMVersion = String.Empty
            OnlyUpdate = False
            PersistVersion = String.Empty
            SetupsIniVersion = String.Empty
            ShowNoTitle = False
            ' The search level is the only numeric setting. A fresh instance starts at 3, not 0.
            SsfSearchLevel = 3
            Title = String.Empty
            ' SortSsfFiles is held as text, not as a Boolean, so its value is not limited to True
            ' or False. It starts empty.
            SortSsfFiles = String.Empty
        End Sub

        ''' <summary>
        ''' Gets or sets if unc pathes are allowed
        ''' </summary>
        <DataKey>
        Public Property AllowUncPath As Boolean

        ''' <summary>
        ''' Gets or sets, if system account is allowed
        ''' </summary>
        <DataKey>
        Public Property AllowSystemAccount As Boolean

        ''' <summary>
        ''' Gets or sets the bundle path
        ''' </summary>
        <DataKey>
        Public Property BundlePath As String

        ''' <summary>
        ''' Gets or sets the framework license.
        ''' </summary>
        <DataKey>
        Public Property FrameLicense As String

        ''' <summary>
        ''' Gets or sets the bundle Kernel Module Version
        ''' </summary>
        <DataKey>
        Public Property KMVersion As String

        ''' <summary>
        ''' Gets or sets if only update is allowed on this bundle installation path
        ''' </summary>
        <DataKey>
        Public Property OnlyUpdate As Boolean

        ''' <summary>
        ''' Gets or sets the persist version for this bundle product family.
        ''' </summary>
        <DataKey>
        Public Property PersistVersion As String

        ''' <summary>
        ''' Gets or sets the version of the setup.ini file
        ''' </summary>
        <DataKey>
        Public Property SetupsIniVersion As String

        ''' <summary>
        ''' Gets or sets if the bundle frame should not show any title
        ''' </summary>
        <DataKey>
        Public Property ShowNoTitle As Boolean

        ''' <summary>
        ''' Gets or sets the search level to automatically include ssf files in the current bundle path
        ''' </summary>
        <DataKey>
        Public Property SsfSearchLevel As Integer

        ''' <summary>
        ''' Gets or sets the title of the bundle. Displayed on every dialog.
        ''' </summary>
        <DataKey>
        Public Property Title As String

        ''' <summary>
        ''' Gets or sets the SortSsfFiles
        ''' </summary>
        <DataKey>
        Public Property SortSsfFiles As String

    End Class

End Namespace
