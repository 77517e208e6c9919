Public Class frmPreview

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Closes the whole form when the embedded preview control raises Close.
    ''' </summary>
    Private Sub onCLose() Handles UcPreview1.Close
        Me.Close()
    End Sub
End Class
