' Stands in for Siemens.Automation.Setup.Sia.Engine.Environ.OS of the maker's outside assembly
' Siemens.Automation.Setup.Sia.Engine: the engine's view of the running operating system.

Namespace Siemens.Automation.Setup.Sia.Engine.Environ

    Public Class OS

        ''' <summary>
        ''' Reads the running system's data. The engine's variables are accepted and not used.
        ''' </summary>
        Public Sub Initialize(ByVal variables As Dictionary(Of String, String))
            DisplayName = Core.Tools.OsVersion.GetDescription()
        End Sub

        ''' <summary>
        ''' The system's name, e.g. "Windows 10 Pro". Nothing before Initialize.
        ''' </summary>
        Public Property DisplayName As String

    End Class

End Namespace
