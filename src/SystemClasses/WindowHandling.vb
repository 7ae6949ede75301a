' Checks whether a process or a window exists, and collects the handles of windows whose text,
' class and control ID match given patterns. CallFindProcess tries the exact process name, then
' the name without its last dot-separated part, then a substring scan of all processes.
' FindWindowLike calls itself for each child window. Across those calls it shares the fields index
' and listIndex and the caller's array. Every method logs exceptions and returns False.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.NativeFunctions

Namespace SystemClasses

    Friend Class WindowHandling

        ''' <summary>
        ''' Current recursion depth of FindWindowLike. A value of zero on entry marks a new
        ''' top-level search, which resets the results.
        ''' </summary>
        Private index As Integer
        ''' <summary>
        ''' Last filled slot of listHwnd. Slot 0 is never filled, so it also equals the number of
        ''' matches.
        ''' </summary>
        Private listIndex As Integer

        Public Function CallFindProcess(ByVal processName As String) As Boolean
            Dim arr As String()
            Dim value As String = String.Empty

            Try
                If Not String.IsNullOrEmpty(processName) Then
                    Dim procList As Process()
                    ' Strips the last dot-separated part: "app.exe" gives "app" and "my.tool.exe"
                    ' gives "my.tool". A name without a dot leaves value empty.
                    If processName.IndexOf(".") <> -1 Then
                        arr = processName.Split("."c)
                        If arr.Length = 2 Then
                            value = arr(0)
                        ElseIf arr.Length > 2 Then
                            For i As Integer = 0 To arr.Length - 2
                                If i = 0 Then
                                    value = arr(0)
                                Else
                                    value &= "." & arr(i)
                                End If
                            Next
                        End If
                    End If

                    procList = Process.GetProcessesByName(processName)
                    If procList.Length > 0 Then
                        Return True
                    End If

                    procList = Process.GetProcessesByName(value)
                    If procList.Length > 0 Then
                        Return True
                    End If

                    Dim proc As Process
                    ' As a last resort, a process whose name contains either form, ignoring case,
                    ' counts as found, so "app" also matches "myapp".
                    Dim procTab = Process.GetProcesses()
                    For Each proc In procTab
                        If proc.ProcessName.IndexOf(processName, StringComparison.OrdinalIgnoreCase) <> -1 Then
                            Return True
                        End If
                        If Not String.IsNullOrEmpty(value) AndAlso proc.ProcessName.IndexOf(value, StringComparison.OrdinalIgnoreCase) <> -1 Then
                            Return True
                        End If
                    Next
                End If
                Return False
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

        Public Function CallFindWindow(ByVal className As String, ByVal windowName As String) As Boolean
            Try
                ' Returns True only when a window with this class and title exists.
                Return FindWindow(className, windowName) <> IntPtr.Zero
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Walks the window tree below hwndStart depth-first and appends each window whose text and
        ''' class match the Like patterns. If id is not DBNull, the window's control ID must also
        ''' equal id. Returns True when at least one match was found.
        ''' </summary>
        Public Function FindWindowLike(ByRef listHwnd() As IntPtr,
            ByVal hwndStart As IntPtr,
            ByRef windowText As String,
            ByRef classname As String,
            ByRef id As Object) As Boolean

            Dim currentHwnd As IntPtr
            Dim result As Integer
            Dim str As String = String.Empty
            Dim classStr As String = String.Empty
            Dim objResult As Object

            Try
                ' Only the outermost call clears the list and defaults the start to the desktop,
                ' so the recursive calls add to the same array.
                If index = 0 Then
                    listIndex = 0
                    ReDim listHwnd(0)
                    If hwndStart = IntPtr.Zero Then
                        hwndStart = GetDesktopWindow()
                    End If
                End If
                index += 1

                If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "GetWindow")
                currentHwnd = GetWindow(hwndStart, GetWindowsCmd.Child)

                Do Until currentHwnd = IntPtr.Zero

                    ' Keeps the application's messages processed during a long walk.
                    Application.DoEvents()

                    If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "FindWindowLike")
                    ' Recursing first puts a window's descendants in the list ahead of the window
                    ' itself.
                    FindWindowLike(listHwnd, currentHwnd, windowText, classname, id)

                    str = Space$(255)
                    If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "GetWindowText")
                    result = GetWindowText(currentHwnd, str, 255)
                    ' GetWindowText returns the number of characters copied, so the buffer is cut
                    ' to that length. Titles longer than 254 characters are truncated.
                    str = str.Substring(0, result)

                    classStr = Space$(255)
                    If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "GetClassName")
                    result = GetClassName(currentHwnd, classStr, 255)
                    classStr = classStr.Substring(0, result)

                    If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "GetParent")
                    ' Only windows with a parent get a control ID. Top-level windows get DBNull,
                    ' so they are listed only when id is DBNull too.
                    If GetParent(currentHwnd) <> IntPtr.Zero Then
                        If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "GetWindowLW")
                        result = GetWindowLong(currentHwnd, GetWindowLongIndex.Id)
                        ' The round trip through Hex gives back the same Integer: -1 becomes
                        ' "FFFFFFFF" and converts back to -1.
                        objResult = CInt("&H" & Hex(result))
                    Else
                        objResult = DBNull.Value
                    End If

                    ' With windowText "*" and classname "Button", every window of class Button
                    ' matches whatever its title.
                    If str Like windowText AndAlso classStr Like classname Then

                        If (IsDBNull(id)) Then
                            listIndex += 1
                            ReDim Preserve listHwnd(listIndex)
                            listHwnd(listIndex) = currentHwnd

                        ElseIf Not IsDBNull(objResult) Then

                            If CInt(objResult) = CInt(id) Then
                                listIndex += 1
                                ReDim Preserve listHwnd(listIndex)
                                listHwnd(listIndex) = currentHwnd
                            End If

                        End If

                    End If

                    If PublicVariable.PIsTest Then PrintLogTest("WindowHandling", "FindWindowLike", "GetWindow")
                    currentHwnd = GetWindow(currentHwnd, GetWindowsCmd.HwndNext)

                Loop

                ' Restores the depth, so index is zero again when the outermost call finishes and
                ' the next call starts a fresh search.
                index -= 1

                ' The results of the recursive calls are ignored here, because listIndex already
                ' counts every match found at any depth.
                Return listIndex > 0

            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
