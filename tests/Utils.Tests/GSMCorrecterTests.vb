Public Class GSMCorrecterTests
	<Fact>
	Public Sub NumbersAreCorrectedWithTheStoredPrefixes()
		Using db As New TestDatabase()
			Dim gsm As New GSMCorrecter(db.Provider)
			' Croatia is the prioritised country of the seed data.
			Assert.Equal("385911234567", gsm.getCorrectedNumber("091 123 4567"))
			Assert.Equal("385911234567", gsm.getCorrectedNumber("91/123-4567"))
			Assert.Equal("385981234567", gsm.getCorrectedNumber("+385 98 123 4567"))
			Assert.Equal("385981234567", gsm.getCorrectedNumber("00385 98 123 4567"))
			Assert.Equal("", gsm.getCorrectedNumber("12345"))
			' A leading 8 becomes Russia's 7 only with the Russian conversion.
			Assert.Equal("89161234567", gsm.getCorrectedNumber("8 916 123-45-67"))
			Assert.Equal("79161234567", New GSMCorrecter(db.Provider, True).getCorrectedNumber("8 916 123-45-67"))

			' The provider's last country group counts too: here it is the only one.
			For Each country As CBO_Ao_countrie In db.Provider.GetAllAo_countries()
				If country.Code <> "HR" Then db.Provider.DeleteAo_countrie(country)
			Next
			Assert.Equal("385911234567", New GSMCorrecter(db.Provider).getCorrectedNumber("091 123 4567"))
		End Using
	End Sub
End Class
