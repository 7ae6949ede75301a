Imports System.Runtime.InteropServices
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace ParameterFiles
''' <summary>
''' Class for OS Section in Term.dat
''' </summary>
Friend NotInheritable Class OsTermItem
#Region "private memeber, Default values, Public props"
    ''' <summary>
    ''' Fixed at construction. Only the constructor that takes a parameter sets it, and the
    ''' parameterless one leaves it False. It is the fallback for the "WarningGeneral" key, and
    ''' SetDefaultValues does not change it.
    ''' </summary>
    Private ReadOnly _isDefaultOsWarningGeneral As Boolean = False

    ''' <summary>
    ''' Fallback for the "Default" key. It changes only when an inherited object is passed to
    ''' GetOsSection.
    ''' </summary>
    Private _isDefaultOsDefault As Boolean = False

    ''' <summary>
    ''' These defaults are deliberately not ReadOnly. SetDefaultValues and SetOsDefault overwrite
    ''' them before the keys are read, and they remain changed for later reads on the same instance.
    ''' </summary>
    Private _isDefaultWinXp As Boolean = False
    ''' <summary>
    ''' Text defaults for the XP group. GetOsSection passes them to GetString only after WinXp has
    ''' come out True, so a non-empty value here has no effect while that flag is False. They stay
    ''' String.Empty until SetDefaultValues copies them from an inherited object, and SetOsDefault
    ''' never touches them.
    ''' </summary>
    Private _defaultWinXpExclude As String = String.Empty
    Private _defaultWinXpAllowed As String = String.Empty
    Private _defaultWinXpWarning As String = String.Empty

    ''' <summary>
    ''' Each version owns four fields in this same shape: one flag default and three text defaults.
    ''' The flag default is rewritten on every GetOsSection call, by SetOsDefault when no inherited
    ''' object is given or by SetDefaultValues when one is. The text defaults change only through
    ''' SetDefaultValues.
    ''' </summary>
    Private _isDefaultWinXpx64 As Boolean = False
    Private _defaultWinXpx64Exclude As String = String.Empty
    Private _defaultWinXpx64Allowed As String = String.Empty
    Private _defaultWinXpx64Warning As String = String.Empty

    ''' <summary>
    ''' Defaults for the "WinXPEmbedded" keys. GetOsSection reads this group directly after XP,
    ''' although it is declared after the x64 group here. Declaration order plays no part in the
    ''' result, because each key is read on its own.
    ''' </summary>
    Private _isDefaultWinXpEmbedded As Boolean = False
    Private _defaultWinXpEmbeddedExclude As String = String.Empty
    Private _defaultWinXpEmbeddedAllowed As String = String.Empty
    Private _defaultWinXpEmbeddedWarning As String = String.Empty

    ''' <summary>
    ''' The Win2003 defaults serve two key families. _isDefaultWin2003 applies only to the "Win2003"
    ''' key, because "WinNETServer" has a fixed False fallback. The Exclude and Warning text
    ''' defaults also back "WinNETServerExclude" and "WinNETServerWarning".
    ''' </summary>
    Private _isDefaultWin2003 As Boolean = False
    Private _defaultWin2003Exclude As String = String.Empty
    ''' <summary>
    ''' Consulted only on the "Win2003" path. No "WinNETServerAllowed" key is looked up, so this
    ''' field never fills in for the legacy key family.
    ''' </summary>
    Private _defaultWin2003Allowed As String = String.Empty
    Private _defaultWin2003Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win2003x64" keys. The key stem uses a lower-case "x", while the field and
    ''' property names use "X64".
    ''' </summary>
    Private _isDefaultWin2003X64 As Boolean = False
    Private _defaultWin2003X64Exclude As String = String.Empty
    Private _defaultWin2003X64Allowed As String = String.Empty
    Private _defaultWin2003X64Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win2003R2" keys. This is a separate version with its own flag, so "Win2003=1"
    ''' does not switch it on.
    ''' </summary>
    Private _isDefaultWin2003R2 As Boolean = False
    Private _defaultWin2003R2Exclude As String = String.Empty
    Private _defaultWin2003R2Allowed As String = String.Empty
    Private _defaultWin2003R2Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win2003R2x64" keys. It has its own flag default, independent of both the 32-bit
    ''' R2 group and the plain Win2003X64 group.
    ''' </summary>
    Private _isDefaultWin2003R2X64 As Boolean = False
    Private _defaultWin2003R2X64Exclude As String = String.Empty
    Private _defaultWin2003R2X64Allowed As String = String.Empty
    Private _defaultWin2003R2X64Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "WinVista" keys. Its 64-bit sibling below is a separate group, so one may be on
    ''' while the other is off.
    ''' </summary>
    Private _isDefaultWinVista As Boolean = False
    Private _defaultWinVistaExclude As String = String.Empty
    Private _defaultWinVistaAllowed As String = String.Empty
    Private _defaultWinVistaWarning As String = String.Empty

    ''' <summary>
    ''' The Vista 64-bit group uses the key stem "WinVista64", with no "x". Its text keys are
    ''' therefore "WinVista64Exclude", "WinVista64Allowed" and "WinVista64Warning".
    ''' </summary>
    Private _isDefaultWinVista64 As Boolean = False
    Private _defaultWinVista64Exclude As String = String.Empty
    Private _defaultWinVista64Allowed As String = String.Empty
    Private _defaultWinVista64Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win2008" keys. The 2008 R2 groups further down are separate versions with their
    ''' own flags and texts.
    ''' </summary>
    Private _isDefaultWin2008 As Boolean = False
    Private _defaultWin2008Exclude As String = String.Empty
    Private _defaultWin2008Allowed As String = String.Empty
    Private _defaultWin2008Warning As String = String.Empty

    ''' <summary>
    ''' These fields back the "Win2008x64" keys, even though the field names drop the "x".
    ''' </summary>
    Private _isDefaultWin200864 As Boolean = False
    Private _defaultWin200864Exclude As String = String.Empty
    Private _defaultWin200864Allowed As String = String.Empty
    Private _defaultWin200864Warning As String = String.Empty

    ''' <summary>
    ''' Backs the plain "Win7" keys. Win7 has four groups in all (plain, x64, Embedded and
    ''' EmbeddedX64), and each is switched on by its own flag.
    ''' </summary>
    Private _isDefaultWin7 As Boolean = False
    Private _defaultWin7Exclude As String = String.Empty
    Private _defaultWin7Allowed As String = String.Empty
    Private _defaultWin7Warning As String = String.Empty

    Private _isDefaultWin7X64 As Boolean = False
    Private _defaultWin7X64Exclude As String = String.Empty
    Private _defaultWin7X64Allowed As String = String.Empty
    Private _defaultWin7X64Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win7Embedded" keys. Like every other flag default, it follows OsDefault when no
    ''' inherited object is given.
    ''' </summary>
    Private _isDefaultWin7Embedded As Boolean = False
    Private _defaultWin7EmbeddedExclude As String = String.Empty
    Private _defaultWin7EmbeddedAllowed As String = String.Empty
    Private _defaultWin7EmbeddedWarning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win7EmbeddedX64" keys. This is the only stem in the section spelled with an
    ''' upper-case "X64".
    ''' </summary>
    Private _isDefaultWin7EmbeddedX64 As Boolean = False
    Private _defaultWin7EmbeddedX64Exclude As String = String.Empty
    Private _defaultWin7EmbeddedX64Allowed As String = String.Empty
    Private _defaultWin7EmbeddedX64Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win2008R2" keys, separately from the 64-bit R2 group that follows.
    ''' </summary>
    Private _isDefaultWin2008R2 As Boolean = False
    Private _defaultWin2008R2Exclude As String = String.Empty
    Private _defaultWin2008R2Allowed As String = String.Empty
    Private _defaultWin2008R2Warning As String = String.Empty

    Private _isDefaultWin2008R2X64 As Boolean = False
    Private _defaultWin2008R2X64Exclude As String = String.Empty
    Private _defaultWin2008R2X64Allowed As String = String.Empty
    Private _defaultWin2008R2X64Warning As String = String.Empty

    ''' <summary>
    ''' Backs the "Win8" keys. The 8.1 groups below use the separate stems "Win81" and "Win81x64".
    ''' </summary>
    Private _isDefaultWin8 As Boolean = False
    Private _defaultWin8Exclude As String = String.Empty
    Private _defaultWin8Allowed As String = String.Empty
    Private _defaultWin8Warning As String = String.Empty

    Private _isDefaultWin8X64 As Boolean = False
    Private _defaultWin8X64Exclude As String = String.Empty
    Private _defaultWin8X64Allowed As String = String.Empty
    Private _defaultWin8X64Warning As String = String.Empty

    ''' <summary>
    ''' 2012 and 2012 R2 have only 64-bit groups in this class. Their key stems are "Win2012x64" and
    ''' "Win2012R2x64", and no 32-bit 2012 key is read.
    ''' </summary>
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

    ''' <summary>
    ''' Backs the "Win10" keys. The "Win10x64" group below has a separate flag, so enabling one does
    ''' not enable the other.
    ''' </summary>
    Private _isDefaultWin10 As Boolean = False
    Private _defaultWin10Exclude As String = String.Empty
    Private _defaultWin10Allowed As String = String.Empty
    Private _defaultWin10Warning As String = String.Empty

    Private _isDefaultWin10X64 As Boolean = False
    Private _defaultWin10X64Exclude As String = String.Empty
    Private _defaultWin10X64Allowed As String = String.Empty
    Private _defaultWin10X64Warning As String = String.Empty

    ''' <summary>
    ''' Win2016 has no 64-bit counterpart here. Its keys are "Win2016", "Win2016Exclude",
    ''' "Win2016Allowed" and "Win2016Warning".
    ''' </summary>
    Private _isDefaultWin2016 As Boolean = False
    Private _defaultWin2016Exclude As String = String.Empty
    Private _defaultWin2016Allowed As String = String.Empty
    Private _defaultWin2016Warning As String = String.Empty

    ''' <summary>
    ''' Nothing in this class sets this to True. The constructors clear it and GetObjectCopy carries
    ''' it over.
    ''' </summary>
    Property Initialize As Boolean
    ''' <summary>
    ''' Read from the "WarningGeneral" key of the OS section.
    ''' </summary>
    Property OsWarningGeneral As Boolean
    ''' <summary>
    ''' Read from the "Default" key. Without an inherited object, it also becomes the fallback for
    ''' every version flag.
    ''' </summary>
    Property OsDefault As Boolean

    ''' <summary>
    ''' Filled from either the "WinNETServer" key or the "Win2003" key.
    ''' </summary>
    Property Win2003 As Boolean
    ''' <summary>
    ''' Each ...Allowed, ...Exclude and ...Warning property holds the raw text GetString returned
    ''' for its key or its default. This class neither splits nor checks that text.
    ''' </summary>
    Property Win2003Allowed As String
    Property Win2003Exclude As String
    Property Win2003Warning As String

    ''' <summary>
    ''' Filled from the "Win2003x64" keys. The texts are refreshed only when this flag is True after
    ''' the read.
    ''' </summary>
    Property Win2003X64 As Boolean
    Property Win2003X64Allowed As String
    Property Win2003X64Exclude As String
    Property Win2003X64Warning As String

    ''' <summary>
    ''' Filled from the "Win2003R2" keys. The flag does not depend on Win2003 in any way.
    ''' </summary>
    Property Win2003R2 As Boolean
    Property Win2003R2Allowed As String
    Property Win2003R2Exclude As String
    Property Win2003R2Warning As String

    Property Win2003R2X64 As Boolean
    Property Win2003R2X64Allowed As String
    Property Win2003R2X64Exclude As String
    Property Win2003R2X64Warning As String

    ''' <summary>
    ''' Declared before WinVista, but GetOsSection reads WinVista first. Each flag comes from its
    ''' own key, so that order does not change either value.
    ''' </summary>
    Property WinVista64 As Boolean
    Property WinVista64Allowed As String
    Property WinVista64Exclude As String
    Property WinVista64Warning As String

    Property WinVista As Boolean
    Property WinVistaAllowed As String
    Property WinVistaExclude As String
    Property WinVistaWarning As String

    ''' <summary>
    ''' A version's text properties are meaningful only while its flag is True. When the flag is
    ''' False, the texts may still hold values from an earlier read on this instance, or values set
    ''' directly by a caller.
    ''' </summary>
    Property WinXp As Boolean
    Property WinXpAllowed As String
    Property WinXpExclude As String
    Property WinXpWarning As String

    Property WinXpEmbedded As Boolean
    Property WinXpEmbeddedAllowed As String
    Property WinXpEmbeddedExclude As String
    Property WinXpEmbeddedWarning As String

    ''' <summary>
    ''' Filled from the "WinXPx64" keys. The property spells the stem "Xpx64", matching the key
    ''' apart from letter case.
    ''' </summary>
    Property WinXpx64 As Boolean
    Property WinXpx64Allowed As String
    Property WinXpx64Exclude As String
    Property WinXpx64Warning As String

    ''' <summary>
    ''' Read from the "Win2008x64" key.
    ''' </summary>
    Property Win200864 As Boolean
    Property Win200864Allowed As String
    Property Win200864Exclude As String
    Property Win200864Warning As String

    ''' <summary>
    ''' Filled from the "Win2008" keys. Win200864 above holds the 64-bit counterpart under a
    ''' different naming pattern.
    ''' </summary>
    Property Win2008 As Boolean
    Property Win2008Allowed As String
    Property Win2008Exclude As String
    Property Win2008Warning As String

    Property Win7X64 As Boolean
    Property Win7X64Allowed As String
    Property Win7X64Exclude As String
    Property Win7X64Warning As String

    Property Win7 As Boolean
    Property Win7Allowed As String
    Property Win7Exclude As String
    Property Win7Warning As String

    Property Win7Embedded As Boolean
    Property Win7EmbeddedAllowed As String
    Property Win7EmbeddedExclude As String
    Property Win7EmbeddedWarning As String

    Property Win7EmbeddedX64 As Boolean
    Property Win7EmbeddedX64Allowed As String
    Property Win7EmbeddedX64Exclude As String
    Property Win7EmbeddedX64Warning As String

    ''' <summary>
    ''' Filled from the "Win2008R2x64" keys.
    ''' </summary>
    Property Win2008R2X64 As Boolean
    Property Win2008R2X64Allowed As String
    Property Win2008R2X64Exclude As String
    Property Win2008R2X64Warning As String

    Property Win2008R2 As Boolean
    Property Win2008R2Allowed As String
    Property Win2008R2Exclude As String
    Property Win2008R2Warning As String

    Property Win8X64 As Boolean
    Property Win8X64Allowed As String
    Property Win8X64Exclude As String
    Property Win8X64Warning As String

    Property Win81X64 As Boolean
    Property Win81X64Allowed As String
    Property Win81X64Exclude As String
    Property Win81X64Warning As String

    Property Win8 As Boolean
    Property Win8Allowed As String
    Property Win8Exclude As String
    Property Win8Warning As String

    Property Win81 As Boolean
    Property Win81Allowed As String
    Property Win81Exclude As String
    Property Win81Warning As String

    ''' <summary>
    ''' Filled from the "Win2012x64" keys. There is no 32-bit Win2012 property.
    ''' </summary>
    Property Win2012X64 As Boolean
    Property Win2012X64Allowed As String
    Property Win2012X64Exclude As String
    Property Win2012X64Warning As String

    ''' <summary>
    ''' Filled from the "Win2012R2x64" keys.
    ''' </summary>
    Property Win2012R2X64 As Boolean
    Property Win2012R2X64Allowed As String
    Property Win2012R2X64Exclude As String
    Property Win2012R2X64Warning As String

    Property Win10 As Boolean
    Property Win10Allowed As String
    Property Win10Exclude As String
    Property Win10Warning As String

    Property Win10X64 As Boolean
    Property Win10X64Allowed As String
    Property Win10X64Exclude As String
    Property Win10X64Warning As String

    ''' <summary>
    ''' Filled from the "Win2016" keys, which are the last group GetOsSection reads.
    ''' </summary>
    Property Win2016 As Boolean
    Property Win2016Allowed As String
    Property Win2016Exclude As String
    Property Win2016Warning As String
