' Reads the client ini named on the command line into a fresh CheckClientIni and attaches it to
' the caller's main template data. A missing file, a path not ending in "ini", a failed read or
' any exception gives False.
Option Explicit On 

Imports Siemens.Automation.Setup.Core.Tools

Namespace InterfaceFor
    Friend NotInheritable Class CheckClientRead

#Region "declaration"

        Private _mainTemplateData As Main.MainTemplateData
        Private _checkClientIni As New Simco.CheckClientIni

#End Region

#Region "public method"

        ''' <summary>
        ''' Read client.ini
        ''' </summary>
        ''' <param name="mainTemplateData"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Initialize(ByRef mainTemplateData As Main.MainTemplateData) As Boolean
            Dim clientPath As String = String.Empty
            Dim returnResult As Boolean = False
            Try
                _mainTemplateData = mainTemplateData

                clientPath = StaticClasses.PublicInstances.PCommandline.ClientFile
                If System.IO.File.Exists(clientPath) Then
                    ' The test is only on the trailing letters, so a path not ending in "ini"
                    ' (case-insensitive) is skipped silently and the result stays False.
                    If clientPath.EndsWith("ini", StringComparison.OrdinalIgnoreCase) Then
                        _checkClientIni.FullPath = clientPath
                        returnResult = _checkClientIni.ReadIniFile
                        ' This runs even when ReadIniFile returned False, so the caller still
                        ' receives the partly filled object.
                        _mainTemplateData.CheckClientIni = _checkClientIni
                    End If
                End If

                Return returnResult
            Catch ex As Exception
                ' Exceptions are logged and reported as False instead of propagating to the
                ' caller.
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

#End Region

    End Class
End Namespace
