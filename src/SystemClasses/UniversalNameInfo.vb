Imports System.Runtime.InteropServices

Namespace SystemClasses

    ''' <summary>
    ''' UNIVERSAL_NAME_INFO as WNetGetUniversalName fills it: the UNC name of a mapped path.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Friend Class UniversalNameInfo
        <MarshalAs(UnmanagedType.LPTStr)> Private _universalName As String

        Public ReadOnly Property UniversalName() As String
            Get
                Return _universalName
            End Get
        End Property
    End Class

End Namespace
