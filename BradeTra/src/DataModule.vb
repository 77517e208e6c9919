' Binds the application's grids, trees and data sources to a Firebird database through one shared
' data provider. Init sets up logging from logger.xml and creates the database file if it is
' missing. It then upgrades the database, builds the provider and the GSM correcter, and loads the
' locale resources; the load and edit methods rely on these module fields, so Init must run before
' them. Load methods copy provider lists or tables into UltraDataSource rows by column name, and
' save and delete methods read values back from UltraGridRow cells through getRowValue. Bulk
' recipient insertion hands its arguments to AddRecipients through module fields, runs it under a
' progress dialog, and pumps UI events until a shared ManualResetEvent reports that it has
' finished.
Imports BradeTra.Translator.TranslatorFactory
Imports System.Data
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinDataSource
Imports Infragistics.Win.UltraWinTabControl
Imports FirebirdSql.Data.FirebirdClient
Imports log4net.Config
Imports System.Threading

Public Module DataModule

        ''' <summary>
        ''' Shared data access object, created by Init. Every method here that loads or saves data
        ''' goes through it, so it is Nothing until Init has run.
        ''' </summary>
        Public provider As DataProvider
        ''' <summary>
        ''' Built by Init right after the database upgrade. getContactFromRow calls it to fill
        ''' Gsm_corrected, so contact saves need Init to have run first.
        ''' </summary>
        Public gsmCorrecter As GSMCorrecter
        ''' <summary>
        ''' Win32 SendMessage and PostMessage are declared with plain Integer wParam and lParam.
        ''' Auto picks the ANSI or Unicode entry point that suits the platform.
        ''' </summary>
        Public Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Int32
        Public Declare Auto Function PostMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Int32

        Private Logger As log4net.ILog = log4net.LogManager.GetLogger("DataModule")
        ''' <summary>
        ''' Manual-reset event that starts unsignaled. AddComplexRecipients resets it and waits on
        ''' it, and the Finally block in AddRecipients sets it, so the waiting loop always ends,
        ''' even when the worker fails.
        ''' </summary>
        Private addComplexRecipientsEvent As New System.Threading.ManualResetEvent(False)

        ''' <summary>
        ''' Sets the level on the whole log4net repository rather than on one logger. Because Init
        ''' calls this after XmlConfigurator, this level overrides any threshold in logger.xml:
        ''' Debug when a debug level is forced, otherwise Warn.
        ''' </summary>
        Public Sub SetupLogger()
                If Container.ForcedDebugLogLevel Then
                        log4net.LogManager.GetRepository().Threshold = log4net.Core.Level.Debug
                Else
                        log4net.LogManager.GetRepository().Threshold = log4net.Core.Level.Warn
                End If
        End Sub

        Public Sub Init()

                ' logger.xml must sit in the application startup folder. If it is missing, log4net
                ' is left without that configuration, but SetupLogger still sets the threshold.
                XmlConfigurator.Configure(New FileInfo(System.IO.Path.Combine(Application.StartupPath, "logger.xml")))
                SetupLogger()

                Dim path As String
                ' Combined rather than joined with a backslash: the embedded server opens the
                ' path natively, where MONO_IOMAP does not apply.
                path = System.IO.Path.Combine(Application.StartupPath, "firebird.fdb")
                ' A new database file is created only when none exists, so the provider below
                ' always opens an existing file.
                If Not File.Exists(path) Then FirebirdProvider.CreateDatabase(path)

                provider = New FirebirdProvider(path, False)

                ' The schema is upgraded before the GSM correcter is built on this provider. Code
                ' that reads tables through the provider therefore sees the upgraded schema.
                If Not provider Is Nothing Then
                        DBUpgrader.RunUpgrade(provider)
                        gsmCorrecter = New GSMCorrecter(provider, False)
                        ' Russian conversion is switched on only when the stored key is exactly
                        ' "1". A missing key falls back to "0" and leaves the default.
                        If LoadKey("UseRussianConversion", "0") = "1" Then
                                gsmCorrecter.UseRussianConversion = True
                        End If
                End If
                ' The language is set up last, after logging and the database, so InitLanguage can
                ' also be called on its own later to reload the resources.
                DataModule.InitLanguage()
        End Sub

        Public Sub InitLanguage()

                Dim locale As String
                Dim assem As Reflection.Assembly
                assem = Reflection.Assembly.GetExecutingAssembly()

                ' When SerializeToFile is set, the Croatian resources are used whatever
                ' Container.Language says. Otherwise the language enum is mapped to a resource
                ' base name, and any unmapped value falls back to English.
                If getInstance.SerializeToFile Then
                        locale = "locales-hr"
                Else

                        Select Case Container.Language
                                Case DictionaryLanguageEnum.LANGUAGE_EN
                                        locale = "locales-en"
                                Case DictionaryLanguageEnum.LANGUAGE_HR
                                        locale = "locales-hr"
                                Case DictionaryLanguageEnum.LANGUAGE_RU
                                        locale = "locales-ru"
                                Case DictionaryLanguageEnum.LANGUAGE_IT
                                        locale = "locales-it"
                                Case DictionaryLanguageEnum.LANGUAGE_FR
                                        locale = "locales-fr"
                                Case DictionaryLanguageEnum.LANGUAGE_FI
                                        locale = "locales-fi"
                                Case DictionaryLanguageEnum.LANGUAGE_UA
                                        locale = "locales-ua"
                                Case Else
                                        locale = "locales-en"

                        End Select
                End If
                ' The ResourceManager looks up the resource set named by locale inside the
                ' executing assembly. The same manager is given to getInstance, and the mapper is
                ' then loaded with the matching ini name, for example "locales-ru.ini" for
                ' Russian.
                localeManager = New System.Resources.ResourceManager(locale, assem)

                getInstance.ResourceManager = localeManager
                getInstance.loadMapper("locales-mapper.ini", assem, locale + ".ini")

        End Sub

        ''' <summary>
        ''' Sizes the data source to the list first and then overwrites rows by position. Earlier
        ''' contents are replaced rather than appended, and an empty list leaves no rows.
        ''' </summary>
        Public Sub FillDatasourceByContactList(ByVal ds As UltraDataSource, ByVal list As System.Collections.ArrayList)
                Dim contact As CBO_Contact
                ds.Rows.SetCount(list.Count)
                Dim i, row As Integer
                i = 0

                For Each contact In list
                        row = i
                        With ds.Rows(row)
                                .Item("ID") = contact.Id
                                .Item("NAME") = contact.Name
                                .Item("SURNAME") = contact.Surname
                                .Item("GSM") = contact.Gsm
                                .Item("SEX") = contact.Sex
                                ' A date whose year is 1 is the default Date value, meaning no
                                ' birth date was stored, so the cell gets Nothing instead of
                                ' 01/01/0001.
                                .Item("DATEOFBIRTH") = IIf(contact.Dateofbirth.Year = 1, Nothing, contact.Dateofbirth)
                                .Item("DESCRIPTION") = contact.Description
                                .Item("DATE_INSERTED") = contact.Date_inserted
                                .Item("NICKNAME") = contact.Nickname
                        End With
                        i = i + 1
                Next
        End Sub

        ''' <summary>
        ''' Unlike the list fillers, this appends with Rows.Add. Rows already in ds stay, so callers
        ''' that want a fresh view must clear it first. Table column names must match the
        ''' data-source columns one to one.
        ''' </summary>
        Public Sub FillDatasourceByAllSentMessages(ByVal ds As UltraDataSource, ByVal table As DataTable)

                Dim row As UltraDataRow
                For Each r As DataRow In table.Rows
                        row = ds.Rows.Add
                        row("ID") = r("ID")
                        row("MESSAGE_ID") = r("MESSAGE_ID")
                        row("MESSAGE_TEXT") = r("MESSAGE_TEXT")
                        row("DESTINATION_ADDRESS") = r("DESTINATION_ADDRESS")
                        row("DATE_SENT") = r("DATE_SENT")
                        row("IS_FLASH") = r("IS_FLASH")
                        row("STATUS") = r("STATUS")
                        row("DR_ARRIVALTIME") = r("DR_ARRIVALTIME")
                        row("PRICE") = r("PRICE")
                        row("GROUP_NAME") = r("GROUP_NAME")
                        row("SENDER_NAME") = r("SENDER_NAME")
                        row("IS_NEW") = r("IS_NEW")
                        row("ROUTECODE") = r("ROUTECODE")
                Next

        End Sub

        ''' <summary>
        ''' Reader version of the method above, which also appends rows. It reads the reader to the
        ''' end and closes it, so the caller cannot reuse it.
        ''' </summary>
        Public Sub FillDatasourceByAllSentMessagesDR(ByVal ds As UltraDataSource, ByVal drow As System.Data.IDataReader)

                Dim row As UltraDataRow
                While drow.Read()
                        row = ds.Rows.Add
                        row("ID") = drow("ID")
                        row("MESSAGE_ID") = drow("MESSAGE_ID")
                        row("MESSAGE_TEXT") = drow("MESSAGE_TEXT")
                        row("DESTINATION_ADDRESS") = drow("DESTINATION_ADDRESS")
                        row("DATE_SENT") = drow("DATE_SENT")
                        row("IS_FLASH") = drow("IS_FLASH")
                        row("STATUS") = drow("STATUS")
                        row("DR_ARRIVALTIME") = drow("DR_ARRIVALTIME")
                        row("PRICE") = drow("PRICE")
                        row("GROUP_NAME") = drow("GROUP_NAME")
                        row("SENDER_NAME") = drow("SENDER_NAME")
                        row("IS_NEW") = drow("IS_NEW")
                        row("ROUTECODE") = drow("ROUTECODE")
                End While
                drow.Close()
                drow = Nothing
        End Sub

        ''' <summary>
        ''' Loads the messages of one type into DataSource, sizing the rows to the result and
        ''' filling them by index.
        ''' </summary>
        Public Sub loadMessages(ByVal DataSource As UltraDataSource, ByVal MessageType As MessageTypes)
                Dim msg As CBO_Message
                Dim list As ArrayList = provider.GetMessagesByMessageTypeId(MessageType)
                DataSource.Rows.SetCount(list.Count)

                Dim row, i As Integer
                i = 0
                For Each msg In list
                        row = i
                        With DataSource.Rows(row)
                                .Item("ID") = msg.Id
                                ' Comparing a Date with Nothing compares it with the default Date,
                                ' so a message with no creation or send date gets an empty cell
                                ' rather than year 1.
                                If msg.Date_created <> Nothing Then
                                        .Item("DATE_CREATED") = msg.Date_created
                                Else
                                        .Item("DATE_CREATED") = Nothing
                                End If

                                .Item("SENDERNAME") = msg.Sendername
                                .Item("MESSAGE_TEXT") = msg.Message_text
                                .Item("IS_FLASH") = msg.Is_flash
                                If msg.Datesent <> Nothing Then
                                        .Item("DATE_SENT") = msg.Datesent
                                Else
                                        .Item("DATE_SENT") = Nothing
                                End If
                        End With
                        i = i + 1
                Next
        End Sub

        ''' <summary>
        ''' Same header view as loadMessages, but from a DataTable. It also brings per-message
        ''' recipient_count and total_price. Source columns are lower case and some are renamed, for
        ''' example sendername becomes SENDER_NAME and datesent becomes DATE_SENT.
        ''' </summary>
        Public Sub loadMessagesHeaders(ByVal DataSource As UltraDataSource, _
                ByVal msgType As MessageTypes)

                Dim list As DataTable = provider.GetMessagesByMessageTypeIdDT(msgType)
                DataSource.Rows.SetCount(list.Rows.Count)

                Dim row As Integer

                Dim dr As DataRow
                row = 0
                For Each dr In list.Rows
                        With DataSource.Rows(row)
                                .Item("ID") = dr("id")
                                .Item("DATE_CREATED") = dr("date_created")
                                .Item("SENDER_NAME") = dr("sendername")
                                .Item("MESSAGE_TEXT") = dr("message_text")
                                .Item("ROUTECODE") = dr("routecode")
                                .Item("IS_FLASH") = dr("is_flash")
                                .Item("DATE_SENT") = dr("datesent")
                                .Item("recipient_count") = dr("recipient_count")
                                .Item("total_price") = dr("total_price")

                        End With
                        row = row + 1
                Next
        End Sub

        ''' <summary>
        ''' totalCount only sets the progress range and step. The number of rows comes from the list
        ''' the provider returns. For counts above 300 the bar moves every tenth of the total: with
        ''' totalCount 1000, mod_param is 100 and StepTo runs at rows 100, 200 and so on.
        ''' </summary>
        Public Sub LoadDetailsForSentMessage(ByVal dataSource As UltraDataSource, _
                        ByVal MessageId As Integer, ByVal totalCount As Integer)
                Dim row, mod_param As Integer
                Dim msg As CBO_Sentmessage
                Dim progressMsg As IProgressCallback

                progressMsg = frmMain.GetMainForm.ProgressBar
                row = 0
                Dim needSetProgress As Boolean = True
                mod_param = 1
                If totalCount > 300 Then
                        needSetProgress = True
                        ' Integer division result is rounded when stored: totalCount 305 gives
                        ' 30.5, which rounds to 30. Because totalCount is above 300 here,
                        ' mod_param is at least 30.
                        mod_param = totalCount / 10
                End If

                frmMain.GetMainForm.ProgressBar.Begin(0, totalCount)

                Dim list As ArrayList = provider.GetSentMessagesByMessageId(MessageId, True)
                dataSource.Rows.SetCount(list.Count)

                If needSetProgress Then
                        If Not progressMsg Is Nothing Then
                                progressMsg.Begin(0, totalCount)
                        End If
                End If

                For Each msg In list
                        With dataSource.Rows(row)
                                .Item("ID") = msg.Id
                                .Item("DESTINATION_ADDRESS") = msg.Destination_address
                                .Item("PRICE") = msg.Price
                                .Item("STATUS") = msg.Status
                                .Item("RECIPIENT_NAME") = msg.Recipient_name
                                ' Year 1 marks a missing delivery-report time, so the status time
                                ' cell is left empty.
                                .Item("STATUS_TIME") = IIf(msg.Dr_arrivaltime.Year = 1, Nothing, msg.Dr_arrivaltime)
                                .Item("TEXT") = msg.Message_text
                                .Item("IS_NEW") = msg.Is_new
                        End With
                        row = row + 1
                        If needSetProgress Then
                                If row Mod mod_param = 0 Then
                                        If Not progressMsg Is Nothing Then
                                                progressMsg.StepTo(row)
                                        End If
                                End If
                        End If
                Next

                If needSetProgress Then
                        If Not progressMsg Is Nothing Then
                                progressMsg.EndProgress()
                        End If
                End If
        End Sub

        ''' <summary>
        ''' Turns a DBNull cell into Nothing and returns any other value unchanged. The contact and
        ''' recipient methods use it to read grid cells.
        ''' </summary>
        Public Function getRowValue(ByVal row As UltraGridRow, ByVal column As String) As Object
                Dim result As Object = Nothing
                If row.Cells(column).Value.GetType <> GetType(DBNull) Then
                        result = row.Cells(column).Value
                End If
                Return result
        End Function

        ''' <summary>
        ''' Builds a contact from the grid columns. It also computes Gsm_corrected from the raw GSM,
        ''' so the corrected number is always recomputed on save and never read from the grid.
        ''' </summary>
        Private Function getContactFromRow(ByVal row As UltraGridRow) As CBO_Contact
                Dim contact As New CBO_Contact
                contact.Date_inserted = getRowValue(row, "DATE_INSERTED")
                contact.Dateofbirth = getRowValue(row, "DATEOFBIRTH")
                contact.Description = getRowValue(row, "DESCRIPTION")
                contact.Gsm = getRowValue(row, "GSM")
                contact.Gsm_corrected = gsmCorrecter.getCorrectedNumber(contact.Gsm)
                contact.Name = getRowValue(row, "NAME")
                contact.Sex = getRowValue(row, "SEX")
                contact.Surname = getRowValue(row, "SURNAME")
                contact.Id = getRowValue(row, "ID")
                contact.Nickname = getRowValue(row, "NICKNAME")
                Return contact
        End Function

        Public Sub updateContact(ByVal row As UltraGridRow)
                Dim contact As CBO_Contact
                contact = getContactFromRow(row)

                ' In VB, a String compared with Nothing equals both Nothing and "", so an empty
                ' name or GSM is rejected before the provider is called. The error text is
                ' localized, with a Croatian fallback.
                If contact.Name = Nothing Then
                        Throw New Exception(GetExternalString("name_mandatory", _
                                "Ime je obavezan podatak."))
                End If

                If contact.Gsm = Nothing Then
                        Throw New Exception(GetExternalString("gsm_mandatory", _
                                "GSM je obavezan podatak."))
                End If

                provider.UpdateContact(contact)
        End Sub

        Public Sub insertContact(ByVal row As UltraGridRow)
                Dim contact As CBO_Contact
                contact = getContactFromRow(row)

                If contact.Name = Nothing Then
                        Throw New Exception(GetExternalString("name_mandatory", _
                                "Ime je obavezan podatak."))
                End If

                If contact.Gsm = Nothing Then
                        Throw New Exception(GetExternalString("gsm_mandatory", _
                                "GSM je obavezan podatak."))
                End If

                ' The new ID is written back to the grid only after AddContact succeeds. A
                ' duplicate contact becomes a localized error, and the row keeps no ID.
                Try
                        provider.AddContact(contact)
                        row.Cells("ID").Value = contact.Id
                Catch e As UniqueKeyViolationException
                        Throw New Exception(GetExternalString("contact_already_exists", ""))
                End Try
        End Sub

        Public Sub DeleteContact(ByVal row As UltraGridRow)
                Dim contact As New CBO_Contact
                contact.Id = getRowValue(row, "Id")
                ' Rows with ID 0 are skipped, so nothing is deleted for them. Provider errors are
                ' shown in a message box instead of being passed to the caller.
                If contact.Id <> 0 Then
                        Try
                                provider.DeleteContact(contact)
                        Catch e As Exception
                                frmMessageBox.MsgBox(e.Message, , GetExternalString("error", ""), True)
                        End Try
                End If
        End Sub

        Public Sub loadGroups(ByVal dsGroups As UltraDataSource)

                Dim group As CBO_Group
                Dim list As ArrayList = provider.GetAllGroups()
                dsGroups.Rows.SetCount(list.Count)
                Dim row, i As Integer
                i = 0
                For Each group In list
                        row = i
                        With dsGroups.Rows(row)
                                .Item("ID") = group.Id
                                .Item("NAME") = group.Name
                                .Item("DESCRIPTION") = group.Description
                        End With
                        i = i + 1
                Next

        End Sub

        Public Sub DeleteGroup(ByVal group As CBO_Group)
                provider.DeleteGroup(group)
        End Sub

        Public Sub loadGroupsInTree(ByVal tree As UltraTree, ByVal image As Image)

                Dim group As CBO_Group
                Dim list As ArrayList = provider.GetAllGroups()

                ' The tree must already have a root node at index 0. Only its children are
                ' rebuilt, and the root is tagged with a fresh RootNode. Each group node has the
                ' group ID as its key and a RealGroupNode wrapper as its tag.
                tree.Nodes(0).Nodes.Clear()
                tree.Nodes(0).Tag = New RootNode
                Dim treeNode As UltraTreeNode
                For Each group In list
                        treeNode = New UltraTreeNode(group.Id, group.Name)
                        treeNode.Tag = New RealGroupNode(group)
                        treeNode.LeftImages.Add(image)
                        tree.Nodes(0).Nodes.Add(treeNode)
                Next

        End Sub

        Public Sub loadContactsAndGroupsInTree(ByVal tree As UltraTree, _
                ByVal contactImage As Image, ByVal groupImage As Image)

                Dim group As CBO_Group
                Dim contact As CBO_Contact
                Dim groups As ArrayList = provider.GetAllGroups()
                Dim contacts As ArrayList = provider.GetAllContacts()

                ' Clears the whole tree and adds contacts first, then groups, all at the top
                ' level. Here the tags are the CBO objects themselves, not wrappers as in
                ' loadGroupsInTree.
                tree.Nodes.Clear()

                Dim treeNode As UltraTreeNode

                For Each contact In contacts
                        treeNode = New UltraTreeNode(contact.Id, contact.Name + " " + contact.Surname)
                        treeNode.Tag = contact
                        treeNode.LeftImages.Add(contactImage)
                        tree.Nodes.Add(treeNode)
                Next

                For Each group In groups
                        treeNode = New UltraTreeNode(group.Id, group.Name)
                        treeNode.Tag = group
                        treeNode.LeftImages.Add(groupImage)
                        tree.Nodes.Add(treeNode)
                Next

        End Sub

        Public Sub addGroup(ByVal groupName As String)

                Dim group As New CBO_Group
                group.Name = groupName
                provider.AddGroup(group)

        End Sub

        ''' <summary>
        ''' When group is Nothing, every contact is loaded. Otherwise only that group's members are
        ''' loaded.
        ''' </summary>
        Public Sub loadContacts(ByVal dsGroupContacts As UltraDataSource, ByVal group As CBO_Group)
                Dim list As ArrayList

                If Not group Is Nothing Then
                        list = provider.GetAllContactsByGroup(group.Id)
                Else
                        list = provider.GetAllContacts
                End If

                DataModule.FillDatasourceByContactList(dsGroupContacts, list)

        End Sub

        Public Sub loadContactsWithoutGroups(ByVal dsGroupContacts As UltraDataSource)

                Dim list As ArrayList = provider.GetContactsWithoutGroups
                DataModule.FillDatasourceByContactList(dsGroupContacts, list)

        End Sub

        Public Sub addContactToGroup(ByVal groupId As Integer, ByVal ContactId As Integer)

                Dim groupContact As New CBO_Groupcontact()
                groupContact.Group_id = groupId
                groupContact.Contact_id = ContactId
                provider.AddGroupcontact(groupContact)

        End Sub

        Public Sub DeleteGroupContact(ByVal groupId As Integer, ByVal row As UltraGridRow)
                Dim ContactId As Integer = getRowValue(row, "Id")
                ' The provider lookup takes the contact ID first and the group ID second. If no
                ' link is found, nothing is deleted. Delete errors go to a message box.
                Dim groupContact As CBO_Groupcontact = provider.GetGroupcontactByIds(ContactId, groupId)
                If Not groupContact Is Nothing Then
                        Try
                                provider.DeleteGroupcontact(groupContact)
                        Catch e As Exception
                                frmMessageBox.MsgBox(e.Message, , GetExternalString("error", ""), True)
                        End Try
                End If
        End Sub

        ''' <summary>
        ''' Fills ds by index from the simple-recipients table and returns the sum of reccount. For
        ''' example, rows with counts 3 and 5 return 8. A DBNull reccount makes CInt throw.
        ''' </summary>
        Public Function LoadSimpleRecipients(ByVal messageId As Integer, ByVal ds As UltraDataSource) As Integer
                Dim dt As DataTable = provider.GetSimpleRecipientsDT(messageId)
                ds.Rows.SetCount(dt.Rows.Count)
                Dim i As Integer = 0
                Dim row As DataRow
                Dim total_num As Integer = 0
                Dim targetRow As UltraDataRow
                For Each row In dt.Rows
                        targetRow = ds.Rows(i)
                        targetRow("id") = row("id")
                        targetRow("recname") = row("recname")
                        targetRow("reccount") = row("reccount")
                        total_num = total_num + CInt(row("reccount"))
                        i = i + 1
                Next
                Return total_num
        End Function

        Public Sub DeleteRecipient(ByVal row As UltraGridRow)
                Dim recipient As New CBO_Recipient
                ' A DBNull id means the row was never saved, so there is nothing to delete.
                If Not TypeOf row.Cells("id").Value Is System.DBNull Then
                        recipient.Id = row.Cells("id").Value
                        provider.DeleteRecipient(recipient)
                End If
        End Sub

        Public Sub AddRecipient(ByVal row As UltraGridRow, _
                ByVal MessageId As Integer, _
                ByVal contactId As Integer, _
                ByVal groupId As Integer, _
                ByVal GSM As String)

                ' The recipient is created with ID 0, and the provider is expected to assign the
                ' real one. That ID is copied back into the grid row when a row is given.
                Dim recipient As New CBO_Recipient(0, MessageId, groupId, _
                                                contactId, GSM)
                Try
                        provider.AddRecipient(recipient)
                        If Not row Is Nothing Then
                                row.Cells("ID").Value = recipient.Id
                        End If
                Catch e As UniqueKeyViolationException
                End Try
        End Sub

        ''' <summary>
        ''' Module-level hand-off fields. The progress-dialog callback receives only its progress
        ''' object, so AddComplexRecipients passes the message, table, flash flag and result through
        ''' these fields. Only one bulk add can be in progress at a time.
        ''' </summary>
        Private m_MessageId As Integer
        Private m_Table As DataTable
        Private m_isFlash As Boolean
        Private m_Interrupted As Boolean
        Private m_DataSource As UltraDataSource
        Private m_totalCount As Integer

        Public Function AddComplexRecipients(ByVal MessageId As Integer, ByVal Table As DataTable, ByVal isFlash As Boolean) As Boolean
                m_MessageId = MessageId
                m_Table = Table
                m_isFlash = isFlash
                m_Interrupted = False

                ' Reset before starting, so the wait loop below cannot return early because of a
                ' signal left by an earlier run.
                addComplexRecipientsEvent.Reset()
                ProgressDialog.Start(AddressOf AddRecipients, Translator.GetExternalString("adding_recipients", "Dodajem primatelje..."))

                ' Polls every 100 ms and calls DoEvents between polls so the UI keeps handling
                ' messages, including the dialog's abort. The result is True when the user aborted
                ' or the worker thread was aborted or interrupted.
                While (Not addComplexRecipientsEvent.WaitOne(100, False))
                        Application.DoEvents()
                End While
                Return m_Interrupted
        End Function

        Public Sub AddRecipients(ByVal sender As Object)
                Dim progress As IProgressCallback = CType(sender, IProgressCallback)
                Dim msg As CBO_Message = provider.GetMessage(m_MessageId)
                Dim gsm, text As String
                Dim count_of_rows As Integer = m_Table.Rows.Count
                Dim curr_idx As Integer
                Dim sentMessage As CBO_Sentmessage
                Dim contactid, groupid As Integer
                Dim hasAdditionalData As Boolean
                Dim dataCodingParam As Integer
                ' CONTACT_ID and GROUP_ID are read per row only when CONTACT_ID is found at a
                ' column index above 0. Otherwise both IDs stay 0 for every row.
                If m_Table.Columns.IndexOf("CONTACT_ID") > 0 Then
                        hasAdditionalData = True
                Else
                        hasAdditionalData = False
                        contactid = 0
                        groupid = 0
                End If
                curr_idx = 0
                Try
                        progress.Begin(curr_idx, count_of_rows)
                        For Each dr As DataRow In m_Table.Rows
                                curr_idx = curr_idx + 1
                                ' The GSM and text columns are read by the positions
                                ' MessagePreparator defines, not by name.
                                gsm = dr(MessagePreparator.GSMFieldIndex)
                                text = dr(MessagePreparator.TextFieldIndex)
                                If hasAdditionalData Then
                                        contactid = CType(dr("CONTACT_ID"), Integer)
                                        groupid = CType(dr("GROUP_ID"), Integer)
                                End If
                                ' The data coding is 8 only when data coding is enabled and the
                                ' text counts as Unicode. Otherwise it is 0.
                                If (Container.UseDataCoding AndAlso Utils.IsUnicode(text)) Then
                                        dataCodingParam = 8
                                Else
                                        dataCodingParam = 0
                                End If
                                ' Every table row becomes a NotSent sent message linked to the
                                ' parent message and using its route code. CInt on a Boolean gives
                                ' -1 for True and 0 for False, so that is the flash value stored.
                                sentMessage = New CBO_Sentmessage(0, msg.Id, text, gsm, Nothing, CInt(m_isFlash), MessageStatuses.NotSent, Nothing, Nothing, 0, groupid, contactid, gsm, 0, msg.Routecode, dataCodingParam)
                                provider.AddSentmessage(sentMessage)
                                progress.SetText(String.Format(Translator.GetExternalString("adding_rec", "Dodajem primatelja {0} od {1}."), curr_idx, count_of_rows))
                                progress.StepTo(curr_idx)
                                ' Abort is checked after each row is saved, so rows inserted
                                ' before the abort stay in the database.
                                If progress.IsAborting Then
                                        m_Interrupted = True
                                        Exit For
                                End If
                        Next
                Catch e As System.Threading.ThreadAbortException
                        m_Interrupted = True
                Catch e As System.Threading.ThreadInterruptedException
                        m_Interrupted = True
                Catch e As Exception
                        ' Other errors are logged and rethrown. The Finally block still ends the
                        ' progress display and sets the event, so AddComplexRecipients stops
                        ' waiting.
                        Logger.Error(e)
                        Throw e
                Finally
                        If Not progress Is Nothing Then
                                progress.EndProgress()
                        End If
                        addComplexRecipientsEvent.Set()
                End Try
        End Sub

        ''' <summary>
        ''' Loads all recipients of the message and deletes them one at a time through the provider.
        ''' </summary>
        Public Sub DeleteSimpleRecipients(ByVal msgId As Integer)

                Dim rec As CBO_Recipient
                Dim list As ArrayList = provider.GetRecipientsByMessageId(msgId)
                For Each rec In list
                        provider.DeleteRecipient(rec)
                Next

        End Sub

        ''' <summary>
        ''' For each selected row whose IS_NEW is 1, clears the flag in the database and unbolds
        ''' every cell of that row. Rows where IS_NEW is DBNull or any other value are left alone.
        ''' </summary>
        Public Sub SetNotNewFlag(ByVal rows As SelectedRowsCollection)
                Dim row As UltraGridRow
                Dim i As Integer
                Dim enumerator As RowEnumerator = rows.GetEnumerator()
                While enumerator.MoveNext()
                        row = enumerator.Current
                        If row.Cells("IS_NEW").Value.GetType <> GetType(DBNull) Then
                                If CType(row.Cells("IS_NEW").Value, Integer) = 1 Then
                                        provider.SetSentMessageIsNew(row.Cells("ID").Value, 0)
                                        For i = 0 To row.Cells.Count - 1
                                                row.Cells(i).Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
                                        Next
                                End If
                        End If
                End While
        End Sub

End Module
