Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

    ''' <summary>
    ''' Model class for a convinient access to the "Checks" section of the setups.ini file
    ''' </summary>
    <Serializable>
    Public NotInheritable Class ChecksSection

        ''' <summary>
        ''' Constructor. Init the property values.
        ''' </summary>
        Public Sub New()
            ' Only the product dependency check and the administrator check start enabled. The
            ' other flag checks stay off until set to True.
            Chk2LevelProductDepend = True
            ChkAdmin = True
            ChkBundlePathSpace = False
            ChkDcom = False
            ChkMsi = False
            ' Unlike the other checks, ChkPackage is a string, not a flag. It starts empty rather
            ' than Nothing, so a fresh instance needs no null check here.
            ChkPackage = String.Empty
            ChkVersion8Digits = False
        End Sub

        ''' <summary>
        ''' Gets or sets if the product dependencies have to be checked for a 2 level structure
        ''' </summary>
        <DataKey>
        Public Property Chk2LevelProductDepend As Boolean

        ''' <summary>
        ''' Gets or sets if administrative rights are needed to install the bundle
        ''' </summary>
        <DataKey>
        Public Property ChkAdmin As Boolean

        ''' <summary>
        ''' Gets or sets if the existence of spaces have to be checked in the bundle path.
        ''' </summary>
        <DataKey>
        Public Property ChkBundlePathSpace As Boolean

        ''' <summary>
        ''' Gets or sets, if DCOM checks are needed for the bundle installation.
        ''' </summary>
        <DataKey>
        Public Property ChkDcom As Boolean

        ''' <summary>
        ''' Gets or sets if msi checks are needed for the bundle installation
        ''' </summary>
        <DataKey>
        Public Property ChkMsi As Boolean

        ''' <summary>
        ''' Gets or sets the necessary windows installer package when kernel modules needed installation
        ''' </summary>
        <DataKey>
        Public Property ChkPackage As String

        ''' <summary>
        ''' Gets or sets, if the internal version can have 8 digits in a ssf file
        ''' </summary>
        <DataKey>
        Public Property ChkVersion8Digits As Boolean

    End Class

End Namespace
