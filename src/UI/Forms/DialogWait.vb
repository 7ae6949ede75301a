#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports System.Diagnostics

#End Region

Namespace UI.Forms
	''' <summary>
	''' Wait Dialog
	''' </summary>
	Friend Class DialogWait

#Region "Member variables"
		Private _time As Integer
		Private _process As Process
#End Region

#Region "Properties"

		''' <summary>
		''' Sets the called process
		''' </summary>
		Public WriteOnly Property Process() As Process
			Set(ByVal value As Process)
				_process = value
			End Set
		End Property

#End Region

#Region "Methods"

		''' <summary>
		''' Checks if the called process still runs
		''' </summary>
		''' <returns></returns>
		Private Function CheckProcessIdExist() As Boolean
			' With no process set, the check reports it as ended, so the dialog closes on the
			' first tick; set Process before showing.
			If _process Is Nothing Then
				Return False
			Else
				Threading.Thread.Sleep(2000)
				Return Not _process.HasExited
			End If
		End Function

		''' <summary>
		''' Sets the wait text
		''' </summary>
		Private Sub DialogWait_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
			lblInfo.Text = PublicInstances.PResources.GetResource(Resources.ResourceId.Waittext)
		End Sub

		''' <summary>
		''' Closes the dialog when the called process has ended
		''' </summary>
		Private Sub Timer1_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Timer1.Tick
			_time += 1
			' Timer1 ticks every 3000 ms, so the process is polled about every 5 s, counting the 2
			' s pause inside the check.
			If Not CheckProcessIdExist() Then
				Close()
			End If
		End Sub
#End Region

	End Class
End Namespace
