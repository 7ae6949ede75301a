Namespace StaticClasses
''' <summary>
''' These bind the ANSI entry points, so section, key, value and file path strings pass through the
''' system code page, and characters outside it do not survive. GetPrivateProfileString and
''' GetPrivateProfileSection write into lpReturnedString, so the caller must size it first, for
''' example with Space(255) and nSize 255, and then cut it at the returned count. A section buffer
''' holds key=value entries, each ending in a null, with one more null at the end. When the section
''' does not fit, the call returns nSize minus 2, for example 253 for nSize 255.
''' GetPrivateProfileInt returns nDefault only when the key is missing. WritePrivateProfileString
''' removes the whole section when lpKeyName is Nothing and removes the key when lpString is
''' Nothing. Both write calls return zero on failure.
''' </summary>
Module NativeFunctionsAnsi
#Region " Attributes "

    ''' <summary>
    ''' Permits retrieval of an integer value for a key in the .ini file.
    ''' </summary>
    ''' <param name="lpApplicationName">
    '''  The section containing the key name.
    '''</param>
    ''' <param name="lpKeyName">
    '''  The key name whose associated integer is to be retrieved. 
    '''</param>
    ''' <param name="nDefault">
    '''  The default value if the key name cannot be found in the initialization file.
    '''</param>
    ''' <param name="lpFileName">
    '''  The ini file.
    '''</param>
    ''' <returns>
    ''' Integer value for a Key-name.
    ''' </returns>
    ''' <remarks>
    ''' Kernel32.dll lpApplicationName, lpKeyName, nDefault,lpFileName   
    ''' </remarks>
    Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Permits retrieval of a string value for a key in the .ini file.
    ''' </summary>
    ''' <param name="lpApplicationName">
    '''  The section containing the key name.
    ''' </param>
    ''' <param name="lpKeyName">
    '''  The key name whose associated string is to be retrieved. 
    ''' </param>
    ''' <param name="lpDefault">
    '''  The default value if the key name cannot be found in the initialization file.
    ''' </param>
    ''' <param name="lpReturnedString">
    '''  The buffer that receives the retrieved string.
    ''' </param>
    ''' <param name="nSize">
    '''  Maximum number of characters to be copied to the buffer, including the terminating null character.
    ''' </param>
    ''' <param name="lpFileName">
    '''  The ini file.
    ''' </param>
    ''' <returns>
    ''' The number of characters copied to the buffer, not including the terminating null character.
    ''' </returns>
    ''' <remarks>
    ''' Kernel32.dll lpApplicationName, lpKeyName, lpDefault, lpReturnedString, nSize, lpFileName    
    ''' </remarks>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Permits retrieval of all the keys found in a section of the .ini file.
    ''' </summary>
    ''' <param name="lpAppName">
    '''  The section containing the key name.
    ''' </param>
    ''' <param name="lpReturnedString">
    '''  The buffer that receives the key name and value pairs. 
    ''' </param>
    ''' <param name="nSize">
    '''  The maximum number of characters to be copied 
    ''' </param>
    ''' <param name="lpFileName">
    '''  The ini file. 
    ''' </param>
    ''' <returns>
    ''' The return value specifies the number of characters copied to the buffer, not including the terminating null character.
    ''' </returns>
    ''' <remarks>
    ''' Kernel32.dll lpAppName, lpReturnedString, nSize, lpFileName    
    ''' </remarks>
    Public Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Permits the writing of a string value into the .ini file.
    ''' </summary>
    ''' <param name="lpApplicationName">
    '''  The section containing the key name to be written. 
    ''' </param>
    ''' <param name="lpKeyName">
    '''  The key name for the value to be written
    ''' </param>
    ''' <param name="lpString">
    '''  The value to be written.
    ''' </param>
    ''' <param name="lpFileName">
    '''  The ini file.
    ''' </param>
    ''' <returns>
    ''' Nonzero if the function succeeds, zero if it fails.
    ''' </returns>
    ''' <remarks>
    ''' Kernel32.dll    
    ''' </remarks>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Permits the writing of a .ini file section with its keys.
    ''' </summary>
    ''' <param name="lpAppName">
    '''  The section containing the keys.
    ''' </param>
    ''' <param name="lpString">
    '''  The string which holds keys and values to be written. 
    ''' </param>
    ''' <param name="lpFileName">
    '''  The ini file.
    ''' </param>
    ''' <returns>
    ''' Nonzero if the function succeeds, zero if it fails.
    ''' </returns>
    ''' <remarks>
    ''' Kernel32.dll    
    ''' </remarks>
    Public Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

#End Region
End Module
End Namespace
