''' <summary>
''' Class whose constructor does nothing beyond calling InitializeComponent to set itself up.
''' </summary>
Public Class ucFramedPreview

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
