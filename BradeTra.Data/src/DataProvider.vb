' Defines an abstract data-access contract, with log4net supplying a shared logger. Each record
' type gets the same six MustOverride members (list as IList, list as DataTable, fetch by ID, add,
' update, delete), followed by query, status and maintenance members. A concrete provider must
' implement all of them before it can be instantiated. The only implemented logic is the version
' pair, which reads and writes Ver on the CBO_Internal row with Id 1 through GetInternal and
' UpdateInternal, plus the optional progress ticker held for subclasses.
Imports log4net

''' <summary>
''' MustInherit: every MustOverride member below has to be implemented before a subclass can be
''' created.
''' </summary>
Public MustInherit Class DataProvider

       ''' <summary>
       ''' Protected switch, True by default, that only subclasses can read or change.
       ''' </summary>
       Protected handleExceptions As Boolean = True
       ''' <summary>
       ''' May be Nothing when no ticker was passed, so code that reports progress has to check it
       ''' first.
       ''' </summary>
       Protected progressTicker As IProgressTicker

       ''' <summary>
       ''' Shared: one log4net logger named after DataProvider serves every subclass and instance,
       ''' so log lines from any provider appear under this type's name.
       ''' </summary>
       Protected Shared logger As ILog = LogManager.GetLogger(GetType(DataProvider))

       ''' <summary>
       ''' The ticker is optional; setTicker can supply or replace it later.
       ''' </summary>
       Public Sub New(Optional ByVal ticker As IProgressTicker = Nothing)
           progressTicker = ticker
       End Sub

       ''' <summary>
       ''' Replaces the current ticker, and Nothing is accepted.
       ''' </summary>
       Public Sub setTicker(ByVal ticker As IProgressTicker)
           progressTicker = ticker
       End Sub

       #Region "UpdateManager"

       Public MustOverride Function GetUpdateManager() As Resources.ResourceManager

       #End Region

       #Region "CBO_Ao_countrie methods"

       ''' <summary>
       ''' GetAll returns an IList, the DT variant returns a DataTable, Get looks up one row by ID,
       ''' and Add, Update and Delete each take a whole object; every record type below repeats this
       ''' pattern.
       ''' </summary>
       Public MustOverride Function GetAllAo_countries() As IList

       Public MustOverride Function GetAllAo_countriesDT() As DataTable

       ''' <summary>
       ''' What Get returns for an unknown ID is left to the implementation; GetVersion and
       ''' SetVersion below treat Nothing as "no row".
       ''' </summary>
       Public MustOverride Function GetAo_countrie(ByVal ID As Integer) As CBO_Ao_countrie

       Public MustOverride Sub AddAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

       Public MustOverride Sub UpdateAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

       Public MustOverride Sub DeleteAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

       #End Region

       #Region "CBO_Contact methods"

       Public MustOverride Function GetAllContacts() As IList

       Public MustOverride Function GetAllContactsDT() As DataTable

       Public MustOverride Function GetContact(ByVal ID As Integer) As CBO_Contact

       Public MustOverride Sub AddContact(ByVal Contact As CBO_Contact)

       Public MustOverride Sub UpdateContact(ByVal Contact As CBO_Contact)

       Public MustOverride Sub DeleteContact(ByVal Contact As CBO_Contact)

       #End Region

       #Region "CBO_Groupcontact methods"

       Public MustOverride Function GetAllGroupcontacts() As IList

       ''' <summary>
       ''' Looks a link up by its contact and group pair rather than by its own Id.
       ''' </summary>
       Public MustOverride Function GetGroupcontactByIds(ByVal ContactID As Integer, ByVal GroupId As Integer) As CBO_Groupcontact

       Public MustOverride Function GetAllGroupcontactsDT() As DataTable

       Public MustOverride Function GetGroupcontact(ByVal ID As Integer) As CBO_Groupcontact

       Public MustOverride Sub AddGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

       Public MustOverride Sub UpdateGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

       Public MustOverride Sub DeleteGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

       #End Region

       #Region "CBO_Group methods"

       Public MustOverride Function GetAllGroups() As IList

       Public MustOverride Function GetAllGroupsDT() As DataTable

       Public MustOverride Function GetGroup(ByVal ID As Integer) As CBO_Group

       Public MustOverride Sub AddGroup(ByVal Group As CBO_Group)

       Public MustOverride Sub UpdateGroup(ByVal Group As CBO_Group)

       Public MustOverride Sub DeleteGroup(ByVal Group As CBO_Group)

       #End Region

       #Region "CBO_Internal methods"
       Public MustOverride Function GetAllInternals() As IList

       Public MustOverride Function GetAllInternalsDT() As DataTable
       ''' <summary>
       ''' GetInternal(1) returns the row that the version methods below read and write.
       ''' </summary>
       Public MustOverride Function GetInternal(ByVal ID As Integer) As CBO_Internal

       Public MustOverride Sub AddInternal(ByVal Internal As CBO_Internal)

       Public MustOverride Sub UpdateInternal(ByVal Internal As CBO_Internal)

       Public MustOverride Sub DeleteInternal(ByVal Internal As CBO_Internal)
       #End Region

       #Region "CBO_Message methods"

       Public MustOverride Function GetAllMessages() As IList

       Public MustOverride Function GetAllMessagesDT() As DataTable

       Public MustOverride Function GetMessage(ByVal ID As Integer) As CBO_Message

       Public MustOverride Sub AddMessage(ByVal Message As CBO_Message)

       Public MustOverride Sub UpdateMessage(ByVal Message As CBO_Message)

       Public MustOverride Sub DeleteMessage(ByVal Message As CBO_Message)

       #End Region

       #Region "CBO_Messagetype methods"

       Public MustOverride Function GetAllMessagetypes() As IList

       Public MustOverride Function GetAllMessagetypesDT() As DataTable

       Public MustOverride Function GetMessagetype(ByVal ID As Integer) As CBO_Messagetype

       Public MustOverride Sub AddMessagetype(ByVal Messagetype As CBO_Messagetype)

       Public MustOverride Sub UpdateMessagetype(ByVal Messagetype As CBO_Messagetype)

       Public MustOverride Sub DeleteMessagetype(ByVal Messagetype As CBO_Messagetype)

       #End Region

       #Region "CBO_Recipient methods"

       Public MustOverride Function GetAllRecipients() As IList

       Public MustOverride Function GetAllRecipientsDT() As DataTable

       Public MustOverride Function GetRecipient(ByVal ID As Integer) As CBO_Recipient

       Public MustOverride Sub AddRecipient(ByVal Recipient As CBO_Recipient)

       Public MustOverride Sub UpdateRecipient(ByVal Recipient As CBO_Recipient)

       Public MustOverride Sub DeleteRecipient(ByVal Recipient As CBO_Recipient)

       #End Region

       #Region "CBO_Route methods"

       Public MustOverride Function GetAllRoutes() As IList

       Public MustOverride Function GetAllRoutesDT() As DataTable

       Public MustOverride Function GetRoute(ByVal ID As Integer) As CBO_Route

       Public MustOverride Sub AddRoute(ByVal Route As CBO_Route)

       Public MustOverride Sub UpdateRoute(ByVal Route As CBO_Route)

       Public MustOverride Sub DeleteRoute(ByVal Route As CBO_Route)

       #End Region

       #Region "CBO_Sentmessage methods"

       Public MustOverride Function GetAllSentmessages() As IList

       Public MustOverride Function GetAllSentmessagesDT() As DataTable

       Public MustOverride Function GetSentmessage(ByVal ID As Integer) As CBO_Sentmessage

       Public MustOverride Sub AddSentmessage(ByVal Sentmessage As CBO_Sentmessage)

       Public MustOverride Sub UpdateSentmessage(ByVal Sentmessage As CBO_Sentmessage)

       Public MustOverride Sub DeleteSentmessage(ByVal Sentmessage As CBO_Sentmessage)

       #End Region

       #Region "Utility/Additional methods"

       ''' <summary>
       ''' What Close releases, and whether a provider can be used afterwards, depends on the
       ''' implementation.
       ''' </summary>
       Public MustOverride Sub Close()

       ''' <summary>
       ''' Removes a link by the same contact and group pair that GetGroupcontactByIds looks up,
       ''' instead of taking a CBO_Groupcontact.
       ''' </summary>
       Public MustOverride Sub DeleteContactFromGroup(ByVal ContactId As Integer, ByVal GroupId As Integer)

       Public MustOverride Function GetAllContactsByGroup(ByVal groupId As Integer) As IList

       Public MustOverride Function GetAllGroupsByContact(ByVal contactId As Integer) As IList

       Public MustOverride Function GetRecipientsByMessageId(ByVal messageId As Integer) As IList

       Public MustOverride Function GetGroupsByMessageId(ByVal messageId As Integer) As IList

       Public MustOverride Function GetRecipientGSMSbyMessageId(ByVal messageId As Integer) As IList

       Public MustOverride Sub PrepareOutbox(ByVal messageID As Integer)

       Public MustOverride Function GetSentMessagesByMessageId(ByVal MessageId As Integer, Optional ByVal doTick As Boolean = False) As IList

       Public MustOverride Function GetMessagesByMessageTypeId(ByVal msgTypeId As Integer) As IList

       ' overload with datatable
       Public MustOverride Function GetMessagesByMessageTypeIdDT(ByVal msgTypeId As Integer) As DataTable

       Public MustOverride Function GetAllContactsByGroupDT(ByVal groupId As Integer) As DataTable

       Public MustOverride Function GetAllGroupsByContactDT(ByVal contactId As Integer) As DataTable

       Public MustOverride Function GetRecipientsByMessageIdDT(ByVal messageId As Integer) As DataTable

       Public MustOverride Function GetGroupsByMessageIdDT(ByVal messageId As Integer) As DataTable

       ''' <summary>
       ''' Returns an IDataReader rather than a list. Readers are IDisposable and forward-only, so
       ''' the caller should close it when done.
       ''' </summary>
       Public MustOverride Function GetPreferredPrefixes() As IDataReader

       Public MustOverride Function GetAllIncomingMessages() As DataTable

       Public MustOverride Function GetSimpleRecipientsDT(ByVal messageId As Integer) As DataTable

       Public MustOverride Function GetContactByName(ByVal Name As String) As CBO_Contact

       Public MustOverride Function GetGroupByName(ByVal Name As String) As CBO_Group

       Public MustOverride Function GetContactsWithoutGroups() As IList

       Public MustOverride Function GetStatusesDT() As DataTable

       Public MustOverride Function GetSentMessagesHeaders() As DataTable

       Public MustOverride Sub UpdateDatabase(ByVal updateDDLStatement As String)

       Public MustOverride Function GetMsgCountByMsgTypeId(ByVal msgTypeId As Integer) As Integer

       Public MustOverride Function GetFlatRecipientsDT(ByVal messageId As Integer) As DataTable

	''' <summary>
	''' Despite the DT suffix this returns an IDataReader, so it is read forward-only and closed by
	''' the caller, like GetPreferredPrefixes.
	''' </summary>
	Public MustOverride Function GetAllSentMessagesV1DT() As IDataReader

	''' <summary>
	''' isNew is an Integer, not a Boolean, so the flag is passed through as a number.
	''' </summary>
	Public MustOverride Sub SetSentMessageIsNew(ByVal ID As Integer, ByVal isNew As Integer)
	Public MustOverride Function GetContactIDbyGSMCorrected(ByVal GSM As String) As Integer
	Public MustOverride Sub SetMessageDetailsNotNew(ByVal Id As Integer)
	Public MustOverride Sub SetAllSentMessagesNotNew()


#End Region

	#Region "Version management methods"

       ''' <summary>
       ''' Writes Version into Ver of the internal row with Id 1 and saves it. If that row is absent
       ''' the call does nothing and raises no error, so the version stays unset.
       ''' </summary>
       Public Sub SetVersion(ByVal Version As Integer)
           'store the new version in the internal table
           Dim Internal As CBO_Internal = Me.GetInternal(1)

           If Not Internal Is Nothing Then
               ' Only Ver is assigned; Pass keeps its stored form because assigning it would
               ' encrypt it again.
               Internal.Ver = Version
               Me.UpdateInternal(Internal)
           End If
       End Sub

       ''' <summary>
       ''' Reads Ver from the internal row with Id 1, or returns -1 when GetInternal finds none. For
       ''' example, a row with Ver 7 gives 7 and a missing row gives -1.
       ''' </summary>
       Public Function GetVersion() As Integer
           Dim Internal As CBO_Internal
           Dim version As Integer = -1

           'get the current version from the internal table
           Internal = Me.GetInternal(1)

           If Not Internal Is Nothing Then
               version = Internal.Ver
           End If
           Return version
       End Function

#End Region

#Region "Custom Sentbox"
''' <summary>
''' Abstract delete keyed by message id, declared outside the per-record regions, so every provider
''' still has to implement it.
''' </summary>
Public MustOverride Sub DeleteSentMessagesByMsgId(MsgId As Integer)

#End Region

End Class
