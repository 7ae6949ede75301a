' Models one package data file as a tree of plain serializable objects. PackageData holds a
' FullPath string and one property per section, each tagged with a DataSection name. Each nested
' section class exposes its entries either as DataKey scalar properties or as a single DataArray
' list of strings. No member has logic beyond constructor defaults, so every value comes from
' whatever code fills these properties. Constructors set strings to empty rather than Nothing
' where they assign them, but the section properties of PackageData and the lists in five of the
' six array sections start as Nothing.
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

  ''' <summary>
  ''' The DataFile name and each DataSection name are literal strings, so renaming a property leaves
  ''' the section name it is tagged with unchanged. Keeping a property and its attribute string in
  ''' step is a manual task.
  ''' </summary>
  <DataFile("PACKAGE_DATA")> _
  <Serializable>
  Public NotInheritable Class PackageData

#Region " - Constructor - "

    ''' <summary>
    ''' Only FullPath gets a value here, and every section property stays Nothing until assigned.
    ''' Reading, for example, Unit.FileType on a freshly built instance therefore throws
    ''' NullReferenceException instead of returning an empty string.
    ''' </summary>
    Public Sub New()

      Me.FullPath = String.Empty
    End Sub

#End Region

#Region " - Properties - "

    ''' <summary>
    ''' FullPath is the only property of PackageData with no DataSection attribute, which sets it
    ''' apart from all the section properties that follow.
    ''' </summary>
    Public Property FullPath As String

    ''' <summary>
    ''' DataSection takes an explicit name argument here, while the DataKey and DataArray attributes
    ''' inside the section classes are given none.
    ''' </summary>
    <DataSection("UNIT")> _
    Public Property Unit As UnitSection

    <DataSection("DEPENDENCIES")>
    Public Property Dependencies As DependenciesSection

    <DataSection("DIALOG_SETTINGS")>
    Public Property DialogSettings As DialogSettingsSection

    <DataSection("INCLUDE_SSFCODE")>
    Public Property IncludeSsfCode As IncludeSsfCodeSection

    ''' <summary>
    ''' German through Japanese are nine separate properties that all use LanguageDependentSection,
    ''' so a change to that one class alters the shape of all nine language sections at once.
    ''' </summary>
    <DataSection("GERMAN")>
    Public Property German As LanguageDependentSection

    <DataSection("ENGLISH")> _
    Public Property English As LanguageDependentSection

    <DataSection("FRENCH")> _
    Public Property French As LanguageDependentSection

    <DataSection("SPANISH")> _
    Public Property Spanish As LanguageDependentSection

    <DataSection("ITALIAN")> _
    Public Property Italian As LanguageDependentSection

    <DataSection("CHINESE")> _
    Public Property Chinese As LanguageDependentSection

    <DataSection("TAIWANESE")> _
    Public Property Taiwanese As LanguageDependentSection

    <DataSection("KOREAN")> _
    Public Property Korean As LanguageDependentSection

    <DataSection("JAPANESE")> _
    Public Property Japanese As LanguageDependentSection

    <DataSection("OS")> _
    Public Property OS As OsSection

    <DataSection("PRODUCT_TREEVIEW")> _
    Public Property ProductTreeview As ProductTreeviewSection

    <DataSection("TERMS")>
    Public Property Terms As TermsSection

    <DataSection("UNINSTALL_ORDER")>
    Public Property UninstallOrder As UninstallOrderSection

#End Region

