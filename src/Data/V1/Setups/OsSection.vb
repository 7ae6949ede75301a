#Region "Imports"

Imports Siemens.Automation.Setup.Core.Data.Annotations
#End Region

Namespace Data.V1.Setups

    ''' <summary>
    ''' An <see cref="OsSection"/> represents the content of the OS Section for the <see cref="Solution"/>.xml file.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class OsSection

#Region "Constructors"
#End Region


#Region " "
        ''' <summary>
        ''' Gets or sets the PlattformIDAllowed of all excluded OSs for this .
        ''' 
        ''' Get or sets the PlattformIDAllowed is a String seperated by ;.
        ''' </summary>
        ''' <value>The PlattformIDAllowed to set.</value>
        ''' <remarks>In the Solution.xml this PlattformIDAllowed is allways excluded from the allowed checks.</remarks>
        <DataKey()>
        Public Property PlattformIDAllowed As String

        ''' <summary>
        ''' Gets or sets the WarningGeneral parameter.
        ''' </summary>
        ''' <value>The warning general.</value>
        <DataKey()>
        Public Property WarningGeneral As Int32

        ''' <summary>
        ''' Gets or sets the Win2k parameter.
        ''' </summary>
        ''' <value>The Win2k.</value>
        <DataKey()>
        Public Property Win2k As Boolean

        ''' <summary>
        ''' Gets or sets the Win2k exclude.
        ''' </summary>
        ''' <value>The Win2k exclude.</value>
        <DataKey()>
        Public Property Win2kExclude As String

        ''' <summary>
        ''' Gets or sets the Win2k allowed.
        ''' </summary>
        ''' <value>The Win2k allowed.</value>
        <DataKey()>
        Public Property Win2kAllowed As String

        ''' <summary>
        ''' Gets or sets the Win2k warning.
        ''' </summary>
        ''' <value>The Win2k warning.</value>
        <DataKey()>
        Public Property Win2kWarning As String

        ''' <summary>
        ''' Gets or sets the WinXP parameter.
        ''' </summary>
        ''' <value>The WinXP.</value>
        <DataKey()>
        Public Property WinXP As Boolean

        ''' <summary>
        ''' Gets or sets the WinXP exclude.
        ''' </summary>
        ''' <value>The WinXP exclude.</value>
        <DataKey()>
        Public Property WinXPExclude As String

        ''' <summary>
        ''' Gets or sets the WinXP allowed.
        ''' </summary>
        ''' <value>The WinXP allowed.</value>
        <DataKey()>
        Public Property WinXPAllowed As String

        ''' <summary>
        ''' Gets or sets the WinXP warning.
        ''' </summary>
        ''' <value>The WinXP warning.</value>
        <DataKey()>
        Public Property WinXPWarning As String

        ''' <summary>
        ''' Gets or sets the Win2003 parameter.
        ''' </summary>
        ''' <value>The Win2003.</value>
        <DataKey()>
        Public Property Win2003 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2003 exclude.
        ''' </summary>
        ''' <value>The Win2003 exclude.</value>
        <DataKey()>
        Public Property Win2003Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2003 allowed.
        ''' </summary>
        ''' <value>The Win2003 allowed.</value>
        <DataKey()>
        Public Property Win2003Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2003 warning.
        ''' </summary>
        ''' <value>The Win2003 warning.</value>
        <DataKey()>
        Public Property Win2003Warning As String

        ''' <summary>
        ''' Gets or sets the Win2003x64 parameter.
        ''' </summary>
        ''' <value>The Win2003x64.</value>
        <DataKey()>
        Public Property Win2003x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2003x64 exclude.
        ''' </summary>
        ''' <value>The Win2003x64 exclude.</value>
        <DataKey()>
        Public Property Win2003x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2003x64 allowed.
        ''' </summary>
        ''' <value>The Win2003x64 allowed.</value>
        <DataKey()>
        Public Property Win2003x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2003x64 warning.
        ''' </summary>
        ''' <value>The Win2003x64 warning.</value>
        <DataKey()>
        Public Property Win2003x64Warning As String

        ''' <summary>
        ''' Gets or sets the Win2003R2 parameter.
        ''' </summary>
        ''' <value>The Win2003R2.</value>
        <DataKey()>
        Public Property Win2003R2 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2003R2 exclude.
        ''' </summary>
        ''' <value>The Win2003R2 exclude.</value>
        <DataKey()>
        Public Property Win2003R2Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2003R2 allowed.
        ''' </summary>
        ''' <value>The Win2003R2 allowed.</value>
        <DataKey()>
        Public Property Win2003R2Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2003R2 warning.
        ''' </summary>
        ''' <value>The Win2003R2 warning.</value>
        <DataKey()>
        Public Property Win2003R2Warning As String

        ''' <summary>
        ''' Gets or sets the Win2003R2x64 parameter.
        ''' </summary>
        ''' <value>The Win2003R2x64.</value>
        <DataKey()>
        Public Property Win2003R2x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2003R2x64 exclude.
        ''' </summary>
        ''' <value>The Win2003R2x64 exclude.</value>
        <DataKey()>
        Public Property Win2003R2x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2003R2x64 allowed.
        ''' </summary>
        ''' <value>The Win2003R2x64 allowed.</value>
        <DataKey()>
        Public Property Win2003R2x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2003R2x64 warning.
        ''' </summary>
        ''' <value>The Win2003R2x64 warning.</value>
        <DataKey()>
        Public Property Win2003R2x64Warning As String

        ''' <summary>
        ''' Gets or sets the WinXPx64 parameter.
        ''' </summary>
        ''' <value>The WinXPx64.</value>
        <DataKey()>
        Public Property WinXPx64 As Boolean

        ''' <summary>
        ''' Gets or sets the WinXPx64 exclude.
        ''' </summary>
        ''' <value>The WinXPx64 exclude.</value>
        <DataKey()>
        Public Property WinXPx64Exclude As String

        ''' <summary>
        ''' Gets or sets the WinXPx64 allowed.
        ''' </summary>
        ''' <value>The WinXPx64 allowed.</value>
        <DataKey()>
        Public Property WinXPx64Allowed As String

        ''' <summary>
        ''' Gets or sets the WinXPx64 warning.
        ''' </summary>
        ''' <value>The WinXPx64 warning.</value>
        <DataKey()>
        Public Property WinXPx64Warning As String

        ''' <summary>
        ''' Gets or sets the WinXPEmbedded parameter.
        ''' </summary>
        ''' <value>The WinXPEmbedded.</value>
        <DataKey()>
        Public Property WinXPEmbedded As String

        ''' <summary>
        ''' Gets or sets the WinXPEmbedded exclude.
        ''' </summary>
        ''' <value>The WinXPEmbedded exclude.</value>
        <DataKey()>
        Public Property WinXPEmbeddedExclude As String

        ''' <summary>
        ''' Gets or sets the WinXPEmbedded allowed.
        ''' </summary>
        ''' <value>The WinXPEmbedded allowed.</value>
        <DataKey()>
        Public Property WinXPEmbeddedAllowed As String

        ''' <summary>
        ''' Gets or sets the WinXPEmbedded warning.
        ''' </summary>
        ''' <value>The WinXPEmbedded warning.</value>
        <DataKey()>
        Public Property WinXPEmbeddedWarning As String

        ''' <summary>
        ''' Gets or sets the WinVista parameter.
        ''' </summary>
        ''' <value>The WinVista.</value>
        <DataKey()>
        Public Property WinVista As Boolean

        ''' <summary>
        ''' Gets or sets the WinVista exclude.
        ''' </summary>
        ''' <value>The WinVista exclude.</value>
        <DataKey()>
        Public Property WinVistaExclude As String

        ''' <summary>
        ''' Gets or sets the WinVista allowed.
        ''' </summary>
        ''' <value>The WinVista allowed.</value>
        <DataKey()>
        Public Property WinVistaAllowed As String

        ''' <summary>
        ''' Gets or sets the WinVista warning.
        ''' </summary>
        ''' <value>The WinVista warning.</value>
        <DataKey()>
        Public Property WinVistaWarning As String

        ''' <summary>
        ''' Gets or sets the WinVista64 parameter.
        ''' </summary>
        ''' <value>The WinVista64.</value>
        <DataKey()>
        Public Property WinVista64 As Boolean

        ''' <summary>
        ''' Gets or sets the WinVista64 exclude.
        ''' </summary>
        ''' <value>The WinVista64 exclude.</value>
        <DataKey()>
        Public Property WinVista64Exclude As String

        ''' <summary>
        ''' Gets or sets the WinVista64 allowed.
        ''' </summary>
        ''' <value>The WinVista64 allowed.</value>
        <DataKey()>
        Public Property WinVista64Allowed As String

        ''' <summary>
        ''' Gets or sets the WinVista64 warning.
        ''' </summary>
        ''' <value>The WinVista64 warning.</value>
        <DataKey()>
        Public Property WinVista64Warning As String

        ''' <summary>
        ''' Gets or sets the Win2008 parameter.
        ''' </summary>
        ''' <value>The Win2008.</value>
        <DataKey()>
        Public Property Win2008 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2008 exclude.
        ''' </summary>
        ''' <value>The Win2008 exclude.</value>
        <DataKey()>
        Public Property Win2008Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2008 allowed.
        ''' </summary>
        ''' <value>The Win2008 allowed.</value>
        <DataKey()>
        Public Property Win2008Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2008 warning.
        ''' </summary>
        ''' <value>The Win2008 warning.</value>
        <DataKey()>
        Public Property Win2008Warning As String

        ''' <summary>
        ''' Gets or sets the Win2008x64 parameter.
        ''' </summary>
        ''' <value>The Win2008x64.</value>
        <DataKey()>
        Public Property Win2008x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2008x64 exclude.
        ''' </summary>
        ''' <value>The Win2008x64 exclude.</value>
        <DataKey()>
        Public Property Win2008x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2008x64 allowed.
        ''' </summary>
        ''' <value>The Win2008x64 allowed.</value>
        <DataKey()>
        Public Property Win2008x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2008x64 warning.
        ''' </summary>
        ''' <value>The Win2008x64 warning.</value>
        <DataKey()>
        Public Property Win2008x64Warning As String

        ''' <summary>
        ''' Gets or sets the Win7 parameter.
        ''' </summary>
        ''' <value>The Win7.</value>
        <DataKey()>
        Public Property Win7 As Boolean

        ''' <summary>
        ''' Gets or sets the Win7 exclude.
        ''' </summary>
        ''' <value>The Win7 exclude.</value>
        <DataKey()>
        Public Property Win7Exclude As String

        ''' <summary>
        ''' Gets or sets the Win7 allowed.
        ''' </summary>
        ''' <value>The Win7 allowed.</value>
        <DataKey()>
        Public Property Win7Allowed As String

        ''' <summary>
        ''' Gets or sets the Win7 warning.
        ''' </summary>
        ''' <value>The Win7 warning.</value>
        <DataKey()>
        Public Property Win7Warning As String

        ''' <summary>
        ''' Gets or sets the Win7x64 parameter.
        ''' </summary>
        ''' <value>The Win7x64.</value>
        <DataKey()>
        Public Property Win7x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win7x64 exclude.
        ''' </summary>
        ''' <value>The Win7x64 exclude.</value>
        <DataKey()>
        Public Property Win7x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win7x64 allowed.
        ''' </summary>
        ''' <value>The Win7x64 allowed.</value>
        <DataKey()>
        Public Property Win7x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win7x64 warning.
        ''' </summary>
        ''' <value>The Win7x64 warning.</value>
        <DataKey()>
        Public Property Win7x64Warning As String


        ''' <summary>
        ''' Gets or sets the Win7Embedded parameter.
        ''' </summary>
        ''' <value>The Win7Embedded.</value>
        <DataKey()>
        Public Property Win7Embedded As Boolean

        ''' <summary>
        ''' Gets or sets the Win7Embedded exclude.
        ''' </summary>
        ''' <value>The Win7Embedded exclude.</value>
        <DataKey()>
        Public Property Win7EmbeddedExclude As String

        ''' <summary>
        ''' Gets or sets the Win7Embedded allowed.
        ''' </summary>
        ''' <value>The Win7Embedded allowed.</value>
        <DataKey()>
        Public Property Win7EmbeddedAllowed As String

        ''' <summary>
        ''' Gets or sets the Win7Embedded warning.
        ''' </summary>
        ''' <value>The Win7Embedded warning.</value>
        <DataKey()>
        Public Property Win7EmbeddedWarning As String

        ''' <summary>
        ''' Gets or sets the Win8 parameter.
        ''' </summary>
        ''' <value>The Win8.</value>
        <DataKey()>
        Public Property Win8 As Boolean

        ''' <summary>
        ''' Gets or sets the Win8 exclude.
        ''' </summary>
        ''' <value>The Win8 exclude.</value>
        <DataKey()>
        Public Property Win8Exclude As String

        ''' <summary>
        ''' Gets or sets the Win8 allowed.
        ''' </summary>
        ''' <value>The Win8 allowed.</value>
        <DataKey()>
        Public Property Win8Allowed As String

        ''' <summary>
        ''' Gets or sets the Win8 warning.
        ''' </summary>
        ''' <value>The Win8 warning.</value>
        <DataKey()>
        Public Property Win8Warning As String

        ''' <summary>
        ''' Gets or sets the Win8x64 parameter.
        ''' </summary>
        ''' <value>The Win8x64.</value>
        <DataKey()>
        Public Property Win8x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win8x64 exclude.
        ''' </summary>
        ''' <value>The Win8x64 exclude.</value>
        <DataKey()>
        Public Property Win8x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win8x64 allowed.
        ''' </summary>
        ''' <value>The Win8x64 allowed.</value>
        <DataKey()>
        Public Property Win8x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win8x64 warning.
        ''' </summary>
        ''' <value>The Win8x64 warning.</value>
        <DataKey()>
        Public Property Win8x64Warning As String


        ''' <summary>
        ''' Gets or sets the Win81 parameter.
        ''' </summary>
        ''' <value>The Win81.</value>
        <DataKey()>
        Public Property Win81 As Boolean

        ''' <summary>
        ''' Gets or sets the Win81 exclude.
        ''' </summary>
        ''' <value>The Win81 exclude.</value>
        <DataKey()>
        Public Property Win81Exclude As String

        ''' <summary>
        ''' Gets or sets the Win81 allowed.
        ''' </summary>
        ''' <value>The Win81 allowed.</value>
        <DataKey()>
        Public Property Win81Allowed As String

        ''' <summary>
        ''' Gets or sets the Win81 warning.
        ''' </summary>
        ''' <value>The Win81 warning.</value>
        <DataKey()>
        Public Property Win81Warning As String

        ''' <summary>
        ''' Gets or sets the Win81x64 parameter.
        ''' </summary>
        ''' <value>The Win81x64.</value>
        <DataKey()>
        Public Property Win81x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win81x64 exclude.
        ''' </summary>
        ''' <value>The Win81x64 exclude.</value>
        <DataKey()>
        Public Property Win81x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win81x64 allowed.
        ''' </summary>
        ''' <value>The Win81x64 allowed.</value>
        <DataKey()>
        Public Property Win81x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win81x64 warning.
        ''' </summary>
        ''' <value>The Win81x64 warning.</value>
        <DataKey()>
        Public Property Win81x64Warning As String

        ''' <summary>
        ''' Gets or sets the Win2008R2 parameter.
        ''' </summary>
        ''' <value>The Win2008R2.</value>
        <DataKey()>
        Public Property Win2008R2 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2008R2 exclude.
        ''' </summary>
        ''' <value>The Win2008R2 exclude.</value>
        <DataKey()>
        Public Property Win2008R2Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2008R2 allowed.
        ''' </summary>
        ''' <value>The Win2008R2 allowed.</value>
        <DataKey()>
        Public Property Win2008R2Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2008R2 warning.
        ''' </summary>
        ''' <value>The Win2008R2 warning.</value>
        <DataKey()>
        Public Property Win2008R2Warning As String

        ''' <summary>
        ''' Gets or sets the Win2008R2x64 parameter.
        ''' </summary>
        ''' <value>The Win2008R2x64.</value>
        <DataKey()>
        Public Property Win2008R2x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2008R2x64 exclude.
        ''' </summary>
        ''' <value>The Win2008R2x64 exclude.</value>
        <DataKey()>
        Public Property Win2008R2x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2008R2x64 allowed.
        ''' </summary>
        ''' <value>The Win2008R2x64 allowed.</value>
        <DataKey()>
        Public Property Win2008R2x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2008R2x64 warning.
        ''' </summary>
        ''' <value>The Win2008R2x64 warning.</value>
        <DataKey()>
        Public Property Win2008R2x64Warning As String

        ''' <summary>
        ''' Gets or sets the Win2012x64 parameter.
        ''' </summary>
        ''' <value>The Win2012x64.</value>
        <DataKey()>
        Public Property Win2012x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2012x64 exclude.
        ''' </summary>
        ''' <value>The Win2012x64 exclude.</value>
        <DataKey()>
        Public Property Win2012x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2012x64 allowed.
        ''' </summary>
        ''' <value>The Win2012x64 allowed.</value>
        <DataKey()>
        Public Property Win2012x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2012x64 warning.
        ''' </summary>
        ''' <value>The Win2012x64 warning.</value>
        <DataKey()>
        Public Property Win2012x64Warning As String

        ''' <summary>
        ''' Gets or sets the Win2012R2x64 parameter.
        ''' </summary>
        ''' <value>The Win2012R2x64.</value>
        <DataKey()>
        Public Property Win2012R2x64 As Boolean

        ''' <summary>
        ''' Gets or sets the Win2012R2x64 exclude.
        ''' </summary>
        ''' <value>The Win2012R2x64 exclude.</value>
        <DataKey()>
        Public Property Win2012R2x64Exclude As String

        ''' <summary>
        ''' Gets or sets the Win2012R2x64 allowed.
        ''' </summary>
        ''' <value>The Win2012R2x64 allowed.</value>
        <DataKey()>
        Public Property Win2012R2x64Allowed As String

        ''' <summary>
        ''' Gets or sets the Win2012R2x64 warning.
        ''' </summary>
        ''' <value>The Win2012R2x64 warning.</value>
        <DataKey()>
        Public Property Win2012R2x64Warning As String

#End Region

    End Class
End Namespace
