' Converts a bundle's parameter files to the current format once the user confirms a dialog, then
' ends the process. Initialize reads or converts Setups.ini to get the bundle title, searches the
' bundle directory for ssf files, passes products and packages through one shared
' BundleXmlAdapter, writes bundle.xml from it, and finally converts Setups.cfg. The search
' receives the shared template data whose SsfMain collections the converters read next, so it must
' run before them. Read-only flags are cleared on Setups.ini and Setups.cfg before they are read
' or rewritten.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.Data.Tools
Imports Siemens.Automation.Setup.RaSetup.Converter
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.StaticFunctions
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Main
    ''' <summary>
    ''' Runs the conversion as a main dialog; the single MainTemplate it owns carries the data that
    ''' every conversion step reads and fills.
    ''' </summary>
    Friend NotInheritable Class MainConvert : Implements IMainDialog

        ''' <summary>
        ''' Created once in the constructor, so the ini contents and the found ssf files all collect
        ''' in the same template data.
        ''' </summary>
        Private ReadOnly _mainTemplate As MainTemplate

        Sub New()
            _mainTemplate = New MainTemplate
        End Sub

        ''' <summary>
        ''' Yields True only when the user pressed OK and every step finished without an exception;
        ''' Cancel leaves the result False. ExitCodeProcess(0) is reached on both the OK and the
        ''' Cancel path, but not after an exception.
        ''' </summary>
        Public Function Initialize() As Boolean Implements IMainDialog.Initialize
            Dim mResult As Boolean, lConvertProduct As New ConvertProduct
            Dim lConvertPackage As New ConvertPackage, lConvertSetupsIni As New ConvertSetupsIni, lConvertSetupsCfg As New ConvertSetupsCfg
            Dim lBundleXmlAdapter As New BundleXmlAdapter
            Dim lCachedData As New CachedData, lConvertBlSearch As New ConvertBlSearch
            Dim lSetupsIniName As String = String.Empty, lSetupsCfgName As String = String.Empty, lBundleTitle As String = String.Empty

            Try
                If MessageBox.Show("Start to convert your parameter files." & Environment.NewLine &
                                   "  - Old format Setups.ini will be converted and renamed to SetupsIni.oldformat." & Environment.NewLine &
                                   "  - Old format SSF-Files will be converted and renamed to <filename>.oldformat." & Environment.NewLine &
                                   "  - New File Bundle.xml will be created." & Environment.NewLine & "     The Bundle.xml is needed for the dependencies between the products" &
                                   Environment.NewLine & "     and all package ssf files will be included into the bundle.xml" & Environment.NewLine &
                                   "  - Setups.cfg file will be adapted." & Environment.NewLine &
                                   "  - Your Bundle must be on a local drive for the conversion." & Environment.NewLine &
                                   "  - Please check the path deep of your bundle (<255).",
                                   "Rahmensetup Converter", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.OK Then

                    ' The bundle root comes from the command line; Setups.ini, bundle.xml and
                    ' Setups.cfg are all resolved against it.
                    lSetupsIniName = Path.Combine(PublicInstances.PCommandline.BundlePath, "Setups.ini")
                    ' With no Setups.ini the title stays empty, and the product conversion then
                    ' receives an empty string.
                    If File.Exists(lSetupsIniName) Then
                        If IsFileReadOnly(lSetupsIniName) Then SetFileReadAccess(lSetupsIniName, False)
                        lCachedData.SetupsIniData = Core.Data.Serialization.Read(Of SetupsIniData)(lSetupsIniName, Nothing)

                        ' A non-null Bundle section marks an ini already in the new format, which
                        ' is only loaded to read the title; otherwise the old format is read,
                        ' converted and saved as a new file.
                        If lCachedData.SetupsIniData.Bundle IsNot Nothing Then
                            _mainTemplate.MainTemplateData.Setupsini2.Initialize(lCachedData.SetupsIniData)
                            lBundleTitle = _mainTemplate.MainTemplateData.Setupsini2.Params.Bundle.Title
                        Else
                            'Call ConvertSetupsIni old format
                            'Convert the setups.ini file
                            _mainTemplate.MainTemplateData.Setupsini.StartRead()
                            lConvertSetupsIni.Start(_mainTemplate.MainTemplateData.Setupsini)
                            lConvertSetupsIni.SaveNewIniFile(PublicInstances.PCommandline.BundlePath)
                            lBundleTitle = _mainTemplate.MainTemplateData.Setupsini.CdTitle
                        End If
                    End If

                    'Serach the ssf files in the bundle directory
                    lConvertBlSearch.Initialize(PublicInstances.PCommandline.BundlePath, _mainTemplate.MainTemplateData)

                    'Convert the ssf products and package files
                    lConvertProduct.BundleXmlAdapter = lBundleXmlAdapter
                    ' Products receive the bundle title while packages get an empty string, and
                    ' both add their entries to the same adapter.
                    lConvertProduct.Start(_mainTemplate.MainTemplateData.SsfMain.SsfProducts, lBundleTitle)
                    lConvertPackage.BundleXmlAdapter = lBundleXmlAdapter
                    lConvertPackage.Start(_mainTemplate.MainTemplateData.SsfMain.SsfPackages, "")
                    ' Written only after both converters have run, so the file holds the product
                    ' and the package entries together.
                    lBundleXmlAdapter.WriteXML(Path.Combine(PublicInstances.PCommandline.BundlePath, "bundle.xml"))

                    'Convert the setups.cfg
                    lSetupsCfgName = Path.Combine(PublicInstances.PCommandline.BundlePath, "Setups.cfg")
                    ' The nested single-line If clears the flag only when the file exists and is
                    ' read-only.
                    If File.Exists(lSetupsCfgName) Then If IsFileReadOnly(lSetupsCfgName) Then SetFileReadAccess(lSetupsCfgName, False)
                    ' Runs whether or not Setups.cfg exists; the existence check above guards only
                    ' the read-only change.
                    lConvertSetupsCfg.Start(Path.Combine(PublicInstances.PCommandline.BundlePath, "Setups.cfg"))
                    lConvertSetupsCfg.SaveNewIniFile(PublicInstances.PCommandline.BundlePath)

                    mResult = True
                    MsgBox("RS converted the setups.ini file and ssf files. Rahmensetup will be closed.", MsgBoxStyle.OkOnly, "Rahmensetup Converter")
                End If
                ExitCodeProcess(0)
            Catch ex As Exception
                ' Any failure in the steps is logged and leaves the result False, without the exit
                ' call.
                PrintLogError(ex, "")
                mResult = False
            End Try

            Return mResult
        End Function

        ''' <summary>
        ''' Returns False when the file info cannot be read, so the caller then leaves the flag
        ''' unchanged.
        ''' </summary>
        Private Function IsFileReadOnly(ByVal FileName As String) As Boolean
            Try
                'Create a new FileInfo object.
                Dim mFileInfo As New FileInfo(FileName)

                'Return the IsReadOnly property value.
                Return mFileInfo.IsReadOnly
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A failure to change the flag is only logged, so the following read or write may still
        ''' meet a read-only file.
        ''' </summary>
        Private Sub SetFileReadAccess(ByVal FileName As String, ByVal SetReadOnly As Boolean)
            Try
                ' Create a new FileInfo object.
                Dim mFileInfo As New FileInfo(FileName)

                ' Set the IsReadOnly property.
                mFileInfo.IsReadOnly = SetReadOnly
            Catch ex As Exception
                PrintLogError(ex, "")
            End Try
        End Sub

    End Class

End Namespace