#End Region

#Region "Create Default Object"
    ''' <summary>
    ''' Constructor for Default Object
    ''' </summary>
    ''' <param name="isDefaultOsWarningGeneral">Is Default of OsWarningGeneral in Term.dat</param>
    ''' <remarks>Default values set in Term.ini file. Default values is saved in member
    ''' If in TermItem Ini is no value, then set Default values of Ini file
    ''' </remarks>
    Public Sub New(ByVal isDefaultOsWarningGeneral As Boolean)
        ' Every text property starts as String.Empty, so disabled versions hold an empty string
        ' rather than Nothing.
        Initialize = False
        ' OsWarningGeneral and OsDefault start False and stay that way until GetOsSection
        ' overwrites them from the "WarningGeneral" and "Default" keys.
        OsWarningGeneral = False
        OsDefault = False

        ' Only the public properties are set here. The private default fields already hold False
        ' and String.Empty from their declarations. A fresh instance falls back to those on its
        ' first read, unless an inherited object or "Default=1" changes them first.
        Win2003 = False
        Win2003Allowed = String.Empty
        Win2003Exclude = String.Empty
        Win2003Warning = String.Empty

        Win2003X64 = False
        Win2003X64Allowed = String.Empty
        Win2003X64Exclude = String.Empty
        Win2003X64Warning = String.Empty

        Win2003R2 = False
        Win2003R2Allowed = String.Empty
        Win2003R2Exclude = String.Empty
        Win2003R2Warning = String.Empty

        Win2003R2X64 = False
        Win2003R2X64Allowed = String.Empty
        Win2003R2X64Exclude = String.Empty
        Win2003R2X64Warning = String.Empty

        WinVista64 = False
        WinVista64Allowed = String.Empty
        WinVista64Exclude = String.Empty
        WinVista64Warning = String.Empty

        WinVista = False
        WinVistaAllowed = String.Empty
        WinVistaExclude = String.Empty
        WinVistaWarning = String.Empty

        WinXp = False
        WinXpAllowed = String.Empty
        WinXpExclude = String.Empty
        WinXpWarning = String.Empty

        WinXpEmbedded = False
        WinXpEmbeddedAllowed = String.Empty
        WinXpEmbeddedExclude = String.Empty
        WinXpEmbeddedWarning = String.Empty

        WinXpx64 = False
        WinXpx64Allowed = String.Empty
        WinXpx64Exclude = String.Empty
        WinXpx64Warning = String.Empty

        Win200864 = False
        Win200864Allowed = String.Empty
        Win200864Exclude = String.Empty
        Win200864Warning = String.Empty

        Win2008 = False
        Win2008Allowed = String.Empty
        Win2008Exclude = String.Empty
        Win2008Warning = String.Empty

        Win7X64 = False
        Win7X64Allowed = String.Empty
        Win7X64Exclude = String.Empty
        Win7X64Warning = String.Empty

        Win7 = False
        Win7Allowed = String.Empty
        Win7Exclude = String.Empty
        Win7Warning = String.Empty

        Win7Embedded = False
        Win7EmbeddedAllowed = String.Empty
        Win7EmbeddedExclude = String.Empty
        Win7EmbeddedWarning = String.Empty

        Win7EmbeddedX64 = False
        Win7EmbeddedX64Allowed = String.Empty
        Win7EmbeddedX64Exclude = String.Empty
        Win7EmbeddedX64Warning = String.Empty

        Win2008R2X64 = False
        Win2008R2X64Allowed = String.Empty
        Win2008R2X64Exclude = String.Empty
        Win2008R2X64Warning = String.Empty

        Win2008R2 = False
        Win2008R2Allowed = String.Empty
        Win2008R2Exclude = String.Empty
        Win2008R2Warning = String.Empty

        Win8X64 = False
        Win8X64Allowed = String.Empty
        Win8X64Exclude = String.Empty
        Win8X64Warning = String.Empty

        Win81X64 = False
        Win81X64Allowed = String.Empty
        Win81X64Exclude = String.Empty
        Win81X64Warning = String.Empty

        Win8 = False
        Win8Allowed = String.Empty
        Win8Exclude = String.Empty
        Win8Warning = String.Empty

        Win81 = False
        Win81Allowed = String.Empty
        Win81Exclude = String.Empty
        Win81Warning = String.Empty

        Win2012X64 = False
        Win2012X64Allowed = String.Empty
        Win2012X64Exclude = String.Empty
        Win2012X64Warning = String.Empty

        Win2012R2X64 = False
        Win2012R2X64Allowed = String.Empty
        Win2012R2X64Exclude = String.Empty
        Win2012R2X64Warning = String.Empty

        Win10 = False
        Win10Allowed = String.Empty
        Win10Exclude = String.Empty
        Win10Warning = String.Empty

        Win10X64 = False
        Win10X64Allowed = String.Empty
        Win10X64Exclude = String.Empty
        Win10X64Warning = String.Empty

        ' Keep this list in step with the property declarations, GetObjectCopy, SetDefaultValues
        ' and SetOsDefault. Otherwise a version may be read but not copied or inherited, or the
        ' reverse.
        Win2016 = False
        Win2016Allowed = String.Empty
        Win2016Exclude = String.Empty
        Win2016Warning = String.Empty

        ' This is the only difference from the parameterless constructor. It must be set here
        ' because the field is ReadOnly.
        _isDefaultOsWarningGeneral = isDefaultOsWarningGeneral
    End Sub

    ''' <summary>
    ''' Constructor for Default Object
    ''' </summary>
    Public Sub New()
        ' Objects built this way fall back to False for "WarningGeneral". GetObjectCopy uses this
        ' constructor.
        Initialize = False
        ' Apart from leaving _isDefaultOsWarningGeneral at False, this body sets the same property
        ' values as the other constructor.
        OsWarningGeneral = False
        OsDefault = False

        Win2003 = False
        Win2003Allowed = String.Empty
        Win2003Exclude = String.Empty
        Win2003Warning = String.Empty

        Win2003X64 = False
        Win2003X64Allowed = String.Empty
        Win2003X64Exclude = String.Empty
        Win2003X64Warning = String.Empty

        Win2003R2 = False
        Win2003R2Allowed = String.Empty
        Win2003R2Exclude = String.Empty
        Win2003R2Warning = String.Empty

        Win2003R2X64 = False
        Win2003R2X64Allowed = String.Empty
        Win2003R2X64Exclude = String.Empty
        Win2003R2X64Warning = String.Empty

        WinVista64 = False
        WinVista64Allowed = String.Empty
        WinVista64Exclude = String.Empty
        WinVista64Warning = String.Empty

        WinVista = False
        WinVistaAllowed = String.Empty
        WinVistaExclude = String.Empty
        WinVistaWarning = String.Empty

        WinXp = False
        WinXpAllowed = String.Empty
        WinXpExclude = String.Empty
        WinXpWarning = String.Empty

        WinXpEmbedded = False
        WinXpEmbeddedAllowed = String.Empty
        WinXpEmbeddedExclude = String.Empty
        WinXpEmbeddedWarning = String.Empty

        WinXpx64 = False
        WinXpx64Allowed = String.Empty
        WinXpx64Exclude = String.Empty
        WinXpx64Warning = String.Empty

        Win200864 = False
        Win200864Allowed = String.Empty
        Win200864Exclude = String.Empty
        Win200864Warning = String.Empty

        Win2008 = False
        Win2008Allowed = String.Empty
        Win2008Exclude = String.Empty
        Win2008Warning = String.Empty

        Win7X64 = False
        Win7X64Allowed = String.Empty
        Win7X64Exclude = String.Empty
        Win7X64Warning = String.Empty

        Win7 = False
        Win7Allowed = String.Empty
        Win7Exclude = String.Empty
        Win7Warning = String.Empty

        Win7Embedded = False
        Win7EmbeddedAllowed = String.Empty
        Win7EmbeddedExclude = String.Empty
        Win7EmbeddedWarning = String.Empty

        Win7EmbeddedX64 = False
        Win7EmbeddedX64Allowed = String.Empty
        Win7EmbeddedX64Exclude = String.Empty
        Win7EmbeddedX64Warning = String.Empty

        Win2008R2X64 = False
        Win2008R2X64Allowed = String.Empty
        Win2008R2X64Exclude = String.Empty
        Win2008R2X64Warning = String.Empty

        Win2008R2 = False
        Win2008R2Allowed = String.Empty
        Win2008R2Exclude = String.Empty
        Win2008R2Warning = String.Empty

        Win8X64 = False
        Win8X64Allowed = String.Empty
        Win8X64Exclude = String.Empty
        Win8X64Warning = String.Empty

        Win81X64 = False
        Win81X64Allowed = String.Empty
        Win81X64Exclude = String.Empty
        Win81X64Warning = String.Empty

        Win8 = False
        Win8Allowed = String.Empty
        Win8Exclude = String.Empty
        Win8Warning = String.Empty

        Win81 = False
        Win81Allowed = String.Empty
        Win81Exclude = String.Empty
        Win81Warning = String.Empty

        Win2012X64 = False
        Win2012X64Allowed = String.Empty
        Win2012X64Exclude = String.Empty
        Win2012X64Warning = String.Empty

        Win2012R2X64 = False
        Win2012R2X64Allowed = String.Empty
        Win2012R2X64Exclude = String.Empty
        Win2012R2X64Warning = String.Empty

        Win10 = False
        Win10Allowed = String.Empty
        Win10Exclude = String.Empty
        Win10Warning = String.Empty

        Win10X64 = False
        Win10X64Allowed = String.Empty
        Win10X64Exclude = String.Empty
        Win10X64Warning = String.Empty

        ' Both constructor bodies set every version group. A new group must be added to both, so
        ' that its text properties start as String.Empty whichever constructor is used.
        Win2016 = False
        Win2016Allowed = String.Empty
        Win2016Exclude = String.Empty
        Win2016Warning = String.Empty
    End Sub
