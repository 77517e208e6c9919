''' <summary>
''' Shows a message as a small popup at the bottom-right of the primary screen's working area. The
''' popup slides up, waits, fades out and closes itself. ShowForm builds it at zero height, OnLoad
''' starts Timer1, and each tick advances one phase, tracked by the started and finished flags.
''' Clicking the link runs the handler passed to ShowForm.
''' </summary>
Public Class Notifier

    Dim _method As EventHandler

    Dim started, finished As Boolean
    Private clicked As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Overloads Shared Sub ShowForm(ByVal message As String, ByVal sender As Control, ByVal method As EventHandler)
        Dim message_form As New Notifier


        message_form.Text = Translator.GetExternalString("notify_caption", "Obavijest")
        message_form._method = method

        message_form.Opacity = 1
        message_form.LinkLabel1.Text = message
        message_form.Height = 0
        message_form.Left = Screen.PrimaryScreen.WorkingArea.Right - message_form.Width
        ' With Height still zero, Top sits on the working area's bottom edge, so the form grows
        ' upward from there.
        message_form.Top = Screen.PrimaryScreen.WorkingArea.Bottom - message_form.Height

        'Me clased to mean show non-modally
        message_form.Show()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not started Then
            ' Phase one grows the form 10 pixels per 20 ms tick and clamps it at 110, so 0 reaches
            ' 110 after 11 ticks; resetting Top each tick keeps the bottom edge fixed.
            If Me.Height < 110 Then
                Me.Height += 10
                If Me.Height > 110 Then
                    Me.Height = 110
                End If

                Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
                Me.Top = Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height
            Else
                started = True
                Timer1.Stop()
                Timer1.Interval = 2000
                Timer1.Start()
            End If
        ElseIf Not finished Then
            finished = True
            Timer1.Stop()
            ' At 50 ms per tick, dropping 0.05 each time fades from 1 to 0 in about 20 ticks,
            ' roughly one second.
            Timer1.Interval = 50
            Timer1.Start()
            'set transparency
        ElseIf Me.Opacity > 0 Then
            Me.Opacity -= 0.05 'make it a percent
        Else
            Timer1.Stop()
            Me.Close()
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Timer1.Enabled = True
        Timer1.Interval = 20
        started = False
        finished = False
        Me.Height = 0
        Timer1.Start()
    End Sub

    Private Sub LinkLabel1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseEnter
        ' Stopping keeps the current phase, so MouseLeave's restart resumes where it paused, even
        ' mid-fade.
        Timer1.Stop()
        Me.Opacity = 1
    End Sub

    Private Sub LinkLabel1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseLeave
        Timer1.Start()
    End Sub

    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        ' Stopping and hiding first keeps the timer from fading or closing the form while the
        ' handler runs; the handler gets the popup as sender.
        Timer1.Stop()
        Hide()
        If (Not _method Is Nothing) Then
            _method.Invoke(Me, New EventArgs)
        End If
        Me.Close()
    End Sub

End Class
