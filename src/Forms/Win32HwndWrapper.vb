' Wraps a raw window handle as an IWin32Window, so it can be passed where WinForms expects an
' owner window; the parameterless constructor gives a zero handle.
Namespace Forms
Friend Class Win32HwndWrapper
    Implements IWin32Window
    Private ReadOnly _hwnd As IntPtr

    Public Sub New()
        Me.New(IntPtr.Zero)
    End Sub

    Public Sub New(hwnd As IntPtr)
        _hwnd = hwnd
    End Sub

    Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
        Get
            Return _hwnd
        End Get
    End Property
End Class
End Namespace
