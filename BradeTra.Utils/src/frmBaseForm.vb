''' <summary>
''' Base form that runs an overridable setup step once it loads at runtime, but not in the designer.
''' The setup step switches the tooltip manager on or off from a shared setting and translates the
''' form through a translator the factory supplies for this instance. Subclasses extend setup by
''' overriding SetupForm. GetTranslator wraps any object in a BaseFormTranslator, and GetComponents
''' exposes the designer's component container.
''' </summary>
Public Class frmBaseForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub AfterFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            SetupForm()
        End If
    End Sub

    Protected Overridable Sub SetupForm()
        UltraToolTipManager1.Enabled = Properties.Container.ShowToolTips
        ' Translate the form
        Dim objTranslator As Translator.ObjectTranslator
        objTranslator = Translator.TranslatorFactory.getInstance.getTranslator(Me, Nothing)
        objTranslator.Translate()
    End Sub

    Protected Overridable Sub showInit(ByVal percent As Integer)
    End Sub

    Public Overridable ReadOnly Property GetComponents() As System.ComponentModel.ComponentCollection
        Get
            Return Me.components.Components
        End Get
    End Property

    Public Overridable Function GetTranslator(ByVal C As Object) As Translator.ObjectTranslator
        Return New Translator.BaseFormTranslator(C)
    End Function

End Class
