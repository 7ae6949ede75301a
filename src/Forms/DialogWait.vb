' Keeps a wait dialog open while a process runs: the caller assigns the process, loading sets the
' resource-based wait text, and each timer tick closes the form once the process has exited.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.ShellClass

Namespace Forms
Friend Class DialogWait

    Private _time As Integer
    Private _process As Process
    Public WriteOnly Property Process() As Process
        Set(ByVal Value As Process)
            _process = Value

        End Set
    End Property

    Private Function CheckProcessIdExist() As Boolean
        ' With no process assigned the dialog counts as finished, so the first tick closes it.
        If _process Is Nothing Then
            Return False
        End If
        Return Not _process.HasExited
    End Function
    Private Sub DialogWait_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        lblInfo.Text = PResources.GetResource(Resources.ResourceId.Waittext)
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        _time += 1
        If Not CheckProcessIdExist() Then Close()
    End Sub
End Class
End Namespace
