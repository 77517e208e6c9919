' Holds the outcome of one server exchange: BaseCommunicator.Initialize builds a fresh instance
' per run, LoadResponse copies the server's totals into it, and the communicator's State property
' reads and writes the State field here.
Namespace BradeTra
Public Class CommunicationInfo
    'cash
    Public CommType As CommunicationType
    Public TotalCash As Decimal = 0
    Public TotalSentMessages As Integer = 0
    Public TotalReceivedMessages As Integer = 0

    Public IncomingArrived As Integer = 0
    Public DRArrived As Integer = 0
    Public SentCount As Integer = 0


    ''' <summary>
    ''' Reset to OK before each request; a non-OK server status or a failed call then overwrites it.
    ''' </summary>
    Public State As CommunicatorState = CommunicatorState.OK
    Public AvailableCredits As Decimal = 0
    Public IsResellerClient As Boolean = False
    Public ServerVersion As String
    Public automaticConnect As Boolean
    Public FirstIncomingNotifyText As String = ""
    Public FirstDRNotifyText As String = ""
    ''' <summary>
    ''' WriteLogToFile appends this text after a timestamp.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim returnVal As String

        returnVal = "Total cash:" & TotalCash & " Total sent:" & TotalSentMessages & " Total received:" & TotalReceivedMessages
        returnVal = returnVal & " Incoming arrived:" & IncomingArrived & " DRs arrived:" & DRArrived & " Sent messages:" & SentCount
        returnVal = returnVal & " Credits available:" & AvailableCredits

        Return returnVal
    End Function
End Class
End Namespace