#Region " - Public Classes - "

    ''' <summary>
    ''' Every nested section type is marked Serializable like PackageData. Binary serialization of a
    ''' PackageData instance needs each section type it holds to carry that attribute, so a newly
    ''' added section class must be marked as well.
    ''' </summary>
    <Serializable> _
    Public NotInheritable Class UnitSection


#Region " - Contructor - "

      ''' <summary>
      ''' Every key starts as an empty string, so a key that is never assigned reads as empty rather
      ''' than Nothing. Callers can compare or trim these values without a null check.
      ''' </summary>
      Public Sub New()

        Me.FileType = String.Empty
        Me.PreSelect = String.Empty
        Me.SelectTerm = String.Empty
        Me.SsfCode = String.Empty
        Me.SsfVersion = String.Empty
      End Sub

#End Region

#Region " - Properties - "

      <DataKey()>
      Public Property FileType As String
      <DataKey()>
      Public Property PreSelect As String
      <DataKey()>
      Public Property SelectTerm As String
      <DataKey()> _
      Public Property SsfCode As String
      <DataKey()> _
      Public Property SsfVersion As String

#End Region
    End Class

    ''' <summary>
    ''' This section declares no constructor, so ListDependencies is Nothing on a new instance until
    ''' something assigns a list. Code that iterates it or calls Add must check for Nothing first.
    ''' </summary>
    <Serializable> _
    Public NotInheritable Class DependenciesSection

      <DataArray()>
      Public Property ListDependencies As List(Of String)

    End Class

    <Serializable> _
    Public NotInheritable Class DialogSettingsSection

#Region " - Constructor - "

      ''' <summary>
      ''' LanguageDefault starts as en. An instance whose key is never assigned therefore reports
      ''' en, not an empty string, and is the one string default in this file that is not empty.
      ''' </summary>
      Public Sub New()

        Me.LanguageDefault = "en"
      End Sub

#End Region

#Region " - Properties - "

      <DataKey()>
      Public Property LanguageDefault As String

#End Region

    End Class

    <Serializable> _
    Public NotInheritable Class IncludeSsfCodeSection

#Region " - Constructor - "

      ''' <summary>
      ''' The constructor body is empty, so ListIncludeSsfCode stays Nothing, exactly as in the
      ''' sections that declare no constructor at all.
      ''' </summary>
      Public Sub New()
      End Sub


#End Region

      <DataArray()>
      Public Property ListIncludeSsfCode As List(Of String)

    End Class

    <Serializable>
    Public NotInheritable Class LanguageDependentSection

#Region " - Constructor - "

      ''' <summary>
      ''' This is the only array section that creates its own list. Parameters is an empty list, not
      ''' Nothing, on a new instance, so entries can be appended immediately.
      ''' </summary>
      Public Sub New()

        Me.Parameters = New List(Of String)
      End Sub

#End Region

#Region " - Public Properties - "

      ''' <summary>
      ''' DataArray marks the single list property of a section, as opposed to the named scalar
      ''' DataKey properties used by UnitSection, DialogSettingsSection and OsSection.
      ''' </summary>
      <DataArray()>
      Public Property Parameters As List(Of String)

#End Region
    End Class


    ''' <summary>
    ''' Each OS entry pairs a Boolean flag with Excluded, Allowed and Warning strings. Several
    ''' entries also come in an x64 or Embedded form with the same four properties, for example Win7
    ''' and Win7x64.
    ''' </summary>
    <Serializable> _
    Public NotInheritable Class OsSection

#Region " - Contructor - "

      Public Sub New()

        ' Setting False repeats the Boolean default and changes nothing. The string assignments
        ' are what matter, since a String property left unassigned would be Nothing.
        Me.DefaultValue = False
        Me.WarningGeneral = False

        Me.Win2008 = False
        Me.Win2008Excluded = String.Empty
        Me.Win2008Allowed = String.Empty
        Me.Win2008Warning = String.Empty
        Me.Win2008x64 = False
        Me.Win2008x64Excluded = String.Empty
        Me.Win2008x64Allowed = String.Empty
        Me.Win2008x64Warning = String.Empty

        Me.Win7 = False
        Me.Win7Excluded = String.Empty
        Me.Win7Allowed = String.Empty
        Me.Win7Warning = String.Empty
        Me.Win7x64 = False
        Me.Win7x64Excluded = String.Empty
        Me.Win7x64Allowed = String.Empty
        Me.Win7x64Warning = String.Empty

        Me.Win7Embedded = False
        Me.Win7EmbeddedExcluded = String.Empty
        Me.Win7EmbeddedAllowed = String.Empty
        Me.Win7EmbeddedWarning = String.Empty
        Me.Win7EmbeddedX64 = False
        Me.Win7EmbeddedX64Excluded = String.Empty
        Me.Win7EmbeddedX64Allowed = String.Empty
        Me.Win7EmbeddedX64Warning = String.Empty

        Me.Win8 = False
        Me.Win8Excluded = String.Empty
        Me.Win8Allowed = String.Empty
        Me.Win8Warning = String.Empty
        Me.Win8x64 = False
        Me.Win8x64Excluded = String.Empty
        Me.Win8x64Allowed = String.Empty
        Me.Win8x64Warning = String.Empty

        Me.Win81 = False
        Me.Win81Excluded = String.Empty
        Me.Win81Allowed = String.Empty
        Me.Win81Warning = String.Empty
        Me.Win81x64 = False
        Me.Win81x64Excluded = String.Empty
        Me.Win81x64Allowed = String.Empty
        Me.Win81x64Warning = String.Empty

        Me.Win2008R2 = False
        Me.Win2008R2Excluded = String.Empty
        Me.Win2008R2Allowed = String.Empty
        Me.Win2008R2Warning = String.Empty

        Me.Win2012 = False
        Me.Win2012Excluded = String.Empty
        Me.Win2012Allowed = String.Empty
        Me.Win2012Warning = String.Empty
        Me.Win2012R2 = False
        Me.Win2012R2Excluded = String.Empty
        Me.Win2012R2Allowed = String.Empty
        Me.Win2012R2Warning = String.Empty

        Me.Win10 = False
        Me.Win10Excluded = String.Empty
        Me.Win10Allowed = String.Empty
        Me.Win10Warning = String.Empty
        ' Win10, Win10x64, Win2019, Win11 and Win2022 carry two extra strings, ExcludedLogicalOp
        ' and WarningLogicalOp, beyond the usual three. Win2008 through Win2016 have no such pair.
        Me.Win10ExcludedLogicalOp = String.Empty
        Me.Win10WarningLogicalOp = String.Empty

        Me.Win10x64 = False
        Me.Win10x64Excluded = String.Empty
        Me.Win10x64Allowed = String.Empty
        Me.Win10x64Warning = String.Empty
        Me.Win10x64ExcludedLogicalOp = String.Empty
        Me.Win10x64WarningLogicalOp = String.Empty

        Me.Win2016 = False
        Me.Win2016Excluded = String.Empty
        Me.Win2016Allowed = String.Empty
        Me.Win2016Warning = String.Empty

        Me.Win2019 = False
        Me.Win2019Excluded = String.Empty
        Me.Win2019Allowed = String.Empty
        Me.Win2019Warning = String.Empty
        Me.Win2019ExcludedLogicalOp = String.Empty
        Me.Win2019WarningLogicalOp = String.Empty

        Me.Win11 = False
        Me.Win11Excluded = String.Empty
        Me.Win11Allowed = String.Empty
        Me.Win11Warning = String.Empty
        Me.Win11ExcludedLogicalOp = String.Empty
        Me.Win11WarningLogicalOp = String.Empty

        Me.Win2022 = False
        Me.Win2022Excluded = String.Empty
        Me.Win2022Allowed = String.Empty
        Me.Win2022Warning = String.Empty
        Me.Win2022ExcludedLogicalOp = String.Empty
        Me.Win2022WarningLogicalOp = String.Empty

      End Sub

