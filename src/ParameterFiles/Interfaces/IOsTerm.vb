' Exposes one read-write OsTermItem property for implementers to supply.
Namespace ParameterFiles.Interfaces
Public Interface IOsTerm
    Property Item As ParameterFiles.Common.OsTermItem
End Interface
End Namespace
