' Stands in for Microsoft's Microsoft.VisualBasic.Compatibility assembly (namespace
' Microsoft.VisualBasic.Compatibility.VB6): the control arrays the designers create and the
' module Support (VB6.Support.X, Support.X or, after importing the namespace, X).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

#Region "Control arrays"

    ''' <summary>
    ''' Numbers the controls of one VB6 control array. The designer adds it to the form's
    ''' components, so it is disposed with the form.
    ''' </summary>
    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _controls As New Dictionary(Of Short, T)

        Protected Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' Makes control the element with this index, replacing an earlier one.
        ''' </summary>
        Public Sub SetIndex(ByVal control As T, ByVal index As Short)
            _controls(index) = control
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

    Public Class CheckBoxArray
        Inherits BaseControlArray(Of CheckBox)

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray(Of RadioButton)

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class PictureBoxArray
        Inherits BaseControlArray(Of PictureBox)

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

#End Region

#Region "Support"

    Public Module Support

        ''' <summary>
        ''' A copy of the array (its elements are not copied); Nothing stays Nothing.
        ''' </summary>
        Public Function CopyArray(ByVal sourceArray As Array) As Array
            Return If(sourceArray Is Nothing, Nothing, DirectCast(sourceArray.Clone(), Array))
        End Function

        ''' <summary>
        ''' VB6 Format: the value formatted by the pattern, e.g. "##.0 GB".
        ''' </summary>
        Public Function Format(ByVal expression As Object, Optional ByVal style As String = "") As String
            Return Strings.Format(expression, style)
        End Function

        ''' <summary>
        ''' Shows the form; modal 1 shows it as a dialog (and returns when it is closed), 0 without
        ''' waiting. ownerForm becomes its owner.
        ''' </summary>
        Public Sub ShowForm(ByVal form As Form, Optional ByVal modal As Integer = 0, Optional ByVal ownerForm As Form = Nothing)
            If modal = 1 Then
                form.ShowDialog(ownerForm)
            Else
                form.Show(ownerForm)
            End If
        End Sub

    End Module

#End Region

End Namespace
