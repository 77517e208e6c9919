''' <summary>
''' Loads test-mapper.ini and test-hr.ini, embedded in this assembly, into the translator once.
''' </summary>
Friend Module TestLocale
	Private loaded As Boolean

	Sub Load()
		SyncLock GetType(TestLocale)
			If Not loaded Then
				Translator.TranslatorFactory.getInstance().loadMapper("test-mapper.ini", GetType(TestLocale).Assembly, "test-hr.ini")
				loaded = True
			End If
		End SyncLock
	End Sub
End Module

Public Class TranslatorTests
	<Fact>
	Public Sub TextsComeThroughTheMapperFromTheLocaleFile()
		TestLocale.Load()
		Assert.Equal("U redu", Translator.GetExternalString("button_ok", "OK"))
		' "#" in the locale file is a line break.
		Assert.Equal("Dobar" & vbCr & "dan", Translator.GetExternalString("greeting", ""))
		' An unmapped name gives the default; a mapped one the locale file lacks gives Nothing.
		Assert.Equal("Odaberite", Translator.GetExternalString("choose", "Odaberite"))
		Assert.Null(Translator.GetExternalString("unknown_text", "x"))
	End Sub
End Class
