Imports BradeTra.DBLayer

Namespace ImportData
	Public Class ucPreview

		Public Sub New()
			MyBase.New()

			'This call is required by the Windows Form Designer.
			InitializeComponent()

			'Add any initialization after the InitializeComponent() call
		End Sub

		Public Overrides Sub Start()
			' Rebound on every Start; the grid disallows add, delete and update.
			ugridPreview.DataSource = oSource.PreviewDestinationData
		End Sub
	End Class
End Namespace
