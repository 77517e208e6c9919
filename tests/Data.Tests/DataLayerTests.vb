Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' The tests share one fresh embedded database (TestDatabase); each test uses its own names.
''' </summary>
Public Class DataLayerTests
	Implements IClassFixture(Of TestDatabase)

	''' <summary>
	''' IClassFixture gives every test in this class the same database, so data added by one test
	''' stays for the others.
	''' </summary>
	Private ReadOnly p As FirebirdProvider

	Public Sub New(ByVal fixture As TestDatabase)
		p = fixture.Provider
	End Sub

	Private Function AddContact(ByVal name As String, ByVal gsm As String) As CBO_Contact
		' Every contact has the surname Horvat; the corrected number drops the leading digit and
		' prefixes 385, e.g. 0911111111 becomes 385911111111. AddContact fills c.Id.
		Dim c As New CBO_Contact(0, name, "Horvat", gsm, 0, Nothing, Nothing, Date.Now, "nick", "385" & gsm.Substring(1))
		p.AddContact(c)
		Return c
	End Function

	Private Function AddGroup(ByVal name As String, ByVal ParamArray contacts As CBO_Contact()) As CBO_Group
		' With no contacts passed this adds an empty group, which the duplicate-name check relies
		' on.
		Dim g As New CBO_Group(0, name, Nothing)
		p.AddGroup(g)
		For Each c As CBO_Contact In contacts
			p.AddGroupcontact(New CBO_Groupcontact(0, c.Id, g.Id))
		Next
		Return g
	End Function

	Private Function NewMessage(ByVal text As String, ByVal ParamArray recipients As CBO_Recipient()) As CBO_Message
		' Recipients are created with message id 0 and get the new m.Id here, after AddMessage has
		' assigned it.
		Dim m As New CBO_Message(0, 1, Date.Now, "Sender", text, Nothing, 0, 0, "R1", 0)
		p.AddMessage(m)
		For Each r As CBO_Recipient In recipients
			r.Messages_id = m.Id
			p.AddRecipient(r)
		Next
		Return m
	End Function

	<Fact>
	Public Sub AddressBookKeepsContactsGroupsAndUniqueKeys()
		Dim ana As CBO_Contact = AddContact("Ana", "0911111111")
		Dim ivo As CBO_Contact = AddContact("Ivo", "0912222222")
		Dim g As CBO_Group = AddGroup("Family", ana)

		Assert.Equal("Ana", DirectCast(p.GetAllContactsByGroup(g.Id)(0), CBO_Contact).Name)
		Assert.Contains(p.GetContactsWithoutGroups().Cast(Of CBO_Contact)(), Function(c) c.Id = ivo.Id)
		' Ccount counts group memberships: Ana only, so 1.
		Assert.Equal(1, p.GetAllGroups().Cast(Of CBO_Group)().Single(Function(x) x.Name = "Family").Ccount)
		Assert.NotNull(p.GetGroupcontactByIds(ana.Id, g.Id))

		Assert.Throws(Of UniqueKeyViolationException)(Sub() AddContact("Ana", "0911111111"))
		Assert.Throws(Of UniqueKeyViolationException)(Sub() AddGroup("Family"))
		Assert.Throws(Of UniqueKeyViolationException)(Sub() p.AddGroupcontact(New CBO_Groupcontact(0, ana.Id, g.Id)))

		' Deleting a contact takes its memberships with it.
		p.DeleteContact(ana)
		' Without the membership row the group's count drops back to 0.
		Assert.Null(p.GetGroupcontactByIds(ana.Id, g.Id))
		Assert.Equal(0, p.GetAllGroups().Cast(Of CBO_Group)().Single(Function(x) x.Name = "Family").Ccount)
	End Sub

	<Fact>
	Public Sub ComposingStoresRecipientsAndFlattensGroups()
		Dim marko As CBO_Contact = AddContact("Marko", "0913333333")
		Dim luka As CBO_Contact = AddContact("Luka", "0914444444")
		Dim g As CBO_Group = AddGroup("Team", marko, luka)
		' Four recipient rows: Marko directly, the Team group (Marko and Luka), and two bare
		' numbers.
		Dim m As CBO_Message = NewMessage("Hi <NAME>", New CBO_Recipient(0, 0, 0, marko.Id, Nothing),
			New CBO_Recipient(0, 0, g.Id, 0, Nothing), New CBO_Recipient(0, 0, 0, 0, "385981234567"),
			New CBO_Recipient(0, 0, 0, 0, "385981234568"))

		Assert.Throws(Of UniqueKeyViolationException)(Sub() p.AddRecipient(New CBO_Recipient(0, m.Id, 0, marko.Id, Nothing)))
		Assert.Equal(4, p.GetRecipientsByMessageId(m.Id).Count)
		' RECCOUNT expands the rows: 1 for Marko + 2 for the group + 1 + 1 for the numbers = 5.
		Assert.Equal(5, p.GetSimpleRecipientsDT(m.Id).Rows.Cast(Of DataRow)().Sum(Function(r) CInt(r("RECCOUNT"))))

		' Marko is both a direct and a group recipient but gets one row.
		Dim flat As DataTable = p.GetFlatRecipientsDT(m.Id)
		Assert.Equal(0, flat.Columns.IndexOf("GSM_CORRECTED"))
		Assert.True(flat.Columns.IndexOf("CONTACT_ID") > 0)
		' Flattening gives Marko, Luka and the two numbers; Marko's second appearance through the
		' group is merged.
		Assert.Equal(4, flat.Rows.Count)
		' Luka came only through the group, so his row carries the group id and his corrected
		' number 385914444444.
		Dim lukaRow As DataRow = flat.Select("CONTACT_ID = " & luka.Id).Single()
		Assert.Equal("385914444444", CStr(lukaRow("GSM_CORRECTED")))
		Assert.Equal("Luka", CStr(lukaRow("NAME")))
		Assert.Equal(g.Id, CInt(lukaRow("GROUP_ID")))
	End Sub

	<Fact>
	Public Sub PrepareOutboxQueuesEveryRecipient()
		Dim eva As CBO_Contact = AddContact("Eva", "0915555555")
		Dim m As CBO_Message = NewMessage("Hello", New CBO_Recipient(0, 0, AddGroup("Club", eva).Id, 0, Nothing),
			New CBO_Recipient(0, 0, 0, 0, "385991234567"))

		' One queued row per flattened recipient: Eva from the group and the bare number, so two.
		p.PrepareOutbox(m.Id)

		Dim sent As List(Of CBO_Sentmessage) = p.GetSentMessagesByMessageId(m.Id).Cast(Of CBO_Sentmessage)().ToList()
		Assert.Equal(2, sent.Count)
		Assert.All(sent, Sub(s) Assert.Equal(CInt(MessageStatuses.NotSent), s.Status))
		Assert.All(sent, Sub(s) Assert.Equal("Hello", s.Message_text))
		' The recipient name is built from name and surname.
		Assert.Equal("Eva Horvat", sent.Single(Function(s) s.Contact_id = eva.Id).Recipient_name)
		Assert.Equal(CInt(MessageTypes.PreparedMessage), p.GetMessage(m.Id).Messagetype_id)
		Assert.Equal(2, p.GetRecipientGSMSbyMessageId(m.Id).Count)
	End Sub

	<Fact>
	Public Sub SentAndIncomingMessagesAndStatuses()
		Dim statusIds As Integer() = p.GetStatusesDT().Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("ID"))).ToArray()
		' The status table's ids must equal the enum's values in the same order.
		Assert.Equal(CType([Enum].GetValues(GetType(MessageStatuses)), Integer()), statusIds)

		Dim m As CBO_Message = NewMessage("Sent text", New CBO_Recipient(0, 0, 0, 0, "385971234567"))
		p.PrepareOutbox(m.Id)
		m = p.GetMessage(m.Id)
		' Marks the message and its row as sent and delivered by hand, without a gateway.
		m.Messagetype_id = MessageTypes.SentMessage
		p.UpdateMessage(m)
		Dim s As CBO_Sentmessage = DirectCast(p.GetSentMessagesByMessageId(m.Id)(0), CBO_Sentmessage)
		s.Status = MessageStatuses.Delivered
		s.Price = 0.25D
		s.Is_new = 1
		p.UpdateSentmessage(s)

		Dim header As DataRow = p.GetMessagesByMessageTypeIdDT(MessageTypes.SentMessage).Select("ID = " & m.Id).Single()
		Assert.Equal({1D, 0.25D}, {CDec(header("RECIPIENT_COUNT")), CDec(header("TOTAL_PRICE"))})
		' Only this test marks a message as sent, so the shared database holds one sent header.
		Assert.Equal(1, p.GetSentMessagesHeaders().Rows.Count)
		Dim reader As IDataReader = p.GetAllSentMessagesV1DT()
		Assert.True(reader.Read())
		Assert.Equal({CObj(s.Id), 5, 1, "Sender"}, {reader("ID"), reader("STATUS"), reader("IS_NEW"), reader("SENDER_NAME")})
		Assert.False(reader.Read())
		' The reader is closed before further provider calls.
		reader.Close()
		p.SetAllSentMessagesNotNew()
		Assert.Equal(0, p.GetSentmessage(s.Id).Is_new)

		' An incoming message: a type 4 message with one row holding the sender's number.
		AddContact("Iva", "0916666666")
		Dim inc As New CBO_Message(0, MessageTypes.IncomingMessage, Date.Now, "385916666666", "Reply", Nothing, 0, 0, Nothing, 0)
		p.AddMessage(inc)
		' The incoming message's single row holds the sender's number, which the inbox query
		' matches against contacts.
		p.AddSentmessage(New CBO_Sentmessage(0, inc.Id, "Reply", "385916666666", Date.Now, 0, MessageStatuses.Delivered, Nothing, Nothing, 0, 0, 0, Nothing, 1, Nothing, 0))
		Dim incoming As DataRow = p.GetAllIncomingMessages().Rows(0)
		' SENDER_NAME comes from Iva's corrected number 385916666666, which matches the incoming
		' sender.
		Assert.Equal({"385916666666", "Iva Horvat", "Reply"}, {incoming("SENDER"), incoming("SENDER_NAME"), incoming("MESSAGE_TEXT")})

		p.DeleteMessage(m)
		' Deleting the message also removes its sent rows.
		Assert.Null(p.GetSentmessage(s.Id))
	End Sub

	<Fact>
	Public Sub CountryPriorityOrdersPreferredPrefixes()
		Dim countries As List(Of CBO_Ao_countrie) = p.GetAllAo_countries().Cast(Of CBO_Ao_countrie)().ToList()
		Assert.Equal("Россия", countries.Single(Function(c) c.Code = "RU").Localname)
		Dim si As CBO_Ao_countrie = countries.Single(Function(c) c.Code = "SI")
		si.Priority = 1
		p.UpdateAo_countrie(si)
		' Finally resets SI's priority so the shared database is unchanged for other tests even
		' when an assertion fails.
		Try
			Dim rows As New List(Of Object())
			Dim dr As IDataReader = p.GetPreferredPrefixes()
			While dr.Read()
				rows.Add({dr(0), dr(1), dr(2)})
			End While
			dr.Close()
			' Prioritised countries come first, grouped by country prefix.
			Assert.Equal({"385", "91", 1}, rows(0))
			' The first prefix after the 385 rows is 386, the country just given priority.
			Assert.Equal("386", rows.First(Function(r) CStr(r(0)) <> "385")(0))
			Assert.True(rows.Select(Function(r) r(0)).Distinct().Count() > 5)
		Finally
			si.Priority = 0
			p.UpdateAo_countrie(si)
		End Try
	End Sub

	<Fact>
	Public Sub NewDatabaseIsAtVersionOne()
		Assert.Equal(1, p.GetVersion())
		Assert.Equal(4, p.GetAllMessagetypes().Count)
		p.SetVersion(2)
		Assert.Equal(2, p.GetInternal(1).Ver)
		' Restores version 1, since the database is shared with the other tests.
		p.SetVersion(1)
	End Sub
End Class
