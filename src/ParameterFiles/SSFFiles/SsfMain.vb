' Holds the setup parameter data for SSF files and the list of secondary product XML files
' together with their conditions. SsfMain creates its package, product, common, uninstall and
' action-list containers, reads bundle.xml from the command-line bundle path into a
' BundleXmlAdapter, and hands that adapter to SsfProducts2. SsfProductSeconXmls keeps
' SsfProductSeconXmlItem entries in the order they were added and addresses them by that index.
' Callers add a file first, then attach terms, placeholder registrations and directories by its
' index. AllXmlCheckTerms evaluates every item's terms, and ExistOneXmlFileAfterTerm then reports
' whether any passing item may run.
#Region "Namespace using"

Imports System.IO

Imports Siemens.Automation.Setup.RaSetup.Data
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

#End Region

Namespace ParameterFiles.SSFFiles
	''' <summary>
	''' Top-level container whose members are all created in the constructor, so none of them is
	''' Nothing after construction.
	''' </summary>
	Public NotInheritable Class SsfMain

#Region "Property"

#Region "SsfPackages"

		Private _SsfPackages As SsfPackages
		Public Property SsfPackages() As SsfPackages
			Get
				Return _SsfPackages
			End Get
			Set(ByVal value As SsfPackages)
				_SsfPackages = value
			End Set
		End Property

#End Region

#Region "SsfPackages2"

		Private _SsfPackages2 As SsfPackages2
		Public Property SsfPackages2() As SsfPackages2
			Get
				Return _SsfPackages2
			End Get
			Set(ByVal value As SsfPackages2)
				_SsfPackages2 = value
			End Set
		End Property

#End Region

#Region "SsfCommon"

		Private _SsfCommon As SsfCommon
		Public Property SsfCommon() As SsfCommon
			Get
				Return _SsfCommon
			End Get
			Set(ByVal value As SsfCommon)
				_SsfCommon = value
			End Set
		End Property

#End Region

#Region "SsfPackageCopyDefault"

		''' <summary>
		''' A separate SsfPackages instance from SsfPackages, so changes to one do not show in the
		''' other.
		''' </summary>
		Private _SsfPackageCopyDefault As SsfPackages
		Public Property SsfPackageCopyDefault() As SsfPackages
			Get
				Return _SsfPackageCopyDefault
			End Get
			Set(ByVal value As SsfPackages)
				_SsfPackageCopyDefault = value
			End Set
		End Property

#End Region

#Region "SsfProducts"
		Private _SsfProducts As SsfProducts
		Public Property SsfProducts() As SsfProducts
			Get
				Return _SsfProducts
			End Get
			Set(ByVal value As SsfProducts)
				_SsfProducts = value
			End Set
		End Property
#End Region

#Region "BundleXMLAdapter"
		Private _BundleXmlAdapter As BundleXmlAdapter
		Public Property BundleXmlAdapter() As BundleXmlAdapter
			Get
				Return _BundleXmlAdapter
			End Get
			Set(ByVal value As BundleXmlAdapter)
				_BundleXmlAdapter = value
			End Set
		End Property
#End Region

#Region "SsfProducts2"

		Private _SsfProducts2 As SsfProducts2
		Public Property SsfProducts2() As SsfProducts2
			Get
				Return _SsfProducts2
			End Get
			Set(ByVal value As SsfProducts2)
				_SsfProducts2 = value
			End Set
		End Property

#End Region

#Region "UnInstallApp"

		''' <summary>
		''' Same type as SsfProducts2 but a distinct instance, and unlike SsfProducts2 it does not
		''' receive the BundleXmlAdapter in the constructor.
		''' </summary>
		Private _UnInstallApp As SsfProducts2
		Public Property UnInstallApp() As SsfProducts2
			Get
				Return _UnInstallApp
			End Get
			Set(ByVal value As SsfProducts2)
				_UnInstallApp = value
			End Set
		End Property

#End Region

#Region "ActionList"

		Private _ActionList As ArrayString
		Public Property ActionList() As ArrayString
			Get
				Return _ActionList
			End Get
			Set(ByVal value As ArrayString)
				_ActionList = value
			End Set
		End Property

