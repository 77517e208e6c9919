Public Class frmRemoteConn

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Property ServerAddress() As String
        Get
            Return utbSupport.Text
        End Get
        Set(ByVal Value As String)
            utbSupport.Text = Value
        End Set
    End Property

    Public Property ServerPort() As Int32
        Get
            ' Throws if the box is empty or not numeric; MaxLength 4 keeps a typed port at 9999 or
            ' below.
            Return CType(utbSupportPort.Text, Int32)
        End Get
        Set(ByVal Value As Int32)
            utbSupportPort.Text = Value.ToString()
        End Set
    End Property

    Public Function ShowRemoteConnDialog() As DialogResult
        Return Me.ShowDialog()
    End Function

End Class
