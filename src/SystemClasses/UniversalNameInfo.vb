Namespace SystemClasses

    ''' <summary>
    ''' Has no members, so an instance carries neither data nor behavior.
    ''' </summary>
    Friend Class UniversalNameInfo

    End Class

End Namespace
