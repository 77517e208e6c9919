Imports System.IO
Imports System.Linq
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The scenarios the driver runs inside the program, on its UI thread, through frmMain's controls
''' and handlers, against the gateway stand-in.
''' </summary>
Public Class Scenarios

	''' <summary>
	''' Puts contacts (by name) and groups (by name) on the message being composed, dropped from the
	''' address book as the user drags them.
	''' </summary>
	Private Shared Sub AddRecipients(ByVal contacts As String(), ByVal groups As String())
		Dim book As ucAddressBook = Form.UcAddressBook1
		If contacts.Length > 0 Then
			book.GroupsTree1.SelectGroup(0)
			book.Contacts1.ugContacts.Selected.Rows.Clear()
			For Each name As String In contacts
				Row(book.Contacts1.ugContacts, "NAME", name).Selected = True
			Next
			Drop(Form.UcSimpleRecipients1, New ContactDragContainer(book.Contacts1.ugContacts))
		End If
		For Each name As String In groups
			Dim tree As Infragistics.Win.UltraWinTree.UltraTree = book.GroupsTree1.tree
			tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith(name))
			Drop(Form.UcSimpleRecipients1, New GroupDragContainer(tree))
		Next
	End Sub

	''' <summary>
	''' Composing to contacts and groups, and the checks made before a message is accepted.
	''' </summary>
	Public Sub Composing()
		Dim send As ucSMSSend = Form.SmsSend1
		Properties.Container.DefaultSenderName = "Shop"
		Properties.Container.SendImmediately = False

		' A new message from the toolbar, in contacts mode, starts with the default sender.
		Tool("newmessage")
		Assert.True(send.txtText.Enabled And Form.UcSimpleRecipients1.Visible)
		Assert.Equal("Shop", send.txtSender.Text)

		' Sender, text and recipients are checked in this order, each with its message.
		send.txtSender.Text = ""
		Form.SmsToolbar.btnSend.PerformClick()
		send.txtSender.Text = "Shop"
		Form.SmsToolbar.btnSend.PerformClick()
		send.txtText.Text = "Bok "
		Form.SmsToolbar.btnSend.PerformClick()
		Assert.Equal({T("enter_sender"), T("enter_text"), T("enter_recipient")}, Messages)

		' Two contacts and a group of two dropped from the address book: four recipients.
		AddRecipients({"Ana", "Ivo"}, {"Team"})
		Assert.Equal(4, Form.UcSimpleRecipients1.RecipientCount)
		Assert.Equal("4", Form.UcRecipientCount1.lblRecipients.Text)

		' The text's menu offers the contact fields; one puts its placeholder in the text.
		send.txtText.SelectionStart = send.txtText.Text.Length
		Raise(send.cmText, "OnPopup", EventArgs.Empty)
		send.cmText.MenuItems.Cast(Of MenuItem)().First(Function(m) CStr(m.Tag) = "NAME").PerformClick()
		send.AddText(", čestitka ✓ " & New String("x"c, 150))
		Assert.Equal("Bok <NAME>, čestitka ✓ " & New String("x"c, 150), send.txtText.Text)

		' Flash, and the route, offered when routing is on.
		send.cbFlash.Checked = True
		Properties.Container.UseRouting = True
		provider.AddRoute(New CBO_Route(0, "DEFAULT", "Default"))
		provider.AddRoute(New CBO_Route(0, "PREMIUM", "Premium"))
		send.Setup()
		Assert.True(send.cmbRoutes.Visible)
		Assert.Equal(2, send.cmbRoutes.Items.Count)
		send.cmbRoutes.SelectedIndex = 1

		' Without long messages a merged text over 160 characters is prompted for: Cancel keeps the
		' message in the compose box, OK sends it on, here to the outbox.
		Properties.Container.UseLong = False
		Answers.Enqueue(DialogResult.Cancel)
		Form.SmsToolbar.btnSend.PerformClick()
		Assert.Equal(4, Messages.Count)
		Assert.True(send.txtText.Enabled)
		Form.SmsToolbar.btnSend.PerformClick()
		Assert.Equal(5, Messages.Count)
		Assert.False(send.txtText.Enabled)

		' Characters outside the GSM alphabet were taken out, as data coding is off.
		Dim msg As CBO_Message = provider.GetMessagesByMessageTypeId(MessageTypes.PreparedMessage).Cast(Of CBO_Message)().Single()
		Assert.Equal({"Bok Ana, cestitka  ", "Bok Eva, cestitka  ", "Bok Ivo, cestitka  ", "Bok Marko, cestitka  "}, SentOf(msg.Id).Select(Function(s) s.Message_text.Substring(0, s.Message_text.Length - 150)).OrderBy(Function(s) s).ToArray())
		Assert.Equal("PREMIUM", msg.Routecode)
		Assert.NotEqual(0, msg.Is_flash)

		' The next message offers the sender in the recent list. With data coding on, a text outside
		' the GSM alphabet is kept and marked Unicode.
		Properties.Container.DefaultSenderName = ""
		Properties.Container.UseDataCoding = True
		Tool("newmessage")
		Assert.Equal("", send.txtSender.Text)
		send.txtSender.SelectedIndex = 0
		Assert.Equal("Shop", send.txtSender.Text)
		send.txtText.Text = "Čestitka ✓"
		' A contact's name typed in the recipients box adds the contact.
		Form.UcSimpleRecipients1.cmbGsm.Text = "Ana"
		Form.UcSimpleRecipients1.btnAdd.PerformClick()
		Form.SmsToolbar.btnSend.PerformClick()
		msg = provider.GetMessagesByMessageTypeId(MessageTypes.PreparedMessage).Cast(Of CBO_Message)().Single(Function(m) m.Id <> msg.Id)
		Assert.Equal("Čestitka ✓", msg.Message_text)
		Assert.Equal(8, msg.Datacoding)

		' Cancel, confirmed, drops the message being composed.
		Form.mnuInterni.PerformClick()
		send.txtText.Text = "Draft"
		Form.SmsToolbar.btnCancel.PerformClick()
		Assert.Equal(T("ignore_current_message"), Messages.Last())
		Assert.False(send.txtText.Enabled)
		Assert.Equal("0", Form.UcRecipientCount1.lblRecipients.Text)
		Assert.Equal(0, provider.GetMessagesByMessageTypeId(MessageTypes.UnpreparedMessage).Count)

		' Recipients from a sheet get their texts with those characters taken out as well, data coding off.
		Properties.Container.UseDataCoding = False
		Dim sheet As New DataTable()
		sheet.Columns.Add("NAME")
		sheet.Columns.Add("GSM")
		sheet.Rows.Add("Iva", "385915555555")
		Form.AddFromIMport(New DragDropContainer(New UltraGrid() With {.DataSource = sheet}, "GSM", False))
		send.txtSender.Text = "Shop"
		send.txtText.Text = "Bok <NAME>, čestitka ✓"
		Form.SmsToolbar.btnSend.PerformClick()
		msg = provider.GetMessagesByMessageTypeId(MessageTypes.PreparedMessage).Cast(Of CBO_Message)().OrderBy(Function(m) m.Id).Last()
		Assert.Equal({"Bok Iva, cestitka "}, SentOf(msg.Id).Select(Function(s) s.Message_text))
	End Sub

	''' <summary>
	''' Writes a message to the contacts and groups and sends it with the send button.
	''' </summary>
	Private Shared Sub Compose(ByVal text As String, ByVal contacts As String(), ByVal groups As String())
		Tool("newmessage")
		Form.SmsSend1.txtSender.Text = "Shop"
		Form.SmsSend1.txtText.Text = text
		AddRecipients(contacts, groups)
		Form.SmsToolbar.btnSend.PerformClick()
	End Sub

	Private Shared Function GatewayLines() As String()
		Return File.ReadAllLines(Path.Combine(Server.Folder, "sent.txt"))
	End Function

	''' <summary>
	''' Sending at once, and through the outbox with its list, preview, delete and the "R" sync.
	''' </summary>
	Public Sub Sending()
		Dim outbox As ucPreparedMessages = Form.UcPreparedMessages1

		' With "send immediately" the message goes to the gateway at once: two contacts and a
		' group of two.
		Compose("Hello", {"Ana", "Ivo"}, {"Team"})
		WaitForExchange()
		Assert.Equal(4, Server.TotalSent)
		Assert.Equal(4, GatewayLines().Count(Function(l) l.Contains(vbTab & "Shop" & vbTab) And l.EndsWith(vbTab & "Hello")))
		Assert.Equal(1, provider.GetMessagesByMessageTypeId(MessageTypes.SentMessage).Count)
		Assert.False(Form.tabControl.Tabs("prepared").Visible)

		' Otherwise it waits in the outbox, whose tab shows it; choosing it shows the message and
		' the messages formed from it.
		Properties.Container.SendImmediately = False
		Compose("Later", {"Ana"}, {})
		Compose("Drop me", {"Ivo"}, {})
		Assert.Equal(4, Server.TotalSent)
		Assert.True(Form.tabControl.Tabs("prepared").Visible And Form.tabControl.Tabs("prepared").Selected)
		Assert.Equal(2, outbox.ugMessages.Rows.Count)
		Row(outbox.ugMessages, "MESSAGE_TEXT", "Later").Selected = True
		Assert.Equal("Later", Form.SmsSend1.txtText.Text)
		Assert.Equal(1, outbox.UcFramedPreview1.UcPreview1.ugPreview.Rows.Count)

		' Delete removes the chosen message from the outbox.
		outbox.ugMessages.Selected.Rows.Clear()
		Row(outbox.ugMessages, "MESSAGE_TEXT", "Drop me").Selected = True
		Raise(outbox.ugMessages, "OnKeyDown", New KeyEventArgs(Keys.Delete))
		Assert.Equal(1, outbox.ugMessages.Rows.Count)
		Assert.Equal(1, provider.GetMessagesByMessageTypeId(MessageTypes.PreparedMessage).Count)

		' The status bar's "R" sends the outbox, the message chosen there too; then the sent archive
		' shows.
		Row(outbox.ugMessages, "MESSAGE_TEXT", "Later").Selected = True
		PanelItem("button").PerformClick()
		WaitForExchange()
		Assert.Equal("", Form.SmsSend1.txtText.Text)
		Assert.True(Form.tabControl.Tabs("simpleSent").Selected)
		Assert.Equal(5, Server.TotalSent)
		Assert.EndsWith(vbTab & "Later", GatewayLines().Last())
		Assert.Equal(0, outbox.ugMessages.Rows.Count)
		Assert.False(Form.tabControl.Tabs("prepared").Visible)
		Assert.Equal(2, provider.GetMessagesByMessageTypeId(MessageTypes.SentMessage).Count)
	End Sub

	''' <summary>
	''' Send and receive: the tools and the timer, the progress window, the totals, the popups for
	''' delivery reports and incoming messages, the state, and a newer version offered.
	''' </summary>
	Public Sub SendAndReceive()
		Compose("Hello", {"Ana"}, {})
		WaitForExchange()
		Assert.Equal((9.9D).ToString("#,##0.00"), Form.StatusBar.Panels("available").Text)
		Assert.Equal("1 / 0", Form.StatusBar.Panels("msgcount").Text)

		' The receive tool shows the progress window, which a double click on the comm panel hides
		' and shows; the delivery report comes in with a popup.
		Tool("receive")
		Dim progress As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) TypeOf f Is GUIProgress)
		Assert.True(progress.Visible)
		Raise(PanelItem("comm"), "OnDoubleClick", EventArgs.Empty)
		Assert.False(progress.Visible)
		Raise(PanelItem("comm"), "OnDoubleClick", EventArgs.Empty)
		Assert.True(progress.Visible)
		WaitForExchange()
		Assert.Equal({"385911111111: " & T("msgstatus_5")}, Notes)
		Assert.Equal(T("comm_active") & ":" & T("state_ok"), Form.StatusBar.Panels("comm").Text)

		' The timer receives an incoming message, shown in a popup.
		File.WriteAllText(Path.Combine(Server.Inbox, "1.txt"), "385919999999" & vbLf & "Hi there")
		Raise(Form.tConnect2Server, "OnTick", EventArgs.Empty)
		WaitForExchange()
		Assert.Equal("385919999999: Hi there", Notes.Last())
		Assert.Equal("1 / 1", Form.StatusBar.Panels("msgcount").Text)

		' A wrong password shows the authentication state.
		TestDatabase.SetPassword(provider, "wrong")
		Tool("sendreceive")
		WaitForExchange()
		Assert.Equal(T("comm_active") & ":" & T("state_auth"), Form.StatusBar.Panels("comm").Text)

		' A newer version on the server is offered; accepted, the upgrader starts and the program
		' closes.
		TestDatabase.SetPassword(provider, "demo")
		Server.ServerVersion = "9.0.0.0"
		Tool("sendreceive")
		WaitForExchange()
		Assert.Equal(T("new_version_exists"), Messages.Last())
		WaitFor(Function() File.Exists(Path.Combine(Application.StartupPath, "IBUpgrade.log")), "the upgrader")
		WaitFor(Function() Form.IsDisposed, "the program to close")
	End Sub

	''' <summary>
	''' The status icon and text of a row, and whether it is bold.
	''' </summary>
	Private Shared Function Status(ByVal row As UltraGridRow) As String
		Dim cell As UltraGridCell = row.Cells("status_image")
		Assert.NotNull(cell.Appearance.Image)
		Return cell.ToolTipText & If(row.Cells(0).Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True, " (bold)", "")
	End Function

	''' <summary>
	''' The simple and the advanced sent archive: counts, statuses, new items, details, deleting.
	''' </summary>
	Public Sub SentArchives()
		Dim simple As SentItems = Form.simpleSentItems
		Compose("Hello", {"Ana", "Ivo"}, {"Team"})
		WaitForExchange()

		' The simple archive lists the message with its recipient count, and the chosen message's
		' recipients with their statuses.
		Assert.True(Form.tabControl.Tabs("simpleSent").Selected)
		Assert.Equal(1, simple.ugMessages.Rows.Count)
		simple.ugMessages.Rows(0).Selected = True
		Assert.Equal(4, CInt(simple.ugMessages.Rows(0).Cells("recipient_count").Value))
		Assert.Equal(4, simple.ugDetails.Rows.Count)
		Assert.Equal(T("msgstatus_2"), Status(Row(simple.ugDetails, "DESTINATION_ADDRESS", "385911111111")))

		' The delivery reports come on the next receive, new ones in bold.
		Tool("receive")
		WaitForExchange()
		Assert.Equal(String.Format(T("dr_arrived"), 4), Notes.Single())
		Dim ana As UltraGridRow = Row(simple.ugDetails, "DESTINATION_ADDRESS", "385911111111")
		Assert.Equal(T("msgstatus_5") & " (bold)", Status(ana))

		' A double click shows the details; the chosen recipient is no longer new.
		simple.ugDetails.ActiveRow = ana
		ana.Selected = True
		Raise(simple.ugDetails, "OnDoubleClick", EventArgs.Empty)
		Assert.Equal({"Shop", "Ana Test 385911111111", "Hello", T("msgstatus_5"), (0.1D).ToString("#,##0.00")}, Details)
		Assert.Equal(T("msgstatus_5"), Status(ana))

		' Deleting a recipient here marks the advanced archive for reloading; the options then choose
		' it in place of the simple one.
		simple.ugDetails.Selected.Rows.Clear()
		Row(simple.ugDetails, "DESTINATION_ADDRESS", "385912222222").Selected = True
		Raise(simple.ugDetails, "OnKeyDown", New KeyEventArgs(Keys.Delete))
		Assert.Equal(3, CInt(simple.ugMessages.Rows(0).Cells("recipient_count").Value))
		Assert.Equal(3, SentOf(CInt(simple.ugMessages.Rows(0).Cells("ID").Value)).Count)
		Properties.Container.ShowSentItemsFilter = True
		simple.chkAdvanced.Checked = True
		Dim advanced As ucAllSentMessages = Form.advancedSentItems
		Assert.True(Form.tabControl.Tabs("advancedSent").Visible And Not Form.tabControl.Tabs("simpleSent").Visible)
		Assert.Equal(3, advanced.ugSent.Rows.Count)
		Assert.Equal("3 / 3", advanced.lblCount.Text)
		Assert.Equal(T("msgstatus_5") & " (bold)", Status(Row(advanced.ugSent, "destination_address", "385913333333")))
		' Marked as read from the context menu, the records are read again, none of them bold.
		advanced.utMan.PerformToolClick(advanced.utMan.Tools("mark_read"))
		Assert.Equal(T("msgstatus_5"), Status(Row(advanced.ugSent, "destination_address", "385913333333")))

		' With the row filter, a record deleted from the context menu goes, and the rows the filter
		' hides stay listed and hidden; the simple archive's count goes down.
		WaitFor(Function() advanced.ugSent.Controls.Find("filter_destination_address", False).Length > 0, "the row filter")
		Dim filter As Control = advanced.ugSent.Controls.Find("filter_destination_address", False)(0)
		filter.Text = "913"
		Assert.Equal("1 / 3", advanced.lblCount.Text)
		Dim eva As UltraGridRow = Row(advanced.ugSent, "destination_address", "385913333333")
		advanced.ugSent.ActiveRow = eva
		eva.Selected = True
		advanced.utMan.PerformToolClick(advanced.utMan.Tools("delete"))
		Application.DoEvents()
		Assert.Equal(2, advanced.ugSent.Rows.Count)
		Assert.Equal("0 / 2", advanced.lblCount.Text)
		Assert.Equal(2, CInt(simple.ugMessages.Rows(0).Cells("recipient_count").Value))
		filter.Text = ""
		Assert.Equal("2 / 2", advanced.lblCount.Text)

		' The records left deleted: the message has no recipients, so the simple archive, switched
		' back to, leaves it out of its list and count, also once it reads the messages again after
		' the next send.
		For Each r As UltraGridRow In advanced.ugSent.Rows
			r.Selected = True
		Next
		advanced.utMan.PerformToolClick(advanced.utMan.Tools("delete"))
		Application.DoEvents()
		Assert.Equal("0 / 0", advanced.lblCount.Text)
		advanced.chkAdvanced.Checked = False
		Assert.True(Form.tabControl.Tabs("simpleSent").Selected)
		Assert.False(simple.chkAdvanced.Checked)
		Assert.True(simple.ugMessages.Rows(0).Hidden)
		Assert.Equal("0", simple.lblCount.Text)
		Compose("Bye", {"Ana"}, {})
		WaitForExchange()
		Compose("Again", {"Ivo"}, {})
		WaitForExchange()
		Assert.Equal({True, False, False}, simple.ugMessages.Rows.Cast(Of UltraGridRow)().Select(Function(r) r.Hidden))
		Assert.Equal("2", simple.lblCount.Text)

		' So does a message whose only recipient is deleted here; a message deleted here leaves the
		' count of the rest.
		simple.ugMessages.Selected.Rows.Clear()
		simple.ugMessages.Rows(1).Selected = True
		simple.ugDetails.Rows(0).Selected = True
		Raise(simple.ugDetails, "OnKeyDown", New KeyEventArgs(Keys.Delete))
		Assert.True(simple.ugMessages.Rows(1).Hidden)
		Assert.Equal("1", simple.lblCount.Text)
		simple.ugMessages.Selected.Rows.Clear()
		simple.ugMessages.Rows(2).Selected = True
		Raise(simple.ugMessages, "OnKeyDown", New KeyEventArgs(Keys.Delete))
		Assert.Equal(2, simple.ugMessages.Rows.Count)
		Assert.Equal("0", simple.lblCount.Text)
	End Sub

End Class
