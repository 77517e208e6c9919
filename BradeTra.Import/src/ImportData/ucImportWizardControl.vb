Namespace ImportData
Public Class ucImportWizardControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "protected Properties"
    Protected oSource As ImportSourceBase
#End Region
    Public Sub Init(ByRef Source As ImportSourceBase)
        ' Store the source first, because InitControl overrides may read oSource.
        oSource = Source
        InitControl()
    End Sub
    Public Overridable Sub InitControl()

    End Sub
    ''' <summary>
    ''' Base accepts every input unless overridden.
    ''' </summary>
    Public Overridable Function ValidateData() As Boolean
        Return True
    End Function
    Public Overridable Sub Start()

    End Sub

End Class
End Namespace
