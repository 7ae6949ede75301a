' Defines the typed sections of a V1 product description, with each annotated property standing
' for one key or one list. Single keys carry DataKey, and repeated entries sit in an Items list
' tagged DataArray. Item classes give the keys of each list entry. GeneralSection adds product
' keys on top of the setup unit's general section, while many sections here declare no members at
' all. The begin and end application start sections share one item type.
Namespace Data.V1.Product

    ''' <summary>
    ''' Extends the setup unit's GeneralSection, so a product's general section holds the inherited
    ''' keys plus the ones below; no DataKey here passes an explicit name.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class GeneralSection
        Inherits RaSetup.Data.V1.SetupUnit.GeneralSection

        <Core.Data.Annotations.DataKey()> _
        Public Property DefaultPath As String

        ''' <summary>
        ''' This Integer key and the two disk space keys hold 0 when never set, since that is the
        ''' Integer default.
        ''' </summary>
        <Core.Data.Annotations.DataKey()> _
        Public Property LicenseManagerHandling As Integer

        <Core.Data.Annotations.DataKey()> _
        Public Property WaitForApplicationTitle As String

        <Core.Data.Annotations.DataKey()> _
        Public Property HideWindow As Boolean

        <Core.Data.Annotations.DataKey()> _
        Public Property HideInstall As Boolean

        ''' <summary>
        ''' Without this annotation the property would start False, like the other Boolean keys; the
        ''' default is given as the text True, so whatever applies it must convert it to Boolean.
        ''' </summary>
        <Core.Data.Annotations.DataKey()> _
        <Core.Data.Annotations.DefaultValue("True")> _
        Public Property Visible As Boolean

        <Core.Data.Annotations.DataKey()> _
        Public Property DiskSpaceDestDrv As Integer

        <Core.Data.Annotations.DataKey()> _
        Public Property DiskSpaceSysDrv As Integer

        <Core.Data.Annotations.DataKey()> _
        Public Property RegValueCutUnderline As Boolean

    End Class

    ''' <summary>
    ''' Declares no keys, like several sections below, so an instance holds no data of its own.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class ComponentSection
    End Class

    <Serializable()> _
    Public NotInheritable Class DuringInstallSection
    End Class

    <Serializable()> _
    Public NotInheritable Class LicenseStartSection
        ''' <summary>
        ''' Items has no initializer, so it stays Nothing until assigned; callers should check it
        ''' before iterating.
        ''' </summary>
        <Core.Data.Annotations.DataArray()> _
        Public Property Items As List(Of String)
    End Class

    <Serializable()> _
    Public NotInheritable Class ListOfProductsToUninstallSection
        ''' <summary>
        ''' Each uninstall entry is an object with an UpgradeCode key rather than a bare string.
        ''' </summary>
        <Core.Data.Annotations.DataArray()> _
        Public Property Items As List(Of ListOfProductsToUninstallSectionItem)
    End Class

    <Serializable()> _
    Public NotInheritable Class ListOfProductsToUninstallSectionItem

        <Core.Data.Annotations.DataKey()> _
        Public Property UpgradeCode As String

    End Class

    <Serializable()> _
    Public NotInheritable Class OpFileEntriesBeginSection

        <Core.Data.Annotations.DataArray()> _
        Public Property Items As List(Of String)

    End Class

    <Serializable()> _
    Public NotInheritable Class OsSection
    End Class

    <Serializable()> _
    Public NotInheritable Class SetupDependenciesSection
    End Class

    <Serializable()> _
    Public NotInheritable Class SimcoSection
    End Class

    <Serializable()> _
    Public NotInheritable Class SqlSection
    End Class

    <Serializable()> _
    Public NotInheritable Class StartAppOnBeginSection

        ''' <summary>
        ''' Uses the same item type as StartAppOnEndSection, so both lists share one set of keys.
        ''' </summary>
        <Core.Data.Annotations.DataArray()> _
        Public Property Items As List(Of StartAppOnSectionItem)

    End Class

    <Serializable()> _
    Public NotInheritable Class StartAppOnEndSection

        <Core.Data.Annotations.DataArray()> _
        Public Property Items As List(Of StartAppOnSectionItem)

    End Class

    <Serializable()> _
    Public NotInheritable Class StartAppOnSectionItem

        ''' <summary>
        ''' Five of these keys end in an underscore and the two setup file keys do not; keep the
        ''' names exactly as written when editing.
        ''' </summary>
        <Core.Data.Annotations.DataKey()> _
        Public Property DelExe_ As String

        <Core.Data.Annotations.DataKey()> _
        Public Property DelRegistryValue_ As String

        <Core.Data.Annotations.DataKey()> _
        Public Property RegistryKey_ As String

        <Core.Data.Annotations.DataKey()> _
        Public Property RegistryValueName_ As String

        <Core.Data.Annotations.DataKey()> _
        Public Property RegistryValue_ As String

        <Core.Data.Annotations.DataKey()> _
        Public Property SetupFileParameters As String

        <Core.Data.Annotations.DataKey()> _
        Public Property SetupFile As String

    End Class

    <Serializable()> _
    Public NotInheritable Class StartOnEndExeSection
    End Class

    <Serializable()> _
    Public NotInheritable Class TermsSection
    End Class

    <Serializable()> _
    Public NotInheritable Class UninstallSection
    End Class

    <Serializable()> _
    Public NotInheritable Class UpdateSection
    End Class

    <Serializable()> _
    Public NotInheritable Class VersionsSection

        ''' <summary>
        ''' Each version entry gives a registry key and path, plus a Reg64Bit flag that stays False
        ''' unless set.
        ''' </summary>
        <Core.Data.Annotations.DataArray()> _
        Public Property Items As List(Of VersionSectionItem)

    End Class

    <Serializable()> _
    Public NotInheritable Class VersionSectionItem

        <Core.Data.Annotations.DataKey()> _
        Public Property RegKey As String

        <Core.Data.Annotations.DataKey()> _
        Public Property RegPath As String

        <Core.Data.Annotations.DataKey()> _
        Public Property Reg64Bit As Boolean

    End Class

End Namespace
