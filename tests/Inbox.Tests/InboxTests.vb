Imports System.IO
Imports System.Linq
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The inbox tab with messages received from the gateway stand-in, its events taken as frmMain
''' takes them (OnAddRecipients, OnAddContacts, HandleGroupChange, OnIncomingNotifierLabelClick).
''' </summary>
Public Class InboxTests
	Inherits TestProgram

	<Fact>
	Public Sub IncomingMessagesAreListedAnsweredAndTheirSendersSaved()
		Dim maja As New CBO_Contact(0, "Maja", "", "385981112233", 0, Nothing, Nothing, Date.Now, Nothing, "385981112233")
		db.AddContact(maja)
		db.AddGroup(New CBO_Group(0, "Friends", ""))
		File.WriteAllText(Path.Combine(server.Inbox, "1.txt"), "385981112233" & vbLf & "Hi, who is this?")
		Assert.Equal(1, Exchange(CommunicationType.LiveUpdate).IncomingArrived)
		File.WriteAllText(Path.Combine(server.Inbox, "2.txt"), "385914445566" & vbLf & "Hello")
		Assert.Equal(1, Exchange(CommunicationType.LiveUpdate).IncomingArrived)

		Dim inbox As New ucIncomingMessages()
		Dim answered As New List(Of CBO_Recipient)
		Dim saved As New List(Of String)
		AddHandler inbox.AddRecipients, Sub(list As ArrayList) answered.AddRange(list.Cast(Of CBO_Recipient)())
		AddHandler inbox.AddContact, Sub(contact As CBO_Contact, groupId As Integer) saved.Add(contact.Gsm & " " & groupId)
		' Read before the inbox is first shown, as frmMain reads what a receive brings.
		inbox.Reload()
		Show(inbox)

		' Newest first, with the contact's name where the number is a contact's; new ones bold.
		Dim grid As UltraGrid = Find(Of UltraGrid)(inbox, "ugIncoming")
		Dim rows As UltraGridRow() = grid.Rows.Cast(Of UltraGridRow)().ToArray()
		Assert.Equal({"385914445566 Hello", "385981112233 Hi, who is this?"}, rows.Select(Function(r) r.Cells("SENDER").Value & " " & r.Cells("MESSAGE_TEXT").Value))
		Assert.Equal({"", "Maja"}, rows.Select(Function(r) r.Cells("SENDER_NAME").Value.ToString()))
		Assert.All(rows, Sub(r) Assert.Equal(DefaultableBoolean.True, r.Appearance.FontData.Bold))
		Assert.Equal({1, 1}, db.GetAllIncomingMessages().Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("IS_NEW"))))

		' The notifier's click selects the newest, which is then read.
		grid.Selected.Rows.Clear()
		grid.Rows(0).Selected = True
		Assert.Equal({0, 1}, db.GetAllIncomingMessages().Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("IS_NEW"))))
		Assert.Equal(DefaultableBoolean.False, grid.Rows(0).Cells("SENDER").Appearance.FontData.Bold)

		' Replies: to a stranger by the number, to a contact as the contact.
		Find(Of Button)(inbox, "btnReply").PerformClick()
		grid.Selected.Rows.Clear()
		grid.Rows(1).Selected = True
		Find(Of Button)(inbox, "btnReply").PerformClick()
		Assert.Equal({"385914445566", ""}, answered.Select(Function(r) r.Gsm))
		Assert.Equal({0, maja.Id}, answered.Select(Function(r) r.Contact_id))

		' The stranger saved as a contact: into a group added since (the list follows the groups),
		' then into none.
		Dim family As New CBO_Group(0, "Family", "")
		db.AddGroup(family)
		inbox.OnGroupsChanged()
		Dim groups As UltraComboEditor = Find(Of UltraComboEditor)(inbox, "cmbGroups")
		Assert.Equal({"Family", "Friends"}, groups.Items.Cast(Of ValueListItem)().Skip(1).Select(Function(i) i.DisplayText).OrderBy(Function(t) t))
		grid.Selected.Rows.Clear()
		grid.Rows(0).Selected = True
		groups.SelectedIndex = groups.Items.Cast(Of ValueListItem)().ToList().FindIndex(Function(i) i.DisplayText = "Family")
		Find(Of Button)(inbox, "btnAddContact").PerformClick()
		groups.SelectedIndex = 0
		Find(Of Button)(inbox, "btnAddContact").PerformClick()
		Assert.Equal({"385914445566 " & family.Id, "385914445566 0"}, saved)
	End Sub

End Class
