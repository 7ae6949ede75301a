' Stands in for Siemens.Automation.Setup.Core.CVersion of the maker's outside assembly
' Siemens.Automation.Setup.Core: a version read from a parameter file (src/Data/Types/cVersion.vb
' inherits it).

Namespace Siemens.Automation.Setup.Core

    <Serializable()>
    Public Class CVersion

        Private ReadOnly _complete As String

        Public Sub New(ByVal version As String)
            _complete = If(version, String.Empty).Trim()
        End Sub

        ''' <summary>
        ''' The whole version text, e.g. "V5.4 SP1" or "1.2.3.4".
        ''' </summary>
        Public ReadOnly Property Complete As String
            Get
                Return _complete
            End Get
        End Property

    End Class

End Namespace
