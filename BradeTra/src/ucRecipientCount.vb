Public Class ucRecipientCount

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Translation can change label1's caption, so ResizeTitle runs on it here.
    ''' </summary>
    Public Overrides Sub TranslateInternals()
        ResizeTitle(label1)
    End Sub
End Class
