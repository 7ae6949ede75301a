Option Strict Off
Option Explicit On 

Namespace ParameterFiles

    'This class contains logic for one SSF term
    Public Class SsfTermLogicItem

        ''' <summary>
        ''' Copies all four properties into a new item. Strings are immutable, so later changes to
        ''' either item leave the other untouched.
        ''' </summary>
        Public Function GetObjectCopy() As SsfTermLogicItem
            Dim MyClone As New SsfTermLogicItem
            Try
                With MyClone
                    .TermLogic = TermLogic
                    .TermMessage = TermMessage
                    .TermValue = TermValue
                    .TermKey = TermKey
                End With
                Return MyClone
            Catch exp As Exception
                StaticClasses.CommonFunction.PrintLogError("SSFTermLogic", "GetObjectCopy", "", Nothing)
                ' On failure the caller gets Nothing instead of a copy and must check for it.
                Return Nothing
            End Try
        End Function

        'string the term is shown in the term list prompt
        Public Property TermLogic() As String = String.Empty

        'the present value 
        Public Property TermValue() As Boolean = False

        Public Property TermMessage() As String = String.Empty

        Public Property TermKey() As String = String.Empty


    End Class

    'This class contains logic for one SSF term
    Public Class SsfTermLogic

        ''' <summary>
        ''' Same copy as SsfTermLogicItem. A property added to either class is not copied unless it
        ''' is also assigned here.
        ''' </summary>
        Public Function GetObjectCopy() As SsfTermLogic
            Dim MyClone As New SsfTermLogic
            Try
                With MyClone
                    .TermLogic = TermLogic
                    .TermMessage = TermMessage
                    .TermValue = TermValue
                    .TermKey = TermKey
                End With
                Return MyClone
            Catch exp As Exception
                ' Logs under the same names as the item class, so log entries do not show which
                ' class failed.
                StaticClasses.CommonFunction.PrintLogError("SSFTermLogic", "GetObjectCopy", "", Nothing)
                Return Nothing
            End Try
        End Function

        'string the term is shown in the term list prompt
        Public Property TermLogic() As String = String.Empty

        'the present value 
        Public Property TermValue() As Boolean = False

        Public Property TermMessage() As String = String.Empty

        Public Property TermKey() As String = String.Empty


    End Class

End Namespace
