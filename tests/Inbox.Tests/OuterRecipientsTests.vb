Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Messages to recipients from an Excel sheet and to contacts, with &lt;column&gt; placeholders, and
''' their preview: the controls joined as frmMain joins them (AddFromIMport, OnPreview, MessageSent).
''' </summary>
Public Class OuterRecipientsTests
	Inherits TestProgram

	Private ReadOnly outer As New ucOuter()
	Private ReadOnly recipients As New ucComplexRecipients()
	Private ReadOnly counts As New List(Of Integer)

	Public Sub New()
		recipients.Correcter = DataModule.gsmCorrecter
		AddHandler outer.AddRecipients, Sub(ByRef container As DragDropContainer) recipients.AddData(container)
		AddHandler recipients.RowCountChanged, Sub(sender As Object, count As Integer) counts.Add(count)
		Show(recipients, outer)
	End Sub

	Private ReadOnly Property Table() As DataTable
		Get
			Return CType(recipients.RecipientsGrid.DataSource, DataTable)
		End Get
	End Property

	''' <summary>
	''' Kontakti: Ana 091 123 4567, Marko 385981234567, Pero 12345 (no number) and Ana again.
	''' </summary>
	<Fact>
	Public Sub SheetRowsBecomeCorrectedCountedRecipients()
		' With no number column chosen the rows are refused, with the message saying why.
		Dim sheet As UltraGrid = LoadSheet(outer, "Kontakti$", Nothing)
		Dim refusal As String = Nothing
		WhenOpen(Of frmMessageBox)(Sub(box) refusal = Find(Of Label)(box, "UltraLabel1").Text)
		MenuClick(sheet, "Dodaj sve u primatelje")
		Assert.Equal("You must choose the column of mobile numbers!", refusal)
		Assert.Null(recipients.RecipientsGrid.DataSource)

		' The chosen row by the menu, then every row dropped: numbers corrected, the one that can't
		' be a number and the repeated ones left out.
		LoadSheet(outer, "Kontakti$", "GSM")
		sheet.Selected.Rows.AddRange(New Object() {sheet.Rows(1)})
		MenuClick(sheet, "Dodaj u primatelje")
		Assert.Equal({"385981234567"}, Column(Table, "GSM"))
		sheet.Selected.Rows.AddRange(sheet.Rows.All)
		Dim drop As New DragEventArgs(New DataObject(New DragDropContainer(sheet, "GSM", True)), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
		GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(recipients, New Object() {drop})
		Assert.Equal({"385981234567", "385911234567"}, Column(Table, "GSM"))
		Assert.Equal({1, 2}, counts)
		Assert.Equal(2, recipients.RecipientCount)
		' The sheet's columns stay, for the placeholders, with their values.
		Assert.Equal(Table.Columns.IndexOf("GSM"), recipients.GSMColumnIndex)
		Assert.Equal(New DateTime(1980, 5, 17), Table.Rows(1)("Datum"))
		' The file joins the recent list once a sheet has loaded.
		Assert.Equal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "contacts.xls"), Properties.LoadKey("MRUExcelOuter0"))

		' A recipient deleted from the list, without a prompt.
		recipients.RecipientsGrid.Rows(0).Selected = True
		recipients.RecipientsGrid.PerformAction(UltraGridAction.DeleteRows)
		Assert.Equal(1, recipients.RecipientCount)
		Assert.Equal(1, counts.Last())
		recipients.ClearAll()
		Assert.Equal(0, recipients.RecipientCount)
	End Sub

	''' <summary>
	''' "Hello &lt;Name&gt;" to three rows of Sales Data ("Kupac n", 38591000000n), queued and sent.
	''' </summary>
	<Fact>
	Public Sub OuterMessageIsFormedPerRowQueuedAndDeliveredWithEachName()
		Dim sheet As UltraGrid = LoadSheet(outer, "'Sales Data$'", "Phone")
		sheet.Selected.Rows.AddRange(New Object() {sheet.Rows(0), sheet.Rows(1), sheet.Rows(2)})
		MenuClick(sheet, "Dodaj u primatelje")
		Dim message As New CBO_Message(0, 1, Date.Now, "Shop", "Hello <Name>, <Missing>", Nothing, 0, 1, Nothing, 0)
		db.AddMessage(message)

		Dim preparator As New MessagePreparator("Shop", message.Message_text, Table, recipients.GSMColumnIndex, False)
		Assert.Equal("Hello Kupac 1, <Missing>".Length, preparator.MaxLength)
		Assert.False(DataModule.AddComplexRecipients(message.Id, preparator.PreparedTable, False))
		message.Messagetype_id = 2
		db.UpdateMessage(message)
		Assert.Equal(3, Exchange(CommunicationType.Send).SentCount)

		Dim sent As String() = File.ReadAllLines(Path.Combine(folder, "sent.txt"))
		For n As Integer = 1 To 3
			Assert.Single(sent, Function(line) line.Contains(vbTab & "38591000000" & n & vbTab) AndAlso line.EndsWith(vbTab & "Hello Kupac " & n & ", <Missing>"))
		Next
	End Sub

	''' <summary>
	''' A contact message with placeholders goes the same way, from the flat recipients: Ana through
	''' her group, Marko by himself.
	''' </summary>
	<Fact>
	Public Sub ComplexContactMessageIsFormedPerContact()
		Dim ana As New CBO_Contact(0, "Ana", "Horvat", "0911234567", 0, New DateTime(1980, 5, 17), Nothing, Date.Now, Nothing, "385911234567")
		Dim marko As New CBO_Contact(0, "Marko", "Kovač", "385981234567", 0, Nothing, Nothing, Date.Now, Nothing, "385981234567")
		db.AddContact(ana)
		db.AddContact(marko)
		Dim friends As New CBO_Group(0, "Friends", "")
		db.AddGroup(friends)
		db.AddGroupcontact(New CBO_Groupcontact(0, ana.Id, friends.Id))
		Dim message As New CBO_Message(0, 1, Date.Now, "Shop", "Hi <name> <SURNAME>, born <DATEOFBIRTH>", Nothing, 0, 1, Nothing, 0)
		db.AddMessage(message)
		db.AddRecipient(New CBO_Recipient(0, message.Id, friends.Id, 0, Nothing))
		db.AddRecipient(New CBO_Recipient(0, message.Id, 0, marko.Id, Nothing))

		Dim flat As DataTable = db.GetFlatRecipientsDT(message.Id)
		Dim preparator As New MessagePreparator("Shop", message.Message_text, flat, flat.Columns.IndexOf("GSM_CORRECTED"), False)
		Assert.False(DataModule.AddComplexRecipients(message.Id, preparator.PreparedTable, False))

		Dim sent As CBO_Sentmessage() = db.GetSentMessagesByMessageId(message.Id).Cast(Of CBO_Sentmessage)().OrderBy(Function(s) s.Contact_id).ToArray()
		Assert.Equal({"Hi Ana Horvat, born " & New DateTime(1980, 5, 17).ToShortDateString(), "Hi Marko Kovač, born "}, sent.Select(Function(s) s.Message_text))
		Assert.Equal({"385911234567", "385981234567"}, sent.Select(Function(s) s.Destination_address))
		Assert.Equal({ana.Id, marko.Id}, sent.Select(Function(s) s.Contact_id))
		Assert.Equal({friends.Id, 0}, sent.Select(Function(s) s.Group_id))
	End Sub

	''' <summary>
	''' The toolbar's preview shows the formed messages after frmMain's checks; a message that fails
	''' them (msgId 0) shows none.
	''' </summary>
	<Fact>
	Public Sub PreviewShowsTheFormedMessagesAfterTheChecks()
		Dim sheet As UltraGrid = LoadSheet(outer, "'Sales Data$'", "Phone")
		sheet.Selected.Rows.AddRange(New Object() {sheet.Rows(0), sheet.Rows(1)})
		MenuClick(sheet, "Dodaj u primatelje")
		Dim toolbar As New SMSToolbar()
		Show(toolbar)
		Dim passes As Boolean = False
		AddHandler toolbar.Preview, Sub(ByRef isComplex As Boolean, ByRef sender As String, ByRef text As String, ByRef msgId As Integer, ByRef grid As UltraGrid, ByRef gsmColumn As Integer)
										If Not passes Then Return
										sender = "Shop"
										text = "Hi <Name>"
										msgId = 1
										grid = recipients.RecipientsGrid
										gsmColumn = recipients.GSMColumnIndex
										isComplex = True
									End Sub
		Dim shown As New List(Of String)
		Dim closedByButton As Boolean = False
		Dim preview As Action(Of frmPreview) = Sub(f)
													 For Each row As UltraGridRow In Find(Of UltraGrid)(f, "ugPreview").Rows
														 shown.Add(row.Cells(0).Value & " " & row.Cells(1).Value)
													 Next
													 Find(Of Button)(f, "btnClose").PerformClick()
													 closedByButton = Not f.Visible
												 End Sub
		WhenOpen(preview)
		Find(Of Button)(toolbar, "btnPreview").PerformClick()
		Assert.Empty(shown)

		passes = True
		Find(Of Button)(toolbar, "btnPreview").PerformClick()
		Assert.Equal({"385910000001 Hi Kupac 1", "385910000002 Hi Kupac 2"}, shown)
		Assert.True(closedByButton)
	End Sub

End Class
