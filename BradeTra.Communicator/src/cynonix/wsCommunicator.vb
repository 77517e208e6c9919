Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace cynonix

''' <summary>
''' Client of the gateway's web service (SOAP, document/literal). Its address is the appSettings
''' key GatewayUrl of the program's configuration file; without that key it stays unset.
''' </summary>
<WebServiceBinding(Name:="wsCommunicatorSoap", [Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsCommunicator
    Inherits SoapHttpClientProtocol

    Public Const ServiceNamespace As String = "http://www.jalnovan.com/Desktop/Send"

    Public Sub New()
        MyBase.New()
        Dim address As String = System.Configuration.ConfigurationManager.AppSettings("GatewayUrl")
        If Not String.IsNullOrEmpty(address) Then Me.Url = address
    End Sub

    <SoapDocumentMethod(ServiceNamespace & "/SendSMS", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function SendSMS(ByVal request As wsRequest) As wsResponse
        Return CType(Me.Invoke("SendSMS", New Object() {request})(0), wsResponse)
    End Function

    <SoapDocumentMethod(ServiceNamespace & "/GetIncomingMessages", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetIncomingMessages(ByVal request As wsRequestAuthentication) As rssFeed
        Return CType(Me.Invoke("GetIncomingMessages", New Object() {request})(0), rssFeed)
    End Function

    <SoapDocumentMethod(ServiceNamespace & "/GetAvailableRoutes", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetAvailableRoutes(ByVal request As wsRequestAuthentication) As wsRoutesResponse
        Return CType(Me.Invoke("GetAvailableRoutes", New Object() {request})(0), wsRoutesResponse)
    End Function
End Class

<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsRequestBase
End Class

''' <summary>
''' The account and the program's version; the gateway answers ErrorNotAuthenticated or
''' ErrorWrongVersion.
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsRequestAuthentication
    Inherits wsRequestBase
    Public Username As String
    Public Password As String
    Public ClientVersion As String
End Class

<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsRequest
    Inherits wsRequestAuthentication
    Public ProcessMethod As ProcessMethodType
    Public Contents As content()
End Class

''' <summary>
''' One text from one sender to a list of destinations.
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class content
    Public Sender As String
    Public Text As String
    Public Destinations As destination()
    Public DataCoding As DataCodingType
    Public MessageType As MessageTypes
    Public Flash As Boolean
    Public Route As String
End Class

''' <summary>
''' ClientId is the id the program gives the destination (its SENTMESSAGES.ID); results and
''' submit responses carry it back.
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class destination
    Public ClientId As Integer
    Public Number As String
End Class

''' <summary>
''' Status of the request and the account's totals.
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsResponseBase
    Public value As ResponseStatusValues
    Public TotalCash As Decimal
    Public TotalSentMessages As Integer
    Public TotalReceivedMessages As Integer
    Public IsResellerClient As Boolean
    Public AvailableCredits As Decimal
    Public ServerVersion As String
End Class

''' <summary>
''' SendSMS's answer. With ProcessMethodType.Fast each result only acknowledges the destination
''' (status Sent); its SMSC id and price follow as a submit response in the feed.
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsResponse
    Inherits wsResponseBase
    Public Results As destinationResult()
End Class

''' <summary>
''' Status uses the numbers of BradeTra.MessageStatuses. Timestamp is the time of sending, of the
''' delivery report or of the incoming message's arrival.
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class destinationResult
    Public ClientId As Integer
    Public Status As Integer
    Public SmscId As String
    Public Price As Decimal
    Public Timestamp As DateTime
End Class

<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class rssFeed
    Inherits wsResponseBase
    Public Items As rssItem()
End Class

''' <summary>
''' A submit response (ClientId, Status, SmscId, Price), a delivery report (SmscId, Status,
''' Timestamp) or an incoming message (Sender, Text, Timestamp).
''' </summary>
<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class rssItem
    Inherits destinationResult
    Public ItemType As IncomingMessageTypes
    Public Sender As String
    Public Text As String
End Class

<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class wsRoutesResponse
    Inherits wsResponseBase
    Public Routes As route()
End Class

<XmlType([Namespace]:=wsCommunicator.ServiceNamespace)> _
Public Class route
    Public Code As String
    Public Description As String
End Class

End Namespace
