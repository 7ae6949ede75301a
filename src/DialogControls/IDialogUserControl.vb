Namespace DialogControls
''' <summary>
''' Contract each wizard page implements, so the host can drive Next, Cancel and Previous and read
''' the page title and subtitle as resource ids.
''' </summary>
Friend Interface IDialogUserControl
    ' Only the first dialog
    Function NextDialogAction() As Boolean

    ' applies for all dialogs, except 'Exit setup' like mainSuccess
    Function CancelDialogAction() As Boolean

    ' applies for all dialogs, except of the first dialog
    Function PreviousDialogAction() As Boolean

    ' ---------------------------------------------------------------------------------
    'syntax: Get() ...   implementieren 
    '        Set() ...   wenn notwendig
    '        optional: remove ByVal value As ... vom Set(), anstatt wird in der Inherits klasse das statement
    '        Set(value) generiert
    ReadOnly Property DialogSubTitle() As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId

    ' title of the page, ResourceId.None for no title
    ReadOnly Property DialogTitle() As Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.Resources.ResourceId

End Interface
End Namespace
