Imports System.ComponentModel
Imports System.IO
Imports System.Diagnostics
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions

#Region "ssf File Classes"

        Partial Public Class SsfProductParams
            Inherits SsfBaseParams

#Region "Section [Uninstall]"

            ''' <summary>
            ''' Marked Serializable so binary serialization can copy the section. Every field type
            ''' not marked NonSerialized must itself be serializable.
            ''' </summary>
            <Serializable()> _
            Public Class SectionUninstall


                ''' <summary>
                ''' IsMSIUninstall and Is64Bit are not set here, so they start as False, the Boolean
                ''' default.
                ''' </summary>
                Public Sub New()
                    Me.AddParameter = String.Empty
                    Me.CompentRegkeyName = String.Empty
                    Me.DelOldUninstInfo = String.Empty
                    Me.DisplayName = String.Empty
                    Me.IgnoreCommandline = False
                    Me.OnlyUninstall = False
                    Me.OverUpgradeCode = False
                    ' The backing field is set directly because the ProductCodeMsi setter ignores
                    ' an empty string. Assigning String.Empty through the property would leave the
                    ' field at Nothing.
                    Me._productCodeMsi = String.Empty
                    Me.UninstExist = False
                    Me.UninstExistReboot = False
                    Me.UseUninstallString = False
                    Me.UninstallStringReg = String.Empty
                    Me.UpgradeCode = String.Empty
                End Sub

                ''' <summary>
                '''  Command line parameter which should be add for uninstallation   (default undef)
                ''' </summary>
                ''' <value>e.g. AddParameter = /silent</value>
                ''' <returns></returns>
                ''' <remarks></remarks>
                Public Property AddParameter() As String
                    Get
                        Return _AddParameter
                    End Get
                    Set(ByVal value As String)
                        _AddParameter = value
                    End Set
                End Property
                ''' <summary>
                ''' DebuggerBrowsable Never hides the backing field so the debugger shows only the
                ''' property. The same attribute is used on the backing fields throughout these
                ''' sections.
                ''' </summary>
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _AddParameter As String
                ''' <summary>
                ''' Regkey name to check if the component of a product is installed, after the uninstallation
                ''' </summary>
                ''' <value>The regkey name</value>
                ''' <returns>The regkey name</returns>
                ''' <remarks>CompentRegkeyName = SecondRadiologyInstallerChecker</remarks>
                Public Property CompentRegkeyName() As String
                    Get
                        Return _CompentRegkeyName
                    End Get
                    Set(ByVal value As String)
                        _CompentRegkeyName = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _CompentRegkeyName As String
                ''' <summary>
                ''' Deletes the old uninstallation information, because this interfers with the installation
                ''' </summary>
                ''' <value>File path</value>
                ''' <returns>File path</returns>
                ''' <remarks></remarks>
                Public Property DelOldUninstInfo() As String
                    Get
                        Return _DelOldUninstInfo
                    End Get
                    Set(ByVal value As String)
                        _DelOldUninstInfo = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _DelOldUninstInfo As String
                ''' <summary>
                ''' The name in registry of the uninstall string
                ''' </summary>
                ''' <value>The uninstall key name</value>
                ''' <returns>The uninstall key name</returns>
                ''' <remarks></remarks>
                Public Property DisplayName() As String
                    Get
                        Return _DisplayName
                    End Get
                    Set(ByVal value As String)
                        _DisplayName = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _DisplayName As String
                ''' <summary>
                ''' Running uninstallation using silent parameters even if uninstall string contains the uninstall quiet string in registry
                ''' </summary>
                ''' <value><c>true</c> If the parameters should be ignored; Otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> If the parameters should be ignored; Otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property IgnoreCommandline() As Boolean
                    Get
                        Return _IgnoreCommandline
                    End Get
                    Set(ByVal value As Boolean)
                        _IgnoreCommandline = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _IgnoreCommandline As Boolean
                ''' <summary>
                ''' Check for this product the product guid in the *.msi file
                ''' </summary>
                ''' <value><c>true</c> if [is SSFI uninstall]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [is SSFI uninstall]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property IsMSIUninstall() As Boolean
                    Get
                        Return _IsMSIUninstall
                    End Get
                    Set(ByVal value As Boolean)
                        _IsMSIUninstall = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _IsMSIUninstall As Boolean

                ''' <summary>
                ''' Search only in a 64bit environment on 64bit.
                ''' </summary>
                ''' <value><c>true</c> if [is 64 bit]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [is 64 bit]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property Is64Bit() As Boolean
                    Get
                        Return _Is64Bit
                    End Get
                    Set(ByVal value As Boolean)
                        _Is64Bit = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _Is64Bit As Boolean

                ''' <summary>
                ''' If only uninstall is allowed. Special case for uninstall like System Requirements to uninstall with the setup
                ''' </summary>
                ''' <value><c>true</c> if [only uninstall]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [only uninstall]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property OnlyUninstall() As Boolean
                    Get
                        Return _OnlyUninstall
                    End Get
                    Set(ByVal value As Boolean)
                        _OnlyUninstall = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _OnlyUninstall As Boolean
                ''' <summary>
                ''' If we do not check the UpgradeCode for searching a product, but we search only over ProductCode
                ''' </summary>
                ''' <value><c>true</c> if [over upgrade code]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [over upgrade code]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property OverUpgradeCode() As Boolean
                    Get
                        Return _OverUpgradeCode
                    End Get
                    Set(ByVal value As Boolean)
                        _OverUpgradeCode = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _OverUpgradeCode As Boolean
                ''' <summary>
                ''' Product code of msi uninstall (e.g. {7E2ED8DD-1B72-476F-8BA6-687CEB3F1380})
                ''' </summary>
                ''' <value>The product code.</value>
                ''' <returns>The product code.</returns>
                ''' <remarks></remarks>
                Public Property ProductCodeMsi() As String
                    Get
                        Return _productCodeMsi
                    End Get
                    Set(ByVal value As String)
                        ' Nothing or an empty string is ignored, so the field keeps its previous
                        ' value. This setter can never clear the product code back to empty.
                        If Not String.IsNullOrEmpty(value) Then
                            ' A value is kept unchanged only when it both starts with "{" and ends
                            ' with "}". Any other value is wrapped, so "ABC-123" is stored as
                            ' "{ABC-123}". Callers may pass the code with or without braces.
                            If value.StartsWith("{", StringComparison.OrdinalIgnoreCase) AndAlso value.EndsWith("}", StringComparison.OrdinalIgnoreCase) Then
                                _productCodeMsi = value
                            Else
                                _productCodeMsi = "{" & value & "}"
                            End If
                        End If
                    End Set
                End Property
                Private _productCodeMsi As String

                ''' <summary>
                ''' If the uninstall string is set in the registry
                ''' </summary>
                ''' <value><c>true</c> if [uninst exist]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [uninst exist]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property UninstExist() As Boolean
                    Get
                        Return _UninstExist
                    End Get
                    Set(ByVal value As Boolean)
                        _UninstExist = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _UninstExist As Boolean
                ''' <summary>
                ''' If only a reboot after the uninstallation is now required.
                ''' </summary>
                ''' <value><c>true</c> if [uninst exist reboot]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [uninst exist reboot]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property UninstExistReboot() As Boolean
                    Get
                        Return _UninstExistReboot
                    End Get
                    Set(ByVal value As Boolean)
                        _UninstExistReboot = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _UninstExistReboot As Boolean
                ''' <summary>
                ''' The uninstallation is using the uninstall string
                ''' </summary>
                ''' <value><c>true</c> if [use uninstall string]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [use uninstall string]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property UseUninstallString() As Boolean
                    Get
                        Return _UseUninstallString
                    End Get
                    Set(ByVal value As Boolean)
                        _UseUninstallString = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _UseUninstallString As Boolean

                ''' <summary>
                ''' The uninstall string used for uninstallation
                ''' </summary>
                ''' <value>The uninstall string.</value>
                ''' <returns>The uninstall string.</returns>
                ''' <remarks></remarks>
                Public Property UninstallStringReg() As String
                    Get
                        Return _UninstallStringReg
                    End Get
                    Set(ByVal value As String)
                        _UninstallStringReg = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _UninstallStringReg As String

                ''' <summary>
                ''' The product code in registry of the uninstall string
                ''' </summary>
                ''' <value>The key name.</value>
                ''' <returns>The key name.</returns>
                ''' <remarks></remarks>
                Public Property UpgradeCode() As String
                    Get
                        Return _UpgradeCode
                    End Get
                    Set(ByVal value As String)
                        _UpgradeCode = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _UpgradeCode As String
            End Class

#End Region

#Region "Section [TermsLogic]"
            ''' <summary>
            ''' For this section to serialize, the dictionary value types SsfTermLogicItem and
            ''' SsfTermLogic must be serializable as well.
            ''' </summary>
            <Serializable()> _
            Public Class SectionTermLogic

                Public Sub New()
                    ' Both dictionaries are created here so callers can add entries right away.
                    ' The setters accept any value, including Nothing, which later readers would
                    ' then have to handle.
                    Me.ListLogic = New Dictionary(Of String, SsfTermLogicItem)
                    Me.ListTermLogic = New Dictionary(Of String, SsfTermLogic)
                End Sub

                ''' <summary>
                ''' The terms logic for this ssfi
                ''' </summary>
                ''' <value>The list logic.</value>
                ''' <returns>The list logic.</returns>
                ''' <remarks></remarks>
                Public Property ListLogic() As Dictionary(Of String, SsfTermLogicItem)
                    Get
                        Return _ListLogic
                    End Get
                    Set(ByVal value As Dictionary(Of String, SsfTermLogicItem))
                        _ListLogic = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ListLogic As Dictionary(Of String, SsfTermLogicItem)

                ''' <summary>
                ''' The terms logic for the setup if a next setup is defined
                ''' </summary>
                ''' <value>The list term logic.</value>
                ''' <returns>The list term logic.</returns>
                ''' <remarks>This list is only for the visual interface to display in the terms dialog</remarks>
                Public Property ListTermLogic() As Dictionary(Of String, SsfTermLogic)
                    Get
                        Return _ListTermLogic
                    End Get
                    Set(ByVal value As Dictionary(Of String, SsfTermLogic))
                        _ListTermLogic = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ListTermLogic As Dictionary(Of String, SsfTermLogic)
            End Class

#End Region

#Region "Section [TermSettings]"
            <Serializable()> _
            Public Class SectionTermSettings

                Public Sub New()
                    ' NotChkTermAlreadyInstalled starts empty, and ShowTermDialog is not set here,
                    ' so it starts as False.
                    Me.NotChkTermAlreadyInstalled = String.Empty
                End Sub

                ''' <summary>
                ''' Notifications if a term check for a product is not valid
                ''' </summary>
                ''' <value>The text values of the component</value>
                ''' <returns>The text values</returns>
                ''' <remarks>It is not checked if one of the listed products is already installed in this version</remarks>
                Public Property NotChkTermAlreadyInstalled() As String
                    Get
                        Return _NotChkTermAlreadyInstalled
                    End Get
                    Set(ByVal value As String)
                        _NotChkTermAlreadyInstalled = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _NotChkTermAlreadyInstalled As String
                ''' <summary>
                ''' After the search for different service packs we will display the interface to choose between
                ''' </summary>
                ''' <value><c>true</c> if [show term dialog]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [show term dialog]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property ShowTermDialog() As Boolean
                    Get
                        Return _ShowTermDialog
                    End Get
                    Set(ByVal value As Boolean)
                        _ShowTermDialog = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ShowTermDialog As Boolean
            End Class

#End Region

#Region "Section [SQL]"
            ''' <summary>
            ''' Block which describes the produkt name to search to check current Sql installation
            ''' </summary>
            ''' <remarks></remarks>
            <Serializable()> _
            Public Class SectionSQL

                ''' <summary>
                ''' String settings start empty and both dialog flags start False. The instance key
                ''' list is created here so it can be filled without a Nothing check.
                ''' </summary>
                Public Sub New()
                    Me.DefaultInstanceName = String.Empty
                    Me.ShowSQLDialog = False
                    Me.ProductName = String.Empty
                    Me.IsSQLDialogVisible = False
                    ' The setter accepts Nothing and replaces the list created here, so callers
                    ' that set it should pass a list.
                    Me.ListInstanzRegKey = New List(Of String)
                End Sub

                ''' <summary>
                ''' Name of the Default Instance 
                ''' </summary>
                ''' <value>The default instance name.</value>
                ''' <returns>The default instance name.</returns>
                ''' <remarks></remarks>
                Public Property DefaultInstanceName() As String
                    Get
                        Return _DefaultInstanceName
                    End Get
                    Set(ByVal value As String)
                        _DefaultInstanceName = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _DefaultInstanceName As String
                ''' <summary>
                ''' Settings if the SQL dialog should be displayed or not
                ''' </summary>
                ''' <value><c>true</c> if [show SQL dialog]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [show SQL dialog]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property ShowSQLDialog() As Boolean
                    Get
                        Return _ShowSQLDialog
                    End Get
                    Set(ByVal value As Boolean)
                        _ShowSQLDialog = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ShowSQLDialog As Boolean
                ''' <summary>
                ''' Name of the product which should be searched for
                ''' </summary>
                ''' <value>The product name.</value>
                ''' <returns>The product name.</returns>
                ''' <remarks></remarks>
                Public Property ProductName() As String
                    Get
                        Return _ProductName
                    End Get
                    Set(ByVal value As String)
                        _ProductName = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ProductName As String
                ''' <summary>
                ''' If the SQL dialog is one time displayed
                ''' </summary>
                ''' <value><c>true</c> if [SQL dialog was visible]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [SQL dialog was visible]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property IsSQLDialogVisible() As Boolean
                    Get
                        Return _IsSQLDialogVisible
                    End Get
                    Set(ByVal value As Boolean)
                        _IsSQLDialogVisible = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _IsSQLDialogVisible As Boolean
                ''' <summary>
                ''' A list of registry keys if more than one instance is registered.
                ''' </summary>
                ''' <value>The list instanz reg key.</value>
                ''' <returns>The list instanz reg key.</returns>
                ''' <remarks></remarks>
                Public Property ListInstanzRegKey() As List(Of String)
                    Get
                        Return _ListInstanzRegKey
                    End Get
                    Set(ByVal value As List(Of String))
                        _ListInstanzRegKey = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ListInstanzRegKey As List(Of String)

            End Class

#End Region

#Region "Section [SIMCO]"
            <Serializable()> _
            Public Class SectionSimco

                ''' <summary>
                ''' The only setting of this section starts False, so the notice is off unless it is
                ''' switched on.
                ''' </summary>
                Public Sub New()
                    Me.MsgAgentServiceDown = False
                End Sub

                Public Property MsgAgentServiceDown() As Boolean
                    Get
                        Return _MsgAgentServiceDown
                    End Get
                    Set(ByVal value As Boolean)
                        _MsgAgentServiceDown = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _MsgAgentServiceDown As Boolean
            End Class

#End Region

#Region "Section [SilentInstall]"

            <Serializable()> _
            Public Class SectionSilentInstall


                ''' <summary>
                ''' ChkAlreadyInstPath starts False, so the existing-path check is off unless it is
                ''' switched on.
                ''' </summary>
                Public Sub New()
                    Me.ChkAlreadyInstPath = False
                End Sub

                ''' <summary>
                ''' If the installation path already exist, so inform the HMI box about that
                ''' </summary>
                ''' <value><c>true</c> if [check for already installation path exitst]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [check for already installation path exitst]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property ChkAlreadyInstPath() As Boolean
                    Get
                        Return _ChkAlreadyInstPath
                    End Get
                    Set(ByVal value As Boolean)
                        _ChkAlreadyInstPath = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ChkAlreadyInstPath As Boolean
            End Class

#End Region

#Region "Section [Secon]"

            <Serializable()> _
            Public Class SectionSecon

                Public Sub New()
                    ' New sections start with NoParameter handling and an empty ListSecurityXML,
                    ' so the first AddXmlFile call gets key 1.
                    Me.Handling = SetupsIni2.SeconHandling.NoParameter
                    ' The value type must stay serializable, because this dictionary is a
                    ' serialized field of a Serializable class.
                    Me.ListSecurityXML = New Dictionary(Of Integer, SsfProducts2.SsfProductParams.SeconSecurityXML)
                End Sub

                ''' <summary>
                ''' Codesigning of files from the product with a certificate on the installation. He needs some parameters for that handling to choose for each ssfi the right
                ''' setting.
                ''' </summary>
                ''' <value>The product.</value>
                ''' <returns>The product.</returns>
                ''' <remarks></remarks>
                Public Property Handling() As SetupsIni2.SeconHandling
                    Get
                        Return _Handling
                    End Get
                    Set(ByVal value As SetupsIni2.SeconHandling)
                        _Handling = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _Handling As SetupsIni2.SeconHandling

                ''' <summary>
                ''' Codesigning of files from the product with a certificate on the installation. He needs the extra xml file to define more options which files should be handled.
                ''' </summary>
                ''' <value>List of xml files.</value>
                ''' <returns>List of xml files </returns>
                ''' <remarks></remarks>
                Public Property ListSecurityXML() As Dictionary(Of Integer, SsfProducts2.SsfProductParams.SeconSecurityXML)
                    Get
                        Return _ListSecurityXML
                    End Get
                    Set(ByVal value As Dictionary(Of Integer, SsfProducts2.SsfProductParams.SeconSecurityXML))
                        _ListSecurityXML = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ListSecurityXML As Dictionary(Of Integer, SsfProducts2.SsfProductParams.SeconSecurityXML)

                ''' <summary>
                ''' Add a xml path for the code signing with cert.exe handling for specific files
                ''' </summary>
                ''' <param name="fullPath">The full path.</param>
                ''' <param name="xmlfile">The xmlfile.</param>
                ''' <returns>The new item to modify.</returns>
                ''' <remarks></remarks>
                Public Function AddXmlFile(ByRef fullPath As String, Optional ByVal xmlfile As String = "") As SsfProducts2.SsfProductParams.SeconSecurityXML
                    ' Builds one item from a path of the form "path" or "path;flag" and appends it
                    ' to ListSecurityXML. fullPath is passed ByRef but is only read here.
                    Dim newSpItem As New SsfProducts2.SsfProductParams.SeconSecurityXML

                    ' Any exception is logged and turned into a Nothing return, so callers must
                    ' check the result before modifying it. This includes a Nothing fullPath
                    ' failing at IndexOf.
                    Try
                        ' An empty or omitted xmlfile leaves XMLUnmodified at the String.Empty set
                        ' by the SeconSecurityXML constructor.
                        If Not String.IsNullOrEmpty(xmlfile) Then
                            newSpItem.XMLUnmodified = xmlfile
                        End If

                        If (fullPath.IndexOf(";", StringComparison.OrdinalIgnoreCase) <> -1) Then
                            ' Only the first two parts are read, and any further ";" parts are
                            ' ignored.
                            Dim arrXmlfilePath() As String = Split(fullPath, ";")
                            newSpItem.XmlFullpath = arrXmlfilePath(0)
                            ' The flag is True only for exactly "1". "C:\Sec\a.xml;1" gives True,
                            ' while "C:\Sec\a.xml;0" and "C:\Sec\a.xml;" both give False.
                            newSpItem.OnlyExecuteFromProductSetup = (arrXmlfilePath(1) = "1")
                        Else
                            newSpItem.XmlFullpath = fullPath
                            newSpItem.OnlyExecuteFromProductSetup = True ' in RS all parameter Cert.exe are executed from PS. The RS parameter do not excist in RS
                        End If

                        ' Keys are 1-based and follow insertion order, so the first item gets key
                        ' 1 and the third gets key 3. Dictionary.Add throws when the key is
                        ' already present, and the Catch turns that into a Nothing return.
                        Me.ListSecurityXML.Add(Me.ListSecurityXML.Count + 1, newSpItem)

                        Return newSpItem
                    Catch ex As Exception
                        CommonFunction.PrintLogError(ex, "")
                        Return Nothing
                    End Try
                End Function

            End Class

            ''' <summary>
            ''' Codesigning of files from the product with a certificate on the installation.
            ''' </summary>
            ''' <remarks></remarks>
            <Serializable()> _
            Public Class SeconSecurityXML

                Public Sub New()
                    Me.CommonDir = String.Empty
                    Me.InstallDir = String.Empty
                    Me.XML = String.Empty
                    Me.XmlFullpath = String.Empty
                    ' XMLHandlingStatus.RS is 0, which is the value an unassigned field of this
                    ' enum holds. Setting PS here is what makes new items use PS handling.
                    Me.XMLHandling = XMLHandlingStatus.PS
                    Me.XMLUnmodified = String.Empty
                    ' Both lists are created here so CheckTerms can read Count directly. Setting
                    ' ListXMLTerms to Nothing makes CheckTerms fall into its Catch and return
                    ' False.
                    Me.ListXMLTerms = New List(Of String)
                    Me.ListXMLPlaceholder = New List(Of String)
                End Sub

                ''' <summary>
                ''' Different kind of status for the security xml handling. Using now only PS. To use this, that we can use Rs handling.
                ''' </summary>
                ''' <remarks></remarks>
                Public Enum XMLHandlingStatus
                    ''' <summary>
                    ''' RS is the zero value and therefore the default for any XMLHandlingStatus
                    ''' that is never assigned. PS is 1.
                    ''' </summary>
                    RS = 0
                    PS = 1
                End Enum

                ''' <summary>
                ''' Parameter is using to define the installation path for secon handling in xml. We can define CommonDir as variable or realpath
                ''' </summary>
                ''' <value>Variable or real path in option file</value>
                ''' <returns>Variable or real path</returns>
                ''' <remarks></remarks>
                Public Property CommonDir() As String
                    Get
                        Return _CommonDir
                    End Get
                    Set(ByVal value As String)
                        _CommonDir = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _CommonDir As String

                ''' <summary>
                ''' Parameter is using to define the installation path for secon handling in xml. This is the InstallDir to the product in the option file.
                ''' </summary>
                ''' <value>The install dir.</value>
                ''' <returns>The install dir.</returns>
                ''' <remarks></remarks>
                Public Property InstallDir() As String
                    Get
                        Return _InstallDir
                    End Get
                    Set(ByVal value As String)
                        _InstallDir = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _InstallDir As String

                ''' <summary>
                ''' Parameter defines the xml file using in Ssfi for Secon handling
                ''' </summary>
                ''' <value>File path</value>
                ''' <returns>File path</returns>
                ''' <remarks></remarks>
                Public Property XML() As String
                    Get
                        Return _XML
                    End Get
                    Set(ByVal value As String)
                        _XML = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _XML As String

                ''' <summary>
                ''' Parameter defines the xml file using in Ssfi for Secon handling
                ''' </summary>
                ''' <value>File path</value>
                ''' <returns>File path</returns>
                ''' <remarks></remarks>
                Public Property XmlFullpath() As String
                    Get
                        Return _XmlFullpath
                    End Get
                    Set(ByVal value As String)
                        _XmlFullpath = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _XmlFullpath As String

                ''' <summary>
                ''' Enumeration to describe the status of the xml file handling
                ''' </summary>
                ''' <value>The XML handling.</value>
                ''' <returns>The XML handling.</returns>
                ''' <remarks></remarks>
                Public Property XMLHandling() As XMLHandlingStatus
                    Get
                        Return _XMLHandling
                    End Get
                    Set(ByVal value As XMLHandlingStatus)
                        _XMLHandling = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _XMLHandling As XMLHandlingStatus
                ''' <summary>
                ''' For an xml file we open the original file and we can get the file and implement the definitions
                ''' </summary>
                ''' <value>The XML unmodified.</value>
                ''' <returns>The XML unmodified.</returns>
                ''' <remarks></remarks>
                Public Property XMLUnmodified() As String
                    Get
                        Return _XMLUnmodified
                    End Get
                    Set(ByVal value As String)
                        _XMLUnmodified = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _XMLUnmodified As String

                ''' <summary>
                ''' List of terms which should be checked in the current xml file
                ''' </summary>
                ''' <value>The list XML terms.</value>
                ''' <returns>The list XML terms.</returns>
                ''' <remarks></remarks>
                Public Property ListXMLTerms() As List(Of String)
                    Get
                        Return _ListXMLTerms
                    End Get
                    Set(ByVal value As List(Of String))
                        _ListXMLTerms = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ListXMLTerms As List(Of String)

                ''' <summary>
                ''' List of placeholder in the current xml file
                ''' </summary>
                ''' <value>The list XML placeholder.</value>
                ''' <returns>The list XML placeholder.</returns>
                ''' <remarks></remarks>
                Public Property ListXMLPlaceholder() As List(Of String)
                    Get
                        Return _ListXMLPlaceholder
                    End Get
                    Set(ByVal value As List(Of String))
                        _ListXMLPlaceholder = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ListXMLPlaceholder As List(Of String)

                ''' <summary>
                ''' Result of the term check from ssfi for the xml file. If true, then the handling will be executed. If not the handling will be skipped.
                ''' </summary>
                ''' <value><c>true</c> if [check term result]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [check term result]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property CheckTermResult() As Boolean
                    Get
                        Return _CheckTermResult
                    End Get
                    Set(ByVal value As Boolean)
                        _CheckTermResult = value
                    End Set
                End Property
                ''' <summary>
                ''' Not set in the constructor, so it reads False until CheckTerms has run at least
                ''' once.
                ''' </summary>
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _CheckTermResult As Boolean

                ''' <summary>
                ''' ProductSetups which are
                ''' </summary>
                ''' <value><c>true</c> if [only execute from product setup]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [only execute from product setup]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property OnlyExecuteFromProductSetup() As Boolean
                    Get
                        Return _OnlyExecuteFromProductSetup
                    End Get
                    Set(ByVal value As Boolean)
                        _OnlyExecuteFromProductSetup = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _OnlyExecuteFromProductSetup As Boolean

                ''' <summary>
                ''' Check if all terms are true for enabled Mpr term handling.
                ''' </summary>
                ''' <returns><c>true</c> if all terms returns result true; Otherwise, <c>false</c>.</returns>
                ''' <remarks>Term check for Mpr term handling only for parameters FEATURE, MODULE, KEYEDFEATURE, MODEL</remarks>
                Public Function CheckTerms() As Boolean
                    ' Evaluates ListXMLTerms, stores the outcome in CheckTermResult and also
                    ' returns it, so later readers of CheckTermResult see the last result.
                    Try
                        ' An empty term list counts as passed without creating Terms2.
                        ' MainTemplateData is not needed in that case and may be Nothing.
                        If Me.ListXMLTerms.Count = 0 Then
                            Me.CheckTermResult = True
                            Return True
                        End If

                        Dim terms As New Terms2
                        ' MainTemplateData is passed as it is. After deserialization it is Nothing
                        ' until it is set again. An empty dictionary is passed as the second
                        ' argument on every call.
                        Me.CheckTermResult = terms.CheckTerms(Me.ListXMLTerms, New Dictionary(Of Integer, String), Me.MainTemplateData)
                        Return Me.CheckTermResult

                    Catch ex As Exception
                        ' On an exception the method returns False and CheckTermResult is set to
                        ' False as well.
                        CommonFunction.PrintLogError(ex, "")
                        Me.CheckTermResult = False
                        Return False
                    End Try
                End Function

                ''' <summary>
                ''' NonSerialized keeps this field out of binary serialization, so its type need not
                ''' be serializable. A copy made that way has MainTemplateData = Nothing and must be
                ''' given one again before CheckTerms is called with a non-empty term list.
                ''' </summary>
                <NonSerialized()> _
                Private _mainTemplateData As Main.MainTemplateData
                Public Property MainTemplateData() As Main.MainTemplateData
                    Get
                        Return _mainTemplateData
                    End Get
                    Set(ByVal value As Main.MainTemplateData)
                        _mainTemplateData = value
                    End Set
                End Property

            End Class
#End Region

#Region "Section [Registry]"
            ''' <summary>
            ''' Parameter for component checks.
            ''' </summary>
            ''' <remarks></remarks>
            <Serializable()> _
            Public Class SectionRegistry

                ''' <summary>
                ''' AutSwName starts empty rather than Nothing, so string checks on it need no
                ''' Nothing guard after construction.
                ''' </summary>
                Public Sub New()
                    Me.AutSwName = String.Empty
                End Sub

                ''' <summary>
                ''' Automation Software name wich should be displayed in the dialog instead of product name.
                ''' </summary>
                ''' <value>The name of the aut SW.</value>
                ''' <returns>The name of the aut SW.</returns>
                ''' <remarks></remarks>
                Public Property AutSwName() As String
                    Get
                        Return _AutSwName
                    End Get
                    Set(ByVal value As String)
                        _AutSwName = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _AutSwName As String
            End Class

#End Region

#Region "Section [OPFile]"

            <Serializable()> _
            Public Class SectionOPFile

                ''' <summary>
                ''' All four strings start empty. OptionFileProduct is not set here and stays
                ''' Nothing until it is assigned.
                ''' </summary>
                Public Sub New()
                    Me.AddInstLang = String.Empty
                    Me.OPFileFullPath = String.Empty
                    Me.RSInstallVersion = String.Empty
                    Me.SetupMode = String.Empty
                End Sub

                ''' <summary>
                ''' The full path which defines the installation options for this product.
                ''' </summary>
                ''' <value>The full path.</value>
                ''' <returns>The full path.</returns>
                ''' <remarks></remarks>
                Public Property OPFileFullPath() As String
                    Get
                        Return _OPFileFullPath
                    End Get
                    Set(ByVal value As String)
                        _OPFileFullPath = value
                    End Set
                End Property
                ''' <summary>
                ''' Declared on one line with its attribute; it is hidden from the debugger just
                ''' like the other backing fields.
                ''' </summary>
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> Private _OPFileFullPath As String

                ''' <summary>
                ''' Not set by the constructor, and not kept through binary serialization because
                ''' its field is NonSerialized. Readers must allow for Nothing.
                ''' </summary>
                Public Property OptionFileProduct() As InterfaceFor.OptionFileProduct
                    Get
                        Return _optionFileProduct
                    End Get
                    Set(ByVal value As InterfaceFor.OptionFileProduct)
                        _optionFileProduct = value
                    End Set
                End Property
                ''' <summary>
                ''' NonSerialized keeps the option file object out of binary serialization, so its
                ''' type need not be serializable. A deserialized copy holds Nothing here, while
                ''' OPFileFullPath is kept.
                ''' </summary>
                <NonSerialized()> Private _optionFileProduct As InterfaceFor.OptionFileProduct


                ''' <summary>
                ''' Additional Language for the rs installations setups.
                ''' </summary>
                ''' <value>The add inst lang.</value>
                ''' <returns>The add inst lang.</returns>
                ''' <remarks></remarks>
                Public Property AddInstLang() As String
                    Get
                        Return _AddInstLang
                    End Get
                    Set(ByVal value As String)
                        _AddInstLang = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> Private _AddInstLang As String

                ''' <summary>
                ''' Sets the rs version of the product
                ''' </summary>
                ''' <value>The RS install version.</value>
                ''' <returns>The RS install version.</returns>
                ''' <remarks></remarks>
                Public Property RSInstallVersion() As String
                    Get
                        Return _RSInstallVersion
                    End Get
                    Set(ByVal value As String)
                        _RSInstallVersion = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> Private _RSInstallVersion As String

                ''' <summary>
                ''' Gets or sets the setup mode.
                ''' </summary>
                ''' <value>The setup mode.</value>
                ''' <remarks></remarks>
                Public Property SetupMode() As String
                    Get
                        Return _SetupMode
                    End Get
                    Set(ByVal value As String)
                        _SetupMode = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> Private _SetupMode As String
            End Class

#End Region

#Region "Section [Measurement]"

            ''' <summary>
            ''' No constructor, so ProgramDiskspace and EstimatedTime both start at 0, the Integer
            ''' default. EstimatedTime is in minutes.
            ''' </summary>
            <Serializable()> _
            Public Class SectionMeasurement


                ''' <summary>
                ''' Posibility to set your own diskspace which is checked if there is enough space on HDD 
                ''' </summary>
                ''' <value>The disk space for each product.</value>
                ''' <returns>The disk space for each product.</returns>
                ''' <remarks></remarks>
                Public Property ProgramDiskspace() As Integer
                    Get
                        Return _ProgramDiskspace
                    End Get
                    Set(ByVal value As Integer)
                        _ProgramDiskspace = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ProgramDiskspace As Integer

                ''' <summary>
                ''' Estimated time for each product in the ssf file
                ''' </summary>
                ''' <value>The time in minutes.</value>
                ''' <returns>The time in minutes.</returns>
                ''' <remarks></remarks>
                Public Property EstimatedTime() As Integer
                    Get
                        Return _EstimatedTime
                    End Get
                    Set(ByVal value As Integer)
                        _EstimatedTime = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _EstimatedTime As Integer

            End Class

#End Region

#Region "Section [License]"

            <Serializable()> _
            Public Class SectionLicense


                ''' <summary>
                ''' ShowMsgNewLicense is the only Boolean in these sections that defaults to True.
                ''' Handling starts at None, and the key and both paths start empty.
                ''' </summary>
                Public Sub New()
                    Me.ShowMsgNewLicense = True
                    Me.Handling = RsEnums.LicenseManagerHandling.None
                    Me.LicenseKeyName = String.Empty
                    Me.LicenseDrive = String.Empty
                    ' LicenseDestDrive may hold a placeholder such as @COMMON@ rather than a real
                    ' path. This section stores the value exactly as given and does not resolve
                    ' it.
                    Me.LicenseDestDrive = String.Empty
                End Sub

                ''' <summary>
                ''' Should the MB license component be displayed in license dialog ?
                ''' </summary>
                ''' <value><c>true</c> if [Show message license]; otherwise, <c>false</c>.</value>
                ''' <returns><c>true</c> if [show message license]; otherwise, <c>false</c>.</returns>
                ''' <remarks></remarks>
                Public Property ShowMsgNewLicense() As Boolean
                    Get
                        Return _ShowMsgNewLicense
                    End Get
                    Set(ByVal value As Boolean)
                        _ShowMsgNewLicense = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _ShowMsgNewLicense As Boolean

                ''' <summary>
                ''' Defines the handling for the license, odx and other license based key files
                ''' </summary>
                ''' <returns>The handling types</returns>
                ''' <remarks></remarks>
                Public Property Handling() As RsEnums.LicenseManagerHandling
                    Get
                        Return _Handling
                    End Get
                    Set(ByVal value As RsEnums.LicenseManagerHandling)
                        _Handling = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _Handling As RsEnums.LicenseManagerHandling

                ''' <summary>
                ''' License key of the license file, odx file or other license based key files
                ''' </summary>
                ''' <value>The license key name.</value>
                ''' <returns>The license key name.</returns>
                ''' <remarks>e.g. LicenseKeyName = 0123456789abc</remarks>
                Public Property LicenseKeyName() As String
                    Get
                        Return _LicenseKeyName
                    End Get
                    Set(ByVal value As String)
                        _LicenseKeyName = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _LicenseKeyName As String

                ''' <summary>
                ''' Source path of license file
                ''' </summary>
                ''' <value>The path of the license file</value>
                ''' <returns>The path of the license file</returns>
                ''' <remarks>LicenseDrive =C:\MyDir</remarks>
                Public Property LicenseDrive() As String
                    Get
                        Return _LicenseDrive
                    End Get
                    Set(ByVal value As String)
                        _LicenseDrive = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _LicenseDrive As String

                ''' <summary>
                ''' Destination path of license and odx file
                ''' </summary>
                ''' <value>The path where license file is installed</value>
                ''' <returns>The path where license file is installed</returns>
                ''' <remarks>LicenseDestDrive =@COMMON@\Siemens\Automation\License Manager\Data\Swimap</remarks>
                Public Property LicenseDestDrive() As String
                    Get
                        Return _LicenseDestDrive
                    End Get
                    Set(ByVal value As String)
                        _LicenseDestDrive = value
                    End Set
                End Property
                <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
                Private _LicenseDestDrive As String
            End Class

#End Region

        End Class

#End Region

    End Class
End Namespace
