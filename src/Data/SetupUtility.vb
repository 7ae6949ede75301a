Imports Siemens.Automation.Setup.RaSetup.Data.V1.Setups


Namespace Data
    Namespace V1
        Namespace Setups
            ''' <summary>
            ''' Serializable covers this class and every section below. Each property type here
            ''' (String, Int32, List(Of String)) is serializable, and any new property must be too,
            ''' or serializing the section fails.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class PackageArrangementSection
                ''' <summary>
                ''' 배열 데이터일 경우 DataArrayAttribute 설정 판단
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataArrayAttribute()> _
                Public Property PackageArrangementSectionList() As List(Of String)

            End Class

            ''' <summary>
            ''' Like the other array sections, this list has no initializer and stays Nothing until
            ''' assigned, so adding to it on a fresh instance throws a NullReferenceException.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class NotStartOnEndSection
                ''' <summary>
                ''' 배열 데이터일 경우 DataArrayAttribute 설정 판단
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataArrayAttribute()> _
                Public Property NotStartOnEndSectionList() As List(Of String)

            End Class

            ''' <summary>
            ''' InstallLanguageSection has no constructor of its own. The default parameterless
            ''' constructor leaves every property at its type default, so the class can be created
            ''' with New and filled one property at a time. Being NotInheritable, it can only be
            ''' extended by editing this class.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class InstallLanguageSection
                ''' <summary>
                ''' As an Int32 auto-property it reads 0 when never filled, while the String keys
                ''' below read Nothing.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property NoToggleChsTw() As Int32
                ''' <summary>
                ''' Must accepts any String as it is, including Nothing. Nothing in this class
                ''' parses or checks the text, so any check on its contents has to happen where the
                ''' value is read.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Must() As String
                ''' <summary>
                ''' The brackets are required because Default is a Visual Basic keyword; the
                ''' property name is still Default.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property [Default]() As String
                ''' <summary>
                ''' Order is stored as a single String. The order sections further down instead use
                ''' a List(Of String) marked with DataArrayAttribute, so this key holds one text
                ''' value, not a list of entries.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Order() As String
            End Class

            ''' <summary>
            ''' Holds one String per language, using the same nine language names as
            ''' InformationFilesSection, LicenseFilesSection and OpenSourceLicenseSection.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class LanguagesSection
                ''' <summary>
                ''' German is the first of nine independent String properties, and no collection or
                ''' indexer covers them. Code that picks a language must choose the matching
                ''' property by name.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property German() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property English() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property French() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Spanish() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Italian() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Japanese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Chinese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Korean() As String
                ''' <summary>
                ''' Chinese and Taiwanese are separate properties, so a value set on one is never
                ''' used for the other by this class. Adding a tenth language means adding a
                ''' property here and in the three matching file sections to keep their shared set
                ''' of names.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Taiwanese() As String
            End Class

            ''' <summary>
            ''' Every text here is a String auto-property and reads Nothing when never filled, not
            ''' an empty string.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class LanguageSection
                ''' <summary>
                ''' LanguageSection is not LanguagesSection above. This singular-named class holds a
                ''' set of named texts rather than one entry per language, and the two types share
                ''' no members or base class.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property AppTitle() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property VersionLabel() As String
                ''' <summary>
                ''' MsgSupportedOS is stored as given. This class performs no lookup of the
                ''' operating system and builds no message, so whatever text is assigned here is
                ''' what readers get back.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property MsgSupportedOS() As String
                ''' <summary>
                ''' Serializable stores the hidden backing field of an auto-property, which Visual
                ''' Basic names after the property with a leading underscore, here _SSC_Param_Clear.
                ''' Renaming the property renames that field, so data serialized under the old name
                ''' no longer matches the new one.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property SSC_Param_Clear() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property SSC_Param_Execute() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property NoNetwork() As String
                ''' <summary>
                ''' ReadMeStartMenuPath is a plain String, not a path type. Nothing here combines,
                ''' normalizes or checks it, so separators and relative parts stay exactly as
                ''' assigned.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property ReadMeStartMenuPath() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property ReadMeCaption() As String
                ''' <summary>
                ''' The trailing 1 is part of the property name, and the class has no other
                ''' TermMessage property. A further message needs its own new property carrying
                ''' DataKeyAttribute like the ones above.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property TermMessage1() As String
            End Class

            ''' <summary>
            ''' InformationFilesSection has the same nine properties as LanguagesSection, but it is
            ''' a separate type. An instance of one cannot be assigned to a variable of another, so
            ''' copying between them has to go property by property.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class InformationFilesSection
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property German() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property English() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property French() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Spanish() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Italian() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Japanese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Chinese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Korean() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Taiwanese() As String
            End Class


            ''' <summary>
            ''' LicenseFilesSection repeats the nine-language layout once more, with no shared base
            ''' class. A change to the language set has to be made by hand in each of these classes,
            ''' or their property names drift apart.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class LicenseFilesSection
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property German() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property English() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property French() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Spanish() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Italian() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Japanese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Chinese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Korean() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Taiwanese() As String
            End Class

            ''' <summary>
            ''' OpenSourceLicenseSection is a separate type from LicenseFilesSection despite the
            ''' identical properties. Each section is filled and read on its own, and a value set on
            ''' one never appears on the other.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class OpenSourceLicenseSection
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property German() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property English() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property French() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Spanish() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Italian() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Japanese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Chinese() As String
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Korean() As String
                ''' <summary>
                ''' Taiwanese closes the fourth copy of the nine-name list. Checking that the last
                ''' property matches across all four classes is a quick way to catch one class being
                ''' left behind.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Taiwanese() As String
            End Class

            ''' <summary>
            ''' Unlike the other array sections, the list property here is named Items, as it is in
            ''' GlobalProductArrangementSection.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class GlobalProductOrderSection
                ''' <summary>
                ''' 배열 데이터일 경우 DataArrayAttribute 설정 판단
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataArrayAttribute()> _
                Public Property Items() As List(Of String)
            End Class


            ''' <summary>
            ''' List(Of String) keeps insertion order and allows duplicates. Nothing in this class
            ''' sorts the list or removes repeated entries, so the stored sequence is exactly the
            ''' order in which items were added.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class ComponentPoolOrderSection
                ''' <summary>
                ''' 배열 데이터일 경우 DataArrayAttribute 설정 판단
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataArrayAttribute()> _
                Public Property ComponentPoolOrderSectionList() As List(Of String)

            End Class


            ''' <summary>
            ''' GlobalProductArrangementSection has exactly the same shape as
            ''' GlobalProductOrderSection, yet it is its own type. A list read from one section
            ''' still has to be assigned explicitly to the other's Items property.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class GlobalProductArrangementSection
                ''' <summary>
                ''' 배열 데이터일 경우 DataArrayAttribute 설정 판단
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataArrayAttribute()> _
                Public Property Items() As List(Of String)
            End Class


            ''' <summary>
            ''' All three options are Int32 rather than Boolean and read 0 when never filled.
            ''' </summary>
            <Serializable()> _
            Public NotInheritable Class DialogSection
                ''' <summary>
                ''' Done_ShowReadMeInfo accepts any Int32. For example, 2 or -1 is stored unchanged,
                ''' so readers decide how values other than 0 and 1 are treated; nothing in this
                ''' class limits the range.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property Done_ShowReadMeInfo() As Int32
                ''' <summary>
                ''' UserPackage_ShowPath is stored with no link to the browse-button option below.
                ''' Setting one never changes the other inside this class.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property UserPackage_ShowPath() As Int32
                ''' <summary>
                ''' UserPackage_ShowBrowseButton is independent of UserPackage_ShowPath as far as
                ''' this class goes. Any rule tying the two together, such as showing the button
                ''' only with the path, has to be enforced by the code that reads them.
                ''' </summary>
                <Siemens.Automation.Setup.Core.Data.Annotations.DataKeyAttribute()> _
                Public Property UserPackage_ShowBrowseButton() As Int32
            End Class
        End Namespace
    End Namespace
End Namespace
