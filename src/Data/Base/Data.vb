Imports Siemens.Automation.Setup.Core.Data.Annotations
Imports Siemens.Automation.Setup.RaSetup.Data

Namespace Data.Base
    <Serializable(), DataFile("BASE_DATA")>
    Public Class Data
        Inherits Core.Data.Localizable

        ''' <summary>
        ''' BundleSerializer fills this with the file's path relative to the bundle folder after the
        ''' file is read.
        ''' </summary>
        Friend Property FilePath As String

        ' --- GeneralSection ---
        <DataSection("GENERAL")> _
        Public Property General As GeneralSection

    End Class

    <Serializable()>
    Public Class GeneralSection

        <DataKey()> _
        Public Property ForOSArchitectur As String

        ''' <summary>
        ''' The write-only setter is bound to the ProductCode key and stores the value upper-cased
        ''' in the Friend field below, so comparisons against ProductCode need no case handling; a
        ''' null value throws here.
        ''' </summary>
        <DataKey("ProductCode")>
        Public WriteOnly Property ProductCode_ As String
            Set(value As String)
                Me.ProductCode = value.ToUpperInvariant
            End Set
        End Property

        Friend ProductCode As String

    End Class
End Namespace
