' Exposes a raw window handle, fixed when the object is built, through IWin32Window for code that
' takes that interface.
Namespace UI.Forms
Friend Class Win32HwndWrapper
    Implements IWin32Window

    Private ReadOnly _hwnd As IntPtr

    ''' <summary>
    ''' Wraps a zero handle.
    ''' </summary>
    Public Sub New()
        Me.New(IntPtr.Zero)
    End Sub

    Public Sub New(ByVal hwnd As IntPtr)
        _hwnd = hwnd
    End Sub

    Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
        Get
            Return _hwnd
        End Get
    End Property
End Class
End Namespace
