' Reports whether the shared GUICommunicator instance is currently executing.
Option Explicit On 

Imports IBMsgUtil
Module Communication
    Public Function AreWeCommunicating() As Boolean
        Return GUICommunicator.getInstance().IsExecuting
    End Function
End Module
