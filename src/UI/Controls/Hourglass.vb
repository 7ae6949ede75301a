' Switches the mouse cursor between the wait cursor and the default cursor as the Active flag is
' set, and tries to restore the default cursor if setting it throws.
Imports System
Imports System.Windows.Forms
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace UI.Controls
Friend NotInheritable Class Hourglass



    Private _isActive As Boolean


    Public Property Active() As Boolean

        Get
            Return _isActive
        End Get

        Set(ByVal value As Boolean)

            Try

                _isActive = value

                If _isActive Then
                    Cursor.Current = Cursors.WaitCursor
                Else
                    Cursor.Current = Cursors.Default
                End If

            Catch ex As Exception
                Staticclasses.CommonFunction.PrintLogError(ex, "")
                Cursor.Current = Cursors.Default
            End Try

        End Set

    End Property

End Class
End Namespace