#End Region

#Region " - Properties - "

      ''' <summary>
      ''' DefaultValue and WarningGeneral are the only keys not tied to a single OS entry, and both
      ''' start False.
      ''' </summary>
      <DataKey()>
      Public Property DefaultValue As Boolean
      <DataKey()>
      Public Property WarningGeneral As Boolean

      ''' <summary>
      ''' Adding an OS entry needs its properties declared here and matching assignments in the
      ''' constructor. Without the assignments its strings start as Nothing while its neighbours
      ''' start empty.
      ''' </summary>
      <DataKey()>
      Public Property Win2008 As Boolean
      <DataKey()>
      Public Property Win2008Excluded As String
      <DataKey()>
      Public Property Win2008Allowed As String
      <DataKey()>
      Public Property Win2008Warning As String
      <DataKey()> _
      Public Property Win2008x64 As Boolean
      <DataKey()> _
      Public Property Win2008x64Excluded As String
      <DataKey()> _
      Public Property Win2008x64Allowed As String
      <DataKey()> _
      Public Property Win2008x64Warning As String

      <DataKey()>
      Public Property Win7 As Boolean
      <DataKey()>
      Public Property Win7Excluded As String
      <DataKey()>
      Public Property Win7Allowed As String
      <DataKey()>
      Public Property Win7Warning As String
      <DataKey()> _
      Public Property Win7x64 As Boolean
      <DataKey()> _
      Public Property Win7x64Excluded As String
      <DataKey()> _
      Public Property Win7x64Allowed As String
      <DataKey()> _
      Public Property Win7x64Warning As String

      <DataKey()>
      Public Property Win7Embedded As Boolean
      <DataKey()>
      Public Property Win7EmbeddedExcluded As String
      <DataKey()>
      Public Property Win7EmbeddedAllowed As String
      <DataKey()>
      Public Property Win7EmbeddedWarning As String
      <DataKey()>
      Public Property Win7EmbeddedX64 As Boolean
      <DataKey()>
      Public Property Win7EmbeddedX64Excluded As String
      <DataKey()>
      Public Property Win7EmbeddedX64Allowed As String
      <DataKey()> _
      Public Property Win7EmbeddedX64Warning As String

      <DataKey()> _
      Public Property Win8 As Boolean
      <DataKey()> _
      Public Property Win8Excluded As String
      <DataKey()> _
      Public Property Win8Allowed As String
      <DataKey()> _
      Public Property Win8Warning As String
      <DataKey()> _
      Public Property Win8x64 As Boolean
      <DataKey()> _
      Public Property Win8x64Excluded As String
      <DataKey()> _
      Public Property Win8x64Allowed As String
      <DataKey()> _
      Public Property Win8x64Warning As String

      <DataKey()> _
      Public Property Win81 As Boolean
      <DataKey()> _
      Public Property Win81Excluded As String
      <DataKey()> _
      Public Property Win81Allowed As String
      <DataKey()> _
      Public Property Win81Warning As String
      <DataKey()> _
      Public Property Win81x64 As Boolean
      <DataKey()> _
      Public Property Win81x64Excluded As String
      <DataKey()> _
      Public Property Win81x64Allowed As String
      <DataKey()> _
      Public Property Win81x64Warning As String

      <DataKey()> _
      Public Property Win2008R2 As Boolean
      <DataKey()> _
      Public Property Win2008R2Excluded As String
      <DataKey()> _
      Public Property Win2008R2Allowed As String
      <DataKey()> _
      Public Property Win2008R2Warning As String

      <DataKey()> _
      Public Property Win2012 As Boolean
      <DataKey()> _
      Public Property Win2012Excluded As String
      <DataKey()> _
      Public Property Win2012Allowed As String
      <DataKey()> _
      Public Property Win2012Warning As String
      <DataKey()> _
      Public Property Win2012R2 As Boolean
      <DataKey()> _
      Public Property Win2012R2Excluded As String
      <DataKey()> _
      Public Property Win2012R2Allowed As String
      <DataKey()> _
      Public Property Win2012R2Warning As String

      ''' <summary>
      ''' The Win10 block keeps both LogicalOp keys directly after Warning, and the Win2019, Win11
      ''' and Win2022 blocks follow the same order.
      ''' </summary>
      <DataKey()>
      Public Property Win10 As Boolean
      <DataKey()>
      Public Property Win10Excluded As String
      <DataKey()>
      Public Property Win10Allowed As String
      <DataKey()>
      Public Property Win10Warning As String
      <DataKey()>
      Public Property Win10ExcludedLogicalOp As String
      <DataKey()>
      Public Property Win10WarningLogicalOp As String
      <DataKey()>
      Public Property Win10x64 As Boolean
      <DataKey()>
      Public Property Win10x64Excluded As String
      <DataKey()>
      Public Property Win10x64Allowed As String
      <DataKey()>
      Public Property Win10x64Warning As String
      <DataKey()>
      Public Property Win10x64ExcludedLogicalOp As String
      <DataKey()>
      Public Property Win10x64WarningLogicalOp As String

      <DataKey()>
      Public Property Win2016 As Boolean
      <DataKey()>
      Public Property Win2016Excluded As String
      <DataKey()>
      Public Property Win2016Allowed As String
      <DataKey()>
      Public Property Win2016Warning As String

      <DataKey()>
      Public Property Win2019 As Boolean
      <DataKey()>
      Public Property Win2019Excluded As String
      <DataKey()>
      Public Property Win2019Allowed As String
      <DataKey()>
      Public Property Win2019Warning As String
      <DataKey()>
      Public Property Win2019ExcludedLogicalOp As String
      <DataKey()>
      Public Property Win2019WarningLogicalOp As String

      <DataKey()>
      Public Property Win11 As Boolean
      <DataKey()>
      Public Property Win11Excluded As String
      <DataKey()>
      Public Property Win11Allowed As String
      <DataKey()>
      Public Property Win11Warning As String
      <DataKey()>
      Public Property Win11ExcludedLogicalOp As String
      <DataKey()>
      Public Property Win11WarningLogicalOp As String

      <DataKey()>
      Public Property Win2022 As Boolean
      <DataKey()>
      Public Property Win2022Excluded As String
      <DataKey()>
      Public Property Win2022Allowed As String
      <DataKey()>
      Public Property Win2022Warning As String
      <DataKey()>
      Public Property Win2022ExcludedLogicalOp As String
      <DataKey()>
      Public Property Win2022WarningLogicalOp As String

#End Region

    End Class

    ''' <summary>
    ''' This section has no constructor, like Dependencies, Terms and UninstallOrder, so
    ''' ListProductTreeview is Nothing until assigned.
    ''' </summary>
    <Serializable> _
    Public NotInheritable Class ProductTreeviewSection

      <DataArray()> _
      Public Property ListProductTreeview As List(Of String)

    End Class

    ''' <summary>
    ''' ListTerms starts as Nothing because no constructor creates it, so callers must test for
    ''' Nothing before counting or looping.
    ''' </summary>
    <Serializable> _
    Public NotInheritable Class TermsSection

      <DataArray()> _
      Public Property ListTerms As List(Of String)

    End Class

    ''' <summary>
    ''' ListUninstallOrder also starts as Nothing. Only the list assigned to it gives its entries an
    ''' order, since this class imposes no sorting.
    ''' </summary>
    <Serializable> _
    Public NotInheritable Class UninstallOrderSection

      <DataArray()> _
      Public Property ListUninstallOrder As List(Of String)

    End Class


#End Region

  End Class

End Namespace
