' Loads the client description file named on the command line into a CheckClientIni and attaches
' that object to the MainTemplateData passed in.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Simco
    Friend NotInheritable Class CheckClientRead

#Region "Private and Public Variables/Fields"

        Private _mainTemplateData As MainTemplateData
        Private _checkClientIni As New CheckClientIni

#End Region

#Region "Public Methods"

        Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
            Dim clientFile As String = String.Empty
            Dim readSuccess As Boolean = False

            Try
                _mainTemplateData = mainTemplateData
                clientFile = PCommandline.ClientFile
                If File.Exists(clientFile) Then
                    ' Only an existing file whose name ends in "ini", in any case, is read;
                    ' otherwise nothing is attached and False is returned.
                    If clientFile.EndsWith("ini", StringComparison.OrdinalIgnoreCase) Then
                        _checkClientIni.FullPath = clientFile
                        readSuccess = _checkClientIni.ReadIniFile()
                        ' The object is attached even when ReadIniFile returned False, so callers
                        ' must check the return value rather than whether CheckClientIni is set.
                        _mainTemplateData.CheckClientIni = _checkClientIni
                    End If
                End If
                Return readSuccess
            Catch ex As Exception
                PrintLogError("CheckClientRead", "Initialize")
                Return False
            End Try
        End Function
#End Region

    End Class
End Namespace
