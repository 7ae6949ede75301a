Imports System.Collections.Generic

Namespace ParameterFiles.Interfaces
''' <summary>
''' State of one ssf package as the selection view sees it. Several properties below steer the same
''' check box, and their comments rank LockedCheckboxApp highest, VersionType above the rest and
''' IsCheckTerm lowest, so a change to one of them may be masked by another.
''' </summary>
Public Interface ISsfFile
    ReadOnly Property InstallTyp() As Integer
    ReadOnly Property SSFCode() As String

    ' Gets or sets the values of the property 'ListUninstallDependencies'.
    ' This attribute contains the IniSection name (SyncCodePrevious) 
    ' in which the ssf file is installed befor uninstalling the older version.
    Property ListUninstallDependencies() As List(Of String)

    ''' <summary>
    ''' Selected is kept apart from CheckBox; DependenceTypeOther is resolved against Selected of
    ''' the other ssf files.
    ''' </summary>
    Property Selected As Boolean

    ' Gets the values of the property 'ListSetupDependencies' as a copy of the first SsfSetupdependencies file
    ' The List is read from the SsfSetupdependencies file
    ReadOnly Property ListSetupDependencies() As Generic.List(Of ParameterFiles.SSFFiles.SsfBaseParams.DependenciesItem)

    ' ListSubjectToAppProductCode contains child SubjectToApplicationProductCode's
    Property ListSubjectToAppProductCode As Tools.ArrayString

    ''' <summary>
    ''' Visible has no setter here, so it is worked out by the implementer from the other flags
    ''' rather than stored.
    ''' </summary>
    ReadOnly Property Visible() As Boolean
    ''' <summary>
    ''' CheckBox and DependenceTypeOtherTrueCheckBox share the CheckBoxStatus type, so a status can
    ''' be carried from one to the other without conversion.
    ''' </summary>
    Property CheckBox() As RaSetup.Tools.RsEnums.CheckBoxStatus

    ' Gets the values of the property 'VersionType'. This attribute
    ' determines the Type (upgrade, update, new) of the component which can be 
    ' installed.
    ' Thus this Property has a priority over all properties for the spedification
    ' of the enabled or disabled state of a check box.
    Property VersionType() As SSFFiles.SsfProducts2.SsfProductParams.InstallStatus

    ' Gets or sets the values of the property 'AlwaysInstall'. The Property
    ' determines that the infomations about this component are only displayed
    ' (always checked and unmodifiable).
    ' This Property should use only internally in a language folder.
    Property AlwaysInstall As Boolean

    ' Gets or sets the values of the property 'DoGrayChkBox'. The Property
    ' determine that the property 'GreyChkBox' of a check box belonging to
    ' this component will be disabled when the corresponding component is disabled.
    ' This Property should use only internally in a language folder.
    Property DoGrayChkBox As Boolean

    ' Gets or sets the values of the property 'DoGrayChkBoxSel'. The Property
    ' determine that the property 'GreyChkBox' of a check box belonging to
    ' this component will be disabled when the corresponding component is selected.
    ' This Property should use only internally in a language folder.
    Property DoGrayChkBoxSel As Boolean

    ' Gets or sets the values of the property 'IsCheckTerm'. This attribute
    ' determines whether the term for this component will be displayed and 
    ' get the choice. When the associated component was uninstalled, this
    ' attribute should be set to false.
    ' This Property has a lowest priority until now. It should be the first
    ' checked true condition for the property Visible of a check box.
    Property IsCheckTerm As Boolean

    ' Gets or sets the values of the property 'DependenceTypeOtherTrue'.
    ' This attribute determine that the state of the a check box will be
    ' automatically disabled(un-checked and locked) at the condition,
    ' that the check box of the component which was defined in
    ' DependenceTypeOther is selected.
    ' Default for every components cause it will not check any sub product.
    Property DependenceTypeOtherTrue As Boolean

    ' Gets or sets the values of the property 'AlwaysLocked'.
    ' This attribute determine that the state of the a check box will be
    ' automatically disabled to be skiped.
    Property AlwaysLocked As Boolean

    Property InstallOverNewerVersion As Boolean

    ' Gets or sets the values of the property 'DependenceTypeOther'. This attribute
    ' contains the SSFCodes (seperate by '|'), which they must be Selected in the SSFiles and
    ' determine the state of the check box of this component it self.
    ' When all components in DependenceTypeOther is disabled or not selected so
    ' the status of check box will be disabled again and stay unchecked.
    ' Default for every components cause it will not check any sub product.
    Property DependenceTypeOther As String

    ' Gets or sets the values of the property 'LockedCheckboxApp'. This attribute
    ' contains the CheckBox names which must be locked for this component.
    ' This Property has a highest priority until now.
    Property LockedCheckboxApp As String

    Property SharedCount As Integer

    ' Gets or sets the values of the property 'ActualVersionItem'.
    Property ActualVersionItem As SSFFiles.SsfProducts2.SsfProductParams.VersionItem

    Property DependenceTypeOtherTrueCheckBox As Tools.RsEnums.CheckBoxStatus


End Interface
End Namespace