#End Region

#End Region

#Region "Methods"

#Region "Constructor"

		''' <summary>
		''' SsfProducts2 must exist before the adapter is attached to it at the end, which is why it
		''' is created ahead of the bundle read.
		''' </summary>
		Public Sub New()
			SsfPackages2 = New SsfPackages2
			Me.UnInstallApp = New SsfProducts2

			Me._SsfPackages = New SsfPackages
			Me.SsfPackageCopyDefault = New SsfPackages
			Me._SsfProducts = New SsfProducts
			Me._SsfCommon = New SsfCommon
			ActionList = New ArrayString

			'Create SsfProducts2 before reading bundle.xml
			Me.SsfProducts2 = New SsfProducts2
			' Read Bundle.xml
			Me.BundleXmlAdapter = New BundleXmlAdapter
			' The bundle is read only when a bundle path was given on the command line and
			' bundle.xml exists in that folder; otherwise the adapter stays as newly constructed.
			If Not String.IsNullOrEmpty(PublicInstances.PCommandline.BundlePath) Then
				If File.Exists(Path.Combine(PublicInstances.PCommandline.BundlePath, "bundle.xml")) Then
					If BundleXmlAdapter.ReadXML(Path.Combine(PublicInstances.PCommandline.BundlePath, "bundle.xml")) = True Then
					End If
				End If
			End If

			' Runs whether or not ReadXML succeeded, so SsfProducts2 always holds an adapter,
			' possibly an empty one.
			Me.SsfProducts2.BundleXmlAdapter = Me.BundleXmlAdapter
		End Sub

#End Region

#End Region

	End Class

	Public NotInheritable Class SsfProductSeconXmls
		''' <summary>
		''' Position in this list is the index that every other member of the class takes, so
		''' entries are never removed or reordered here.
		''' </summary>
		Private ReadOnly _listXml As List(Of SsfProductSeconXmlItem)
		Public Sub New()
			Me._listXml = New List(Of SsfProductSeconXmlItem)
		End Sub

#Region "MainTemplateData"

		Private _MainTemplateData As MainTemplateData
		Public Property MainTemplateData() As MainTemplateData
			Get
				Return _MainTemplateData
			End Get
			Set(ByVal value As MainTemplateData)
				_MainTemplateData = value
			End Set
		End Property

#End Region

#Region "Xml List"

		''' <summary>
		''' Returns the internal list itself rather than a copy, so adding to or changing it through
		''' this property changes this object.
		''' </summary>
		Public ReadOnly Property GetXmlList() As List(Of SsfProductSeconXmlItem)
			Get
				Return Me._listXml
			End Get
		End Property

#End Region

#Region "XmlCount"

		Public ReadOnly Property XmlCount() As Integer
			Get
				Return Me._listXml.Count
			End Get
		End Property

#End Region

#Region "PlaceHolderRegCount"

		''' <summary>
		''' Default property: obj(i) gives the number of placeholder registrations of item i; an
		''' index out of range raises an exception, because nothing is caught here.
		''' </summary>
		Default Public ReadOnly Property PlaceHolderRegCount(ByVal index As Integer) As Integer
			Get
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				Return item.ListPlaceHolderReg.Count
			End Get
		End Property

#End Region

#Region "PlaceHolderRegItem"

		Public ReadOnly Property PlaceHolderRegItem(ByVal index As Integer, ByVal placeHolderRegIndex As Integer) As String
			Get
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				Return item.ListPlaceHolderReg(placeHolderRegIndex)
			End Get
		End Property

#End Region

