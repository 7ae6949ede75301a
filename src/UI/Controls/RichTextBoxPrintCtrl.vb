Imports System.Drawing.Printing

Namespace UI.Controls
    ''' <summary>
    ''' A RichTextBox that prints its text page by page. The text is drawn with the control's font
    ''' and word wrap into the margin bounds of the page.
    ''' </summary>
    Public Class RichTextBoxPrintCtrl
        Inherits RichTextBox

        ''' <summary>
        ''' Draws the characters from charFrom up to charTo that fit on the page of e, whole lines
        ''' only, and returns the index of the first character not printed.
        ''' </summary>
        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer
            Dim text As String = Me.Text.Substring(charFrom, charTo - charFrom)
            Dim charactersFitted As Integer
            Dim linesFilled As Integer
            Using format As New StringFormat(StringFormatFlags.LineLimit)
                e.Graphics.MeasureString(text, Me.Font, e.MarginBounds.Size, format, charactersFitted, linesFilled)
                e.Graphics.DrawString(text.Substring(0, charactersFitted), Me.Font, Brushes.Black, e.MarginBounds, format)
            End Using
            Return charFrom + charactersFitted
        End Function
    End Class
End Namespace
