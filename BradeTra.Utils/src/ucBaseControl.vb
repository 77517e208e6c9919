''' <summary>
''' Base of the translatable panels. The translator gives it no text or tooltip translators of its
''' own and calls TranslateInternals once its child controls are translated.
''' </summary>
Public Class ucBaseControl
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Set by the first AfterLoad. An override that also handles MyBase.Load runs twice, so it
	''' checks this before doing its work once.
	''' </summary>
	Protected _isLoaded As Boolean = False

	Protected Overridable Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		_isLoaded = True
	End Sub

	''' <summary>
	''' Translates what the walk over the child controls does not reach, such as tools and texts
	''' set from code.
	''' </summary>
	Public Overridable Sub TranslateInternals()
	End Sub

	''' <summary>
	''' Fits the title box around its label after the caption changed, keeping the label's left
	''' margin on both sides.
	''' </summary>
	Protected Sub ResizeTitle(ByVal label As Infragistics.Win.Misc.UltraLabel)
		If Not label.Parent Is Nothing Then
			label.Parent.Width = label.Right + label.Left
		End If
	End Sub

End Class
