Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

''' <summary>The user's part in each test of AddressBookTests, through frmMain's controls.</summary>
Public Class Scenarios

	Private Shared ReadOnly Property Book() As ucAddressBook
		Get
			Return Form.UcAddressBook1
		End Get
	End Property

	Private Shared ReadOnly Property Grid() As UltraGrid
		Get
			Return Book.Contacts1.ugContacts
		End Get
	End Property

	Private Shared Function GroupNode(ByVal name As String) As UltraTreeNode
		Return Book.GroupsTree1.tree.Nodes(0).Nodes.Cast(Of UltraTreeNode)().FirstOrDefault(Function(n) n.Text = name)
	End Function

	''' <summary>The member count the tree shows beside the group.</summary>
	Private Shared Function Members(ByVal name As String) As Integer
		Return CType(GroupNode(name).Tag, RealGroupNode).Group.Ccount
	End Function

	Private Shared Function Names() As String()
		Return Grid.Rows.Cast(Of UltraGridRow)().Where(Function(r) Not r.Hidden And Not r.IsFilteredOut).Select(Function(r) CStr(r.Cells("NAME").Value)).ToArray()
	End Function

	Private Shared Function Row(ByVal name As String) As UltraGridRow
		Return Grid.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells("NAME").Value) = name)
	End Function

	Private Shared Sub NewGroup(ByVal name As String)
		Inputs.Enqueue(name)
		Book.GroupsTree1.miNewGroup.PerformClick()
	End Sub

	''' <summary>A key pressed in the grid.</summary>
	Private Shared Sub Press(ByVal key As Keys)
		GetType(UltraGrid).GetMethod("ProcessDialogKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Grid, {key})
	End Sub

	''' <summary>A contact typed into a new row of the grid, then Enter; True when it was stored.</summary>
	Private Shared Function NewContact(ByVal name As String, ByVal surname As String, ByVal gsm As String) As Boolean
		Book.Contacts1.miNew.PerformClick()
		Dim added As UltraGridRow = Grid.ActiveRow
		added.Cells("NAME").Value = name
		added.Cells("SURNAME").Value = surname
		added.Cells("GSM").Value = gsm
		Press(Keys.Enter)
		Return Not added.IsAddRow
	End Function

	''' <summary>A cell's text typed over in the grid's editor.</summary>
	Private Shared Sub TypeInto(ByVal target As UltraGridRow, ByVal column As String, ByVal text As String)
		Dim view As DataGridView = Grid
		view.CurrentCell = view.Rows(target.Index).Cells(column)
		view.BeginEdit(True)
		view.EditingControl.Text = text
		view.EndEdit()
	End Sub

	''' <summary>Rows dragged from the grid and dropped on a group of the tree.</summary>
	Private Shared Sub DropOn(ByVal group As String, ByVal ParamArray rows As String())
		Grid.Selected.Rows.Clear()
		For Each name As String In rows
			Row(name).Selected = True
		Next
		Dim tree As UltraTree = Book.GroupsTree1.tree
		Dim b As Drawing.Rectangle = GroupNode(group).Bounds
		Dim at As Drawing.Point = tree.PointToScreen(New Drawing.Point(b.X + b.Width \ 2, b.Y + b.Height \ 2))
		Drop(tree, New ContactDragContainer(Grid), at.X, at.Y)
	End Sub

	Private Shared Sub AddSomeContacts()
		AddContacts("Posao", {"Ivana", "385951111111", ""}, {"Marko", "385981234567", "x"}, {"Ana", "385911234567", ""})
	End Sub

	''' <summary>
	''' Groups and contacts made, edited, joined and deleted, with the refusals and the events frmMain
	''' passes on to the inbox and the recipients.
	''' </summary>
	Public Shared Sub AddressBook()
		' Two groups from the tree's menu; a name already used is refused. The inbox offers them.
		NewGroup("Posao")
		NewGroup("Prijatelji")
		NewGroup("Posao")
		Assert.Equal({T("group_already_exists")}, Messages)
		Assert.Equal({"Posao", "Prijatelji"}, provider.GetAllGroups().Cast(Of CBO_Group)().Select(Function(g) g.Name).ToArray())
		Assert.Contains("Prijatelji", Form.UcIncomingMessages1.cmbGroups.Items.Cast(Of Infragistics.Win.ValueListItem)().Select(Function(i) i.DisplayText))

		' Three contacts, the last one while its group is chosen; one without a name is refused and
		' stays in its row until it is given up.
		Book.GroupsTree1.SelectGroup(0)
		Assert.True(NewContact("Ana", "Horvat", "0911234567"))
		Assert.True(NewContact("Ivo", "Ivić", "0912222222"))
		Book.GroupsTree1.tree.SelectedNode = GroupNode("Prijatelji")
		Assert.True(NewContact("Marko", "Kovač", "0981234567"))
		Assert.False(NewContact("", "Bezimeni", "0951111111"))
		Assert.Equal(T("name_mandatory"), Messages.Last())
		Press(Keys.Escape)
		Assert.Equal({"Marko"}, Names())
		Assert.Equal(1, Members("Prijatelji"))
		Assert.Equal("385981234567", provider.GetContactByName("Marko").Gsm_corrected)

		' A contact with the same name and number is refused; an edit is stored.
		Book.GroupsTree1.SelectGroup(0)
		Assert.False(NewContact("Ana", "Druga", "0911234567"))
		Assert.Equal(T("contact_already_exists"), Messages.Last())
		Press(Keys.Escape)
		TypeInto(Row("Ivo"), "SURNAME", "Ivanović")
		Press(Keys.Enter)
		Assert.Equal("Ivanović", provider.GetContactByName("Ivo").Surname)

		' Ana and Ivo dragged into Posao, then Ana again (she is in it already): two members.
		DropOn("Posao", "Ana", "Ivo")
		DropOn("Posao", "Ana")
		Assert.Equal(2, Members("Posao"))

		' Deleting in a group only takes the contact out of it (after asking).
		Book.GroupsTree1.tree.SelectedNode = GroupNode("Posao")
		Assert.Equal({"Ana", "Ivo"}, Names())
		Grid.Selected.Rows.Clear()
		Row("Ivo").Selected = True
		Book.Contacts1.miDelete.PerformClick()
		Assert.Equal({"Ana"}, Names())
		Assert.Equal(1, Members("Posao"))
		Assert.NotNull(provider.GetContactByName("Ivo"))

		' A double-clicked row goes to the message; deleting the contact takes it off again.
		Book.GroupsTree1.SelectGroup(0)
		Grid.Selected.Rows.Clear()
		Row("Ana").Selected = True
		DoubleClick(Grid, Grid.GetCellDisplayRectangle(CType(Grid, DataGridView).Columns("NAME").Index, Row("Ana").Index, True))
		Assert.Equal(1, Form.UcSimpleRecipients1.RecipientCount)
		Grid.Selected.Rows.Clear()
		Row("Ana").Selected = True
		Book.Contacts1.miDelete.PerformClick()
		Assert.Equal({"Ivo", "Marko"}, Names().OrderBy(Function(n) n).ToArray())
		Assert.Equal(0, Form.UcSimpleRecipients1.RecipientCount)
		Assert.Equal(0, Members("Posao"))

		' A group renamed in the tree, then deleted; its contacts stay.
		Dim friends As UltraTreeNode = GroupNode("Prijatelji")
		Raise(Book.GroupsTree1.tree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(friends, "Društvo"))
		Assert.NotNull(provider.GetGroupByName("Društvo"))
		Assert.Contains("Društvo", Form.UcIncomingMessages1.cmbGroups.Items.Cast(Of Infragistics.Win.ValueListItem)().Select(Function(i) i.DisplayText))
		Book.GroupsTree1.tree.SelectedNode = friends
		Book.GroupsTree1.miDelete.PerformClick()
		Assert.Equal({"Posao"}, provider.GetAllGroups().Cast(Of CBO_Group)().Select(Function(g) g.Name).ToArray())
		Assert.Equal(2, provider.GetAllContacts().Count)
		Assert.Equal({T("group_already_exists"), T("name_mandatory"), T("contact_already_exists"), T("ays_remove_from_group").Replace("{0}", "1").Replace("{1}", "Posao"), T("ays_delete_contacts").Replace("{0}", "1"), T("ays_delete_group").Replace("{0}", "Društvo")}, Messages)
	End Sub

	''' <summary>
	''' The field chooser, the row filter option, a header's placeholder and the column positions and
	''' widths kept when the program ends.
	''' </summary>
	Public Shared Sub Columns()
		AddSomeContacts()
		Dim surname As UltraGridColumn = Grid.DisplayLayout.Bands(0).Columns("SURNAME")

		' Unticked in the chooser: the surname column is hidden, and the choice kept.
		Book.UcContactsFieldsChooser1.cbSurname.Checked = False
		Assert.True(surname.Hidden)
		Assert.Equal(62, Properties.Container.ViewContactFields)
		Book.UcContactsFieldsChooser1.cbSurname.Checked = True
		Assert.False(surname.Hidden)

		' The filter option (as Options sets it) shows the filter boxes; typing filters the rows.
		Properties.Container.ShowSentItemsFilter = True
		GetType(frmMain).GetMethod("SetupForm", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Form, Nothing)
		Grid.Invalidate()
		WaitFor(Function() Grid.Controls.Find("filter_NAME", False).Length > 0, "the filter row")
		Grid.Controls.Find("filter_NAME", False)(0).Text = "an"
		Assert.Equal({"Ivana", "Ana"}, Names())

		' A double-clicked header puts its placeholder into the message text.
		DoubleClick(Grid, Grid.GetCellDisplayRectangle(CType(Grid, DataGridView).Columns("NAME").Index, -1, True))
		Assert.Equal("<NAME>", Form.SmsSend1.txtText.Text)

		' The columns' places and widths (one widened by the user) are kept when the program ends
		' (the draft is given up).
		CType(Grid, DataGridView).Columns("GSM").Width = 140
		Form.Close()
		Assert.Equal(T("ignore_current_message"), Messages.Last())
		Assert.Equal({"3", "140"}, {Properties.LoadKey("Contacts_GSM", Nothing), Properties.LoadKey("Contacts_GSMWidth", Nothing)})
	End Sub

	''' <summary>
	''' The import tool: the wizard's five steps on the workbook, into a group made on the way; the
	''' results; the address book shows the group and its contacts.
	''' </summary>
	Public Shared Sub Import()
		Dim results As String = Nothing
		Steps(GetType(ImportData.frmImportWizard)) = Function(wizard)
														 Dim stepControl As Control = wizard.Controls.Find("ugb", True)(0).Controls.OfType(Of ImportData.ucImportWizardControl)().First(Function(c) c.Visible)
														 If TypeOf stepControl Is ImportData.ucSelectFile Then
															 stepControl.Controls.Find("txtFile1", True)(0).Text = Path.Combine(Application.StartupPath, "contacts.xls")
														 ElseIf TypeOf stepControl Is ImportData.ucSelectWorksheet Then
															 Dim sheets As UltraGrid = CType(stepControl.Controls.Find("dgWorkSheet", True)(0), UltraGrid)
															 sheets.ActiveRow = sheets.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = "Kontakti$")
														 ElseIf TypeOf stepControl Is ImportData.ucManageData Then
															 For Each pair As String() In {New String() {"comboName1", "Ime"}, New String() {"comboSurname1", "Prezime"}, New String() {"comboPhone1", "GSM"}, New String() {"comboBirthdate1", "Datum"}, New String() {"comboSex1", "Spol"}, New String() {"comboDescription1", "Opis"}}
																 Dim combo As Infragistics.Win.UltraWinEditors.UltraComboEditor = CType(stepControl.Controls.Find(pair(0), True)(0), Infragistics.Win.UltraWinEditors.UltraComboEditor)
																 combo.SelectedIndex = Enumerable.Range(0, combo.Items.Count).First(Function(i) combo.Items(i).DisplayText = pair(1))
															 Next
														 ElseIf TypeOf stepControl Is ImportData.ucGroupInsert Then
															 Inputs.Enqueue("Uvoz")
															 CType(stepControl.Controls.Find("btnCreateGroup1", True)(0), Button).PerformClick()
															 Dim list As CheckedListBox = CType(stepControl.Controls.Find("CheckedListBox1", True)(0), CheckedListBox)
															 list.SetItemChecked(list.Items.IndexOf("Uvoz"), True)
														 End If
														 CType(wizard.Controls.Find("btnNext1", True)(0), Button).PerformClick()
														 Return True
													 End Function
		Steps(GetType(frmResults)) = Function(f)
										 results = f.Controls.Find("lblImportirano", True)(0).Text
										 f.Close()
										 Return False
									 End Function
		Form.utManager.PerformToolClick(Form.utManager.Tools("import"))
		' The workbook's Pero has a wrong number and its second Ana repeats the first.
		Assert.Equal("2/4", results)
		Assert.NotNull(GroupNode("Uvoz"))
		Assert.Equal(2, Members("Uvoz"))
		Book.GroupsTree1.tree.SelectedNode = GroupNode("Uvoz")
		Assert.Equal({"Ana", "Marko"}, Names().OrderBy(Function(n) n).ToArray())
		' The other mapped columns are stored with the contact.
		Dim ana As CBO_Contact = DataModule.provider.GetContactByName("Ana")
		Assert.Equal(New DateTime(1980, 5, 17), ana.Dateofbirth)
		Assert.Equal(2, ana.Sex)
		Assert.Equal("prijateljica", ana.Description)
	End Sub

	''' <summary>
	''' The tray menu: its send-to list of groups and of contacts without a group puts the one chosen
	''' on the message and opens the window; Open brings the window back; Exit ends the program.
	''' </summary>
	Public Shared Sub Tray()
		AddSomeContacts()
		Raise(Form.cmTray, "OnPopup", EventArgs.Empty)
		Dim items As MenuItemWithTag() = Form.mnuItemSend.MenuItems.OfType(Of MenuItemWithTag)().ToArray()
		Assert.Equal({"Ana", "Ivana", "Posao"}, items.Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray())
		Assert.True(Form.mnuItemSend.Enabled)

		' As minimised to the tray (the window out of the task bar), then sent to Ivana from the tray.
		Form.ShowInTaskbar = False
		items.First(Function(i) i.Text = "Ivana").PerformClick()
		Assert.Equal(1, Form.UcSimpleRecipients1.RecipientCount)
		Assert.True(Form.ShowInTaskbar And Form.Visible)
		Form.ShowInTaskbar = False
		Form.miOpen.PerformClick()
		Assert.True(Form.ShowInTaskbar And Form.Visible)
		Assert.Empty(Messages)

		' Exit, giving up the message being composed.
		Form.miExit.PerformClick()
		Assert.Equal({T("ignore_current_message")}, Messages)
		Assert.False(Form.Visible)
	End Sub

End Class