#End Region

#Region "Internal functions"

    ''' <summary>
    ''' Gets Os Section data
    ''' </summary>
    ''' <param name="iniFile">Term.ini File as Section <c>IniFile</c></param>
    ''' <param name="defaultValue">Default value <c>OsTermItem</c> of Term.ini or nothing
    ''' <newpara>Attention: If not nothing Default values in ini files will replaced by these</newpara></param>
    ''' <remarks>This functions reads all values of the Term.ini file, with its given ini section</remarks>
    Public Sub GetOsSection(ByRef iniFile As IniFile, Optional ByRef defaultValue As OsTermItem = Nothing)
        ' Any exception ends the read at that point. Properties already read keep their new
        ' values, and the remaining ones keep their previous values, so the object can be partly
        ' updated.
        Try
            'Open section on ini File
            iniFile.SectionName = "OS"

            'Check is Default ini Values to replace
            If Not defaultValue Is Nothing Then
                'Set Overwrite Default values if are in Ini Files
                SetDefaultValues(defaultValue)
            End If

            'Read out ini
            OsWarningGeneral = iniFile.GetBoolean("WarningGeneral", _isDefaultOsWarningGeneral)
            ' The fallback is False unless an inherited object supplied its OsDefault.
            OsDefault = iniFile.GetBoolean("Default", _isDefaultOsDefault)

            ' Without an inherited object, the "Default" flag just read becomes the fallback for
            ' every version flag. Example: "Default=1" and no "WinXP" key gives WinXp = True, but
            ' an explicit "WinXP=0" still gives False. OsDefault must be read before this call,
            ' and this call must come before the per-version reads.
            If defaultValue Is Nothing Then
                'in "OsDefault" is set all "DefaultOS for languages" and can automatically used (if no value defined)
                SetOsDefault()
            End If

            ' Each version follows the same pattern: the flag falls back to the inherited default,
            ' and the Exclude, Allowed and Warning texts are read only when the flag is True. When
            ' the flag is False, the text properties are not touched and keep their earlier
            ' values. That means String.Empty after construction, or the texts from an earlier
            ' call on this instance.
            WinXp = iniFile.GetBoolean("WinXP", _isDefaultWinXp)
            ' Trace: no inherited object, "Default=1" and no "WinXP" key. SetOsDefault has made
            ' _isDefaultWinXp True, so WinXp is True here and the three text keys are read next.
            If WinXp = True Then
                ' A missing "WinXPExclude" yields _defaultWinXpExclude. That is String.Empty
                ' unless an earlier call with an inherited object filled it. The same holds for
                ' the Allowed and Warning keys that follow.
                WinXpExclude = iniFile.GetString("WinXPExclude", _defaultWinXpExclude, False)
                WinXpAllowed = iniFile.GetString("WinXPAllowed", _defaultWinXpAllowed, False)
                WinXpWarning = iniFile.GetString("WinXPWarning", _defaultWinXpWarning, False)
            End If

            ' The Embedded flag does not depend on "WinXP". For example, "WinXP=0" with
            ' "WinXPEmbedded=1" still switches the Embedded group on and reads its texts.
            WinXpEmbedded = iniFile.GetBoolean("WinXPEmbedded", _isDefaultWinXpEmbedded)
            If WinXpEmbedded = True Then
                WinXpEmbeddedExclude = iniFile.GetString("WinXPEmbeddedExclude", _defaultWinXpEmbeddedExclude, False)
                WinXpEmbeddedAllowed = iniFile.GetString("WinXPEmbeddedAllowed", _defaultWinXpEmbeddedAllowed, False)
                WinXpEmbeddedWarning = iniFile.GetString("WinXPEmbeddedWarning", _defaultWinXpEmbeddedWarning, False)
            End If

            ' Read from the "WinXPx64" key. With an inherited object, a missing key takes the
            ' inherited WinXpx64 flag.
            WinXpx64 = iniFile.GetBoolean("WinXPx64", _isDefaultWinXpx64)
            If WinXpx64 = True Then
                WinXpx64Exclude = iniFile.GetString("WinXPx64Exclude", _defaultWinXpx64Exclude, False)
                WinXpx64Allowed = iniFile.GetString("WinXPx64Allowed", _defaultWinXpx64Allowed, False)
                WinXpx64Warning = iniFile.GetString("WinXPx64Warning", _defaultWinXpx64Warning, False)
            End If

            ' The legacy key "WinNETServer" is checked first and always falls back to False, never
            ' to the inherited default. When it is set, only its Exclude and Warning keys are
            ' read, and Win2003Allowed keeps whatever value it already had.
            Win2003 = iniFile.GetBoolean("WinNETServer", False)
            ' On this legacy path the texts still fall back to the Win2003 text defaults. So an
            ' inherited Win2003Exclude fills in for a missing "WinNETServerExclude".
            If Win2003 = True Then
                Win2003Exclude = iniFile.GetString("WinNETServerExclude", _defaultWin2003Exclude, False)
                Win2003Warning = iniFile.GetString("WinNETServerWarning", _defaultWin2003Warning, False)
            End If
            ' The "Win2003" key and its inherited default are consulted only when "WinNETServer"
            ' is absent or false. So "WinNETServer=1" wins over "Win2003=0", while
            ' "WinNETServer=0" with "Win2003=1" still turns the version on.
            If Win2003 = False Then
                ' Trace: with no "WinNETServer" key, Win2003 is False and this read runs. If
                ' "Win2003" is also missing, the result is _isDefaultWin2003, which is either
                ' OsDefault copied by SetOsDefault or the inherited Win2003 flag.
                Win2003 = iniFile.GetBoolean("Win2003", _isDefaultWin2003)
                If Win2003 = True Then
                    ' On this path all three texts are read, Allowed included. So Win2003Allowed
                    ' is refreshed only when the version is switched on through the "Win2003" key.
                    Win2003Exclude = iniFile.GetString("Win2003Exclude", _defaultWin2003Exclude, False)
                    Win2003Allowed = iniFile.GetString("Win2003Allowed", _defaultWin2003Allowed, False)
                    Win2003Warning = iniFile.GetString("Win2003Warning", _defaultWin2003Warning, False)
                End If
            End If

            ' The 64-bit 2003 flag is read only from "Win2003x64". There is no legacy
            ' "WinNETServer" variant for it.
            Win2003X64 = iniFile.GetBoolean("Win2003x64", _isDefaultWin2003X64)
            If Win2003X64 = True Then
                Win2003X64Exclude = iniFile.GetString("Win2003x64Exclude", _defaultWin2003X64Exclude, False)
                Win2003X64Allowed = iniFile.GetString("Win2003x64Allowed", _defaultWin2003X64Allowed, False)
                Win2003X64Warning = iniFile.GetString("Win2003x64Warning", _defaultWin2003X64Warning, False)
            End If

            ' The R2 flag is read only from "Win2003R2". The WinNETServer/Win2003 pair above does
            ' not affect it.
            Win2003R2 = iniFile.GetBoolean("Win2003R2", _isDefaultWin2003R2)
            If Win2003R2 = True Then
                Win2003R2Exclude = iniFile.GetString("Win2003R2Exclude", _defaultWin2003R2Exclude, False)
                Win2003R2Allowed = iniFile.GetString("Win2003R2Allowed", _defaultWin2003R2Allowed, False)
                Win2003R2Warning = iniFile.GetString("Win2003R2Warning", _defaultWin2003R2Warning, False)
            End If

            Win2003R2X64 = iniFile.GetBoolean("Win2003R2x64", _isDefaultWin2003R2X64)
            If Win2003R2X64 = True Then
                Win2003R2X64Exclude = iniFile.GetString("Win2003R2x64Exclude", _defaultWin2003R2X64Exclude, False)
                Win2003R2X64Allowed = iniFile.GetString("Win2003R2x64Allowed", _defaultWin2003R2X64Allowed, False)
                Win2003R2X64Warning = iniFile.GetString("Win2003R2x64Warning", _defaultWin2003R2X64Warning, False)
            End If

            ' Read before WinVista64. A "WinVista=1" setting says nothing about the 64-bit group.
            WinVista = iniFile.GetBoolean("WinVista", _isDefaultWinVista)
            If WinVista = True Then
                WinVistaExclude = iniFile.GetString("WinVistaExclude", _defaultWinVistaExclude, False)
                WinVistaAllowed = iniFile.GetString("WinVistaAllowed", _defaultWinVistaAllowed, False)
                WinVistaWarning = iniFile.GetString("WinVistaWarning", _defaultWinVistaWarning, False)
            End If

            ' The text keys here use the stem "WinVista64", the same as the flag key.
            WinVista64 = iniFile.GetBoolean("WinVista64", _isDefaultWinVista64)
            If WinVista64 = True Then
                WinVista64Exclude = iniFile.GetString("WinVista64Exclude", _defaultWinVista64Exclude, False)
                WinVista64Allowed = iniFile.GetString("WinVista64Allowed", _defaultWinVista64Allowed, False)
                WinVista64Warning = iniFile.GetString("WinVista64Warning", _defaultWinVista64Warning, False)
            End If

            ' The plain 2008 group. Its 64-bit sibling below reads the "Win2008x64" keys.
            Win2008 = iniFile.GetBoolean("Win2008", _isDefaultWin2008)
            If Win2008 = True Then
                Win2008Exclude = iniFile.GetString("Win2008Exclude", _defaultWin2008Exclude, False)
                Win2008Allowed = iniFile.GetString("Win2008Allowed", _defaultWin2008Allowed, False)
                Win2008Warning = iniFile.GetString("Win2008Warning", _defaultWin2008Warning, False)
            End If

            ' The ini key is "Win2008x64", while the property is Win200864.
            Win200864 = iniFile.GetBoolean("Win2008x64", _isDefaultWin200864)
            ' The text keys follow the ini stem "Win2008x64", not the property name.
            If Win200864 = True Then
                Win200864Exclude = iniFile.GetString("Win2008x64Exclude", _defaultWin200864Exclude, False)
                Win200864Allowed = iniFile.GetString("Win2008x64Allowed", _defaultWin200864Allowed, False)
                Win200864Warning = iniFile.GetString("Win2008x64Warning", _defaultWin200864Warning, False)
            End If

            ' The Win7 family has four separate flags (Win7, Win7x64, Win7Embedded,
            ' Win7EmbeddedX64), and switching one on does not switch on the others.
            Win7 = iniFile.GetBoolean("Win7", _isDefaultWin7)
            If Win7 = True Then
                Win7Exclude = iniFile.GetString("Win7Exclude", _defaultWin7Exclude, False)
                Win7Allowed = iniFile.GetString("Win7Allowed", _defaultWin7Allowed, False)
                Win7Warning = iniFile.GetString("Win7Warning", _defaultWin7Warning, False)
            End If

            ' Read from "Win7x64". With "Default=1" and no key, it turns on together with every
            ' other version.
            Win7X64 = iniFile.GetBoolean("Win7x64", _isDefaultWin7X64)
            If Win7X64 = True Then
                Win7X64Exclude = iniFile.GetString("Win7x64Exclude", _defaultWin7X64Exclude, False)
                Win7X64Allowed = iniFile.GetString("Win7x64Allowed", _defaultWin7X64Allowed, False)
                Win7X64Warning = iniFile.GetString("Win7x64Warning", _defaultWin7X64Warning, False)
            End If

            ' Read from "Win7Embedded". Its texts fall back to the Embedded defaults, not to the
            ' plain Win7 ones.
            Win7Embedded = iniFile.GetBoolean("Win7Embedded", _isDefaultWin7Embedded)
            If Win7Embedded = True Then
                Win7EmbeddedExclude = iniFile.GetString("Win7EmbeddedExclude", _defaultWin7EmbeddedExclude, False)
                Win7EmbeddedAllowed = iniFile.GetString("Win7EmbeddedAllowed", _defaultWin7EmbeddedAllowed, False)
                Win7EmbeddedWarning = iniFile.GetString("Win7EmbeddedWarning", _defaultWin7EmbeddedWarning, False)
            End If

            ' This key is spelled with upper-case "X64", unlike the other 64-bit keys in this
            ' section.
            Win7EmbeddedX64 = iniFile.GetBoolean("Win7EmbeddedX64", _isDefaultWin7EmbeddedX64)
            ' The text keys keep the same upper-case "X64" spelling as the flag key.
            If Win7EmbeddedX64 = True Then
                Win7EmbeddedX64Exclude = iniFile.GetString("Win7EmbeddedX64Exclude", _defaultWin7EmbeddedX64Exclude, False)
                Win7EmbeddedX64Allowed = iniFile.GetString("Win7EmbeddedX64Allowed", _defaultWin7EmbeddedX64Allowed, False)
                Win7EmbeddedX64Warning = iniFile.GetString("Win7EmbeddedX64Warning", _defaultWin7EmbeddedX64Warning, False)
            End If

            ' The R2 flags are independent of "Win2008". For example, "Win2008=0" with
            ' "Win2008R2=1" gives Win2008 False and Win2008R2 True.
            Win2008R2 = iniFile.GetBoolean("Win2008R2", _isDefaultWin2008R2)
            If Win2008R2 = True Then
                Win2008R2Exclude = iniFile.GetString("Win2008R2Exclude", _defaultWin2008R2Exclude, False)
                Win2008R2Allowed = iniFile.GetString("Win2008R2Allowed", _defaultWin2008R2Allowed, False)
                Win2008R2Warning = iniFile.GetString("Win2008R2Warning", _defaultWin2008R2Warning, False)
            End If

            ' Read from "Win2008R2x64", with its own flag default.
            Win2008R2X64 = iniFile.GetBoolean("Win2008R2x64", _isDefaultWin2008R2X64)
            If Win2008R2X64 = True Then
                Win2008R2X64Exclude = iniFile.GetString("Win2008R2x64Exclude", _defaultWin2008R2X64Exclude, False)
                Win2008R2X64Allowed = iniFile.GetString("Win2008R2x64Allowed", _defaultWin2008R2X64Allowed, False)
                Win2008R2X64Warning = iniFile.GetString("Win2008R2x64Warning", _defaultWin2008R2X64Warning, False)
            End If

            ' The Win8 group is read before the 8.1 groups. No value carries over from one to the
            ' other.
            Win8 = iniFile.GetBoolean("Win8", _isDefaultWin8)
            If Win8 = True Then
                Win8Exclude = iniFile.GetString("Win8Exclude", _defaultWin8Exclude, False)
                Win8Allowed = iniFile.GetString("Win8Allowed", _defaultWin8Allowed, False)
                Win8Warning = iniFile.GetString("Win8Warning", _defaultWin8Warning, False)
            End If

            Win8X64 = iniFile.GetBoolean("Win8x64", _isDefaultWin8X64)
            If Win8X64 = True Then
                Win8X64Exclude = iniFile.GetString("Win8x64Exclude", _defaultWin8X64Exclude, False)
                Win8X64Allowed = iniFile.GetString("Win8x64Allowed", _defaultWin8X64Allowed, False)
                Win8X64Warning = iniFile.GetString("Win8x64Warning", _defaultWin8X64Warning, False)
            End If

            ' Read from "Win81". Its fallback is _isDefaultWin81, which is set by the same rules
            ' as every other flag default.
            Win81 = iniFile.GetBoolean("Win81", _isDefaultWin81)
            If Win81 = True Then
                Win81Exclude = iniFile.GetString("Win81Exclude", _defaultWin81Exclude, False)
                Win81Allowed = iniFile.GetString("Win81Allowed", _defaultWin81Allowed, False)
                Win81Warning = iniFile.GetString("Win81Warning", _defaultWin81Warning, False)
            End If

            Win81X64 = iniFile.GetBoolean("Win81x64", _isDefaultWin81X64)
            If Win81X64 = True Then
                Win81X64Exclude = iniFile.GetString("Win81x64Exclude", _defaultWin81X64Exclude, False)
                Win81X64Allowed = iniFile.GetString("Win81x64Allowed", _defaultWin81X64Allowed, False)
                Win81X64Warning = iniFile.GetString("Win81x64Warning", _defaultWin81X64Warning, False)
            End If

            ' Only the 64-bit 2012 keys are read. A "Win2012" key without "x64" is never
            ' consulted.
            Win2012X64 = iniFile.GetBoolean("Win2012x64", _isDefaultWin2012X64)
            If Win2012X64 = True Then
                Win2012X64Exclude = iniFile.GetString("Win2012x64Exclude", _defaultWin2012X64Exclude, False)
                Win2012X64Allowed = iniFile.GetString("Win2012x64Allowed", _defaultWin2012X64Allowed, False)
                Win2012X64Warning = iniFile.GetString("Win2012x64Warning", _defaultWin2012X64Warning, False)
            End If

            ' Read from "Win2012R2x64". It does not depend on the Win2012X64 flag.
            Win2012R2X64 = iniFile.GetBoolean("Win2012R2x64", _isDefaultWin2012R2X64)
            If Win2012R2X64 = True Then
                Win2012R2X64Exclude = iniFile.GetString("Win2012R2x64Exclude", _defaultWin2012R2X64Exclude, False)
                Win2012R2X64Allowed = iniFile.GetString("Win2012R2x64Allowed", _defaultWin2012R2X64Allowed, False)
                Win2012R2X64Warning = iniFile.GetString("Win2012R2x64Warning", _defaultWin2012R2X64Warning, False)
            End If

            ' Read from "Win10". The 64-bit flag that follows is evaluated separately.
            Win10 = iniFile.GetBoolean("Win10", _isDefaultWin10)
            If Win10 = True Then
                Win10Exclude = iniFile.GetString("Win10Exclude", _defaultWin10Exclude, False)
                Win10Allowed = iniFile.GetString("Win10Allowed", _defaultWin10Allowed, False)
                Win10Warning = iniFile.GetString("Win10Warning", _defaultWin10Warning, False)
            End If

            Win10X64 = iniFile.GetBoolean("Win10x64", _isDefaultWin10X64)
            If Win10X64 = True Then
                Win10X64Exclude = iniFile.GetString("Win10x64Exclude", _defaultWin10X64Exclude, False)
                Win10X64Allowed = iniFile.GetString("Win10x64Allowed", _defaultWin10X64Allowed, False)
                Win10X64Warning = iniFile.GetString("Win10x64Warning", _defaultWin10X64Warning, False)
            End If

            ' This is the last group read. If an exception is thrown here, every earlier group
            ' already holds its new value.
            Win2016 = iniFile.GetBoolean("Win2016", _isDefaultWin2016)
            If Win2016 = True Then
                Win2016Exclude = iniFile.GetString("Win2016Exclude", _defaultWin2016Exclude, False)
                Win2016Allowed = iniFile.GetString("Win2016Allowed", _defaultWin2016Allowed, False)
                Win2016Warning = iniFile.GetString("Win2016Warning", _defaultWin2016Warning, False)
            End If

        Catch ex As Exception
            ' The log entry carries the class and method names and the exception message. The
            ' exception is passed on so the caller knows the section was read only in part.
            CommonFunction.PrintLogError("OSTermItem", "GetOSSection", ex.Message, Nothing)
            ' A Throw with no argument rethrows the same exception with its original stack trace,
            ' after the log entry above has been written.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Get the Object Copy of OsTermItem
    ''' </summary>
    ''' <returns><c>OsTermItem</c> or <c>NOTHING</c> if not possible</returns>
    ''' <remarks>If it´s not possible to copy. Print LogError</remarks>
    Public Function GetObjectCopy() As OsTermItem
        ' The parameterless constructor is used, so the copy's WarningGeneral fallback is False
        ' and none of the private default fields are carried over. Only the public properties are
        ' copied. A GetOsSection call on the copy falls back to False/empty unless an inherited
        ' object is passed.
        Dim ret = New OsTermItem

        ' The assignments copy string references. Because .NET strings are immutable, later
        ' changes to a text property on either object do not show up in the other.
        Try
            ' The values of OsWarningGeneral and OsDefault are copied. The fallbacks
            ' _isDefaultOsWarningGeneral and _isDefaultOsDefault are not, so the copy reads those
            ' keys with False as the fallback.
            ret.OsWarningGeneral = OsWarningGeneral
            ret.OsDefault = OsDefault

            ' The copy goes group by group in an order different from the declarations. Every
            ' version group must appear here once for the copy to be complete.
            ret.Win2003 = Win2003
            ret.Win2003Exclude = Win2003Exclude
            ret.Win2003Allowed = Win2003Allowed
            ret.Win2003Warning = Win2003Warning

            ret.Win2003X64 = Win2003X64
            ret.Win2003X64Exclude = Win2003X64Exclude
            ret.Win2003X64Allowed = Win2003X64Allowed
            ret.Win2003X64Warning = Win2003X64Warning

            ret.Win2003R2 = Win2003R2
            ret.Win2003R2Exclude = Win2003R2Exclude
            ret.Win2003R2Allowed = Win2003R2Allowed
            ret.Win2003R2Warning = Win2003R2Warning

            ret.Win2003R2X64 = Win2003R2X64
            ret.Win2003R2X64Exclude = Win2003R2X64Exclude
            ret.Win2003R2X64Allowed = Win2003R2X64Allowed
            ret.Win2003R2X64Warning = Win2003R2X64Warning

            ret.WinXp = WinXp
            ret.WinXpExclude = WinXpExclude
            ret.WinXpAllowed = WinXpAllowed
            ret.WinXpWarning = WinXpWarning

            ret.WinXpx64 = WinXpx64
            ret.WinXpx64Exclude = WinXpx64Exclude
            ret.WinXpx64Allowed = WinXpx64Allowed
            ret.WinXpx64Warning = WinXpx64Warning

            ' The 2008 groups are copied here, ahead of Vista, although GetOsSection reads Vista
            ' first. Order does not matter, because each assignment stands alone.
            ret.Win2008 = Win2008
            ret.Win2008Exclude = Win2008Exclude
            ret.Win2008Allowed = Win2008Allowed
            ret.Win2008Warning = Win2008Warning

            ret.Win200864 = Win200864
            ret.Win200864Exclude = Win200864Exclude
            ret.Win200864Allowed = Win200864Allowed
            ret.Win200864Warning = Win200864Warning

            ret.WinVista = WinVista
            ret.WinVistaExclude = WinVistaExclude
            ret.WinVistaAllowed = WinVistaAllowed
            ret.WinVistaWarning = WinVistaWarning

            ret.WinVista64 = WinVista64
            ret.WinVista64Exclude = WinVista64Exclude
            ret.WinVista64Allowed = WinVista64Allowed
            ret.WinVista64Warning = WinVista64Warning

            ret.Win7 = Win7
            ret.Win7Exclude = Win7Exclude
            ret.Win7Allowed = Win7Allowed
            ret.Win7Warning = Win7Warning

            ret.Win7X64 = Win7X64
            ret.Win7X64Exclude = Win7X64Exclude
            ret.Win7X64Allowed = Win7X64Allowed
            ret.Win7X64Warning = Win7X64Warning

            ret.Win2008R2 = Win2008R2
            ret.Win2008R2Exclude = Win2008R2Exclude
            ret.Win2008R2Allowed = Win2008R2Allowed
            ret.Win2008R2Warning = Win2008R2Warning

            ret.Win2008R2X64 = Win2008R2X64
            ret.Win2008R2X64Exclude = Win2008R2X64Exclude
            ret.Win2008R2X64Allowed = Win2008R2X64Allowed
            ret.Win2008R2X64Warning = Win2008R2X64Warning

            ' The embedded groups are copied after the 2008 R2 groups, but they are still part of
            ' the full copy.
            ret.WinXpEmbedded = WinXpEmbedded
            ret.WinXpEmbeddedExclude = WinXpEmbeddedExclude
            ret.WinXpEmbeddedAllowed = WinXpEmbeddedAllowed
            ret.WinXpEmbeddedWarning = WinXpEmbeddedWarning

            ret.Win7Embedded = Win7Embedded
            ret.Win7EmbeddedExclude = Win7EmbeddedExclude
            ret.Win7EmbeddedAllowed = Win7EmbeddedAllowed
            ret.Win7EmbeddedWarning = Win7EmbeddedWarning

            ret.Win7EmbeddedX64 = Win7EmbeddedX64
            ret.Win7EmbeddedX64Exclude = Win7EmbeddedX64Exclude
            ret.Win7EmbeddedX64Allowed = Win7EmbeddedX64Allowed
            ret.Win7EmbeddedX64Warning = Win7EmbeddedX64Warning

            ret.Win8 = Win8
            ret.Win8Exclude = Win8Exclude
            ret.Win8Allowed = Win8Allowed
            ret.Win8Warning = Win8Warning

            ret.Win8X64 = Win8X64
            ret.Win8X64Exclude = Win8X64Exclude
            ret.Win8X64Allowed = Win8X64Allowed
            ret.Win8X64Warning = Win8X64Warning

            ret.Win2012X64 = Win2012X64
            ret.Win2012X64Exclude = Win2012X64Exclude
            ret.Win2012X64Allowed = Win2012X64Allowed
            ret.Win2012X64Warning = Win2012X64Warning

            ret.Win81 = Win81
            ret.Win81Exclude = Win81Exclude
            ret.Win81Allowed = Win81Allowed
            ret.Win81Warning = Win81Warning

            ret.Win81X64 = Win81X64
            ret.Win81X64Exclude = Win81X64Exclude
            ret.Win81X64Allowed = Win81X64Allowed
            ret.Win81X64Warning = Win81X64Warning

            ret.Win2012R2X64 = Win2012R2X64
            ret.Win2012R2X64Exclude = Win2012R2X64Exclude
            ret.Win2012R2X64Allowed = Win2012R2X64Allowed
            ret.Win2012R2X64Warning = Win2012R2X64Warning

            ret.Win10 = Win10
            ret.Win10Exclude = Win10Exclude
            ret.Win10Allowed = Win10Allowed
            ret.Win10Warning = Win10Warning

            ret.Win10X64 = Win10X64
            ret.Win10X64Exclude = Win10X64Exclude
            ret.Win10X64Allowed = Win10X64Allowed
            ret.Win10X64Warning = Win10X64Warning

            ' Win2016 is the last version group copied. Initialize is still to follow before the
            ' return.
            ret.Win2016 = Win2016
            ret.Win2016Exclude = Win2016Exclude
            ret.Win2016Allowed = Win2016Allowed
            ret.Win2016Warning = Win2016Warning

            ' Initialize is copied as well, so a copy reports the same state as its source.
            ret.Initialize = Initialize

            ' This is reached only after every assignment has run, so the returned object matches
            ' its source in every public property.
            Return ret
        Catch ex As Exception
            ' This entry passes an empty string as the message, whereas GetOsSection passes
            ' ex.Message.
            CommonFunction.PrintLogError("OSTermItem", "GetObjectCopy", "", Nothing)
            ' Callers must handle Nothing here, because the copy is not partially returned.
            Return Nothing
        End Try
    End Function
