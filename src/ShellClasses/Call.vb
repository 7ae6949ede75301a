' Loads a native library, looks up its exports and hands them back as typed delegates, and opens
' documents in an external program. GenericPlugIn loads the library in its constructor and fails
' at once if loading fails. Find resolves an export and caches it, and Dispose releases the
' library handle. CallFile sends .wri and .rtf files to the WordPad executable named in the
' registry and other files to the shell's default handler. CallFile2 runs the path in DocFullpath
' through that same route.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ShellClasses

#Region "GenericPlugIn"
    Public NotInheritable Class GenericPlugIn
        Implements IDisposable

#Region "Fields"

        ''' <summary>
        ''' Cache of resolved exports, keyed by the requested type's name.
        ''' </summary>
        Private ReadOnly _procs As Dictionary(Of String, Object)
        Private _libraryPointer As IntPtr

#End Region

#Region "Methods"

        Public Sub Dispose() Implements IDisposable.Dispose
            FreeLibrary(_libraryPointer)
            _libraryPointer = IntPtr.Zero
        End Sub

        ''' <summary>
        ''' The cache key is GetType(T).Name, not the export name, so a later call with the same T
        ''' returns the first cached entry whatever name is passed.
        ''' </summary>
        Public Function Find(Of T)(ByVal name As String) As T
            If Not _procs.ContainsKey(GetType(T).Name) Then
                Dim ptr As IntPtr = IntPtr.Zero
                Try
                    ' Wraps the export address in a sequential struct, copies it into an unmanaged
                    ' buffer sized for T, and reads that buffer back as T. This turns the raw
                    ' address into an instance of T.
                    Dim tmp As New Pointer()
                    ' GetProcAddress yields zero when the library has no export of that name.
                    tmp.Value = GetProcAddress(_libraryPointer, name)

                    ptr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(T)))
                    Marshal.StructureToPtr(tmp, ptr, False)

                    _procs.Add(GetType(T).Name, Marshal.PtrToStructure(ptr, GetType(T)))
                Finally
                    If ptr <> IntPtr.Zero Then
                        Marshal.FreeHGlobal(ptr)
                    End If
                End Try
            End If
            Return CType(_procs(GetType(T).Name), T)
        End Function

#End Region

#Region "Nested Types"

        <StructLayout(LayoutKind.Sequential)>
        Private Structure Pointer
            Public Value As IntPtr
        End Structure

#End Region

#Region "Import"

        Private Declare Ansi Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" _
            (ByVal lpLibFileName As String) As IntPtr

        Private Declare Ansi Function FreeLibrary Lib "kernel32" Alias "FreeLibrary" _
            (ByVal hLibModule As IntPtr) As Integer

        Private Declare Ansi Function GetProcAddress Lib "kernel32" Alias "GetProcAddress" _
            (ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr

#End Region

        Public Sub New(ByVal path As String)
            _procs = New Dictionary(Of String, Object)
            _libraryPointer = LoadLibrary(path)

            ' LoadLibrary returns zero on failure, so a bad path stops construction instead of
            ' leaving an unusable instance.
            If _libraryPointer = IntPtr.Zero Then
                Throw New ApplicationException("Can't load dynamic library: " & path)
            End If
        End Sub

    End Class
#End Region

    Friend NotInheritable Class CallFile
        Private _process As Process

#Region "Properties"
        Public Property DocFullpath As String = String.Empty

        ''' <summary>
        ''' Holds the process started by the last call, which is reset to Nothing at the start of
        ''' each call.
        ''' </summary>
        Public ReadOnly Property Process() As Process
            Get
                Return _process
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Returns True only when a process was obtained. It returns False when no process was
        ''' started, when the WordPad key is missing, when the executable file is absent, or when an
        ''' exception is logged.
        ''' </summary>
        Public Function CallFileShellExeEx(ByVal document As String, Optional ByVal hWnd As Integer = 0) As Boolean

            Dim sei As New ShellClasses.ShellExecuteEx
            Dim wordpad As New SystemClasses.Registry(SystemClasses.Registry.KnownRegPath.WordPad)
            Dim application As String = String.Empty

            Dim extension As String = Path.GetExtension(document)
            _process = Nothing

            Try
                If IsNothing(hWnd) Then
                    hWnd = 0
                End If

                If String.Equals(extension, ".wri", StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(extension, ".rtf", StringComparison.OrdinalIgnoreCase) Then

                    If wordpad.KeyExists Then
                        application = wordpad.GetValue(Of String)("", Nothing)
                        If String.IsNullOrEmpty(application) Then
                            application = PublicVariable.PSystemDrive + "Program Files\Windows NT\Accessories\WORDPAD.EXE"
                        End If
                        ' Registry paths may be quoted. One leading and one trailing quote are
                        ' removed, so "C:\x\WORDPAD.EXE" becomes C:\x\WORDPAD.EXE before the
                        ' existence check.
                        If application.StartsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            application = application.Substring(1)
                        End If
                        If application.EndsWith("""", StringComparison.OrdinalIgnoreCase) Then
                            application = application.Substring(0, application.Length - 1)
                        End If

                        If System.IO.File.Exists(application) Then
                            ' The document path is quoted so that a path with spaces reaches the
                            ' program as one argument.
                            _process = sei.CallShellExecuteExe(hWnd, application, """" & document & """", True, "", False, True)
                        End If
                    End If
                Else
                    _process = sei.CallShellExecuteDoc(document)
                End If

                If _process IsNot Nothing Then
                    Return True
                End If

            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, "")
            End Try

        End Function


        Public Function CallFile2() As Boolean
            Dim returnValue As Boolean

            Try

                ' An empty or unset DocFullpath skips the launch and leaves the result False.
                If Not (String.IsNullOrEmpty(DocFullpath)) = True Then
                    returnValue = CallFileShellExeEx(DocFullpath, 0)
                End If

            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, "")
            End Try

            Return returnValue
        End Function


    End Class

End Namespace
