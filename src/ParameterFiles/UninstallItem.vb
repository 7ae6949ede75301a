Option Explicit On


Namespace ParameterFiles


    ''' <summary>
    ''' Data holder for one uninstall parameter entry. All string properties start as String.Empty
    ''' rather than Nothing, and IgnoreParam and MsiExecCall start as False, so a fresh entry has no
    ''' Nothing values and both flags off.
    ''' </summary>
    Public NotInheritable Class UninstallItem
        ''' <summary>
        '''     Schlüssel (=Key) für den Windows Registry Eintrag
        ''' </summary>
        Public Property Key() As String = String.Empty

        ''' <summary>
        '''     zu ersetzender Parameter innerhalb des Registry Eintrages. Meist der Subkeyname.
        ''' </summary>
        Public Property Param() As String = String.Empty

        ''' <summary>
        '''     Neuer Pfad und Name für Relocate
        ''' </summary>
        Public Property Value() As String = String.Empty

        ''' <summary>
        '''     Sollen weiter Einträge ignoriert werden (Schleifenende)
        ''' </summary>
        Public Property IgnoreParam() As Boolean = False

        ''' <summary>
        '''     Schlüssel Beendigung
        '''     Formel für RestoreRegistry-Einträge
        ''' </summary>
        Public Property Term() As String = String.Empty

        ''' <summary>
        '''     Uninstall-Aufruf mittels MsiExec;
        '''     ist nur für Registry-Einträge / Programme gedacht, die in der Systemsteuerung "Software"
        '''     angezeigt werden und einen Uninstall-String besitzen
        ''' </summary>
        Public Property MsiExecCall() As Boolean = False
    End Class


End Namespace