#End Region

#Region "Default Values"
    ''' <summary>
    ''' Copies the public values of an already-read object into this instance's private defaults, so
    ''' keys missing from this ini fall back to them. The defaults persist on the instance. A later
    ''' GetOsSection call without an inherited object recomputes the Boolean defaults from OsDefault
    ''' but keeps these text defaults.
    ''' </summary>
    Private Sub SetDefaultValues(ByRef defaultValue As OsTermItem)
        ' GetOsSection calls this only when defaultValue is not Nothing. The ByRef parameter is
        ' only read here, never reassigned.
        Try
            ' This assigns the property directly, not a default field. GetOsSection reads
            ' "WarningGeneral" right after this, with the constructor argument as fallback, so the
            ' inherited OsWarningGeneral value is replaced by that read.
            OsWarningGeneral = defaultValue.OsWarningGeneral
            ' Inherited OsDefault becomes only the fallback for the "Default" key. SetOsDefault is
            ' not run on this path, so the per-version flag defaults come from the inherited
            ' object instead.
            _isDefaultOsDefault = defaultValue.OsDefault

            ' The inherited Win2003 flag becomes the fallback for the "Win2003" key only. Example:
            ' the inherited object had Win2003 True and this ini has neither "WinNETServer" nor
            ' "Win2003", so Win2003 also ends up True here.
            _isDefaultWin2003 = defaultValue.Win2003
            ' The text defaults serve both key families. A missing "WinNETServerExclude" therefore
            ' takes the inherited Win2003Exclude.
            _defaultWin2003Exclude = defaultValue.Win2003Exclude
            _defaultWin2003Allowed = defaultValue.Win2003Allowed
            _defaultWin2003Warning = defaultValue.Win2003Warning

            _isDefaultWin2003X64 = defaultValue.Win2003X64
            _defaultWin2003X64Exclude = defaultValue.Win2003X64Exclude
            _defaultWin2003X64Allowed = defaultValue.Win2003X64Allowed
            _defaultWin2003X64Warning = defaultValue.Win2003X64Warning

            _isDefaultWin2003R2 = defaultValue.Win2003R2
            _defaultWin2003R2Exclude = defaultValue.Win2003R2Exclude
            _defaultWin2003R2Allowed = defaultValue.Win2003R2Allowed
            _defaultWin2003R2Warning = defaultValue.Win2003R2Warning

            _isDefaultWin2003R2X64 = defaultValue.Win2003R2X64
            _defaultWin2003R2X64Exclude = defaultValue.Win2003R2X64Exclude
            _defaultWin2003R2X64Allowed = defaultValue.Win2003R2X64Allowed
            _defaultWin2003R2X64Warning = defaultValue.Win2003R2X64Warning

            ' Example: the inherited object has WinXp True and WinXpExclude "A", and this ini has
            ' no WinXP keys. GetOsSection then gives WinXp True and WinXpExclude "A".
            _isDefaultWinXp = defaultValue.WinXp
            _defaultWinXpExclude = defaultValue.WinXpExclude
            _defaultWinXpAllowed = defaultValue.WinXpAllowed
            _defaultWinXpWarning = defaultValue.WinXpWarning

            ' Text defaults are copied even when the inherited flag is False. They matter only if
            ' this ini switches the version on. For example, "WinXPx64=1" without
            ' "WinXPx64Exclude" picks up the inherited WinXpx64Exclude.
            _isDefaultWinXpx64 = defaultValue.WinXpx64
            _defaultWinXpx64Exclude = defaultValue.WinXpx64Exclude
            _defaultWinXpx64Allowed = defaultValue.WinXpx64Allowed
            _defaultWinXpx64Warning = defaultValue.WinXpx64Warning

            _isDefaultWin2008 = defaultValue.Win2008
            _defaultWin2008Exclude = defaultValue.Win2008Exclude
            _defaultWin2008Allowed = defaultValue.Win2008Allowed
            _defaultWin2008Warning = defaultValue.Win2008Warning

            _isDefaultWin200864 = defaultValue.Win200864
            _defaultWin200864Exclude = defaultValue.Win200864Exclude
            _defaultWin200864Allowed = defaultValue.Win200864Allowed
            _defaultWin200864Warning = defaultValue.Win200864Warning

            _isDefaultWinVista = defaultValue.WinVista
            _defaultWinVistaExclude = defaultValue.WinVistaExclude
            _defaultWinVistaAllowed = defaultValue.WinVistaAllowed
            _defaultWinVistaWarning = defaultValue.WinVistaWarning

            _isDefaultWinVista64 = defaultValue.WinVista64
            _defaultWinVista64Exclude = defaultValue.WinVista64Exclude
            _defaultWinVista64Allowed = defaultValue.WinVista64Allowed
            _defaultWinVista64Warning = defaultValue.WinVista64Warning

            _isDefaultWin7 = defaultValue.Win7
            _defaultWin7Exclude = defaultValue.Win7Exclude
            _defaultWin7Allowed = defaultValue.Win7Allowed
            _defaultWin7Warning = defaultValue.Win7Warning

            _isDefaultWin7X64 = defaultValue.Win7X64
            _defaultWin7X64Exclude = defaultValue.Win7X64Exclude
            _defaultWin7X64Allowed = defaultValue.Win7X64Allowed
            _defaultWin7X64Warning = defaultValue.Win7X64Warning

            _isDefaultWin2008R2 = defaultValue.Win2008R2
            _defaultWin2008R2Exclude = defaultValue.Win2008R2Exclude
            _defaultWin2008R2Allowed = defaultValue.Win2008R2Allowed
            _defaultWin2008R2Warning = defaultValue.Win2008R2Warning

            _isDefaultWin2008R2X64 = defaultValue.Win2008R2X64
            _defaultWin2008R2X64Exclude = defaultValue.Win2008R2X64Exclude
            _defaultWin2008R2X64Allowed = defaultValue.Win2008R2X64Allowed
            _defaultWin2008R2X64Warning = defaultValue.Win2008R2X64Warning

            ' The embedded groups are inherited in the same way as the others: both the flag and
            ' the three texts.
            _isDefaultWinXpEmbedded = defaultValue.WinXpEmbedded
            _defaultWinXpEmbeddedExclude = defaultValue.WinXpEmbeddedExclude
            _defaultWinXpEmbeddedAllowed = defaultValue.WinXpEmbeddedAllowed
            _defaultWinXpEmbeddedWarning = defaultValue.WinXpEmbeddedWarning

            _isDefaultWin7Embedded = defaultValue.Win7Embedded
            _defaultWin7EmbeddedExclude = defaultValue.Win7EmbeddedExclude
            _defaultWin7EmbeddedAllowed = defaultValue.Win7EmbeddedAllowed
            _defaultWin7EmbeddedWarning = defaultValue.Win7EmbeddedWarning

            _isDefaultWin7EmbeddedX64 = defaultValue.Win7EmbeddedX64
            _defaultWin7EmbeddedX64Exclude = defaultValue.Win7EmbeddedX64Exclude
            _defaultWin7EmbeddedX64Allowed = defaultValue.Win7EmbeddedX64Allowed
            _defaultWin7EmbeddedX64Warning = defaultValue.Win7EmbeddedX64Warning

            _isDefaultWin8 = defaultValue.Win8
            _defaultWin8Exclude = defaultValue.Win8Exclude
            _defaultWin8Allowed = defaultValue.Win8Allowed
            _defaultWin8Warning = defaultValue.Win8Warning

            _isDefaultWin8X64 = defaultValue.Win8X64
            _defaultWin8X64Exclude = defaultValue.Win8X64Exclude
            _defaultWin8X64Allowed = defaultValue.Win8X64Allowed
            _defaultWin8X64Warning = defaultValue.Win8X64Warning

            _isDefaultWin2012X64 = defaultValue.Win2012X64
            _defaultWin2012X64Exclude = defaultValue.Win2012X64Exclude
            _defaultWin2012X64Allowed = defaultValue.Win2012X64Allowed
            _defaultWin2012X64Warning = defaultValue.Win2012X64Warning

            _isDefaultWin81 = defaultValue.Win81
            _defaultWin81Exclude = defaultValue.Win81Exclude
            _defaultWin81Allowed = defaultValue.Win81Allowed
            _defaultWin81Warning = defaultValue.Win81Warning

            _isDefaultWin81X64 = defaultValue.Win81X64
            _defaultWin81X64Exclude = defaultValue.Win81X64Exclude
            _defaultWin81X64Allowed = defaultValue.Win81X64Allowed
            _defaultWin81X64Warning = defaultValue.Win81X64Warning

            _isDefaultWin2012R2X64 = defaultValue.Win2012R2X64
            _defaultWin2012R2X64Exclude = defaultValue.Win2012R2X64Exclude
            _defaultWin2012R2X64Allowed = defaultValue.Win2012R2X64Allowed
            _defaultWin2012R2X64Warning = defaultValue.Win2012R2X64Warning

            _isDefaultWin10 = defaultValue.Win10
            _defaultWin10Exclude = defaultValue.Win10Exclude
            _defaultWin10Allowed = defaultValue.Win10Allowed
            _defaultWin10Warning = defaultValue.Win10Warning

            _isDefaultWin10X64 = defaultValue.Win10X64
            _defaultWin10X64Exclude = defaultValue.Win10X64Exclude
            _defaultWin10X64Allowed = defaultValue.Win10X64Allowed
            _defaultWin10X64Warning = defaultValue.Win10X64Warning

            ' The last group copied. Because this runs before any key is read, GetOsSection sees
            ' every inherited value as a fallback.
            _isDefaultWin2016 = defaultValue.Win2016
            _defaultWin2016Exclude = defaultValue.Win2016Exclude
            _defaultWin2016Allowed = defaultValue.Win2016Allowed
            _defaultWin2016Warning = defaultValue.Win2016Warning
        Catch ex As Exception
            ' A failure part way through leaves some defaults copied and the rest unchanged.
            ' GetOsSection then continues reading with that mix.
            CommonFunction.PrintLogError("OSTermItem", "SetDefaultValues", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the Boolean defaults follow OsDefault. The Exclude, Allowed and Warning defaults are
    ''' left as they are: String.Empty, or values copied earlier by SetDefaultValues on this
    ''' instance.
    ''' </summary>
    Private Sub SetOsDefault()
        ' Runs after the "Default" key is read, so it uses the value from this ini and not the
        ' previous one.
        _isDefaultWin2003 = OsDefault
        _isDefaultWin2003X64 = OsDefault
        _isDefaultWin2003R2 = OsDefault
        _isDefaultWin2003R2X64 = OsDefault
        _isDefaultWinXp = OsDefault
        _isDefaultWinXpx64 = OsDefault
        _isDefaultWin2008 = OsDefault
        _isDefaultWin200864 = OsDefault
        _isDefaultWinVista = OsDefault
        _isDefaultWinVista64 = OsDefault
        _isDefaultWin7 = OsDefault
        _isDefaultWin7X64 = OsDefault
        _isDefaultWin2008R2 = OsDefault
        _isDefaultWin2008R2X64 = OsDefault
        ' The embedded flags follow OsDefault too. So "Default=1" switches the XP and Win7
        ' embedded groups on, unless their keys are present with a false value.
        _isDefaultWinXpEmbedded = OsDefault
        _isDefaultWin7Embedded = OsDefault
        _isDefaultWin7EmbeddedX64 = OsDefault
        _isDefaultWin8 = OsDefault
        _isDefaultWin8X64 = OsDefault
        _isDefaultWin2012X64 = OsDefault
        _isDefaultWin81 = OsDefault
        _isDefaultWin81X64 = OsDefault
        _isDefaultWin2012R2X64 = OsDefault
        _isDefaultWin10 = OsDefault
        _isDefaultWin10X64 = OsDefault
        ' Example: with an inherited object whose OsDefault is False and an ini with "Default=1",
        ' OsDefault becomes True, because this method is not run on that path. A missing "Win10"
        ' key still gives the inherited Win10 value.
        _isDefaultWin2016 = OsDefault
    End Sub
#End Region


End Class

End Namespace