#Region "Check Terms"

		''' <summary>
		''' Overwrites the stored result, which a later AllXmlCheckTerms call will replace again.
		''' </summary>
		Public WriteOnly Property XmlItemCheckTermResult(ByVal index As Integer) As Boolean
			Set(ByVal value As Boolean)
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				item.CheckTermResult = value
			End Set
		End Property

#End Region

#Region "Add Xml File"

		''' <summary>
		''' fullPath may be "path;flag": for "C:\a.xml;0" XmlFullpath becomes "C:\a.xml" and
		''' OnlyExecuteFromProductSetup False, because only "1" sets it True. Without a semicolon
		''' the flag defaults to True, and parts after the second are ignored. If fullPath is
		''' Nothing, the exception is logged and no item is added, so later indexes do not shift.
		''' </summary>
		Public Sub AddXmlFile(ByRef fullPath As String, Optional ByVal xmlfile As String = "")
			Dim item As New SsfProductSeconXmlItem
			Try
				If Not String.IsNullOrEmpty(xmlfile) Then
					item.XMLUnmodified = xmlfile
				End If
				If fullPath.IndexOf(";", StringComparison.OrdinalIgnoreCase) <> -1 Then

					Dim str() As String = Split(fullPath, ";")
					item.XmlFullpath = str(0)
					item.OnlyExecuteFromProductSetup = (str(1) = "1")
				Else
					item.XmlFullpath = fullPath
					item.OnlyExecuteFromProductSetup = True
				End If
				' Takes the MainTemplateData current at add time; AllXmlCheckTerms assigns it
				' again before evaluating, so a later change is still picked up.
				item.MainTemplateData = MainTemplateData
				Me._listXml.Add(item)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

#Region "Add Term"

		''' <summary>
		''' Duplicate terms are skipped using ordinary case-sensitive string equality; an invalid
		''' index is logged and nothing is added.
		''' </summary>
		Public Sub AddXmlTerm(ByVal index As Integer, ByRef term As String)
			Try
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				If Not item.ListTerm.Contains(term) Then
					item.ListTerm.Add(term)
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

#Region "Add PlaceHolderReg"

		Public Sub AddXmlPlaceHolderReg(ByVal index As Integer, ByRef placeHolderReg As String)
			Try
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				item.ListPlaceHolderReg.AddWithExistTest(placeHolderReg)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region

		''' <summary>
		''' Replaces any previous InstallDir of the item; a bad index is only logged.
		''' </summary>
		Public Sub AddInstallDir(ByVal index As Integer, ByRef installDir As String)
			Try
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				item.InstallDir = installDir
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		Public Sub AddCommonDir(ByVal index As Integer, ByRef commonDir As String)
			Try
				Dim item As SsfProductSeconXmlItem = Me._listXml(index)
				item.CommonDir = commonDir
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#Region "Get one Xml file according to CheckTerm"

		''' <summary>
		''' Get one Xml file according to CheckTerm
		''' </summary>
		''' <returns>exist(true)/not exist(false)/Exception/false</returns>
		''' <remarks>none</remarks>
		Public Function ExistOneXmlFileAfterTerm(ByRef blnShowAllChanges As Boolean) As Boolean
			' Returns True at the first item that passed its terms and is either unrestricted or
			' allowed because blnShowAllChanges is True. Example: items (passed, restricted) and
			' (failed, unrestricted) with blnShowAllChanges False give False. An empty list gives
			' False.
			Dim i As Integer = 0
			Try
				Dim item As SsfProductSeconXmlItem
				i = 0
				Do While i <= Me._listXml.Count - 1
					item = Me._listXml(i)
					If item.CheckTermResult Then
						' Logically the same as "not restricted, or all changes shown"; a
						' restricted item counts only when blnShowAllChanges is True.
						If Not item.OnlyExecuteFromProductSetup OrElse (item.OnlyExecuteFromProductSetup AndAlso blnShowAllChanges) Then
							Return True
						End If
					End If
					i = i + 1
				Loop
				Return False
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return False
			End Try
		End Function

#End Region

		''' <summary>
		''' Returns Nothing instead of throwing for an invalid index, so callers must test for
		''' Nothing.
		''' </summary>
		Public Function XmlItem(ByVal index As Integer) As SsfProductSeconXmlItem
			Try
				Return Me._listXml(index)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return Nothing
			End Try

		End Function


		''' <summary>
		''' Must run before ExistOneXmlFileAfterTerm, since CheckTermResult starts False and items
		''' would otherwise never count. An exception stops the loop, and later items keep their
		''' previous result.
		''' </summary>
		Public Sub AllXmlCheckTerms()
			Dim i As Integer = 0
			Try
				Dim item As SsfProductSeconXmlItem
				i = 0
				Do While i <= Me._listXml.Count - 1
					item = Me._listXml(i)
					item.MainTemplateData = MainTemplateData
					item.CheckTerms()
					i = i + 1
				Loop
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub
	End Class

	''' <summary>
	''' One secondary XML file with its run conditions, target directories and the latest result of
	''' evaluating its terms.
	''' </summary>
	Public NotInheritable Class SsfProductSeconXmlItem

		''' <summary>
		''' Creates both lists so AddXmlTerm and PlaceHolderRegCount work at once; XmlFullpath,
		''' InstallDir and CommonDir stay Nothing until set.
		''' </summary>
		Public Sub New()
			Me.XMLUnmodified = String.Empty
			Me._ListTerm = New List(Of String)
			Me._ListPlaceHolderReg = New ArrayString
		End Sub

