' String keys for setup.ini and SSF data, held as Const values, which the compiler copies into
' each caller, so a changed value needs callers rebuilt. Most entries come in groups of four per
' Windows edition: a base key, then the same text with Exclude, Allowed or Warning appended. The
' other keys name the application title, version label, supported-OS messages and SSC settings.
' Constant names do not always spell the value the same way, so search by value when matching
' setup.ini.
#Region " Imports "
#End Region

Namespace StaticClasses
Module PublicSetupIniConst

	'SSF
	Public Const PSsfOpfilefullpath As String = "OPFileFullPath"

	'setup.ini sections
	Public Const PSetupWarninggeneral As String = "WarningGeneral"

	'setup.ini sections
	Public Const PSetupOsdefault As String = "Default"
	''' <summary>
	''' First four-key group; a new edition following this pattern needs four constants, the base
	''' text plus each suffix.
	''' </summary>
	Public Const PSetupWinxp As String = "WinXP"
	Public Const PSetupWinxpexclude As String = "WinXPExclude"
	Public Const PSetupWinxpallowed As String = "WinXPAllowed"
	Public Const PSetupWinxpwarning As String = "WinXPWarning"

	''' <summary>
	''' Embedded XP is a group of its own, separate from WinXP.
	''' </summary>
	Public Const PSetupWinxpembedded As String = "WinXPEmbedded"
	Public Const PSetupWinxpembeddedexclude As String = "WinXPEmbeddedExclude"
	Public Const PSetupWinxpembeddedallowed As String = "WinXPEmbeddedAllowed"
	Public Const PSetupWinxpembeddedwarning As String = "WinXPEmbeddedWarning"

	''' <summary>
	''' WinNETServer has only three keys, with no Allowed entry.
	''' </summary>
	Public Const PSetupWinnetserver As String = "WinNETServer"
	Public Const PSetupWinnetserverexclude As String = "WinNETServerExclude"
	Public Const PSetupWinnetserverwarning As String = "WinNETServerWarning"

	''' <summary>
	''' Win2003 and Win2003R2 are separate groups, each with its own x64 group.
	''' </summary>
	Public Const PSetupWin2003 As String = "Win2003"
	Public Const PSetupWin2003Exclude As String = "Win2003Exclude"
	Public Const PSetupWin2003Allowed As String = "Win2003Allowed"
	Public Const PSetupWin2003Warning As String = "Win2003Warning"

	''' <summary>
	''' 64-bit groups insert lowercase x64 before the suffix, e.g. Win2003x64 plus Exclude gives
	''' Win2003x64Exclude.
	''' </summary>
	Public Const PSetupWin2003X64 As String = "Win2003x64"
	Public Const PSetupWin2003X64Exclude As String = "Win2003x64Exclude"
	Public Const PSetupWin2003X64Allowed As String = "Win2003x64Allowed"
	Public Const PSetupWin2003X64Warning As String = "Win2003x64Warning"

	Public Const PSetupWin2003R2 As String = "Win2003R2"
	Public Const PSetupWin2003R2Exclude As String = "Win2003R2Exclude"
	Public Const PSetupWin2003R2Allowed As String = "Win2003R2Allowed"
	Public Const PSetupWin2003R2Warning As String = "Win2003R2Warning"

	Public Const PSetupWin2003R2X64 As String = "Win2003R2x64"
	Public Const PSetupWin2003R2X64Exclude As String = "Win2003R2x64Exclude"
	Public Const PSetupWin2003R2X64Allowed As String = "Win2003R2x64Allowed"
	Public Const PSetupWin2003R2X64Warning As String = "Win2003R2x64Warning"

	''' <summary>
	''' The names write Winxpx64 while the values keep WinXPx64.
	''' </summary>
	Public Const PSetupWinxpx64 As String = "WinXPx64"
	Public Const PSetupWinxpx64Exclude As String = "WinXPx64Exclude"
	Public Const PSetupWinxpx64Allowed As String = "WinXPx64Allowed"
	Public Const PSetupWinxpx64Warning As String = "WinXPx64Warning"

	Public Const PSetupWinvista As String = "WinVista"
	Public Const PSetupWinvistaexclude As String = "WinVistaExclude"
	Public Const PSetupWinvistaallowed As String = "WinVistaAllowed"
	Public Const PSetupWinvistawarning As String = "WinVistaWarning"

	''' <summary>
	''' The value is WinVista64, with no x before 64, unlike most other 64-bit keys.
	''' </summary>
	Public Const PSetupWinvista64 As String = "WinVista64"
	Public Const PSetupWinvista64Exclude As String = "WinVista64Exclude"
	Public Const PSetupWinvista64Allowed As String = "WinVista64Allowed"
	Public Const PSetupWinvista64Warning As String = "WinVista64Warning"

	Public Const PSetupWin2008 As String = "Win2008"
	Public Const PSetupWin2008Exclude As String = "Win2008Exclude"
	Public Const PSetupWin2008Allowed As String = "Win2008Allowed"
	Public Const PSetupWin2008Warning As String = "Win2008Warning"

	''' <summary>
	''' Name PSetupWin200864 drops the X, but the value reads Win2008x64.
	''' </summary>
	Public Const PSetupWin200864 As String = "Win2008x64"
	Public Const PSetupWin200864Exclude As String = "Win2008x64Exclude"
	Public Const PSetupWin200864Allowed As String = "Win2008x64Allowed"
	Public Const PSetupWin200864Warning As String = "Win2008x64Warning"

	Public Const PSetupWin7 As String = "Win7"
	Public Const PSetupWin7Exclude As String = "Win7Exclude"
	Public Const PSetupWin7Allowed As String = "Win7Allowed"
	Public Const PSetupWin7Warning As String = "Win7Warning"

    ''' <summary>
    ''' Win7x64 follows the lowercase x64 spelling.
    ''' </summary>
    Public Const PSetupWin7X64 As String = "Win7x64"
	Public Const PSetupWin7X64Exclude As String = "Win7x64Exclude"
	Public Const PSetupWin7X64Allowed As String = "Win7x64Allowed"
	Public Const PSetupWin7X64Warning As String = "Win7x64Warning"

    ''' <summary>
    ''' Win7Embedded and its x64 form are groups apart from Win7.
    ''' </summary>
    Public Const PSetupWin7Embedded As String = "Win7Embedded"
    Public Const PSetupWin7Embeddedexclude As String = "Win7EmbeddedExclude"
    Public Const PSetupWin7Embeddedallowed As String = "Win7EmbeddedAllowed"
    Public Const PSetupWin7Embeddedwarning As String = "Win7EmbeddedWarning"

    ''' <summary>
    ''' These values write X64 with a capital X, unlike the other 64-bit keys; keep the exact
    ''' spelling used in setup.ini.
    ''' </summary>
    Public Const PSetupWin7EmbeddedX64 As String = "Win7EmbeddedX64"
    Public Const PSetupWin7EmbeddedX64exclude As String = "Win7EmbeddedX64Exclude"
    Public Const PSetupWin7EmbeddedX64allowed As String = "Win7EmbeddedX64Allowed"
    Public Const PSetupWin7EmbeddedX64warning As String = "Win7EmbeddedX64Warning"

	''' <summary>
	''' The R2 groups of Win2008 are separate from Win2008.
	''' </summary>
	Public Const PSetupWin2008R2 As String = "Win2008R2"
	Public Const PSetupWin2008R2Exclude As String = "Win2008R2Exclude"
	Public Const PSetupWin2008R2Allowed As String = "Win2008R2Allowed"
	Public Const PSetupWin2008R2Warning As String = "Win2008R2Warning"

	Public Const PSetupWin2008R2X64 As String = "Win2008R2x64"
	Public Const PSetupWin2008R2X64Exclude As String = "Win2008R2x64Exclude"
	Public Const PSetupWin2008R2X64Allowed As String = "Win2008R2x64Allowed"
	Public Const PSetupWin2008R2X64Warning As String = "Win2008R2x64Warning"

	''' <summary>
	''' Win8 and Win8x64 keep the usual four-key pattern.
	''' </summary>
	Public Const PSetupWin8 As String = "Win8"
	Public Const PSetupWin8Exclude As String = "Win8Exclude"
	Public Const PSetupWin8Allowed As String = "Win8Allowed"
	Public Const PSetupWin8Warning As String = "Win8Warning"

	Public Const PSetupWin8X64 As String = "Win8x64"
	Public Const PSetupWin8X64Exclude As String = "Win8x64Exclude"
	Public Const PSetupWin8X64Allowed As String = "Win8x64Allowed"
	Public Const PSetupWin8X64Warning As String = "Win8x64Warning"

	''' <summary>
	''' Win2012 and Win2012R2 exist only as x64 groups; there is no 32-bit key for them.
	''' </summary>
	Public Const PSetupWin2012X64 As String = "Win2012x64"
	Public Const PSetupWin2012X64Exclude As String = "Win2012x64Exclude"
	Public Const PSetupWin2012X64Allowed As String = "Win2012x64Allowed"
	Public Const PSetupWin2012X64Warning As String = "Win2012x64Warning"

    ''' <summary>
    ''' Windows 8.1 is written Win81, without a dot, in names and values.
    ''' </summary>
    Public Const PSetupWin81 As String = "Win81"
    Public Const PSetupWin81Exclude As String = "Win81Exclude"
    Public Const PSetupWin81Allowed As String = "Win81Allowed"
    Public Const PSetupWin81Warning As String = "Win81Warning"

    Public Const PSetupWin81X64 As String = "Win81x64"
    Public Const PSetupWin81X64Exclude As String = "Win81x64Exclude"
    Public Const PSetupWin81X64Allowed As String = "Win81x64Allowed"
    Public Const PSetupWin81X64Warning As String = "Win81x64Warning"

	Public Const PSetupWin2012R2X64 As String = "Win2012R2x64"
	Public Const PSetupWin2012R2X64Exclude As String = "Win2012R2x64Exclude"
	Public Const PSetupWin2012R2X64Allowed As String = "Win2012R2x64Allowed"
	Public Const PSetupWin2012R2X64Warning As String = "Win2012R2x64Warning"

	''' <summary>
	''' Win10 has both a plain and an x64 group.
	''' </summary>
	Public Const PSetupWin10 As String = "Win10"
	Public Const PSetupWin10Exclude As String = "Win10Exclude"
	Public Const PSetupWin10Allowed As String = "Win10Allowed"
	Public Const PSetupWin10Warning As String = "Win10Warning"

	Public Const PSetupWin10X64 As String = "Win10x64"
	Public Const PSetupWin10X64Exclude As String = "Win10x64Exclude"
	Public Const PSetupWin10X64Allowed As String = "Win10x64Allowed"
	Public Const PSetupWin10X64Warning As String = "Win10x64Warning"

	''' <summary>
	''' Win2016 has only the plain group, with no x64 variant.
	''' </summary>
	Public Const PSetupWin2016 As String = "Win2016"
	Public Const PSetupWin2016Exclude As String = "Win2016Exclude"
	Public Const PSetupWin2016Allowed As String = "Win2016Allowed"
	Public Const PSetupWin2016Warning As String = "Win2016Warning"


	''' <summary>
	''' Key for the application title text.
	''' </summary>
	Public Const PSetupApptitle As String = "AppTitle"

	''' <summary>
	''' Keys for the package-check text and the version label.
	''' </summary>
	Public Const PSetupCheckpackagetext As String = "CheckPackageText"
	Public Const PSetupVersionlabel As String = "VersionLabel"

	''' <summary>
	''' Two separate supported-OS message keys; the second differs only by a trailing 2.
	''' </summary>
	Public Const PSetupMsgsupportedos As String = "MsgSupportedOS"
	Public Const PSetupMsgsupportedos2 As String = "MsgSupportedOS2"

	''' <summary>
	''' SSC keys: ReposName has no prefix, while the other three share the SSC_ prefix and use
	''' underscores, unlike the CamelCase keys above.
	''' </summary>
	Public Const PSetupSscreposname As String = "ReposName"
	Public Const PSetupSscfullpath As String = "SSC_FullPath"
	Public Const PSetupSscparamclear As String = "SSC_Param_Clear"
	Public Const PSetupSscparamexecute As String = "SSC_Param_Execute"

End Module
End Namespace
