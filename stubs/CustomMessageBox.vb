' Stands in for the outside class CustomMessageBox (global namespace), the program's message box:
' callers write CustomMessageBox.Show(...) or, after "Imports CustomMessageBox", Show(...).
Imports System.Windows.Forms

Public NotInheritable Class CustomMessageBox

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shows a message box and returns the button pressed. buttons picks the buttons (OkOnly,
    ''' OkCancel, YesNo, ...); the default button is taken from defaultButton or from buttons
    ''' (DefaultButton1/2/3).
    ''' </summary>
    Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MsgBoxStyle,
                                Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None,
                                Optional ByVal defaultButton As MsgBoxStyle = MsgBoxStyle.DefaultButton1) As MsgBoxResult
        Dim style = buttons Or defaultButton
        Dim result = MessageBox.Show(text, caption, CType(CInt(style) And &H7, MessageBoxButtons), icon,
                                     CType(CInt(style) And &H300, MessageBoxDefaultButton))
        ' DialogResult and MsgBoxResult share their numbers (OK = 1 ... No = 7).
        Return CType(result, MsgBoxResult)
    End Function

End Class
