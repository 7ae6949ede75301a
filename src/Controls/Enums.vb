' Enumerations for the setup controls: install-list text kinds, check box states, and combinable
' tree-view icon flags.
#Region " Imports "
#End Region

Namespace Controls
Public Enum InstallListText
	Empty
	Install
	Uninstall
	ErrorText
End Enum

Enum CheckBoxState
	None
	Unchecked
	Checked
	GrayUnchecked
	GrayChecked
	Indeterminate 'eingeschraenktes Kontrollkästchen
End Enum

''' <summary>
''' Each value is its own bit, so icons combine with Or; Noicon is zero and never matches an And
''' test.
''' </summary>
<Flags()> Enum TreeViewListIcons
	Noicon = 0
	Check = 1
	Uncheck = 2
	Graycheck = 4
	Grayuncheck = 8
	Folder = 16
	Installed = 32
	Ug = 64
	Triangle = 128
	Excl = 256
	Sp = 1024
	Old = 512
	Hf = 2048
	Oldhf = 4096
End Enum
End Namespace
