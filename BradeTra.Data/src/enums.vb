''' <summary>
''' Integer codes for database errors, message types and message statuses, each with an explicitly
''' assigned value.
''' </summary>
Public Enum DatabaseErrorCode
    UniqueKeyViolation = 1


    UnknownError = 100
End Enum

Public Enum MessageTypes
    UnpreparedMessage = 1
    PreparedMessage = 2
    SentMessage = 3
    IncomingMessage = 4
End Enum

''' <summary>
''' Statuses skip 3 and 13 to 19; any integer still converts to this enum and lands on an unnamed
''' value.
''' </summary>
Public Enum MessageStatuses
    NotSent = 1
    Sent = 2
    NotDelivered = 4
    Delivered = 5
    NetworkNotAllowed = 6
    NetworkNotAvailable = 7
    InvalidDestinationAddress = 8
    UnknownDelivery = 9
    RouteNotAvailable = 10
    InvalidSourceAddress = 11
    NotEnoughCredits = 12
    InvalidMessageFormat = 20
End Enum
