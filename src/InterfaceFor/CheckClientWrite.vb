' Writes an INI file describing the current setup run for a check client: bundle title and
' version, computer, owner and organization names, term messages, install language, installed
' product versions, OS data and fixed-drive sizes. Initialize stores the template data, takes the
' target path from the command line and deletes any existing file there. Only if that delete
' succeeds does it point the shared CheckClientIni at the path and fill it through the writer
' methods. Every writer goes through the one CheckClientIni instance built in the constructor.
' Each writer catches and logs its own exceptions, so a failing section does not stop the ones
' after it.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Namespace InterfaceFor
Friend NotInheritable Class CheckClientWrite
    Private _mainTemplateData As MainTemplateData
    Private _ssfProducts As SsfProducts2
    ''' <summary>
    ''' Created once in the constructor and never replaced, so every value from every writer lands
    ''' in this one object.
    ''' </summary>
    Private _checkClientIni As InterfaceFor.Simco.CheckClientIni

#Region "public Function"
    ''' <summary>
    ''' Returns False without writing anything when KillFile reports failure, or when an exception
    ''' escapes this method. Exceptions inside the writers are logged there and do not change the
    ''' True result.
    ''' </summary>
    Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
        Dim checkClientFileName As String
        checkClientFileName = String.Empty
        Try
            _mainTemplateData = mainTemplateData
            _ssfProducts = _mainTemplateData.SsfMain.SsfProducts2

            checkClientFileName = PublicInstances.PCommandline.CheckClientFileName

            If FileDisk.KillFile(checkClientFileName) Then
                ' FullPath must be set before the writers run, because they only assign properties
                ' on this object.
                _checkClientIni.FullPath = checkClientFileName
                'create
                Me.WriteGeneralBundle()
                Me.WriteProductInfo()
                _checkClientIni.WriteOsSection()
                Me.WriteDiscInformation()

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function
#End Region

#Region "private Function"
    Private Sub WriteGeneralBundle()
        Try
            Dim myLanguageHandling As New Siemens.Automation.Setup.RaSetup.UI.Language.LanguageHandling

            _checkClientIni.GeneralBundle = _mainTemplateData.Setupsini2.Params.Bundle.Title

            _checkClientIni.GeneralVersion = _mainTemplateData.Setupsini2.Params.Bundle.PersistVersionItems.Value
            'System name
            _checkClientIni.GeneralComputerName = PublicInstances.PSystemExtensions.ComputerName()

            'Owner Name
            _checkClientIni.GeneralUserName = CommonFunction.GetRegisteredOwner()

            'Owner Company

            _checkClientIni.GeneralCompanyName = CommonFunction.GetRegisteredOrganization()

            'Term message
            If Not String.IsNullOrEmpty(_mainTemplateData.Setupsini2.TermMessages) Then
                ' The flag is inverted against the text: non-empty term messages mean the check
                ' did not pass. Each line break is replaced by the %%CRLF%% token, so "A" +
                ' NewLine + "B" is stored as "A%%CRLF%%B" and the message stays on one INI line.
                _checkClientIni.GeneralTermCheck = False
                _checkClientIni.GeneralTermMessage = _mainTemplateData.Setupsini2.TermMessages.Replace(Environment.NewLine, "%%CRLF%%")
            Else
                _checkClientIni.GeneralTermCheck = True
            End If

            'installation language
            If Not String.IsNullOrEmpty(PublicVariable.PInstallLanguage) Then
                ' A language chosen for this install is converted to ISO 639 through
                ' LanguageHandling; without one, the setup's own language from Setupsini2 is used.
                _checkClientIni.GeneralProductLanguage =
                    myLanguageHandling.GetInstallLanguageInIso639(PublicVariable.PInstallLanguage)
            Else
                _checkClientIni.GeneralProductLanguage = _mainTemplateData.Setupsini2.SetupLanguageInIso639()
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub WriteProductInfo()
        Try
            Dim version As String
            Dim currentSsfParam As SsfProducts2.SsfProductParams

            For Each currentSsfParam In _ssfProducts.ListSsfParams.Values
                ' ProductTermMessage is assigned once per product whose IsCheckTerm is False, as
                ' "code;message". What the file keeps after several such products depends on how
                ' CheckClientIni handles repeated assignments.
                If Not currentSsfParam.IsCheckTerm Then
                    _checkClientIni.ProductTermMessage = currentSsfParam.Unit.SsfCode & ";" & _
                                                         currentSsfParam.TermMessage
                End If
                version = currentSsfParam.InstalledVersion
                If Not String.IsNullOrEmpty(version) Then
                    ' Only products with an installed version are written, keyed by SSF code, as
                    ' "version;path". For example, version 2.0 with path D:\Tools gives
                    ' "2.0;D:\Tools".
                    _checkClientIni(currentSsfParam.Unit.SsfCode) = version & ";" & currentSsfParam.DefaultPath.RegDefaultDestPath
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub WriteDiscInformation()
        Dim currentDisk As Integer
        Dim diskObj As New FileDisk
        Dim arrayAllDiscs() As String
        Dim checkClientDiscText As String

        checkClientDiscText = String.Empty
        Try
            ' Drive letters come back joined by ';'. An empty result still splits into one empty
            ' item, which is then processed like a drive letter.
            arrayAllDiscs = diskObj.GetAllFixedDrives().Split(";"c)

            For currentDisk = 0 To arrayAllDiscs.Length - 1
                ' Each entry is built as "letter:;capacity;free", with both sizes measured in MB
                ' and formatted with the template's resources.
                checkClientDiscText = arrayAllDiscs(currentDisk) & ":" & ";"

                checkClientDiscText &= diskObj.GetDiskSpaceFormat(diskObj.GetDriveCapacity(arrayAllDiscs(currentDisk), FileDisk.SpaceMeasurement.SpaceInMb), _mainTemplateData.Resources) & _
                                       ";"

                checkClientDiscText &= diskObj.GetDiskSpaceFormat(diskObj.GetFreeSpace(arrayAllDiscs(currentDisk), FileDisk.SpaceMeasurement.SpaceInMb), _mainTemplateData.Resources)

                ' Assigned once per drive, so every drive's text passes through this same
                ' property.
                _checkClientIni.TargetDrive = checkClientDiscText
            Next
        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The INI object exists from construction, but it only gets a path in Initialize.
    ''' </summary>
    Sub New()
        _checkClientIni = New Siemens.Automation.Setup.RaSetup.InterfaceFor.Simco.CheckClientIni
    End Sub
#End Region


End Class

End Namespace
