Namespace cynonix

''' <summary>
''' XmlSerializer writes these enum values by member name in this XML namespace, so renaming a
''' member changes the wire format.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnovan.com/Desktop/Send")> _
Public Enum DataCodingType
    DefaultEncoding
    UnicodeEncoding
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnovan.com/Desktop/Send")> _
Public Enum IncomingMessageTypes
    SubmitResponse
    DeliveryReport
    IncomingMessage
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnovan.com/Desktop/Send")> _
Public Enum MessageTypes
    NormalMessage
    WapPush
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnovan.com/Desktop/Send")> _
Public Enum ProcessMethodType
    ''' <summary>
    ''' Slow is the default that BaseCommunicator copies onto every SendSMS request.
    ''' </summary>
    Slow
    Fast
End Enum

''' <summary>
''' LoadResponse gives ErrorNotAuthenticated, ErrorProcessingRequest and ErrorWrongVersion their own
''' states; any other non-OK value becomes ServerError.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnovan.com/Desktop/Send")> _
Public Enum ResponseStatusValues
    OK
    ErrorMissingParameters
    ErrorProcessingRequest
    ErrorNotAuthenticated
    ErrorWrongVersion
    ErrorTooManyContents
    ErrorTooManyDestinations
End Enum

End Namespace
