' Resolves a path to its network universal name through the Windows mpr.dll API, and checks
' whether a named server answers a ping. One unmanaged buffer, allocated per instance, receives
' the API's result structure and is freed in the finalizer. Both successes and failures of the
' name lookup are written to the log.
Option Strict On
Option Explicit On

Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClass

    Friend NotInheritable Class NetworkHandling
        Private _bufferSize As Integer = 1000
        ''' <summary>
        ''' Allocated once from the initial _bufferSize of 1000 bytes and reused by every
        ''' GetUniversalName call on this instance.
        ''' </summary>
        Private ReadOnly _bufferPointer As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(_bufferSize)

        <Runtime.InteropServices.DllImport("mpr.dll", EntryPoint:="WNetGetUniversalName", CharSet:=Runtime.InteropServices.CharSet.Auto)>
        Private Shared Function GetUName(ByVal path As String, ByVal outName As InfoLevel, ByVal bObj As IntPtr, ByRef bSize As Integer) As Integer
        End Function


        Public Function GetUniversalName(ByRef strPath As String) As String
            Dim universalName As UniversalNameInfo = New UniversalNameInfo()
            Try
                ' The size field is passed by reference, so the API may write a new value back
                ' into it.
                Dim uniPathget As Integer = GetUName(strPath, InfoLevel.UniversalNameInfoLevel, _bufferPointer, _bufferSize)

                If uniPathget = 0 Then
                    Runtime.InteropServices.Marshal.PtrToStructure(_bufferPointer, universalName)
                ElseIf uniPathget = 2250 Then
                    ' The handler below catches this, so the caller only gets a log entry; other
                    ' nonzero codes skip both branches and leave the structure unfilled.
                    Throw New ArgumentException("Not Connected")
                End If

                CommonFunction.PrintLog("Universal Name: " & universalName.UniversalName.ToString())
            Catch ex As Exception
                CommonFunction.PrintLog("Can't find the universal name of " & strPath)
            End Try
            Return universalName.UniversalName.ToString()
        End Function

        ' The buffer is kept for the lifetime of the instance and freed when it is finalized.
        Protected Overrides Sub Finalize()
            Runtime.InteropServices.Marshal.FreeHGlobal(_bufferPointer)
            MyBase.Finalize()
        End Sub

        Public Enum InfoLevel As Integer
            UniversalNameInfoLevel = 1
            RemoteNameInfoLevel = 2
        End Enum

        Public Function PingServer(ByVal serverName As String) As Boolean
            Dim isAvailable As Boolean
            Dim ipAddress As String = String.Empty
            ' A null or empty name skips the lookup and returns the default False.
            If Not String.IsNullOrEmpty(serverName) Then
                Try
                    ' A name that cannot be resolved raises SocketException, which makes the
                    ' result False.
                    ipAddress = GetIPFromHostName(serverName)
                    isAvailable = My.Computer.Network.Ping(ipAddress)
                Catch ex As Net.Sockets.SocketException
                    isAvailable = False
                End Try
            Else

            End If
            Return isAvailable
        End Function

        Private Function GetIPFromHostName(ByVal strHostName As String) As String

            Dim hostentry As Net.IPHostEntry = Net.Dns.GetHostEntry(strHostName)

            ' Only the first resolved address is used.
            Return hostentry.AddressList(0).ToString()
        End Function
    End Class
End Namespace
