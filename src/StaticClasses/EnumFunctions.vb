Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums

Namespace StaticClasses

    Friend Module EnumFunctions

        ''' <summary>
        ''' Returns the square code of the given CheckBox type as string
        ''' </summary>
        ''' <param name="checkBoxStatus">given checkBoxStatus as RsEnums.CheckBoxStatus</param>
        ''' <returns>Returns the long checkBoxStatus as string</returns>
        Function [GetStringCheckBoxStatus](ByRef checkBoxStatus As CheckBoxStatus) As String
            Try
                ' A value outside the four known states gives "UNKNOWN", and only a thrown
                ' exception gives String.Empty, so callers can tell the two cases apart.
                Select Case checkBoxStatus
                    Case CheckBoxStatus.Checked
                        Return "CHECKSTATUS"
                    Case CheckBoxStatus.GreyChecked
                        Return "GRAYCHECKSTATUS"
                    Case CheckBoxStatus.GreyUnchecked
                        Return "GRAYUNCHECKSTATUS"
                    Case CheckBoxStatus.Unchecked
                        Return "UNCHECKSTATUS"
                    Case Else
                        Return "UNKNOWN"
                End Select
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

    End Module

End Namespace
