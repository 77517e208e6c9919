''' <summary>
''' UnknownIdentifier and API_No share 0, so a zero value alone cannot tell them apart.
''' </summary>
Friend Enum MSSQLProviderValues
    'special value designating the initial value.
    UnknownIdentifier = 0


    ' Generic values
    API_Yes = 1
    API_No = 0

End Enum

Friend Enum FirebirdProviderValues
    'special value designating the initial value.
    UnknownIdentifier = 0


    ' Generic values
    API_Yes = 1
    API_No = 0

End Enum
