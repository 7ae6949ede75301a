Namespace ParameterFiles.Interfaces
''' <summary>
''' Setup dependency items of a package; the whole list may be replaced.
''' </summary>
Public Interface ISsfSetupDependencies
    ' Gets or sets the values of the property 'ListSetupDependencies'. This attribute
    ' contains the SsfCodes of the components, which are dependent to it self
    ' add by '|'
    Property ListSetupDependencies() As List(Of SsfSetupDependenciesItem)
End Interface
End Namespace
