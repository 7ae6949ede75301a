' Resolves a path to its universal network name through the mpr.dll WNetGetUniversalName call, and
' checks whether a named server answers a ping after a DNS lookup of its address. GetUniversalName
' keeps one unmanaged buffer in a field. Its Finally block frees that buffer and sets the field to
' zero, so the next call allocates it again. Its failures are logged and not thrown. PingServer
' returns False for an empty name or a name that cannot be resolved.
Imports System.Net
Imports System.Runtime.InteropServices
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace SystemClasses
Friend NotInheritable Class NetworkHandling

    ''' <summary>
    ''' bufferSize is passed ByRef, so the native call can write a size back into the caller's
    ''' variable.
    ''' </summary>
    <DllImport("mpr.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function WNetGetUniversalName(ByVal path As String, ByVal outName As InfoLevel, ByVal bufferPointer As IntPtr, _
                                                 ByRef bufferSize As Int32) As Int32
    End Function

    ''' <summary>
    ''' These values are passed as the info level of WNetGetUniversalName; GetUniversalName only
    ''' passes UniversalNameInfoLevel.
    ''' </summary>
    Enum InfoLevel As Integer
        UniversalNameInfoLevel = 1
        RemoteNameInfoLevel = 2
    End Enum

    ''' <summary>
    ''' Starts at 1000 bytes. Because it is passed ByRef to the native call, any later allocation
    ''' uses whatever size that call wrote back.
    ''' </summary>
    Dim _bufferSize As Int32 = 1000
    ''' <summary>
    ''' The unmanaged buffer for WNetGetUniversalName is allocated at construction, freed after
    ''' each call, and allocated again at the start of the next call.
    ''' </summary>
    Dim _bufferPointer As IntPtr = Marshal.AllocHGlobal(_bufferSize)

    Sub New()

    End Sub

    Public Function GetUniversalName(ByRef strPath As String) As String
        Dim info As New UniversalNameInfo

        Try
            ' The previous call's Finally set the pointer to zero, so in practice every call after
            ' the first allocates here.
            If _bufferPointer = IntPtr.Zero Then _bufferPointer = Marshal.AllocHGlobal(_bufferSize)
            Dim errCode = WNetGetUniversalName(strPath, InfoLevel.UniversalNameInfoLevel, _bufferPointer, _bufferSize)

            ' A non-zero code other than &H8CA skips both branches, so info keeps the state it had
            ' when constructed and the name is still logged from it.
            If errCode = 0 Then
                Marshal.PtrToStructure(_bufferPointer, info)
            ElseIf errCode = &H8CA Then
                ' This exception is caught straight away by the Catch below. It only produces the
                ' log line; the caller still gets a value from info.
                Throw New ArgumentException("Not Connected")
            End If

            Dim strToPrint = "Universal Name: " & info.UniversalName().ToString
            CommonFunction.PrintLog(strToPrint, True)
        Catch ex As Exception
            Dim strToPrint = "Can't find the universal name of " & strPath
            CommonFunction.PrintLog(strToPrint, True)
        Finally
            ' This runs on success and on failure. Zeroing the field is what makes the check at
            ' the start of the next call allocate again.
            Marshal.FreeHGlobal(_bufferPointer)
            _bufferPointer = IntPtr.Zero
        End Try

        Return info.UniversalName.ToString
    End Function

    Public Function PingServer(ByVal serverName As String) As Boolean
        Dim retValue = False
        Dim strIP = String.Empty
        ' An empty or Nothing name skips the lookup, so the method returns False.
        If Not String.IsNullOrEmpty(serverName) Then
            '　获取IP地址
            Try
                strIP = GetIPFromHostName(serverName)
                ' Only the first address from the DNS lookup is pinged.
                retValue = My.Computer.Network.Ping(strIP)
            Catch ex As Sockets.SocketException
                retValue = False
            End Try
        Else

        End If

        Return retValue
    End Function

    Private Function GetIPFromHostName(ByVal strHostName As String) As String

        ' A name that DNS cannot resolve throws here, and PingServer reports the server as not
        ' available.
        Dim ipList As IPHostEntry = Dns.GetHostEntry(strHostName)

        ' AddressList is used in the order that Dns.GetHostEntry returns it, and only its first
        ' entry is taken.
        Return ipList.AddressList(0).ToString

    End Function
End Class
End Namespace
