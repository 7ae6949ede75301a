' Holds the shared state of one setup run in a single object: parameter-file readers, language
' choices, paths, user data, pictures and helper instances, plus enums for dialog call states and
' reboot return codes. The parameterless constructor builds a full set of helper objects. The
' second constructor takes an existing SetupsIni2, creates only Resources, and replaces the
' command line instance held by PublicInstances. Property initializers run before either
' constructor body, so in both cases the string properties start empty, SsfRead is created and
' SetupLanguage is English.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.Setupfunktion
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.Language
Imports Siemens.Automation.Setup.RaSetup.UI.Forms
Imports Siemens.Automation.Setup.RaSetup.InterfaceFor.Simco
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.VirtualInstallation
Imports Siemens.Automation.Setup.RaSetup.ShellClasses

Namespace Main
Public Class MainTemplateData
    Public Property ActualInstallSsfProduct As SsfProducts2.SsfProductParams
    Public Property ActualSetupLanguage As String = String.Empty
    Public Property AppTitle As String = String.Empty
    Public Property CheckClientIni As CheckClientIni
    Public Property CheckEnviroment As EnviromentTools
    Public Property CommonLanguages As String = String.Empty
    Public Property CompanyName As String = String.Empty
    Public Property VirtualInstIni As VirtualInstIni
    Public Property DialogOrder As DialogOrder
    Public Property FileDisk As FileDisk
    Public Property HomePath As String = String.Empty
    Public Property IsAppTermErr As Boolean
    Public Property IsTest As Boolean
    Public Property IsUpdateFunctionality As Boolean
    Public Property LanguageHandling As LanguageHandling
    Public Property MainDialog As MainDialog
    Public Property MainTemplate As MainTemplate
    Public Property OnlyOneSetupLanguage As Boolean
    Public Property Resources As Resources
    ''' <summary>
    ''' SsfRead is created by its initializer, so it is never Nothing after either constructor,
    ''' unlike most other object properties after the SetupsIni2 overload.
    ''' </summary>
    Public Property SsfRead As New SsfRead
    Public Property SelInstallLanguage As String = String.Empty
    Public Property SelInstallLanguageClassic As String = String.Empty
    Public Property SelInstallLanguageSet As CommonParamFunction.LanguagesBoolean
    Public Property SerialNumber As String = String.Empty
    Public Property SetupLanguage As RsEnums.LanguageAvailableId = RsEnums.LanguageAvailableId.English
    Public Property Setupsini As SetupsIni
    Public Property Setupsini2 As SetupsIni2
    Public Property SsfMain As SsfMain
    Public Property SystemDir As String = String.Empty
    Public Property SystemDrive As String = String.Empty
    Public Property TermsCache As TermsCache
    Public Property TopPicture As Image
    Public Property UserName As String = String.Empty
    Public Property WelcomePicture As Image
    Public Property WindowsDir As String = String.Empty
    Public Sub New()
        CheckEnviroment = New EnviromentTools
        DialogOrder = New DialogOrder
        FileDisk = New FileDisk
        ' Only this constructor turns update functionality on; after the other one
        ' IsUpdateFunctionality keeps its default of False.
        IsUpdateFunctionality = True
        LanguageHandling = New LanguageHandling
        MainDialog = New MainDialog
        Resources = New Resources
        Setupsini = New SetupsIni
        Setupsini2 = New SetupsIni2
        SsfMain = New SsfMain
        TermsCache = New TermsCache
        VirtualInstIni = New VirtualInstIni
    End Sub
    ''' <summary>
    ''' Every object property except Setupsini2, Resources and SsfRead stays Nothing here, so
    ''' callers of this overload must not rely on helpers such as DialogOrder or SsfMain.
    ''' </summary>
    Public Sub New(paramSetupsini2 As SetupsIni2)
        Setupsini2 = paramSetupsini2
        Resources = New Resources
        ' PCommandline is reached through the PublicInstances type rather than this instance, so
        ' every reader of it sees this new CommandLine after the overload runs.
        PublicInstances.PCommandline = New CommandLine
    End Sub
End Class

Public Class MainTemplateEnum
    ''' <summary>
    ''' The members carry implicit values 0 through 9 in declaration order, so inserting or
    ''' reordering members changes the numbers of the later ones.
    ''' </summary>
    Public Enum DialogCallStatus
        None
        Record
        Help
        FreeDiscSpace
        CustomSetup
        LicenseNeeded
        LicenseNeededCallSaveAs
        SeconCallSaveAs
        UserPackageSaveAs
        Secon
    End Enum
    Public Enum RebootReturnValue

        ''' <summary>
        ''' None takes the implicit value 0, which is also what an unassigned variable of this type
        ''' holds.
        ''' </summary>
        None
        ''' <summary>
        ''' Success: Restart required
        ''' </summary>
        SuccessReboot = 1641
        ''' <summary>
        ''' Success: Restart recommended
        ''' </summary>
        SuccessRebootRecommended = 3010

        ''' <summary>
        ''' Success: Restart required; error occured, see log for details
        ''' </summary>
        NotCompleteReboot = 11641
        ''' <summary>
        ''' Success: Restart recommended; error occured, see log for details
        ''' </summary>
        NotCompleteRebootRecommended = 13010
    End Enum
End Class

End Namespace