#Region "CheckTermResult"

		Private _CheckTermResult As Boolean
		Public Property CheckTermResult() As Boolean
			Get
				Return Me._CheckTermResult
			End Get
			Set(ByVal value As Boolean)
				Me._CheckTermResult = value
			End Set
		End Property

#End Region

#Region "CommonDir"

		Private _CommonDir As String
		Public Property CommonDir() As String
			Get
				Return Me._CommonDir
			End Get
			Set(ByVal value As String)
				Me._CommonDir = value
			End Set
		End Property

#End Region

#Region "InstallDir"

		Private _InstallDir As String
		Public Property InstallDir() As String
			Get
				Return Me._InstallDir
			End Get
			Set(ByVal value As String)
				Me._InstallDir = value
			End Set
		End Property

#End Region

#Region "MainTemplateData"

		Private _MainTemplateData As MainTemplateData
		Public Property MainTemplateData() As MainTemplateData
			Get
				Return Me._MainTemplateData
			End Get
			Set(ByVal value As MainTemplateData)
				Me._MainTemplateData = value
			End Set
		End Property

#End Region

#Region "OnlyExecuteFromProductSetup"

		Private _OnlyExecuteFromProductSetup As Boolean
		Public Property OnlyExecuteFromProductSetup() As Boolean
			Get
				Return Me._OnlyExecuteFromProductSetup
			End Get
			Set(ByVal value As Boolean)
				Me._OnlyExecuteFromProductSetup = value
			End Set
		End Property

#End Region

#Region "XmlFullpath"

		Private _XmlFullpath As String
		Public Property XmlFullpath() As String
			Get
				Return Me._XmlFullpath
			End Get
			Set(ByVal value As String)
				Me._XmlFullpath = value
			End Set
		End Property

#End Region

#Region "XMLUnmodified"

		Private _XMLUnmodified As String
		Public Property XMLUnmodified() As String
			Get
				Return Me._XMLUnmodified
			End Get
			Set(ByVal value As String)
				Me._XMLUnmodified = value
			End Set
		End Property

#End Region

#Region "ListTerm"

		Private _ListTerm As List(Of String)
		Public Property ListTerm() As List(Of String)
			Get
				Return Me._ListTerm
			End Get
			Set(ByVal value As List(Of String))
				Me._ListTerm = value
			End Set
		End Property

#End Region

#Region "ListPlaceHolderReg"

		Private _ListPlaceHolderReg As ArrayString
		Public Property ListPlaceHolderReg() As ArrayString
			Get
				Return Me._ListPlaceHolderReg
			End Get
			Set(ByVal value As ArrayString)
				Me._ListPlaceHolderReg = value
			End Set
		End Property

#End Region

		''' <summary>
		''' An item without terms always passes. Otherwise Terms2 decides using the term list, an
		''' empty dictionary and MainTemplateData, and the outcome is stored in CheckTermResult. If
		''' an exception occurs, False is returned but the stored result is left as it was.
		''' </summary>
		Public Function CheckTerms() As Boolean
			Try
				If Me._ListTerm.Count = 0 Then
					CheckTermResult = True
					Return True
				End If
				Dim terms2 As New Terms2
				CheckTermResult = terms2.CheckTerms(Me._ListTerm, New Dictionary(Of Integer, String), MainTemplateData)
				Return CheckTermResult
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return False
			End Try
		End Function

	End Class
End Namespace
