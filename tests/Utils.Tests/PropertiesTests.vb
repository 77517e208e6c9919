''' <summary>
''' Changes two options on Properties.Container, saves them, checks a freshly created Properties
''' instance reads the same values, then restores and saves the originals.
''' </summary>
Public Class PropertiesTests
	<Fact>
	Public Sub OptionsAreSavedToTheRegistryAndReadBack()
		Dim options As Properties = Properties.Container
		Dim sender As String = options.DefaultSenderName
		Dim tips As Boolean = options.ShowToolTips
		options.DefaultSenderName = "Test " & Guid.NewGuid().ToString("N").Substring(0, 6)
		' Inverting the current flag makes the saved value differ from the stored one.
		options.ShowToolTips = Not tips
		options.SaveOptions()
		Try
			' A new settings object reads the registry again.
			Dim reread As Properties = CType(Activator.CreateInstance(GetType(Properties), True), Properties)
			Assert.Equal(options.DefaultSenderName, reread.DefaultSenderName)
			Assert.Equal(Not tips, reread.ShowToolTips)
		Finally
			' Restoring in Finally puts the old values back even when an assertion fails.
			options.DefaultSenderName = sender
			options.ShowToolTips = tips
			options.SaveOptions()
		End Try
	End Sub
End Class
