' Holds one section of OS-related ini settings as a serializable set of auto-properties, with no
' methods and no logic of its own. Two Boolean flags start False. Every other value is a String
' that starts as String.Empty and is stored exactly as assigned, without parsing or checking. The
' string keys come in per-OS groups: a base key plus Excluded, Allowed and Warning variants, and
' five groups also carry ExcludedLogicalOp and WarningLogicalOp. Every property is marked DataKey,
' so a new key should get the same attribute and an empty default to match the rest.
Imports System.IO
Imports Siemens.Automation.Setup.Core.Data
Imports Siemens.Automation.Setup.Core.Data.Annotations
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.ModuleLoader

Namespace Data.IniFiles


#Region " OsSection "

    ''' <summary>
    ''' Serializable lets runtime serialization copy an instance field by field, and every backing
    ''' field here is a String or Boolean. NotInheritable keeps the key set fixed to what this class
    ''' declares.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class OsSection

        ''' <summary>
        ''' The default value of an OS which is not listed in the ini-file.
        ''' If it is true then the default value for the OS is allowed. 
        ''' If it is false then the default value for the OS is not allowed.
        ''' </summary>
        <DataKey()> _
        Public Property DefaultValue() As Boolean = False

        ''' <summary>
        ''' Starts False like DefaultValue. Nothing in this class ties it to the per-OS Warning
        ''' strings, which are independent values.
        ''' </summary>
        <DataKey()> _
        Public Property WarningGeneral() As Boolean = False

        ''' <summary>
        ''' First of the per-OS string groups. Each string starts as String.Empty rather than
        ''' Nothing, so reading an untouched instance gives an empty string, though a caller can
        ''' still assign Nothing through the setter.
        ''' </summary>
        <DataKey()> _
        Public Property Win2008() As String = String.Empty
        <DataKey()> _
        Public Property Win2008Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2008Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2008Warning() As String = String.Empty

        ''' <summary>
        ''' The x64 variants are separate groups with their own four keys, and nothing here copies
        ''' from or falls back to the 32-bit group.
        ''' </summary>
        <DataKey()> _
        Public Property Win2008x64() As String = String.Empty
        <DataKey()> _
        Public Property Win2008x64Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2008x64Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2008x64Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win7() As String = String.Empty
        <DataKey()> _
        Public Property Win7Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win7Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win7Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win7x64() As String = String.Empty
        <DataKey()> _
        Public Property Win7x64Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win7x64Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win7x64Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win7Embedded() As String = String.Empty
        <DataKey()> _
        Public Property Win7EmbeddedExcluded() As String = String.Empty
        <DataKey()> _
        Public Property Win7EmbeddedAllowed() As String = String.Empty
        <DataKey()> _
        Public Property Win7EmbeddedWarning() As String = String.Empty

        ''' <summary>
        ''' This group spells its architecture suffix with an uppercase X, unlike the lowercase x of
        ''' the other x64 groups, so any code that names these keys must use the spelling as it
        ''' stands.
        ''' </summary>
        <DataKey()> _
        Public Property Win7EmbeddedX64() As String = String.Empty
        <DataKey()> _
        Public Property Win7EmbeddedX64Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win7EmbeddedX64Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win7EmbeddedX64Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win8() As String = String.Empty
        <DataKey()> _
        Public Property Win8Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win8Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win8Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win8x64() As String = String.Empty
        <DataKey()> _
        Public Property Win8x64Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win8x64Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win8x64Warning() As String = String.Empty

        ''' <summary>
        ''' Win81 joins the version digits with no separator, and the group keeps the same four-key
        ''' shape as the others.
        ''' </summary>
        <DataKey()> _
        Public Property Win81() As String = String.Empty
        <DataKey()> _
        Public Property Win81Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win81Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win81Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win81x64() As String = String.Empty
        <DataKey()> _
        Public Property Win81x64Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win81x64Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win81x64Warning() As String = String.Empty

        ''' <summary>
        ''' Declared after the Win81 groups, so declaration order does not gather related OS
        ''' families together. The R2 suffix makes this a group distinct from Win2008.
        ''' </summary>
        <DataKey()> _
        Public Property Win2008R2() As String = String.Empty
        <DataKey()> _
        Public Property Win2008R2Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2008R2Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2008R2Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win2012() As String = String.Empty
        <DataKey()> _
        Public Property Win2012Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2012Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2012Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win2012R2() As String = String.Empty
        <DataKey()> _
        Public Property Win2012R2Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2012R2Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2012R2Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win10() As String = String.Empty
        <DataKey()> _
        Public Property Win10Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win10Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win10Warning() As String = String.Empty
        ''' <summary>
        ''' ExcludedLogicalOp and WarningLogicalOp exist only for Win10, Win10x64, Win2019, Win11
        ''' and Win2022. Like the rest they are plain strings defaulting to empty, and this class
        ''' neither reads nor applies them.
        ''' </summary>
        <DataKey()> _
        Public Property Win10ExcludedLogicalOp() As String = String.Empty
        <DataKey()> _
        Public Property Win10WarningLogicalOp() As String = String.Empty

        <DataKey()> _
        Public Property Win10x64() As String = String.Empty
        <DataKey()> _
        Public Property Win10x64Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win10x64Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win10x64Warning() As String = String.Empty
        ''' <summary>
        ''' The x64 group repeats both LogicalOp keys of the 32-bit Win10 group, each held as its
        ''' own independent value.
        ''' </summary>
        <DataKey()> _
        Public Property Win10x64ExcludedLogicalOp() As String = String.Empty
        <DataKey()> _
        Public Property Win10x64WarningLogicalOp() As String = String.Empty

        ''' <summary>
        ''' Win2016 has only the four base keys and no LogicalOp pair, unlike the Win10 and Win2019
        ''' groups around it.
        ''' </summary>
        <DataKey()> _
        Public Property Win2016() As String = String.Empty
        <DataKey()> _
        Public Property Win2016Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2016Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2016Warning() As String = String.Empty

        <DataKey()> _
        Public Property Win2019() As String = String.Empty
        <DataKey()> _
        Public Property Win2019Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2019Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2019Warning() As String = String.Empty
        <DataKey()> _
        Public Property Win2019ExcludedLogicalOp() As String = String.Empty
        <DataKey()> _
        Public Property Win2019WarningLogicalOp() As String = String.Empty

        ''' <summary>
        ''' Win11 has no separate x64 group in this class, unlike Win2008, Win7, Win8, Win81 and
        ''' Win10, and it carries the full six-key shape.
        ''' </summary>
        <DataKey()> _
        Public Property Win11() As String = String.Empty
        <DataKey()> _
        Public Property Win11Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win11Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win11Warning() As String = String.Empty
        <DataKey()> _
        Public Property Win11ExcludedLogicalOp() As String = String.Empty
        <DataKey()> _
        Public Property Win11WarningLogicalOp() As String = String.Empty

        ''' <summary>
        ''' Win2022 is the last group and uses the same six-key shape as Win11 and Win2019.
        ''' </summary>
        <DataKey()> _
        Public Property Win2022() As String = String.Empty
        <DataKey()> _
        Public Property Win2022Excluded() As String = String.Empty
        <DataKey()> _
        Public Property Win2022Allowed() As String = String.Empty
        <DataKey()> _
        Public Property Win2022Warning() As String = String.Empty
        <DataKey()> _
        Public Property Win2022ExcludedLogicalOp() As String = String.Empty
        <DataKey()> _
        Public Property Win2022WarningLogicalOp() As String = String.Empty
    End Class

#End Region

End Namespace
