Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports System.Management
Imports System.IO


Namespace StaticClasses
''' <summary>
''' Win32 declarations for INI files, system colours and window lookup. Also resolves special
''' folders to paths that end in a backslash.
''' </summary>
Friend Module NativeFunctions

#Region "ini functions"
    Public Declare Auto Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileInt" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' lpReturnedString must be a string already filled to at least nSize characters, such as
    ''' Space(256) with nSize 256. The call writes into it and returns the number of characters
    ''' copied, not counting the terminating null.
    ''' </summary>
    Public Declare Auto Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileString" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' The section comes back as key=value entries separated by null characters and ends with two
    ''' nulls.
    ''' </summary>
    Public Declare Auto Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSection" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Auto Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileString" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' lpString replaces the whole section, and its entries are separated by null characters.
    ''' </summary>
    Public Declare Auto Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSection" (ByVal lpAppName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
#End Region

#Region "DLL Color"
    Public Declare Function GetSysColor Lib "user32" Alias "GetSysColor" (ByVal nIndex As Integer) As UInteger
#End Region

#Region "GetWindow"
    ''' <summary>
    ''' Values match the GWL_ indexes of GetWindowLong.
    ''' </summary>
    Public Enum GetWindowLongIndex As Integer
        WndProc = (-4)
        Hinstance = (-6)
        HwndParent = (-8)
        Style = (-16)
        ExStyle = (-20)
        Userdata = (-21)
        Id = (-12)
    End Enum

    ''' <summary>
    ''' Values match the GW_ commands of GetWindow, which returns IntPtr.Zero when no such window
    ''' exists.
    ''' </summary>
    Public Enum GetWindowsCmd As UInteger
        HwndFirst = 0
        HwndLast = 1
        HwndNext = 2
        HwndPrev = 3
        Owner = 4
        Child = 5
    End Enum

    Public Declare Function GetWindow Lib "user32" Alias "GetWindow" (ByVal hWnd As IntPtr, ByVal wCmd As GetWindowsCmd) As IntPtr
    Public Declare Auto Function GetWindowLong Lib "user32" Alias "GetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As GetWindowLongIndex) As Integer
    Public Declare Function GetParent Lib "user32" Alias "GetParent" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Auto Function GetClassName Lib "user32" Alias "GetClassName" (ByVal hWnd As IntPtr, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    Public Declare Auto Function GetWindowText Lib "user32" Alias "GetWindowText" (ByVal hWnd As IntPtr, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Declare Auto Function FindWindow Lib "user32" Alias "FindWindow" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Public Declare Function GetDesktopWindow Lib "user32" Alias "GetDesktopWindow" () As IntPtr
#End Region

    ''' <summary>
    ''' Positive values equal the CSIDL numbers used by Environment.SpecialFolder, so
    ''' GetSystemFolder can cast them. Temp and Windows are negative so they cannot clash, and they
    ''' are handled before the cast.
    ''' </summary>
    Public Enum SpecialFolders As Integer
        '
        'All Versions
        Temp = -1

        '
        '  Summary:
        '     The directory for components that are shared across applications.
        '
        '  Remarks:
        '     This value is equivalent to the CSIDL_PROGRAM_FILES_COMMON constant.
        CommonProgramFiles = 43

        '
        '  Summary:
        '     The Windows folder.
        Windows = -2

        '
        '  Summary:
        '     The Windows System folder.
        '
        '  Remarks:
        '     This value is equivalent to the CSIDL_SYSTEM constant.
        System = 37

        '
        '  Summary:
        '     The Program Files folder.
        '
        '  Remarks:
        '     This value is equivalent to the CSIDL_PROGRAM_FILES constant.
        ProgramFiles = 38

        '
        '  Summary:
        '     The Startup folder.
        '
        '  Remarks:
        '     This value is equivalent to the CSIDL_STARTUP constant.
        Startup = 7

        '
        '  Summary:
        '     The file system directory that corresponds to the user's Startup program group.
        '
        '  Remarks:
        '     This value is equivalent to the CSIDL_COMMON_STARTUP constant.
        CommonStartup = 24

        '
        '  Summary:
        '     The file system directory that contains application data for all users.
        '
        '  Remarks:
        '     This value is equivalent to the CSIDL_COMMON_APPDATA constant.
        CommonAppData = 35
    End Enum

    Public Function GetSystemFolder(ByVal specialFolder As SpecialFolders) As String
        Select Case specialFolder
            ' Reads WINDIR from the machine environment rather than the process environment.
            Case SpecialFolders.Windows : Return Environment.GetEnvironmentVariable("WINDIR", EnvironmentVariableTarget.Machine) & "\"
            ' GetTempPath already ends with a backslash, so none is appended.
            Case SpecialFolders.Temp : Return Path.GetTempPath
            ' Mono has no Startup folder (""): off Windows the user's autostart folder of the desktop
            ' (~/.config/autostart) stands for it.
            Case SpecialFolders.CommonStartup : Return If(Environment.OSVersion.Platform = PlatformID.Win32NT, Environment.GetFolderPath(Environment.SpecialFolder.Startup), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart")) & "\"
            ' GetFolderPath returns an empty string for a folder that does not exist, which gives
            ' "\" here.
            Case Else : Return Environment.GetFolderPath(CType(specialFolder, Environment.SpecialFolder)) & "\"
        End Select
    End Function
End Module
End Namespace
