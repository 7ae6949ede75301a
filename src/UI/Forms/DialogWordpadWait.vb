#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports System.IO

#End Region

Namespace UI.Forms
	''' <summary>
	''' Wordpad Wait Dialog
	''' </summary>
	Friend Class DialogWordpadWait

#Region "Member variables"
		Private _initialized As Boolean
		Private _resources As Resources
#End Region

#Region "Properties"

		Public Property DocumentFullpath() As String = String.Empty

		''' <summary>
		''' Messages to use in application
		''' </summary>
		Public Property Resources() As Resources
			Get
				Return _resources
			End Get
			Set(ByVal value As Resources)
				_resources = value
				' Setting Resources updates the label at once; a Nothing value throws here.
				WordpadLabel1.Text = _resources.GetResource(Resources.ResourceId.Wordpad)
			End Set
		End Property

#End Region

#Region "Methods"

		''' <summary>
		''' Start the document
		''' </summary>
		Private Sub CallDocument()
			Dim mCallFile As New CallFile
			Dim mstrFileExtension As String = String.Empty

			Try
				If mCallFile.CallFileShellExeEx(DocumentFullpath, Handle.ToInt32) Then
					mstrFileExtension = Path.GetExtension(DocumentFullpath)
					' Help and web files (.chm, .htm, .html, .mht) keep the dialog hidden and are
					' not waited for; other documents show it and block until the viewer process
					' ends.
					If Not (String.Equals(mstrFileExtension, ".CHM", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(mstrFileExtension, ".HTM", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(mstrFileExtension, ".HTML", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(mstrFileExtension, ".MHT", StringComparison.OrdinalIgnoreCase)) Then
						Me.Visible = True
						CommonFunction.WaitUntilAppClosed(mCallFile.Process)
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		'''   Initialize the window
		''' </summary>
		Private Sub DialogWordpadWait_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
			If Not _initialized Then
				' Stays hidden until CallDocument knows whether the file type needs waiting.
				Visible = False
				_initialized = True
				Start()
			End If
		End Sub

		Private Sub DialogWordpadWait_Shown(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Shown
			' Off Windows (Mono under X without a window manager) a shown form is not activated, so
			' the first activation is done here.
			If Environment.OSVersion.Platform <> PlatformID.Win32NT Then DialogWordpadWait_Activated(eventSender, eventArgs)
		End Sub

		''' <summary>
		''' Starts the Wordpad Wait dialog
		''' </summary>
		Private Sub Start()
			Dim strFullPathTemp As String = String.Empty

			Try
				If Not String.IsNullOrEmpty(DocumentFullpath) Then
					'For ".chm" files: to avoid LOADCHM.OCX's "Security Problem" dialog errors, the file is renamed to ".htm" after it was
					'copied from the medium to the hard disk (temporary). WINWORD.EXE otherwise will not start the file ".chm" viewer.
					'No need to delete the temporary file because of the reboot.
					If String.Equals(Path.GetExtension(DocumentFullpath), ".CHM", StringComparison.OrdinalIgnoreCase) Then
						strFullPathTemp = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), Path.ChangeExtension(Path.GetFileName(DocumentFullpath), ".htm"))
						Try
							If File.Exists(strFullPathTemp) Then
								Dim mfi As New FileInfo(strFullPathTemp)
								' A read-only file left in temp would make the overwriting copy
								' fail; Xor only clears the bit because it was just found set.
								If (CInt(mfi.Attributes) And CInt(FileAttributes.ReadOnly)) > 0 Then
									mfi.Attributes = mfi.Attributes Xor FileAttributes.ReadOnly
								End If
							End If
							File.Copy(DocumentFullpath, strFullPathTemp, True)
						Catch exio As IOException
							' Copy errors are only logged; the path still switches to the temp
							' file, which may then be missing or older.
							CommonFunction.PrintLogError(exio, "")
						End Try
						' The copy has the .htm name, which CallDocument also treats as a help file
						' and does not wait for.
						DocumentFullpath = strFullPathTemp
					End If
					CallDocument()
				End If
				' The dialog closes once the call returns, and also when no path is set.
				Close()
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Close()
			End Try
		End Sub

#End Region

	End Class
End Namespace
