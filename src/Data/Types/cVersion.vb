Imports Siemens.Automation.Setup.RaSetup.Data
Imports System.Runtime.Serialization

Namespace Data.Types
    <Serializable()> _
    Public NotInheritable Class CVersion
        Inherits Siemens.Automation.Setup.Core.CVersion
        Implements ISerializable

        Public Sub New(ByVal releaseVersion As String)
            MyBase.New(releaseVersion)
        End Sub

        ''' <summary>
        ''' Only the Complete string is stored, under an empty key name; this constructor reads that
        ''' same key and rebuilds the version through the base constructor, so both sides must keep
        ''' the same key.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info.GetString(String.Empty))
        End Sub

        ''' <summary>
        ''' Friend, yet still called by the formatter through the ISerializable interface.
        ''' </summary>
        Friend Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
            info.AddValue(String.Empty, Me.Complete)
        End Sub

    End Class
End Namespace
