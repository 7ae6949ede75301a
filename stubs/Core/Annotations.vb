' Stands in for the attributes of the maker's outside assembly Siemens.Automation.Setup.Core
' (namespace Siemens.Automation.Setup.Core.Data.Annotations), which the data classes of src/Data/
' carry and Serialization.Read (Serialization.vb) reads.

Namespace Siemens.Automation.Setup.Core.Data.Annotations

    ''' <summary>
    ''' Tags a data class with the kind of file it holds, e.g. "PRODUCT_DATA". Only a tag: the
    ''' loader does not read it.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=False)>
    Public NotInheritable Class DataFileAttribute
        Inherits Attribute

        Public Sub New(ByVal fileKind As String)
            Me.FileKind = fileKind
        End Sub

        Public ReadOnly Property FileKind As String
    End Class

    ''' <summary>
    ''' Binds a property to the INI section of this name. The property's type is the section class.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class DataSectionAttribute
        Inherits Attribute

        Public Sub New(ByVal sectionName As String)
            Me.SectionName = sectionName
        End Sub

        Public ReadOnly Property SectionName As String
    End Class

    ''' <summary>
    ''' Binds a property to one key of its section. Without a name the key is the property's name.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class DataKeyAttribute
        Inherits Attribute

        Public Sub New()
        End Sub

        Public Sub New(ByVal keyName As String)
            Me.KeyName = keyName
        End Sub

        Public ReadOnly Property KeyName As String
    End Class

    ''' <summary>
    ''' Binds a list property to its section: a List(Of String) gets the section's lines, a list of
    ''' an item class gets one item per number of the item's numbered keys.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class DataArrayAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' The text the loader converts when the key of a DataKey property is missing.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property, Inherited:=True)>
    Public NotInheritable Class DefaultValueAttribute
        Inherits Attribute

        Public Sub New(ByVal value As String)
            Me.Value = value
        End Sub

        Public ReadOnly Property Value As String
    End Class

End Namespace
