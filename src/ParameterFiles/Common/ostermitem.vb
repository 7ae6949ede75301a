' Reads the OS section of a parameter INI file into one flat object that holds, for each Windows
' edition, a Boolean flag and the Exclude, Allowed and Warning strings. Some editions also hold
' two LogicalOp strings. The shared dictionary turns each enum member into the key text looked up
' in the file, so no key name is written out in GetOsSection. Fallbacks for keys the file omits
' live in private fields. Either SetDefaultValues copies them from a template OsTermItem, or, with
' no template, SetOsDefault sets every edition flag fallback to the file's Default value.
' GetOsSection is the one entry point and calls both helpers itself, in an order the reads below
' depend on.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles.Common
	''' <summary>
	''' Object is used to read G_OSTerm Sections V12 and higher
	''' </summary>
	<Serializable()> _
	Public NotInheritable Class OsTermItem
		' OS Section
		Private Shared ReadOnly ListOSSectionString As New Dictionary(Of OSSectionStrings, String) From {
			{OSSectionStrings.WarningGeneral, "WarningGeneral"},
			{OSSectionStrings.OSDefault, "Default"},
			{OSSectionStrings.Win2008, "Win2008"},
			{OSSectionStrings.Win2008Allowed, "Win2008Allowed"},
			{OSSectionStrings.Win2008Exclude, "Win2008Exclude"},
			{OSSectionStrings.Win2008Warning, "Win2008Warning"},
			{OSSectionStrings.Win2008X64, "Win2008X64"},
			{OSSectionStrings.Win2008X64Allowed, "Win2008X64Allowed"},
			{OSSectionStrings.Win2008X64Exclude, "Win2008X64Exclude"},
			{OSSectionStrings.Win2008X64Warning, "Win2008X64Warning"},
			{OSSectionStrings.Win7, "Win7"},
			{OSSectionStrings.Win7Allowed, "Win7Allowed"},
			{OSSectionStrings.Win7Exclude, "Win7Exclude"},
			{OSSectionStrings.Win7Warning, "Win7Warning"},
			{OSSectionStrings.Win7X64, "Win7X64"},
			{OSSectionStrings.Win7X64Allowed, "Win7X64Allowed"},
			{OSSectionStrings.Win7X64Exclude, "Win7X64Exclude"},
			{OSSectionStrings.Win7X64Warning, "Win7X64Warning"},
			{OSSectionStrings.Win7Embedded, "Win7Embedded"},
			{OSSectionStrings.Win7EmbeddedAllowed, "Win7EmbeddedAllowed"},
			{OSSectionStrings.Win7EmbeddedExclude, "Win7EmbeddedExclude"},
			{OSSectionStrings.Win7EmbeddedWarning, "Win7EmbeddedWarning"},
			{OSSectionStrings.Win7EmbeddedX64, "Win7EmbeddedX64"},
			{OSSectionStrings.Win7EmbeddedX64Allowed, "Win7EmbeddedX64Allowed"},
			{OSSectionStrings.Win7EmbeddedX64Exclude, "Win7EmbeddedX64Exclude"},
			{OSSectionStrings.Win7EmbeddedX64Warning, "Win7EmbeddedX64Warning"},
			{OSSectionStrings.Win2008R2, "Win2008R2X64"},
			{OSSectionStrings.Win2008R2Allowed, "Win2008R2X64Allowed"},
			{OSSectionStrings.Win2008R2Exclude, "Win2008R2X64Exclude"},
			{OSSectionStrings.Win2008R2Warning, "Win2008R2X64Warning"},
			{OSSectionStrings.Win8, "Win8"},
			{OSSectionStrings.Win8Allowed, "Win8Allowed"},
			{OSSectionStrings.Win8Exclude, "Win8Exclude"},
			{OSSectionStrings.Win8Warning, "Win8Warning"},
			{OSSectionStrings.Win8X64, "Win8X64"},
			{OSSectionStrings.Win8X64Allowed, "Win8X64Allowed"},
			{OSSectionStrings.Win8X64Exclude, "Win8X64Exclude"},
			{OSSectionStrings.Win8X64Warning, "Win8X64Warning"},
			{OSSectionStrings.Win2012, "Win2012X64"},
			{OSSectionStrings.Win2012Allowed, "Win2012X64Allowed"},
			{OSSectionStrings.Win2012Exclude, "Win2012X64Exclude"},
			{OSSectionStrings.Win2012Warning, "Win2012X64Warning"},
			{OSSectionStrings.Win81, "Win81"},
			{OSSectionStrings.Win81Allowed, "Win81Allowed"},
			{OSSectionStrings.Win81Exclude, "Win81Exclude"},
			{OSSectionStrings.Win81Warning, "Win81Warning"},
			{OSSectionStrings.Win81X64, "Win81X64"},
			{OSSectionStrings.Win81X64Allowed, "Win81X64Allowed"},
			{OSSectionStrings.Win81X64Exclude, "Win81X64Exclude"},
			{OSSectionStrings.Win81X64Warning, "Win81X64Warning"},
			{OSSectionStrings.Win2012R2, "Win2012R2X64"},
			{OSSectionStrings.Win2012R2Allowed, "Win2012R2X64Allowed"},
			{OSSectionStrings.Win2012R2Exclude, "Win2012R2X64Exclude"},
			{OSSectionStrings.Win2012R2Warning, "Win2012R2X64Warning"},
			{OSSectionStrings.Win10, "Win10"},
			{OSSectionStrings.Win10Allowed, "Win10Allowed"},
			{OSSectionStrings.Win10Exclude, "Win10Exclude"},
			{OSSectionStrings.Win10Warning, "Win10Warning"},
			{OSSectionStrings.Win10ExcludeLogicalOp, "Win10ExcludeLogicalOp"},
			{OSSectionStrings.Win10WarningLogicalOp, "Win10WarningLogicalOp"},
			{OSSectionStrings.Win10X64, "Win10X64"},
			{OSSectionStrings.Win10X64Allowed, "Win10X64Allowed"},
			{OSSectionStrings.Win10X64Exclude, "Win10X64Exclude"},
			{OSSectionStrings.Win10X64Warning, "Win10X64Warning"},
			{OSSectionStrings.Win10X64ExcludeLogicalOp, "Win10X64ExcludeLogicalOp"},
			{OSSectionStrings.Win10X64WarningLogicalOp, "Win10X64WarningLogicalOp"},
			{OSSectionStrings.Win2016, "Win2016"},
			{OSSectionStrings.Win2016Allowed, "Win2016Allowed"},
			{OSSectionStrings.Win2016Exclude, "Win2016Exclude"},
			{OSSectionStrings.Win2016Warning, "Win2016Warning"},
			{OSSectionStrings.Win2019, "Win2019"},
			{OSSectionStrings.Win2019Allowed, "Win2019Allowed"},
			{OSSectionStrings.Win2019Exclude, "Win2019Exclude"},
			{OSSectionStrings.Win2019Warning, "Win2019Warning"},
			{OSSectionStrings.Win2019ExcludeLogicalOp, "Win2019ExcludeLogicalOp"},
			{OSSectionStrings.Win2019WarningLogicalOp, "Win2019WarningLogicalOp"},
			{OSSectionStrings.Win11, "Win11"},
			{OSSectionStrings.Win11Allowed, "Win11Allowed"},
			{OSSectionStrings.Win11Exclude, "Win11Exclude"},
			{OSSectionStrings.Win11Warning, "Win11Warning"},
			{OSSectionStrings.Win11ExcludeLogicalOp, "Win11ExcludeLogicalOp"},
			{OSSectionStrings.Win11WarningLogicalOp, "Win11WarningLogicalOp"},
			{OSSectionStrings.Win2022, "Win2022"},
			{OSSectionStrings.Win2022Allowed, "Win2022Allowed"},
			{OSSectionStrings.Win2022Exclude, "Win2022Exclude"},
			{OSSectionStrings.Win2022Warning, "Win2022Warning"},
			{OSSectionStrings.Win2022ExcludeLogicalOp, "Win2022ExcludeLogicalOp"},
			{OSSectionStrings.Win2022WarningLogicalOp, "Win2022WarningLogicalOp"}}
		''' <summary>
		''' Fallback for the WarningGeneral key when GetOsSection gets no template. Being ReadOnly,
		''' it can only be set through the Boolean constructor, and it stays False after the
		''' parameterless one.
		''' </summary>
		Private ReadOnly _isDefaultOsWarningGeneral As Boolean = False
		''' <summary>
		''' Fallback for the Default key. It stays False unless SetDefaultValues copies a template's
		''' DefaultValue into it.
		''' </summary>
		Private _isDefaultOsDefault As Boolean = False
		''' <summary>
		''' Each edition has an _isDefault flag and Exclude, Allowed and Warning string fallbacks,
		''' which GetOsSection passes to the reader alongside each key. They start as False and
		''' String.Empty. So with no template and no Default key in the file, every edition flag is
		''' read with a False fallback.
		''' </summary>
		Private _isDefaultWin2008 As Boolean = False
		Private _defaultWin2008Exclude As String = String.Empty
		Private _defaultWin2008Allowed As String = String.Empty
		Private _defaultWin2008Warning As String = String.Empty
		Private _isDefaultWin2008X64 As Boolean = False
		Private _defaultWin2008X64Exclude As String = String.Empty
		Private _defaultWin2008X64Allowed As String = String.Empty
		Private _defaultWin2008X64Warning As String = String.Empty
		Private _isDefaultWin7 As Boolean = False
		Private _defaultWin7Exclude As String = String.Empty
		Private _defaultWin7Allowed As String = String.Empty
		Private _defaultWin7Warning As String = String.Empty
		Private _isDefaultWin7X64 As Boolean = False
		Private _defaultWin7X64Exclude As String = String.Empty
		Private _defaultWin7X64Allowed As String = String.Empty
		Private _defaultWin7X64Warning As String = String.Empty
		Private _isDefaultWin7Embedded As Boolean = False
		Private _defaultWin7EmbeddedExclude As String = String.Empty
		Private _defaultWin7EmbeddedAllowed As String = String.Empty
		Private _defaultWin7EmbeddedWarning As String = String.Empty
		Private _isDefaultWin7EmbeddedX64 As Boolean = False
		Private _defaultWin7EmbeddedX64Exclude As String = String.Empty
		Private _defaultWin7EmbeddedX64Allowed As String = String.Empty
		Private _defaultWin7EmbeddedX64Warning As String = String.Empty
		''' <summary>
		''' The Win2008R2, Win2012 and Win2012R2 fallbacks keep X64 in their names while the
		''' matching properties and enum members drop it. GetOsSection and SetDefaultValues pair
		''' them by hand, so a rename has to touch both methods.
		''' </summary>
		Private _isDefaultWin2008R2X64 As Boolean = False
		Private _defaultWin2008R2X64Exclude As String = String.Empty
		Private _defaultWin2008R2X64Allowed As String = String.Empty
		Private _defaultWin2008R2X64Warning As String = String.Empty
		Private _isDefaultWin8 As Boolean = False
		Private _defaultWin8Exclude As String = String.Empty
		Private _defaultWin8Allowed As String = String.Empty
		Private _defaultWin8Warning As String = String.Empty
		Private _isDefaultWin8X64 As Boolean = False
		Private _defaultWin8X64Exclude As String = String.Empty
		Private _defaultWin8X64Allowed As String = String.Empty
		Private _defaultWin8X64Warning As String = String.Empty
		Private _isDefaultWin2012X64 As Boolean = False
		Private _defaultWin2012X64Exclude As String = String.Empty
		Private _defaultWin2012X64Allowed As String = String.Empty
		Private _defaultWin2012X64Warning As String = String.Empty
		Private _isDefaultWin81 As Boolean = False
		Private _defaultWin81Exclude As String = String.Empty
		Private _defaultWin81Allowed As String = String.Empty
		Private _defaultWin81Warning As String = String.Empty
		Private _isDefaultWin81X64 As Boolean = False
		Private _defaultWin81X64Exclude As String = String.Empty
		Private _defaultWin81X64Allowed As String = String.Empty
		Private _defaultWin81X64Warning As String = String.Empty
		Private _isDefaultWin2012R2X64 As Boolean = False
		Private _defaultWin2012R2X64Exclude As String = String.Empty
		Private _defaultWin2012R2X64Allowed As String = String.Empty
		Private _defaultWin2012R2X64Warning As String = String.Empty
		Private _isDefaultWin10 As Boolean = False
		Private _defaultWin10Exclude As String = String.Empty
		Private _defaultWin10Allowed As String = String.Empty
		Private _defaultWin10Warning As String = String.Empty
		''' <summary>
		''' The two LogicalOp fallbacks exist only for Win10, Win10X64, Win2019, Win11 and Win2022,
		''' matching the enum members and properties that carry LogicalOp keys.
		''' </summary>
		Private _defaultWin10ExcludeLogicalOp As String = String.Empty
		Private _defaultWin10WarningLogicalOp As String = String.Empty
		Private _isDefaultWin10X64 As Boolean = False
		Private _defaultWin10X64Exclude As String = String.Empty
		Private _defaultWin10X64Allowed As String = String.Empty
		Private _defaultWin10X64Warning As String = String.Empty
		Private _defaultWin10X64ExcludeLogicalOp As String = String.Empty
		Private _defaultWin10X64WarningLogicalOp As String = String.Empty
		Private _isDefaultWin2016 As Boolean = False
		Private _defaultWin2016Exclude As String = String.Empty
		Private _defaultWin2016Allowed As String = String.Empty
		Private _defaultWin2016Warning As String = String.Empty
		Private _isDefaultWin2019 As Boolean = False
		Private _defaultWin2019Exclude As String = String.Empty
		Private _defaultWin2019Allowed As String = String.Empty
		Private _defaultWin2019Warning As String = String.Empty
		Private _defaultWin2019ExcludeLogicalOp As String = String.Empty
		Private _defaultWin2019WarningLogicalOp As String = String.Empty
		Private _isDefaultWin11 As Boolean = False
		Private _defaultWin11Exclude As String = String.Empty
		Private _defaultWin11Allowed As String = String.Empty
		Private _defaultWin11Warning As String = String.Empty
		Private _defaultWin11ExcludeLogicalOp As String = String.Empty
		Private _defaultWin11WarningLogicalOp As String = String.Empty
		Private _isDefaultWin2022 As Boolean = False
		Private _defaultWin2022Exclude As String = String.Empty
		Private _defaultWin2022Allowed As String = String.Empty
		Private _defaultWin2022Warning As String = String.Empty
		Private _defaultWin2022ExcludeLogicalOp As String = String.Empty
		Private _defaultWin2022WarningLogicalOp As String = String.Empty

		''' <summary>
		''' Lets the caller choose the WarningGeneral fallback used when GetOsSection runs without a
		''' template. All other fallbacks keep their field initializers until GetOsSection or its
		''' helpers change them.
		''' </summary>
		Public Sub New(isDefaultOsWarningGeneral As Boolean)
			_isDefaultOsWarningGeneral = isDefaultOsWarningGeneral
		End Sub

		''' <summary>
		''' Leaves every fallback at its initializer, so without a template WarningGeneral is read
		''' with a False fallback.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Names every key GetOsSection reads. The text actually looked up comes from
		''' ListOSSectionString, where each member here has an entry. OSDefault maps to Default, and
		''' Win2008R2, Win2012 and Win2012R2 map to keys ending in X64. Lookups are by member, so
		''' the dictionary's order (Allowed before Exclude) need not match these numbers, and
		''' nothing in this class uses the numbers. A member added here without a dictionary entry
		''' makes the indexer throw KeyNotFoundException, which GetOsSection logs and rethrows.
		''' </summary>
		Public Enum OSSectionStrings
			WarningGeneral = 0
			OSDefault = 1
			Win2008 = 2
			Win2008Exclude = 3
			Win2008Allowed = 4
			Win2008Warning = 5
			Win2008X64 = 6
			Win2008X64Exclude = 7
			Win2008X64Allowed = 8
			Win2008X64Warning = 9
			Win7 = 10
			Win7Exclude = 11
			Win7Allowed = 12
			Win7Warning = 13
			Win7X64 = 14
			Win7X64Exclude = 15
			Win7X64Allowed = 16
			Win7X64Warning = 17
			Win7Embedded = 18
			Win7EmbeddedExclude = 19
			Win7EmbeddedAllowed = 20
			Win7EmbeddedWarning = 21
			Win7EmbeddedX64 = 22
			Win7EmbeddedX64Exclude = 23
			Win7EmbeddedX64Allowed = 24
			Win7EmbeddedX64Warning = 25
			Win2008R2 = 26
			Win2008R2Exclude = 27
			Win2008R2Allowed = 28
			Win2008R2Warning = 29
			Win8 = 30
			Win8Exclude = 31
			Win8Allowed = 32
			Win8Warning = 33
			Win8X64 = 34
			Win8X64Exclude = 35
			Win8X64Allowed = 36
			Win8X64Warning = 37
			Win2012 = 38
			Win2012Exclude = 39
			Win2012Allowed = 40
			Win2012Warning = 41
			Win81 = 42
			Win81Exclude = 43
			Win81Allowed = 44
			Win81Warning = 45
			Win81X64 = 46
			Win81X64Exclude = 47
			Win81X64Allowed = 48
			Win81X64Warning = 49
			Win2012R2 = 50
			Win2012R2Exclude = 51
			Win2012R2Allowed = 52
			Win2012R2Warning = 53
			Win10 = 54
			Win10Exclude = 55
			Win10Allowed = 56
			Win10Warning = 57
			Win10ExcludeLogicalOp = 58
			Win10WarningLogicalOp = 59
			Win10X64 = 60
			Win10X64Exclude = 61
			Win10X64Allowed = 62
			Win10X64Warning = 63
			Win10X64ExcludeLogicalOp = 64
			Win10X64WarningLogicalOp = 65
			Win2016 = 66
			Win2016Exclude = 67
			Win2016Allowed = 68
			Win2016Warning = 69
			Win2019 = 70
			Win2019Exclude = 71
			Win2019Allowed = 72
			Win2019Warning = 73
			Win2019ExcludeLogicalOp = 74
			Win2019WarningLogicalOp = 75
			Win11 = 76
			Win11Exclude = 77
			Win11Allowed = 78
			Win11Warning = 79
			Win11ExcludeLogicalOp = 80
			Win11WarningLogicalOp = 81
			Win2022 = 82
			Win2022Exclude = 83
			Win2022Allowed = 84
			Win2022Warning = 85
			Win2022ExcludeLogicalOp = 86
			Win2022WarningLogicalOp = 87
		End Enum

		Public Property Initialized As Boolean = False
		''' <summary>
		''' Determines whether the general warning shall be shown
		''' </summary>
		''' <value>Boolean Parameter</value>
		Public Property WarningGeneral As Boolean = False
		''' <summary>
		''' Determines whether the default value shall be the best choice
		''' </summary>
		''' <value>Boolean Parameter</value>
		Public Property DefaultValue As Boolean = False

		' Win2008
		Public Property Win2008x64 As Boolean = False
		''' <summary>
		''' Determines whether Win2008x64 is Allowed
		''' </summary>
		Public Property Win2008x64Allowed As String = String.Empty
		''' <summary>
		''' Determines whether Win2008x64 is Excluded
		''' </summary>
		Public Property Win2008x64Excluded As String = String.Empty
		''' <summary>
		''' Determines whether Win2008x64 shall show a Warning
		''' </summary>
		Public Property Win2008x64Warning As String = String.Empty
		''' <summary>
		''' Each edition has one Boolean read from the edition key and three strings that
		''' GetOsSection fills only while that Boolean is True. When it is False the strings are not
		''' read and keep their current values.
		''' </summary>
		Public Property Win2008 As Boolean = False
		Public Property Win2008Allowed As String = String.Empty
		Public Property Win2008Excluded As String = String.Empty
		Public Property Win2008Warning As String = String.Empty

		' Win7
		Public Property Win7X64 As Boolean = False
		Public Property Win7X64Allowed As String = String.Empty
		Public Property Win7x64Excluded As String = String.Empty
		Public Property Win7X64Warning As String = String.Empty

		''' <summary>
		''' Win7 follows the same pattern as Win2008. Its fallbacks are _isDefaultWin7 and the three
		''' _defaultWin7 strings, copied from a template's matching properties by SetDefaultValues.
		''' </summary>
		Public Property Win7 As Boolean = False
		Public Property Win7Allowed As String = String.Empty
		Public Property Win7Excluded As String = String.Empty
		Public Property Win7Warning As String = String.Empty

		' Win7 Embedded
		Public Property Win7Embedded As Boolean = False
		Public Property Win7EmbeddedAllowed As String = String.Empty
		Public Property Win7EmbeddedExcluded As String = String.Empty
		Public Property Win7EmbeddedWarning As String = String.Empty

		''' <summary>
		''' Read from the Win7EmbeddedX64 key. Its strings are read only when this flag is True.
		''' </summary>
		Public Property Win7EmbeddedX64 As Boolean = False
		Public Property Win7EmbeddedX64Allowed As String = String.Empty
		Public Property Win7EmbeddedX64Excluded As String = String.Empty
		Public Property Win7EmbeddedX64Warning As String = String.Empty

		' Win2008R2
		Public Property Win2008R2 As Boolean = False
		''' <summary>
		''' These three strings are read from keys ending X64Exclude, X64Allowed and X64Warning,
		''' even though the names here carry no X64.
		''' </summary>
		Public Property Win2008R2Allowed As String = String.Empty
		Public Property Win2008R2Excluded As String = String.Empty
		Public Property Win2008R2Warning As String = String.Empty

		' Win8
		Public Property Win8X64 As Boolean = False
		Public Property Win8X64Allowed As String = String.Empty
		Public Property Win8x64Excluded As String = String.Empty
		Public Property Win8X64Warning As String = String.Empty

		Public Property Win81X64 As Boolean = False
		Public Property Win81X64Allowed As String = String.Empty
		Public Property Win81x64Excluded As String = String.Empty
		Public Property Win81X64Warning As String = String.Empty

		''' <summary>
		''' Declared after Win8X64 and Win81X64, but GetOsSection reads Win8 before Win8X64. Each
		''' property is written by exactly one read, so declaration order has no effect.
		''' </summary>
		Public Property Win8 As Boolean = False
		Public Property Win8Allowed As String = String.Empty
		Public Property Win8Excluded As String = String.Empty
		Public Property Win8Warning As String = String.Empty

		Public Property Win81 As Boolean = False
		Public Property Win81Allowed As String = String.Empty
		Public Property Win81Excluded As String = String.Empty
		Public Property Win81Warning As String = String.Empty

		' Win2012
		Public Property Win2012 As Boolean = False
		''' <summary>
		''' Filled from the Win2012X64Exclude, Win2012X64Allowed and Win2012X64Warning keys when
		''' Win2012 is True.
		''' </summary>
		Public Property Win2012Allowed As String = String.Empty
		Public Property Win2012Excluded As String = String.Empty
		Public Property Win2012Warning As String = String.Empty

		Public Property Win2012R2 As Boolean = False
		Public Property Win2012R2Allowed As String = String.Empty
		Public Property Win2012R2Excluded As String = String.Empty
		Public Property Win2012R2Warning As String = String.Empty

		' Win10
		Public Property Win10 As Boolean = False
		Public Property Win10Allowed As String = String.Empty
		Public Property Win10Excluded As String = String.Empty
		Public Property Win10Warning As String = String.Empty
		''' <summary>
		''' Filled from the Win10ExcludeLogicalOp and Win10WarningLogicalOp keys, inside the same
		''' flag check as the other Win10 strings. The property name says Excluded where the key
		''' says Exclude.
		''' </summary>
		Public Property Win10ExcludedLogicalOp As String = String.Empty
		Public Property Win10WarningLogicalOp As String = String.Empty

		Public Property Win10X64 As Boolean = False
		Public Property Win10X64Allowed As String = String.Empty
		Public Property Win10x64Excluded As String = String.Empty
		Public Property Win10X64Warning As String = String.Empty
		Public Property Win10X64ExcludedLogicalOp As String = String.Empty
		Public Property Win10X64WarningLogicalOp As String = String.Empty

		''' <summary>
		''' Win2016 has only the three standard strings. No LogicalOp key is read for it, unlike
		''' Win10X64 before it and Win2019 after it.
		''' </summary>
		Public Property Win2016 As Boolean = False
		Public Property Win2016Allowed As String = String.Empty
		Public Property Win2016Excluded As String = String.Empty
		Public Property Win2016Warning As String = String.Empty

		Public Property Win2019 As Boolean = False
		Public Property Win2019Allowed As String = String.Empty
		Public Property Win2019Excluded As String = String.Empty
		Public Property Win2019Warning As String = String.Empty
		''' <summary>
		''' Like Win10, Win2019 has two LogicalOp strings, read from the Win2019ExcludeLogicalOp and
		''' Win2019WarningLogicalOp keys only while Win2019 is True.
		''' </summary>
		Public Property Win2019ExcludedLogicalOp As String = String.Empty
		Public Property Win2019WarningLogicalOp As String = String.Empty

		Public Property Win11 As Boolean = False
		Public Property Win11Allowed As String = String.Empty
		Public Property Win11Excluded As String = String.Empty
		Public Property Win11Warning As String = String.Empty
		Public Property Win11ExcludedLogicalOp As String = String.Empty
		Public Property Win11WarningLogicalOp As String = String.Empty

		''' <summary>
		''' Win2022 is the last edition declared and the last one read by GetOsSection.
		''' </summary>
		Public Property Win2022 As Boolean = False
		Public Property Win2022Allowed As String = String.Empty
		Public Property Win2022Excluded As String = String.Empty
		Public Property Win2022Warning As String = String.Empty
		Public Property Win2022ExcludedLogicalOp As String = String.Empty
		Public Property Win2022WarningLogicalOp As String = String.Empty

		''' <summary>
		''' Object is used to read G_OSTerm Sections V12 and higher
		''' </summary>
		Public Sub GetOsSection(ByRef iniFile As IniFile, Optional ByRef defaultOSTerm As OsTermItem = Nothing)
			' Any exception ends the whole read, is logged and passed on, so the caller knows the
			' section was read only in part.
			Try
				' Points the reader at the OS section before any key is read, so every GetBoolean
				' and GetString call below looks up its key there.
				iniFile.SectionName = "OS"
				' Set Default Values
				If defaultOSTerm IsNot Nothing Then
					' Runs before any key is read, so each read below gets the template's value as
					' its fallback instead of the field initializer. Example: a template with
					' Win11 True and Win11Allowed A gives the Win11 read a True fallback and the
					' Win11Allowed read an A fallback.
					SetDefaultValues(defaultOSTerm)
				End If

				' read in parameters valid for all OS (Default OS)
				WarningGeneral = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.WarningGeneral), If(defaultOSTerm IsNot Nothing, WarningGeneral, _isDefaultOsWarningGeneral))
				' Must be read before any edition flag, because in the no-template branch below
				' its value becomes the fallback for all of them.
				DefaultValue = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.OSDefault), _isDefaultOsDefault)
				' Only without a template are the edition flag fallbacks taken from DefaultValue.
				' Example: no template, and the file sets Default to true and Win10 to false.
				' Every edition except Win10 is read with a True fallback, and Win10 is read as
				' set in the file. With a template, the file's Default key changes DefaultValue
				' but none of the edition fallbacks.
				If defaultOSTerm Is Nothing Then
					SetOsDefault()
				End If

				' Each edition block reads the flag with its fallback, then, only if the flag came
				' out True, reads Exclude, Allowed and Warning with their own fallbacks. The flag,
				' not the key's presence, decides whether the strings are read.
				Win2008 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2008), _isDefaultWin2008)
				If Win2008 Then
					Win2008Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008Exclude), _defaultWin2008Exclude, False)
					Win2008Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008Allowed), _defaultWin2008Allowed, False)
					Win2008Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008Warning), _defaultWin2008Warning, False)
				End If
				' Win2008x64 uses the same shape as Win2008. Its properties differ from the enum
				' members only in the case of x64, which VB ignores.
				Win2008x64 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2008X64), _isDefaultWin2008X64)
				If Win2008x64 Then
					Win2008x64Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008X64Exclude), _defaultWin2008X64Exclude, False)
					Win2008x64Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008X64Allowed), _defaultWin2008X64Allowed, False)
					Win2008x64Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008X64Warning), _defaultWin2008X64Warning, False)
				End If

				' Win7 and Win7X64 repeat the pattern. A False result skips the string reads, so
				' the string properties keep whatever they held before this call.
				Win7 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win7), _isDefaultWin7)
				If Win7 Then
					Win7Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7Exclude), _defaultWin7Exclude, False)
					Win7Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7Allowed), _defaultWin7Allowed, False)
					Win7Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7Warning), _defaultWin7Warning, False)
				End If
				Win7X64 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win7X64), _isDefaultWin7X64)
				If Win7X64 Then
					Win7x64Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7X64Exclude), _defaultWin7X64Exclude, False)
					Win7X64Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7X64Allowed), _defaultWin7X64Allowed, False)
					Win7X64Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7X64Warning), _defaultWin7X64Warning, False)
				End If

				' Win7Embedded and Win7EmbeddedX64 read their own keys. They do not depend on the
				' Win7 flags read just above.
				Win7Embedded = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win7Embedded), _isDefaultWin7Embedded)
				If Win7Embedded Then
					Win7EmbeddedExcluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7EmbeddedExclude), _defaultWin7EmbeddedExclude, False)
					Win7EmbeddedAllowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7EmbeddedAllowed), _defaultWin7EmbeddedAllowed, False)
					Win7EmbeddedWarning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7EmbeddedWarning), _defaultWin7EmbeddedWarning, False)
				End If
				Win7EmbeddedX64 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win7EmbeddedX64), _isDefaultWin7EmbeddedX64)
				If Win7EmbeddedX64 Then
					Win7EmbeddedX64Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7EmbeddedX64Exclude), _defaultWin7EmbeddedX64Exclude, False)
					Win7EmbeddedX64Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7EmbeddedX64Allowed), _defaultWin7EmbeddedX64Allowed, False)
					Win7EmbeddedX64Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win7EmbeddedX64Warning), _defaultWin7EmbeddedX64Warning, False)
				End If

				' The Win2008R2 properties read the keys Win2008R2X64, Win2008R2X64Exclude,
				' Win2008R2X64Allowed and Win2008R2X64Warning, as ListOSSectionString maps them.
				' Their fallbacks are the fields that also carry X64.
				Win2008R2 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2008R2), _isDefaultWin2008R2X64)
				If Win2008R2 Then
					Win2008R2Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008R2Exclude), _defaultWin2008R2X64Exclude, False)
					Win2008R2Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008R2Allowed), _defaultWin2008R2X64Allowed, False)
					Win2008R2Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2008R2Warning), _defaultWin2008R2X64Warning, False)
				End If

				' Win8 and Win8X64 are read in that order, then Win81 and Win81X64 below.
				Win8 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win8), _isDefaultWin8)
				If Win8 Then
					Win8Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win8Exclude), _defaultWin8Exclude, False)
					Win8Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win8Allowed), _defaultWin8Allowed, False)
					Win8Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win8Warning), _defaultWin8Warning, False)
				End If
				Win8X64 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win8X64), _isDefaultWin8X64)
				If Win8X64 Then
					Win8x64Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win8X64Exclude), _defaultWin8X64Exclude, False)
					Win8X64Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win8X64Allowed), _defaultWin8X64Allowed, False)
					Win8X64Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win8X64Warning), _defaultWin8X64Warning, False)
				End If

				Win81 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win81), _isDefaultWin81)
				If Win81 Then
					Win81Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win81Exclude), _defaultWin81Exclude, False)
					Win81Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win81Allowed), _defaultWin81Allowed, False)
					Win81Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win81Warning), _defaultWin81Warning, False)
				End If
				Win81X64 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win81X64), _isDefaultWin81X64)
				If Win81X64 Then
					Win81x64Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win81X64Exclude), _defaultWin81X64Exclude, False)
					Win81X64Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win81X64Allowed), _defaultWin81X64Allowed, False)
					Win81X64Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win81X64Warning), _defaultWin81X64Warning, False)
				End If

				' As with Win2008R2, the Win2012 properties read keys ending in X64, and their
				' fallbacks come from the _isDefaultWin2012X64 group.
				Win2012 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2012), _isDefaultWin2012X64)
				If Win2012 Then
					Win2012Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2012Exclude), _defaultWin2012X64Exclude, False)
					Win2012Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2012Allowed), _defaultWin2012X64Allowed, False)
					Win2012Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2012Warning), _defaultWin2012X64Warning, False)
				End If
				' Win2012R2 likewise reads the Win2012R2X64 keys and uses the _defaultWin2012R2X64
				' fallbacks.
				Win2012R2 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2012R2), _isDefaultWin2012R2X64)
				If Win2012R2 Then
					Win2012R2Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2012R2Exclude),
														 _defaultWin2012R2X64Exclude, False)
					Win2012R2Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2012R2Allowed),
														 _defaultWin2012R2X64Allowed, False)
					Win2012R2Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2012R2Warning),
														 _defaultWin2012R2X64Warning, False)
				End If

				' Win10 reads five strings when its flag is True: the three standard ones plus the
				' two LogicalOp keys, each with its own fallback.
				Win10 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win10), _isDefaultWin10)
				If Win10 Then
					Win10Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10Exclude), _defaultWin10Exclude, False)
					Win10Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10Allowed), _defaultWin10Allowed, False)
					Win10Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10Warning), _defaultWin10Warning, False)
					Win10ExcludedLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10ExcludeLogicalOp), _defaultWin10ExcludeLogicalOp, False)
					Win10WarningLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10WarningLogicalOp), _defaultWin10WarningLogicalOp, False)
				End If
				' Win10X64 mirrors Win10, including the two LogicalOp reads, with fallbacks from
				' the _defaultWin10X64 fields.
				Win10X64 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win10X64), _isDefaultWin10X64)
				If Win10X64 Then
					Win10x64Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10X64Exclude), _defaultWin10X64Exclude, False)
					Win10X64Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10X64Allowed), _defaultWin10X64Allowed, False)
					Win10X64Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10X64Warning), _defaultWin10X64Warning, False)
					Win10X64ExcludedLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10X64ExcludeLogicalOp), _defaultWin10X64ExcludeLogicalOp, False)
					Win10X64WarningLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win10X64WarningLogicalOp), _defaultWin10X64WarningLogicalOp, False)
				End If

				' Win2016 reads only the three standard strings.
				Win2016 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2016), _isDefaultWin2016)
				If Win2016 Then
					Win2016Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2016Exclude), _defaultWin2016Exclude, False)
					Win2016Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2016Allowed), _defaultWin2016Allowed, False)
					Win2016Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2016Warning), _defaultWin2016Warning, False)
				End If

				' Win2019 reads five strings, like Win10.
				Win2019 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2019), _isDefaultWin2019)
				If Win2019 Then
					Win2019Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2019Exclude), _defaultWin2019Exclude, False)
					Win2019Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2019Allowed), _defaultWin2019Allowed, False)
					Win2019Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2019Warning), _defaultWin2019Warning, False)
					Win2019ExcludedLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2019ExcludeLogicalOp), _defaultWin2019ExcludeLogicalOp, False)
					Win2019WarningLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2019WarningLogicalOp), _defaultWin2019WarningLogicalOp, False)
				End If

				' Win11 reads five strings, like Win10 and Win2019.
				Win11 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win11), _isDefaultWin11)
				If Win11 Then
					Win11Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win11Exclude), _defaultWin11Exclude, False)
					Win11Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win11Allowed), _defaultWin11Allowed, False)
					Win11Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win11Warning), _defaultWin11Warning, False)
					Win11ExcludedLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win11ExcludeLogicalOp), _defaultWin11ExcludeLogicalOp, False)
					Win11WarningLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win11WarningLogicalOp), _defaultWin11WarningLogicalOp, False)
				End If

				' Win2022 is the last edition read. For a new edition to behave like the others,
				' it needs an enum member, a dictionary entry, fallback fields, a block here,
				' copies in SetDefaultValues and a line in SetOsDefault.
				Win2022 = iniFile.GetBoolean(ListOSSectionString(OSSectionStrings.Win2022), _isDefaultWin2022)
				If Win2022 Then
					Win2022Excluded = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2022Exclude), _defaultWin2022Exclude, False)
					Win2022Allowed = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2022Allowed), _defaultWin2022Allowed, False)
					Win2022Warning = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2022Warning), _defaultWin2022Warning, False)
					Win2022ExcludedLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2022ExcludeLogicalOp), _defaultWin2022ExcludeLogicalOp, False)
					Win2022WarningLogicalOp = iniFile.GetString(ListOSSectionString(OSSectionStrings.Win2022WarningLogicalOp), _defaultWin2022WarningLogicalOp, False)
				End If

			Catch ex As Exception
				' The bare Throw that follows rethrows the same exception object with its original
				' stack trace once it has been logged.
				CommonFunction.PrintLogError(ex, "")
				Throw
			End Try
		End Sub

		''' <summary>
		''' Copies a template's public values into this object's fallback fields without touching
		''' the INI file. VB names are case-insensitive, so inside this method DefaultValue refers
		''' to the parameter, not to this object's property.
		''' </summary>
		Private Sub SetDefaultValues(ByRef defaultValue As OsTermItem)
			Try
				' Written to the public property, not a private field, because GetOsSection passes
				' WarningGeneral back as its own fallback. Until the file is read, this object's
				' WarningGeneral equals the template's.
				WarningGeneral = defaultValue.WarningGeneral
				' The template's DefaultValue becomes only the fallback for the Default key. No
				' edition flag is derived from it, because SetOsDefault does not run when a
				' template is given.
				_isDefaultOsDefault = defaultValue.DefaultValue

				' Each edition copies its flag and strings from the template's properties into the
				' matching private fields. The strings are copied whatever the template's flag is,
				' so a template whose flag is False still passes on any strings it holds.
				_isDefaultWin2008 = defaultValue.Win2008
				_defaultWin2008Exclude = defaultValue.Win2008Excluded
				_defaultWin2008Allowed = defaultValue.Win2008Allowed
				_defaultWin2008Warning = defaultValue.Win2008Warning
				_isDefaultWin2008X64 = defaultValue.Win2008x64
				_defaultWin2008X64Exclude = defaultValue.Win2008x64Excluded
				_defaultWin2008X64Allowed = defaultValue.Win2008x64Allowed
				_defaultWin2008X64Warning = defaultValue.Win2008x64Warning
				_isDefaultWin7 = defaultValue.Win7
				_defaultWin7Exclude = defaultValue.Win7Excluded
				_defaultWin7Allowed = defaultValue.Win7Allowed
				_defaultWin7Warning = defaultValue.Win7Warning
				_isDefaultWin7X64 = defaultValue.Win7X64
				_defaultWin7X64Exclude = defaultValue.Win7x64Excluded
				_defaultWin7X64Allowed = defaultValue.Win7X64Allowed
				_defaultWin7X64Warning = defaultValue.Win7X64Warning
				' Win2008R2 is copied before Win7Embedded here, unlike the read order in
				' GetOsSection. Each line writes a separate field, so the order has no effect.
				_isDefaultWin2008R2X64 = defaultValue.Win2008R2
				_defaultWin2008R2X64Exclude = defaultValue.Win2008R2Excluded
				_defaultWin2008R2X64Allowed = defaultValue.Win2008R2Allowed
				_defaultWin2008R2X64Warning = defaultValue.Win2008R2Warning
				_isDefaultWin7Embedded = defaultValue.Win7Embedded
				_defaultWin7EmbeddedExclude = defaultValue.Win7EmbeddedExcluded
				_defaultWin7EmbeddedAllowed = defaultValue.Win7EmbeddedAllowed
				_defaultWin7EmbeddedWarning = defaultValue.Win7EmbeddedWarning
				_isDefaultWin7EmbeddedX64 = defaultValue.Win7EmbeddedX64
				_defaultWin7EmbeddedX64Exclude = defaultValue.Win7EmbeddedX64Excluded
				_defaultWin7EmbeddedX64Allowed = defaultValue.Win7EmbeddedX64Allowed
				_defaultWin7EmbeddedX64Warning = defaultValue.Win7EmbeddedX64Warning
				' Win8 and Win8X64 copy into their own fields. Win81 and Win81X64 follow after
				' Win2012.
				_isDefaultWin8 = defaultValue.Win8
				_defaultWin8Exclude = defaultValue.Win8Excluded
				_defaultWin8Allowed = defaultValue.Win8Allowed
				_defaultWin8Warning = defaultValue.Win8Warning
				_isDefaultWin8X64 = defaultValue.Win8X64
				_defaultWin8X64Exclude = defaultValue.Win8x64Excluded
				_defaultWin8X64Allowed = defaultValue.Win8X64Allowed
				_defaultWin8X64Warning = defaultValue.Win8X64Warning
				' The template's Win2012 properties land in the fallbacks named with X64, which
				' GetOsSection passes when reading the Win2012X64 keys.
				_isDefaultWin2012X64 = defaultValue.Win2012
				_defaultWin2012X64Exclude = defaultValue.Win2012Excluded
				_defaultWin2012X64Allowed = defaultValue.Win2012Allowed
				_defaultWin2012X64Warning = defaultValue.Win2012Warning
				_isDefaultWin81 = defaultValue.Win81
				_defaultWin81Exclude = defaultValue.Win81Excluded
				_defaultWin81Allowed = defaultValue.Win81Allowed
				_defaultWin81Warning = defaultValue.Win81Warning
				_isDefaultWin81X64 = defaultValue.Win81X64
				_defaultWin81X64Exclude = defaultValue.Win81x64Excluded
				_defaultWin81X64Allowed = defaultValue.Win81X64Allowed
				_defaultWin81X64Warning = defaultValue.Win81X64Warning
				_isDefaultWin2012R2X64 = defaultValue.Win2012R2
				_defaultWin2012R2X64Exclude = defaultValue.Win2012R2Excluded
				_defaultWin2012R2X64Allowed = defaultValue.Win2012R2Allowed
				_defaultWin2012R2X64Warning = defaultValue.Win2012R2Warning
				' LogicalOp fallbacks are copied only for the editions that have them: Win10,
				' Win10X64, Win2019, Win11 and Win2022.
				_isDefaultWin10 = defaultValue.Win10
				_defaultWin10Exclude = defaultValue.Win10Excluded
				_defaultWin10Allowed = defaultValue.Win10Allowed
				_defaultWin10Warning = defaultValue.Win10Warning
				_defaultWin10ExcludeLogicalOp = defaultValue.Win10ExcludedLogicalOp
				_defaultWin10WarningLogicalOp = defaultValue.Win10WarningLogicalOp
				_isDefaultWin10X64 = defaultValue.Win10X64
				_defaultWin10X64Exclude = defaultValue.Win10x64Excluded
				_defaultWin10X64Allowed = defaultValue.Win10X64Allowed
				_defaultWin10X64Warning = defaultValue.Win10X64Warning
				_defaultWin10X64ExcludeLogicalOp = defaultValue.Win10X64ExcludedLogicalOp
				_defaultWin10X64WarningLogicalOp = defaultValue.Win10X64WarningLogicalOp
				' Win2016 copies only its flag and three strings, matching what GetOsSection reads
				' for it.
				_isDefaultWin2016 = defaultValue.Win2016
				_defaultWin2016Exclude = defaultValue.Win2016Excluded
				_defaultWin2016Allowed = defaultValue.Win2016Allowed
				_defaultWin2016Warning = defaultValue.Win2016Warning
				_isDefaultWin2019 = defaultValue.Win2019
				_defaultWin2019Exclude = defaultValue.Win2019Excluded
				_defaultWin2019Allowed = defaultValue.Win2019Allowed
				_defaultWin2019Warning = defaultValue.Win2019Warning
				_defaultWin2019Exclude = defaultValue.Win2019Excluded
				_defaultWin2019Warning = defaultValue.Win2019Warning
				_defaultWin2019ExcludeLogicalOp = defaultValue.Win2019ExcludedLogicalOp
				_defaultWin2019WarningLogicalOp = defaultValue.Win2019WarningLogicalOp
				' Win11 copies its flag, its three strings and both LogicalOp strings into the
				' _defaultWin11 fields.
				_isDefaultWin11 = defaultValue.Win11
				_defaultWin11Exclude = defaultValue.Win11Excluded
				_defaultWin11Allowed = defaultValue.Win11Allowed
				_defaultWin11Warning = defaultValue.Win11Warning
				_defaultWin11Exclude = defaultValue.Win11Excluded
				_defaultWin11Warning = defaultValue.Win11Warning
				_defaultWin11ExcludeLogicalOp = defaultValue.Win11ExcludedLogicalOp
				_defaultWin11WarningLogicalOp = defaultValue.Win11WarningLogicalOp

				' Win2022 copies its flag, its three strings and both LogicalOp strings, the last
				' group GetOsSection reads.
				_isDefaultWin2022 = defaultValue.Win2022
				_defaultWin2022Exclude = defaultValue.Win2022Excluded
				_defaultWin2022Allowed = defaultValue.Win2022Allowed
				_defaultWin2022Warning = defaultValue.Win2022Warning
				_defaultWin2022Exclude = defaultValue.Win2022Excluded
				_defaultWin2022Warning = defaultValue.Win2022Warning
				_defaultWin2022ExcludeLogicalOp = defaultValue.Win2022ExcludedLogicalOp
				_defaultWin2022WarningLogicalOp = defaultValue.Win2022WarningLogicalOp

			Catch ex As Exception
				' This handler only logs and does not rethrow. If a copy fails part-way, the later
				' fallbacks keep their earlier values and GetOsSection goes on reading the file
				' with them.
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub
		''' <summary>
		''' Function is used to set the settings for G_OS when the G_OSTerm section is not existing in parameter file.
		''' </summary>
		Private Sub SetOsDefault()
			' GetOsSection calls this only when no template is passed, and only after it has read
			' DefaultValue from the file, so each edition flag fallback takes the file's Default
			' value. Only the flag fallbacks change; the string and LogicalOp fallbacks keep their
			' current values.
			_isDefaultWin2008 = DefaultValue
			_isDefaultWin2008X64 = DefaultValue
			_isDefaultWin7 = DefaultValue
			_isDefaultWin7X64 = DefaultValue
			_isDefaultWin2008R2X64 = DefaultValue
			_isDefaultWin7Embedded = DefaultValue
			_isDefaultWin7EmbeddedX64 = DefaultValue
			_isDefaultWin8 = DefaultValue
			_isDefaultWin8X64 = DefaultValue
			_isDefaultWin2012X64 = DefaultValue
			_isDefaultWin81 = DefaultValue
			_isDefaultWin81X64 = DefaultValue
			_isDefaultWin2012R2X64 = DefaultValue
			_isDefaultWin10 = DefaultValue
			_isDefaultWin10X64 = DefaultValue
			_isDefaultWin2016 = DefaultValue
			_isDefaultWin2019 = DefaultValue
			_isDefaultWin11 = DefaultValue
			' An edition left out of this list would keep its previous flag fallback in the
			' no-template case: False from the initializer, or a value copied by an earlier call
			' with a template.
			_isDefaultWin2022 = DefaultValue
		End Sub
	End Class
End Namespace
