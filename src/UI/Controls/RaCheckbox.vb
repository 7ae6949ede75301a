Namespace UI.Controls
''' <summary>
''' Icons in the list control
''' represented by different Styles 
''' </summary>
<Flags()>
Public Enum TreeViewListIcons
    ''' <summary>
    ''' Each value is a single bit, so icons combine with Or and are tested with And. Noicon is 0
    ''' and never shows up in an And test. Old is 512 and Sp is 1024 despite the order listed, so
    ''' the next free bit is 8192.
    ''' </summary>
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
''' <summary>
''' enum list which defines the possible checkbox-state
''' represented by different check noise symbol in the font installationTree_defines 
''' </summary>
Public Enum CheckBoxState
    None = 0                ' no check value should stored
    Unchecked = 1           ' ("O") expect that the checkbox is currently not checked
    Checked = 2             ' ("Q") checked
    GrayUnchecked = 3       ' ("k") un-selected, but currently status gray
    GrayChecked = 4         ' ("m") selected, but currently status gray
    Indeterminate = 5       ' ("g")expect that several checkboxes are checked and currently grayed
End Enum

''' <summary>
''' enum list which defines all possible states of 
''' of the installListview on the Start Dialog 
''' </summary>
Public Enum InstallListText
    ''' <summary>
    ''' No member has an explicit value, so Empty is 0, and inserting a member shifts every value
    ''' after it.
    ''' </summary>
    Empty                   ' installation state is disabled, hidden
    Install                 ' installation
    Uninstall               ' uninstallation
    ErrorText               ' installation is suspended, but it is unknown if uninstallation is required, installation will not be started
    Skip                    ' no installation, no uninstallation
End Enum

End Namespace
