''' <summary> Prilagodnika postupka implementacijom izmedju IProgressTickera </summary>
Public Class DBTickerProgressAdapter
    Implements IProgressTicker

#Region " ---------- Polja --------------- "
    Private ps As IProgressCallback
    ''' <summary>
    ''' Tick reports to the callback only on every 250th tick.
    ''' </summary>
    Public Const TicksPerMove As Integer = 250
    Private value As Integer
#End Region

#Region " ---------- Konstruktori --------------- "
    Public Sub New(ByVal ps As IProgressCallback)
        Me.ps = ps
    End Sub
#End Region

#Region " ---------- Metode --------------- "
    Public Sub EndTicking() Implements IProgressTicker.EndTicking
        ' The callback's progress is ended before the count is cleared.
        ps.EndProgress()
        value = 0
    End Sub

    Public Sub StartTicking() Implements IProgressTicker.StartTicking
        value = 0
    End Sub

    Public Sub Tick() Implements IProgressTicker.Tick
        value += 1
        ' StepTo receives the raw tick count, not a percentage: ticks 250 and 500 send 250 and
        ' 500, and ticks 1 to 249 send nothing.
        If value Mod TicksPerMove = 0 Then
            ps.StepTo(value)
        End If
    End Sub
#End Region
End Class
