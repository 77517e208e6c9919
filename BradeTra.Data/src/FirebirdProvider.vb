' Maps the application's entity objects onto stored procedures of a Firebird database and back.
' Each data method builds an FbCommand or FbDataAdapter over the one connection held in fbConn,
' enters connectionLock, runs a selectable procedure (SELECT … FROM PROC) for reads and inserts or
' EXECUTE PROCEDURE for changes, then leaves the lock in Finally. Row values pass through the
' reader helpers, which turn NULL into 0, Nothing or the default DateTime. Parameters pass through
' the value helpers, which do the reverse and cut strings to column widths. A provider must be
' constructed, which opens the connection, before any call, and cannot be used after Close.
#Region " Libraries "

Imports System.Reflection
Imports System.Runtime.InteropServices

Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Isql
Imports System.Threading
Imports log4net

#End Region

''' <summary>
''' Data provider over one embedded Firebird database file. Every command runs on the single
''' FbConnection opened in the constructor. Each method takes the lock in connectionLock before touching that
''' connection, so calls from different threads run one at a time. Errors are always logged. When
''' handleExceptions is True they are swallowed and the method returns whatever it had built so far.
''' When it is False they are rethrown, and Firebird error code 335544665 becomes
''' UniqueKeyViolationException.
''' </summary>
Public Class FirebirdProvider
	Inherits DataProvider
#Region " Member Variables "

	''' <summary>
	''' The single connection that every command and adapter in this class is built on. The
	''' constructor opens it and Close sets it to Nothing, so a command created after Close has no
	''' connection and cannot run.
	''' </summary>
	Dim fbConn As FbConnection
	''' <summary>
	''' A plain object used only as the Monitor lock around fbConn. Monitor is re-entrant, so a
	''' thread that already holds the lock can call another method of this provider without blocking
	''' itself. The lock covers this process only.
	''' </summary>
	Dim connectionLock As Object

#End Region

#Region "  Constructors  "

	''' <summary>
	''' The connection is opened right here, so a provider object always starts attached to its
	''' file. Nothing in the constructor catches, so a bad path or an unreadable file surfaces as an
	''' exception whatever handleExceptions says. handleExceptions defaults to True, so a provider
	''' built with only a filename logs and swallows data errors.
	''' </summary>
	Public Sub New(ByVal filename As String, Optional ByVal handleExceptions As Boolean = True)
		MyBase.New(Nothing)
		' The field is inherited and stays writable after construction, which is how
		' CreateDatabase turns rethrowing on for its own temporary instance.
		Me.handleExceptions = handleExceptions

		' CreateDatabase uses the same ConnectionString builder, so a file created there is opened
		' here with identical server type, dialect and client-library options.
		fbConn = New FbConnection(ConnectionString(filename))
		' Cleared on this thread immediately before the attach that Open performs; no other call
		' runs between the two that could set errno again.
		ClearErrno()
		fbConn.Open()

		' Monitor.Enter on a Nothing object throws ArgumentNullException, so every data method
		' below depends on this assignment having run. It happens before the logging line, so any
		' provider method reached from there already finds the lock set.
		connectionLock = New Object

		' Written only after both the connection and the lock exist, so this debug message marks a
		' provider that is ready for calls.
		logger.Debug("Firebird provider instantiated, version=" + GetVersion().ToString())
	End Sub

	''' <summary>
	''' Creates a missing database file and gives it script "1" of fb-upgrade, the base schema, which
	''' ends with version 1, so DBUpgrader.RunUpgrade then runs only the later scripts. Errors of
	''' the script are not swallowed.
	''' </summary>
	Public Shared Sub CreateDatabase(ByVal filename As String)
		' Creating a database attaches to the new file as well, so errno is cleared first, as it
		' is before Open and Close.
		ClearErrno()
		' In the FirebirdClient call the arguments after the connection string are the page size
		' 16384, forced writes on, and overwrite off. With overwrite off, an existing file at that
		' path makes this call throw instead of replacing it.
		FbConnection.CreateDatabase(ConnectionString(filename), 16384, True, False)
		' A temporary provider opens the new file, so the base script runs through UpdateDatabase
		' with the same connection and lock handling as normal use.
		Dim p As New FirebirdProvider(filename, True)
		' With False, a failing statement of the base script is rethrown out of CreateDatabase
		' rather than only logged, so the caller learns that the schema was not completed.
		p.handleExceptions = False
		Try
			' Resource "1" holds the base schema as one string of statements separated by
			' backslashes. UpdateDatabase splits it there and runs the statements in order.
			p.UpdateDatabase(p.GetUpdateManager().GetString("1"))
		Finally
			' Finally closes the temporary provider even when the script throws, so the new file
			' is detached before the exception reaches the caller.
			p.Close()
		End Try
	End Sub

	''' <summary>
	''' ServerType=1 selects the embedded server of the Firebird .NET provider, which opens the
	''' file in-process rather than through a network server. Dialect 3 fixes the SQL dialect
	''' the stored procedures are parsed in. Outside Windows the embedded engine is Firebird 3's
	''' libfbclient.so.2; the client's default library name, fbembed, exists only on Windows.
	''' </summary>
	Private Shared Function ConnectionString(ByVal filename As String) As String
		' Both the constructor and CreateDatabase build their connection from this string, so the
		' file is created and later opened with the same server type and dialect; the path given
		' by the caller is appended as the Database value.
		Dim connStr As String = "ServerType=1;User=SYSDBA;Password=masterkey;Dialect=3;" + _
		"Database=" + filename
		' The extra options are added only when the platform reports Unix. They follow the
		' Database value with their own semicolon, so they become separate keys rather than part
		' of the path.
		If Environment.OSVersion.Platform = PlatformID.Unix Then connStr += ";ClientLibrary=libfbclient.so.2;Pooling=false"
		Return connStr
	End Function

	''' <summary>
	''' Binds to libc's function that returns the address of the calling thread's errno. P/Invoke
	''' resolves the entry point on first call, and ClearErrno calls it only on Unix, so Windows
	''' never has to load libc.
	''' </summary>
	Private Declare Function __errno_location Lib "libc" () As IntPtr

	''' <summary>
	''' Firebird 3.0.11 loops forever when it opens its shared lock files while errno already holds
	''' EINTR, which Mono's own waits often leave on a thread. errno is therefore cleared before
	''' each attach and detach, and pooling is off outside Windows, so that detaching happens in
	''' Close on the calling thread rather than on thread-pool threads.
	''' </summary>
	Private Shared Sub ClearErrno()
		' errno is per thread, so writing 0 through the returned pointer clears only the calling
		' thread's value. That is why ClearErrno runs on the same thread directly before each
		' Open, CreateDatabase and Close.
		If Environment.OSVersion.Platform = PlatformID.Unix Then Marshal.WriteInt32(__errno_location(), 0)
	End Sub

#End Region

	''' <summary>
	''' After Close, fbConn is Nothing, so any later data call on this provider cannot run;
	''' reconnecting means constructing a new FirebirdProvider. Close must be called only once,
	''' since a second call reaches fbConn.Close on Nothing.
	''' </summary>
	Public Overrides Sub Close()
		ClearErrno()
		fbConn.Close()
		fbConn = Nothing

		logger.Debug("Firebird provider closed")
	End Sub

#Region "  Firebird Specific Functions  "

	''' <summary>
	''' Read helper for integer columns: a NULL comes back as 0, so a caller can't tell a NULL
	''' column from a stored 0. It pairs with getInt32(Value), which sends 0 as NULL. A 0 written by
	''' this class therefore round-trips as NULL in the database and reads back as 0.
	''' </summary>
	Function getInt32(ByVal reader As FbDataReader, ByVal index As Int32) As Int32
		If reader.IsDBNull(index) Then
			Return 0
		Else
			Return reader.GetInt32(index)
		End If
	End Function

	''' <summary>
	''' NULL decimal columns such as Price read as 0. The write side, getDecimal(Value), never sends
	''' NULL, so a zero price is stored as 0 rather than NULL.
	''' </summary>
	Function getDecimal(ByVal reader As FbDataReader, ByVal index As Int32) As Decimal
		If reader.IsDBNull(index) Then
			Return 0
		Else
			Return reader.GetDecimal(index)
		End If
	End Function

	''' <summary>
	''' VB names ignore case, so every getString call in this class binds here or to the
	''' two-argument overload, chosen by argument types: (width, reader, index) reads a column,
	''' (width, value) prepares a parameter. This read form returns Nothing for NULL and otherwise
	''' the stored text as it is.
	''' </summary>
	Function GetString(ByVal flen As Int32, ByVal reader As FbDataReader, ByVal index As Int32) As String
		If reader.IsDBNull(index) Then
			Return Nothing
		Else
			Return reader.GetString(index)
		End If
	End Function

	''' <summary>
	''' A NULL date becomes Nothing, which for a DateTime is the default value, not a null
	''' reference. GetDateTime(Value) turns that same default back into DBNull on write, so NULL
	''' dates survive a read followed by an update.
	''' </summary>
	Function GetDateTime(ByVal reader As FbDataReader, ByVal index As Int32) As DateTime
		If reader.IsDBNull(index) Then
			Return Nothing
		Else
			Return reader.GetDateTime(index)
		End If
	End Function

	''' <summary>
	''' Any DateTime other than the default is sent as it is. The default, including one the reader
	''' helper produced from a NULL column, is sent as DBNull.
	''' </summary>
	Function GetDateTime(ByVal Value As DateTime) As Object
		If Value <> Nothing Then Return Value Else Return DBNull.Value
	End Function

	''' <summary>
	''' For an Int32, comparing with Nothing means comparing with 0, so 0 is sent as DBNull.
	''' Example: a contact with Sex 0 is written with a NULL Sex column, and GetContact later reads
	''' that NULL back as 0. Update methods pass Id through here too, so an entity whose Id is 0 is
	''' updated with a NULL key.
	''' </summary>
	Function getInt32(ByVal Value As Int32) As Object
		If Value <> Nothing Then Return Value Else Return DBNull.Value
	End Function

	''' <summary>
	''' Nothing becomes DBNull. A string longer than maxLen is cut to its first maxLen characters so
	''' it fits the column; with maxLen 20, a 25-character Sendername is sent as characters 0 to 19
	''' and the last 5 are dropped without any error.
	''' </summary>
	Function GetString(ByVal maxLen As Int32, ByVal Value As String) As Object
		If Value <> Nothing Then
			If Value.Length > maxLen Then
				Return Value.Substring(0, maxLen)
			Else
				Return Value
			End If
		Else
			Return DBNull.Value
		End If
	End Function

	''' <summary>
	''' Both branches yield zero for a zero value, so a decimal parameter is never NULL; a Price of
	''' 0 is stored as 0.
	''' </summary>
	Function getDecimal(ByVal Value As Decimal) As Object
		If Value <> Nothing Then Return Value Else Return 0
	End Function

	''' <summary>
	''' Each call builds a new ResourceManager over the fb-upgrade resources embedded in this
	''' assembly. Keys are script names such as "1", which CreateDatabase reads for the base schema.
	''' </summary>
	Public Overrides Function GetUpdateManager() As System.Resources.ResourceManager
		Dim m_assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
		GetUpdateManager = New System.Resources.ResourceManager("fb-upgrade", m_assembly)
	End Function


#End Region


#Region "  Table Ao_countries  "

	''' <summary>
	''' Reads every row of LOAD_ALL_AO_COUNTRIES into a list of CBO_Ao_countrie objects, in the
	''' procedure's order. After a swallowed error the list holds the rows built before the failure,
	''' and is empty if there were none.
	''' </summary>
	Overrides Function GetAllAo_countries() As IList

		Dim CBO_Ao_countrie As CBO_Ao_countrie

		Dim Ao_countrieArray As New ArrayList()
		' The columns map to the constructor arguments below by position: Id, Code (width 2),
		' Prefix (5), Name (50), Localname (50), Priority. The widths are the same ones
		' AddAo_countrie and UpdateAo_countrie cut to.
		Dim Ao_countriesCommand As New FbCommand("SELECT Id, Code, Prefix, Name, Localname, Priority FROM LOAD_ALL_AO_COUNTRIES", fbConn)
		Dim reader As FbDataReader

		Try
			' The lock is held for the whole read, including every reader.Read, because a data
			' reader fetches its rows over the shared connection as it advances.
			Monitor.Enter(connectionLock)
			reader = Ao_countriesCommand.ExecuteReader()
			While reader.Read

				' For a row whose Localname and Priority are NULL, the object gets Nothing and 0
				' for those two fields.
				CBO_Ao_countrie = New CBO_Ao_countrie(getInt32(reader, 0), getString(2, reader, 1), getString(5, reader, 2), getString(50, reader, 3), getString(50, reader, 4), getInt32(reader, 5))

				Ao_countrieArray.Add(CBO_Ao_countrie)

			End While
			' The reader is closed while the lock is still held, so its fetch is finished before
			' another thread can run a command on fbConn.
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				' Only when rethrowing: Firebird error 335544665 is replaced by
				' UniqueKeyViolationException, and every other error is rethrown as it was caught.
				' The original exception was logged just above, so its Firebird detail still
				' reaches the log in the unique-key case.
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			' Finally releases the lock on every path, including the rethrow above, so a failed
			' call never leaves other threads blocked on connectionLock.
			Monitor.Exit(connectionLock)
		End Try
		Ao_countriesCommand.Dispose()
		Ao_countriesCommand = Nothing

		Return Ao_countrieArray
	End Function

	''' <summary>
	''' Returns the same rows as GetAllAo_countries, but as a DataTable whose columns take the
	''' procedure's output names. Fill leaves fbConn open afterwards because it was already open
	''' when Fill started.
	''' </summary>
	Overrides Function GetAllAo_countriesDT() As DataTable

		Dim Ao_countriesCommand As FbDataAdapter
		Dim Ao_countriesDataTable As DataTable

		' The table is created inside the Try before Fill. After a swallowed Fill error the caller
		' therefore gets that table, with any rows already added, rather than Nothing.
		Ao_countriesDataTable = Nothing
		Ao_countriesCommand = New FbDataAdapter("SELECT Id, Code, Prefix, Name, Localname, Priority FROM LOAD_ALL_AO_COUNTRIES", fbConn)

		Try

			Monitor.Enter(connectionLock)
			' AO_COUNTRIES becomes the table's TableName, the name it takes if a caller adds it to
			' a DataSet.
			Ao_countriesDataTable = New DataTable("AO_COUNTRIES")
			Ao_countriesCommand.Fill(Ao_countriesDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		Ao_countriesCommand.Dispose()
		Ao_countriesCommand = Nothing

		Return Ao_countriesDataTable
	End Function


	''' <summary>
	''' Looks up one country by primary key. When GET_BY_PK_AO_COUNTRIES returns no row, or an error
	''' is swallowed, the local is never assigned and the function returns Nothing.
	''' </summary>
	Overrides Function GetAo_countrie(ByVal ID As Int32) As CBO_Ao_countrie

		Dim CBO_Ao_countrie As CBO_Ao_countrie
		Dim Ao_countrieCommand As New FbCommand("SELECT Id, Code, Prefix, Name, Localname, Priority FROM GET_BY_PK_AO_COUNTRIES (@ID)", fbConn)

		Ao_countrieCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = Ao_countrieCommand.ExecuteReader()
			' Only the first row is read; any further rows from the procedure are ignored.
			If (reader.Read()) Then
				CBO_Ao_countrie = New CBO_Ao_countrie(getInt32(reader, 0), getString(2, reader, 1), getString(5, reader, 2), getString(50, reader, 3), getString(50, reader, 4), getInt32(reader, 5))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		Ao_countrieCommand.Dispose()
		Ao_countrieCommand = Nothing

		Return CBO_Ao_countrie
	End Function

	''' <summary>
	''' Inserts a country through the selectable INSERT_AO_COUNTRIES procedure and writes the
	''' generated key into Ao_countrie.Id. The caller's Id is not sent, so any preset value is
	''' replaced; if no row comes back, Id keeps its old value.
	''' </summary>
	Overrides Sub AddAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

		Dim Ao_countrieCommand As New FbCommand("SELECT ID FROM INSERT_AO_COUNTRIES (@Code, @Prefix, @Name, @Localname, @Priority )", fbConn)

		' Each text is cut to its column width before it is sent; a 7-character Prefix, for
		' example, is stored as its first 5 characters. A Priority of 0 goes as NULL through
		' getInt32.
		Ao_countrieCommand.Parameters.Add("@Code", getString(2, Ao_countrie.Code))
		Ao_countrieCommand.Parameters.Add("@Prefix", getString(5, Ao_countrie.Prefix))
		Ao_countrieCommand.Parameters.Add("@Name", getString(50, Ao_countrie.Name))
		Ao_countrieCommand.Parameters.Add("@Localname", getString(50, Ao_countrie.Localname))
		Ao_countrieCommand.Parameters.Add("@Priority", getInt32(Ao_countrie.Priority))

		Try
			Monitor.Enter(connectionLock)
			' ExecuteReader is used rather than ExecuteNonQuery because the new ID comes back as a
			' result row.
			Dim reader As FbDataReader = Ao_countrieCommand.ExecuteReader()
			If (reader.Read()) Then
				' GetInt32 is called directly rather than through the NULL-tolerant helper, so a
				' NULL ID from the procedure raises an error inside the Try.
				Ao_countrie.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		Ao_countrieCommand.Dispose()
		Ao_countrieCommand = Nothing
	End Sub

	''' <summary>
	''' Writes every column of an existing country through UPDATE_AO_COUNTRIES, with the same widths
	''' and NULL mapping as AddAo_countrie. Id passes through getInt32, so an Id of 0 is sent as
	''' NULL.
	''' </summary>
	Overrides Sub UpdateAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

		Dim Ao_countrieCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_AO_COUNTRIES (@Id, @Code, @Prefix, @Name, @Localname, @Priority )", fbConn)

		Ao_countrieCommand.Parameters.Add("@Id", getInt32(Ao_countrie.Id))
		Ao_countrieCommand.Parameters.Add("@Code", getString(2, Ao_countrie.Code))
		Ao_countrieCommand.Parameters.Add("@Prefix", getString(5, Ao_countrie.Prefix))
		Ao_countrieCommand.Parameters.Add("@Name", getString(50, Ao_countrie.Name))
		Ao_countrieCommand.Parameters.Add("@Localname", getString(50, Ao_countrie.Localname))
		Ao_countrieCommand.Parameters.Add("@Priority", getInt32(Ao_countrie.Priority))

		Try
			Monitor.Enter(connectionLock)
			' ExecuteNonQuery is enough because the procedure returns no row; whether any row
			' matched the Id is not reported back.
			Ao_countrieCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		Ao_countrieCommand.Dispose()
		Ao_countrieCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Ao_countrie.Id alone; the other fields are ignored. The Id is added raw, not
	''' through getInt32, so 0 is sent as 0 rather than NULL.
	''' </summary>
	Overrides Sub DeleteAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

		' The argument follows EXECUTE PROCEDURE without parentheses, a form Firebird accepts for
		' input parameters just like the parenthesised one used elsewhere.
		Dim Ao_countrieCommand As New FbCommand("EXECUTE PROCEDURE DELETE_AO_COUNTRIES @id", fbConn)

		Ao_countrieCommand.Parameters.Add("@id", Ao_countrie.Id)
		Try
			Monitor.Enter(connectionLock)
			Ao_countrieCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		Ao_countrieCommand.Dispose()
		Ao_countrieCommand = Nothing
	End Sub

#End Region

#Region "  Table Contacts  "

	''' <summary>
	''' Loads every contact through LOAD_ALL_CONTACTS. The ten columns map by position to the
	''' CBO_Contact constructor; Sex reads NULL as 0, and the two dates read NULL as the default
	''' DateTime.
	''' </summary>
	Overrides Function GetAllContacts() As IList

		Dim CBO_Contact As CBO_Contact

		Dim ContactArray As New ArrayList()
		' The widths used on read mirror AddContact: Name, Surname and Nickname 30, Gsm and
		' Gsm_corrected 20, Description 1000.
		Dim ContactsCommand As New FbCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM LOAD_ALL_CONTACTS", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = ContactsCommand.ExecuteReader()
			While reader.Read

				CBO_Contact = New CBO_Contact(getInt32(reader, 0), getString(30, reader, 1), getString(30, reader, 2), getString(20, reader, 3), getInt32(reader, 4), getDateTime(reader, 5), getString(1000, reader, 6), getDateTime(reader, 7), getString(30, reader, 8), getString(20, reader, 9))

				ContactArray.Add(CBO_Contact)

			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactsCommand.Dispose()
		ContactsCommand = Nothing

		Return ContactArray
	End Function

	''' <summary>
	''' DataTable form of GetAllContacts, named CONTACTS. The adapter keeps NULLs as DBNull in the
	''' table, instead of the 0 or default values that the list form produces.
	''' </summary>
	Overrides Function GetAllContactsDT() As DataTable

		Dim ContactsCommand As FbDataAdapter
		Dim ContactsDataTable As DataTable

		ContactsDataTable = Nothing
		ContactsCommand = New FbDataAdapter("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM LOAD_ALL_CONTACTS", fbConn)

		Try

			Monitor.Enter(connectionLock)
			ContactsDataTable = New DataTable("CONTACTS")
			ContactsCommand.Fill(ContactsDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		ContactsCommand.Dispose()
		ContactsCommand = Nothing

		Return ContactsDataTable
	End Function

	''' <summary>
	''' Passes a contact id and a group id to DELETE_CONTACT_FROM_GROUP and returns nothing. Both
	''' ids are added raw, so 0 is sent as 0 rather than NULL.
	''' </summary>
	Overrides Sub DeleteContactFromGroup(ByVal ContactId As Int32, ByVal GroupId As Int32)
		Dim sqlCommand As New FbCommand("EXECUTE PROCEDURE DELETE_CONTACT_FROM_GROUP (@contactId, @groupId)", fbConn)

		sqlCommand.Parameters.Add("@contactId", ContactId)
		sqlCommand.Parameters.Add("@groupId", GroupId)

		Try
			Monitor.Enter(connectionLock)
			sqlCommand.ExecuteNonQuery()
		Catch e As Exception

			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		sqlCommand.Dispose()
		sqlCommand = Nothing
	End Sub

	''' <summary>
	''' Same columns and mapping as GetAllContacts, but the rows come from GET_CONTACTS_BY_GROUP
	''' called with GroupId.
	''' </summary>
	Overrides Function GetAllContactsByGroup(ByVal GroupId As Integer) As System.Collections.IList
		Dim CBO_Contact As CBO_Contact

		Dim ContactArray As New ArrayList()
		Dim ContactsCommand As New FbCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACTS_BY_GROUP (@id)", fbConn)
		' The parameter is added before the lock is taken. Building a command and its parameters
		' uses no connection state, so only execution needs the lock.
		ContactsCommand.Parameters.Add("@id", GroupId)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = ContactsCommand.ExecuteReader()
			While reader.Read

				CBO_Contact = New CBO_Contact (getInt32(reader, 0), _
					getString(30, reader, 1), _
					getString(30, reader, 2), _
					getString(20, reader, 3), _
					getInt32(reader, 4), _
					getDateTime(reader, 5), _
					getString(1000, reader, 6), _
					getDateTime(reader, 7), getString(30, reader, 8), getString(20, reader, 9))

				ContactArray.Add(CBO_Contact)
			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

        ContactsCommand.Dispose()
		ContactsCommand = Nothing

		Return ContactArray
	End Function

	''' <summary>
	''' DataTable named ContactsByGroup, holding the rows that GET_CONTACTS_BY_GROUP returns for
	''' groupId.
	''' </summary>
	Overrides Function GetAllContactsByGroupDT(ByVal groupId As Integer) As DataTable
		Dim contactsCommand As FbDataAdapter
		Dim contactsDataTable As DataTable

		contactsDataTable = Nothing
		contactsCommand = New FbDataAdapter("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACTS_BY_GROUP (@id)", fbConn)
		' The parameter goes on the adapter's SelectCommand because that is the command Fill
		' executes.
		contactsCommand.SelectCommand.Parameters.Add("@id", groupId)

		Try

			Monitor.Enter(connectionLock)
			contactsDataTable = New DataTable("ContactsByGroup")
			contactsCommand.Fill(contactsDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		contactsCommand.Dispose()
		contactsCommand = Nothing

		Return contactsDataTable
	End Function

	''' <summary>
	''' Returns the first contact that GET_CONTACT_BY_NAME yields for Name, or Nothing when there is
	''' none or an error is swallowed. Name is passed uncut, unlike the Name parameter of
	''' AddContact, which is cut to 30.
	''' </summary>
	Overrides Function GetContactByName(ByVal Name As String) As CBO_Contact

		Dim CBO_Contact As CBO_Contact
		Dim ContactCommand As New FbCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACT_BY_NAME (@name)", fbConn)

		ContactCommand.Parameters.Add("@name", Name)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = ContactCommand.ExecuteReader()
			If (reader.Read()) Then
                CBO_Contact = New CBO_Contact (getInt32(reader, 0), _
                    getString (30, reader, 1), _
                    getString(30, reader, 2), _
                    getString(20, reader, 3), _
                    getInt32(reader, 4), _
                    getDateTime(reader, 5), _
                    getString(1000, reader, 6), _
                    getDateTime(reader, 7), getString(30, reader, 8), getString(20, reader, 9))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactCommand.Dispose()
		ContactCommand = Nothing

		Return CBO_Contact
	End Function

	''' <summary>
	''' Lists the contacts returned by GET_CONTACTS_WITHOUT_GROUP, with the same ten-column mapping
	''' as the other contact readers.
	''' </summary>
	Overrides Function GetContactsWithoutGroups() As IList

		Dim CBO_Contact As CBO_Contact
        Dim ContactArray As New ArrayList()
		Dim ContactsCommand As New FbCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACTS_WITHOUT_GROUP", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = ContactsCommand.ExecuteReader()
			While reader.Read

                CBO_Contact = New CBO_Contact(getInt32(reader, 0), _
                    getString(30, reader, 1), _
                    getString(30, reader, 2), _
                    getString(20, reader, 3), _
                    getInt32(reader, 4), _
                    getDateTime(reader, 5), _
                    getString(1000, reader, 6), _
                    getDateTime(reader, 7), getString(30, reader, 8), getString(20, reader, 9))

                ContactArray.Add(CBO_Contact)
			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactsCommand.Dispose()
		ContactsCommand = Nothing

		Return ContactArray
	End Function

	''' <summary>
	''' Primary-key lookup for one contact; returns Nothing when GET_BY_PK_CONTACTS yields no row.
	''' </summary>
	Overrides Function GetContact(ByVal ID As Int32) As CBO_Contact

		Dim CBO_Contact As CBO_Contact
		Dim ContactCommand As New FbCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_BY_PK_CONTACTS (@ID)", fbConn)

		ContactCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
            Dim reader As FbDataReader = ContactCommand.ExecuteReader()
			If (reader.Read()) Then
                CBO_Contact = New CBO_Contact(getInt32(reader, 0), _
                    getString (30, reader, 1), _
                    getString(30, reader, 2), _
                    getString(20, reader, 3), _
                    getInt32(reader, 4), _
                    getDateTime(reader, 5), _
                    getString(1000, reader, 6), _
                    getDateTime(reader, 7), getString(30, reader, 8), getString(20, reader, 9))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactCommand.Dispose()
		ContactCommand = Nothing

		Return CBO_Contact
	End Function

	''' <summary>
	''' Inserts a contact and stores the key returned by INSERT_CONTACTS in Contact.Id.
	''' Date_inserted is sent like any other field, so a default DateTime in it goes as NULL.
	''' </summary>
	Overrides Sub AddContact(ByVal Contact As CBO_Contact)

		Dim ContactCommand As New FbCommand("SELECT ID FROM INSERT_CONTACTS (@Name, @Surname, @Gsm, @Sex, @Dateofbirth, @Description, @Date_inserted, @Nickname, @Gsm_corrected )", fbConn)

		ContactCommand.Parameters.Add("@Name", getString(30, Contact.Name))
		ContactCommand.Parameters.Add("@Surname", getString(30, Contact.Surname))
		ContactCommand.Parameters.Add("@Gsm", getString(20, Contact.Gsm))
		' Sex passes through getInt32, so a Sex of 0 is stored as NULL and reads back as 0.
		ContactCommand.Parameters.Add("@Sex", getInt32(Contact.Sex))
		ContactCommand.Parameters.Add("@Dateofbirth", getDateTime(Contact.Dateofbirth))
		' Description is cut to 1000 characters, the same width the contact readers pass.
		ContactCommand.Parameters.Add("@Description", getString(1000, Contact.Description))
		ContactCommand.Parameters.Add("@Date_inserted", getDateTime(Contact.Date_inserted))
		ContactCommand.Parameters.Add("@Nickname", getString(30, Contact.Nickname))
		ContactCommand.Parameters.Add("@Gsm_corrected", getString(20, Contact.Gsm_corrected))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = ContactCommand.ExecuteReader()
			If (reader.Read()) Then
				Contact.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactCommand.Dispose()
		ContactCommand = Nothing
	End Sub

	''' <summary>
	''' Rewrites all nine data columns of the contact, with Id as the key. Fields left at 0, Nothing
	''' or the default date are sent as NULL, so an update from a partly filled object sends NULL
	''' for each field it leaves empty.
	''' </summary>
	Overrides Sub UpdateContact(ByVal Contact As CBO_Contact)

		Dim ContactCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_CONTACTS (@Id, @Name, @Surname, @Gsm, @Sex, @Dateofbirth, @Description, @Date_inserted, @Nickname, @Gsm_corrected )", fbConn)

		ContactCommand.Parameters.Add("@Id", getInt32(Contact.Id))
		ContactCommand.Parameters.Add("@Name", getString(30, Contact.Name))
		ContactCommand.Parameters.Add("@Surname", getString(30, Contact.Surname))
		ContactCommand.Parameters.Add("@Gsm", getString(20, Contact.Gsm))
		ContactCommand.Parameters.Add("@Sex", getInt32(Contact.Sex))
		ContactCommand.Parameters.Add("@Dateofbirth", getDateTime(Contact.Dateofbirth))
		ContactCommand.Parameters.Add("@Description", getString(1000, Contact.Description))
		ContactCommand.Parameters.Add("@Date_inserted", getDateTime(Contact.Date_inserted))
		ContactCommand.Parameters.Add("@Nickname", getString(30, Contact.Nickname))
		ContactCommand.Parameters.Add("@Gsm_corrected", getString(20, Contact.Gsm_corrected))

		Try
			Monitor.Enter(connectionLock)
			ContactCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactCommand.Dispose()
		ContactCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Contact.Id through DELETE_CONTACTS; the raw Id is sent, so 0 stays 0.
	''' </summary>
	Overrides Sub DeleteContact(ByVal Contact As CBO_Contact)

		Dim ContactCommand As New FbCommand("EXECUTE PROCEDURE DELETE_CONTACTS @id", fbConn)

		ContactCommand.Parameters.Add("@id", Contact.Id)
		Try
			Monitor.Enter(connectionLock)
			ContactCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		ContactCommand.Dispose()
		ContactCommand = Nothing
	End Sub

#End Region

#Region "  Table Groupcontacts  "

	''' <summary>
	''' Loads every link row as three integers, Id, Contact_id and Group_id, each reading NULL as 0.
	''' </summary>
	Overrides Function GetAllGroupcontacts() As IList

		Dim CBO_Groupcontact As CBO_Groupcontact

		Dim GroupcontactArray As New ArrayList()
		Dim GroupcontactsCommand As New FbCommand("SELECT Id, Contact_id, Group_id FROM LOAD_ALL_GROUPCONTACTS", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = GroupcontactsCommand.ExecuteReader()
			While reader.Read

				CBO_Groupcontact = New CBO_Groupcontact(getInt32(reader, 0), getInt32(reader, 1), getInt32(reader, 2))

				GroupcontactArray.Add(CBO_Groupcontact)

			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupcontactsCommand.Dispose()
		GroupcontactsCommand = Nothing

		Return GroupcontactArray
	End Function

	''' <summary>
	''' DataTable named GROUPCONTACTS, filled from the same procedure as GetAllGroupcontacts.
	''' </summary>
	Overrides Function GetAllGroupcontactsDT() As DataTable

		Dim GroupcontactsCommand As FbDataAdapter
		Dim GroupcontactsDataTable As DataTable

		GroupcontactsDataTable = Nothing
		GroupcontactsCommand = New FbDataAdapter("SELECT Id, Contact_id, Group_id FROM LOAD_ALL_GROUPCONTACTS", fbConn)

		Try

			Monitor.Enter(connectionLock)
			GroupcontactsDataTable = New DataTable("GROUPCONTACTS")
			GroupcontactsCommand.Fill(GroupcontactsDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		GroupcontactsCommand.Dispose()
		GroupcontactsCommand = Nothing

		Return GroupcontactsDataTable
	End Function


	''' <summary>
	''' Looks a link up by its own Id; GetGroupcontactByIds finds it by contact id and group id
	''' instead.
	''' </summary>
	Overrides Function GetGroupcontact(ByVal ID As Int32) As CBO_Groupcontact

		Dim CBO_Groupcontact As CBO_Groupcontact
		Dim GroupcontactCommand As New FbCommand("SELECT Id, Contact_id, Group_id FROM GET_BY_PK_GROUPCONTACTS (@ID)", fbConn)

		GroupcontactCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = GroupcontactCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Groupcontact = New CBO_Groupcontact(getInt32(reader, 0), getInt32(reader, 1), getInt32(reader, 2))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupcontactCommand.Dispose()
		GroupcontactCommand = Nothing

		Return CBO_Groupcontact
	End Function

	''' <summary>
	''' Inserts a link, with a Contact_id or Group_id of 0 sent as NULL by getInt32. The returned
	''' key goes into Groupcontact.Id.
	''' </summary>
	Overrides Sub AddGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

		Dim GroupcontactCommand As New FbCommand("SELECT ID FROM INSERT_GROUPCONTACTS (@Contact_id, @Group_id )", fbConn)

		GroupcontactCommand.Parameters.Add("@Contact_id", getInt32(Groupcontact.Contact_id))
		GroupcontactCommand.Parameters.Add("@Group_id", getInt32(Groupcontact.Group_id))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = GroupcontactCommand.ExecuteReader()
			If (reader.Read()) Then
				Groupcontact.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupcontactCommand.Dispose()
		GroupcontactCommand = Nothing
	End Sub

	''' <summary>
	''' Updates both foreign ids of an existing link, with the same NULL mapping as AddGroupcontact.
	''' </summary>
	Overrides Sub UpdateGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

		Dim GroupcontactCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_GROUPCONTACTS (@Id, @Contact_id, @Group_id )", fbConn)

		GroupcontactCommand.Parameters.Add("@Id", getInt32(Groupcontact.Id))
		GroupcontactCommand.Parameters.Add("@Contact_id", getInt32(Groupcontact.Contact_id))
		GroupcontactCommand.Parameters.Add("@Group_id", getInt32(Groupcontact.Group_id))

		Try
			Monitor.Enter(connectionLock)
			GroupcontactCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupcontactCommand.Dispose()
		GroupcontactCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes the link row by its own Id, unlike DeleteContactFromGroup, which takes the contact
	''' id and group id.
	''' </summary>
	Overrides Sub DeleteGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

		Dim GroupcontactCommand As New FbCommand("EXECUTE PROCEDURE DELETE_GROUPCONTACTS @id", fbConn)

		GroupcontactCommand.Parameters.Add("@id", Groupcontact.Id)
		Try
			Monitor.Enter(connectionLock)
			GroupcontactCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupcontactCommand.Dispose()
		GroupcontactCommand = Nothing
	End Sub

#End Region

#Region "  Table Groups  "

	''' <summary>
	''' Loads every group together with Ccount, the fourth column of LOAD_ALL_GROUPS, which reads as
	''' 0 when NULL.
	''' </summary>
	Overrides Function GetAllGroups() As IList

		Dim CBO_Group As CBO_Group
		Dim GroupsCommand As New FbCommand("SELECT Id, Name, Description, Ccount FROM LOAD_ALL_GROUPS", fbConn)
		Dim GroupArray As New ArrayList()
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = GroupsCommand.ExecuteReader()
			While reader.Read
                CBO_Group = New CBO_Group(getInt32(reader, 0), _
                    getString(20, reader, 1), _
                    getString(1000, reader, 2), _
                    getInt32(reader, 3))

                GroupArray.Add(CBO_Group)
			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
        GroupsCommand.Dispose()
		GroupsCommand = Nothing

		Return GroupArray
	End Function

    ''' <summary>
    ''' DataTable named GROUPS with the same four columns as GetAllGroups.
    ''' </summary>
    Overrides Function GetAllGroupsDT() As DataTable

        Dim groupsCommand As FbDataAdapter
        Dim groupsDataTable As DataTable

        groupsDataTable = Nothing
        groupsCommand = New FbDataAdapter("SELECT Id, Name, Description, Ccount FROM LOAD_ALL_GROUPS", fbConn)

        Try

            Monitor.Enter(connectionLock)
            groupsDataTable = New DataTable("GROUPS")
            groupsCommand.Fill(groupsDataTable)

        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        groupsCommand.Dispose()
        groupsCommand = Nothing

        Return groupsDataTable
    End Function

    ''' <summary>
    ''' GET_GROUPS_BY_CONTACT is queried for Id, Name and Description only, so each group in the
    ''' list is built with a count of 0.
    ''' </summary>
    Overrides Function GetAllGroupsByContact(ByVal contactId As Integer) As IList
        Dim CBO_Group As CBO_Group
        Dim GroupArray As New ArrayList()
        Dim GroupsCommand As New FbCommand("SELECT Id, Name, Description FROM GET_GROUPS_BY_CONTACT (@id)", fbConn)
        GroupsCommand.Parameters.Add("@id", contactId)
        Dim reader As FbDataReader

        Try
            Monitor.Enter(connectionLock)
            reader = GroupsCommand.ExecuteReader()
            While reader.Read

                ' The literal 0 fills the count argument because this query returns no count
                ' column.
                CBO_Group = New CBO_Group(getInt32(reader, 0), _
                    getString(20, reader, 1), getString(1000, reader, 2), 0)

                GroupArray.Add(CBO_Group)
            End While
            reader.Close()
            reader = Nothing
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
        GroupsCommand.Dispose()
        GroupsCommand = Nothing

        Return GroupArray
    End Function

    ''' <summary>
    ''' DataTable named GroupsByContact; it holds the three queried columns and no count column.
    ''' </summary>
    Overrides Function GetAllGroupsByContactDT(ByVal contactId As Integer) As DataTable
        Dim GroupsCommand As FbDataAdapter
        Dim groupsDataTable As DataTable

        groupsDataTable = Nothing
        GroupsCommand = New FbDataAdapter("SELECT Id, Name, Description FROM GET_GROUPS_BY_CONTACT (@id)", fbConn)
        GroupsCommand.SelectCommand.Parameters.Add("@id", contactId)

        Try

            Monitor.Enter(connectionLock)
            groupsDataTable = New DataTable("GroupsByContact")
            GroupsCommand.Fill(groupsDataTable)

        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        GroupsCommand.Dispose()
        GroupsCommand = Nothing

        Return groupsDataTable
    End Function

    ''' <summary>
    ''' Groups returned by GET_GROUPS_BY_MESSAGE_ID for one message. As in the by-contact list, each
    ''' count is set to 0.
    ''' </summary>
    Overrides Function GetGroupsByMessageId(ByVal messageId As Integer) As System.Collections.IList
        Dim CBO_Group As CBO_Group
        Dim GroupArray As New ArrayList()
        Dim GroupsCommand As New FbCommand("SELECT Id, Name, Description FROM GET_GROUPS_BY_MESSAGE_ID (@MESSAGE_ID)", fbConn)
        GroupsCommand.Parameters.Add("@MESSAGE_ID", messageId)
        Dim reader As FbDataReader

        Try
            Monitor.Enter(connectionLock)
            reader = GroupsCommand.ExecuteReader()
            While reader.Read

                CBO_Group = New CBO_Group(getInt32(reader, 0), _
                    getString(20, reader, 1), _
                    getString(1000, reader, 2), 0)

                GroupArray.Add(CBO_Group)
            End While
            reader.Close()
            reader = Nothing
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
        GroupsCommand.Dispose()
        GroupsCommand = Nothing

        Return GroupArray
    End Function

    ''' <summary>
    ''' DataTable named GroupsByMessageId with the same three columns as GetGroupsByMessageId.
    ''' </summary>
    Overrides Function GetGroupsByMessageIdDT(ByVal messageId As Integer) As DataTable
        Dim GroupsCommand As FbDataAdapter
        Dim groupsDataTable As DataTable

        groupsDataTable = Nothing
        GroupsCommand = New FbDataAdapter("SELECT Id, Name, Description FROM GET_GROUPS_BY_MESSAGE_ID (@MESSAGE_ID)", fbConn)
        GroupsCommand.SelectCommand.Parameters.Add("@MESSAGE_ID", messageId)

        Try

            Monitor.Enter(connectionLock)
            groupsDataTable = New DataTable("GroupsByMessageId")
            GroupsCommand.Fill(groupsDataTable)

        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        GroupsCommand.Dispose()
        GroupsCommand = Nothing

        Return groupsDataTable
    End Function


	''' <summary>
	''' Looks a group up by name. Unlike GetGroup, it reads Ccount from the procedure's fourth
	''' column; it returns Nothing when no row matches.
	''' </summary>
	Overrides Function GetGroupByName(ByVal Name As String) As CBO_Group

		Dim CBO_Group As CBO_Group
		Dim GroupCommand As New FbCommand("SELECT Id, Name, Description, Ccount FROM GET_GROUP_BY_NAME (@name)", fbConn)

		GroupCommand.Parameters.Add("@name", Name)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = GroupCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Group = New CBO_Group(getInt32(reader, 0), getString(20, reader, 1), getString(1000, reader, 2), getInt32(reader, 3))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupCommand.Dispose()
		GroupCommand = Nothing

		Return CBO_Group
	End Function

	''' <summary>
	''' Looks a group up by key. GET_BY_PK_GROUPS is queried for three columns only, so a group
	''' found here always has a count of 0, while GetGroupByName returns the stored count.
	''' </summary>
	Overrides Function GetGroup(ByVal ID As Int32) As CBO_Group

		Dim CBO_Group As CBO_Group
		Dim GroupCommand As New FbCommand("SELECT Id, Name, Description FROM GET_BY_PK_GROUPS (@ID)", fbConn)

		GroupCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = GroupCommand.ExecuteReader()
			If (reader.Read()) Then
                CBO_Group = New CBO_Group(getInt32(reader, 0), getString(20, reader, 1), getString(1000, reader, 2), 0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupCommand.Dispose()
		GroupCommand = Nothing

		Return CBO_Group
	End Function

	''' <summary>
	''' Inserts Name and Description and stores the returned key in Group.Id. Ccount is not among
	''' the parameters.
	''' </summary>
	Overrides Sub AddGroup(ByVal Group As CBO_Group)

		Dim GroupCommand As New FbCommand("SELECT ID FROM INSERT_GROUPS (@Name, @Description )", fbConn)

		' Name is cut to 20 characters, so two names that share their first 20 characters are
		' stored as the same text.
		GroupCommand.Parameters.Add("@Name", getString(20, Group.Name))
		GroupCommand.Parameters.Add("@Description", getString(1000, Group.Description))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = GroupCommand.ExecuteReader()
			If (reader.Read()) Then
				Group.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupCommand.Dispose()
		GroupCommand = Nothing
	End Sub

	''' <summary>
	''' Updates Name and Description by Id; Ccount is not among the parameters.
	''' </summary>
	Overrides Sub UpdateGroup(ByVal Group As CBO_Group)

		Dim GroupCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_GROUPS (@Id, @Name, @Description )", fbConn)

		GroupCommand.Parameters.Add("@Id", getInt32(Group.Id))
		GroupCommand.Parameters.Add("@Name", getString(20, Group.Name))
		GroupCommand.Parameters.Add("@Description", getString(1000, Group.Description))

		Try
			Monitor.Enter(connectionLock)
			GroupCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupCommand.Dispose()
		GroupCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Group.Id through DELETE_GROUPS.
	''' </summary>
	Overrides Sub DeleteGroup(ByVal Group As CBO_Group)

		Dim GroupCommand As New FbCommand("EXECUTE PROCEDURE DELETE_GROUPS @id", fbConn)

		GroupCommand.Parameters.Add("@id", Group.Id)
		Try
			Monitor.Enter(connectionLock)
			GroupCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		GroupCommand.Dispose()
		GroupCommand = Nothing
	End Sub

#End Region

#Region "  Table Internals  "

	''' <summary>
	''' Loads every row of LOAD_ALL_INTERNALS: Id, Username (width 20), Pass (100) and Ver, which
	''' reads NULL as 0.
	''' </summary>
	Overrides Function GetAllInternals() As IList

		Dim CBO_Internal As CBO_Internal

		Dim InternalArray As New ArrayList()
		Dim InternalsCommand As New FbCommand("SELECT Id, Username, Pass, Ver FROM LOAD_ALL_INTERNALS", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = InternalsCommand.ExecuteReader()
			While reader.Read

				CBO_Internal = New CBO_Internal(getInt32(reader, 0), getString(20, reader, 1), getString(100, reader, 2), getInt32(reader, 3))

				InternalArray.Add(CBO_Internal)

			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		InternalsCommand.Dispose()
		InternalsCommand = Nothing

		Return InternalArray
	End Function

	''' <summary>
	''' DataTable named INTERNALS with the same four columns as GetAllInternals.
	''' </summary>
	Overrides Function GetAllInternalsDT() As DataTable

		Dim InternalsCommand As FbDataAdapter
		Dim InternalsDataTable As DataTable

		InternalsDataTable = Nothing
		InternalsCommand = New FbDataAdapter("SELECT Id, Username, Pass, Ver FROM LOAD_ALL_INTERNALS", fbConn)

		Try

			Monitor.Enter(connectionLock)
			InternalsDataTable = New DataTable("INTERNALS")
			InternalsCommand.Fill(InternalsDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		InternalsCommand.Dispose()
		InternalsCommand = Nothing

		Return InternalsDataTable
	End Function


	''' <summary>
	''' Looks up one internals row by key; returns Nothing when there is none.
	''' </summary>
	Overrides Function GetInternal(ByVal ID As Int32) As CBO_Internal

		Dim CBO_Internal As CBO_Internal
		Dim InternalCommand As New FbCommand("SELECT Id, Username, Pass, Ver FROM GET_BY_PK_INTERNALS (@ID)", fbConn)

		InternalCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = InternalCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Internal = New CBO_Internal(getInt32(reader, 0), getString(20, reader, 1), getString(100, reader, 2), getInt32(reader, 3))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		InternalCommand.Dispose()
		InternalCommand = Nothing

		Return CBO_Internal
	End Function

	''' <summary>
	''' Inserts Username, Pass and Ver and stores the returned key in Internal.Id. A Ver of 0 is
	''' sent as NULL.
	''' </summary>
	Overrides Sub AddInternal(ByVal Internal As CBO_Internal)

		Dim InternalCommand As New FbCommand("SELECT ID FROM INSERT_INTERNALS (@Username, @Pass, @Ver )", fbConn)

		' Username is cut to 20 and Pass to 100, the same widths GetInternal passes when reading.
		InternalCommand.Parameters.Add("@Username", getString(20, Internal.Username))
		InternalCommand.Parameters.Add("@Pass", getString(100, Internal.Pass))
		InternalCommand.Parameters.Add("@Ver", getInt32(Internal.Ver))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = InternalCommand.ExecuteReader()
			If (reader.Read()) Then
				Internal.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		InternalCommand.Dispose()
		InternalCommand = Nothing
	End Sub

	''' <summary>
	''' Updates the three fields by Id, with the same widths as AddInternal.
	''' </summary>
	Overrides Sub UpdateInternal(ByVal Internal As CBO_Internal)

		Dim InternalCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_INTERNALS (@Id, @Username, @Pass, @Ver )", fbConn)

		InternalCommand.Parameters.Add("@Id", getInt32(Internal.Id))
		InternalCommand.Parameters.Add("@Username", getString(20, Internal.Username))
		InternalCommand.Parameters.Add("@Pass", getString(100, Internal.Pass))
		InternalCommand.Parameters.Add("@Ver", getInt32(Internal.Ver))

		Try
			Monitor.Enter(connectionLock)
			InternalCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		InternalCommand.Dispose()
		InternalCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Internal.Id.
	''' </summary>
	Overrides Sub DeleteInternal(ByVal Internal As CBO_Internal)

		Dim InternalCommand As New FbCommand("EXECUTE PROCEDURE DELETE_INTERNALS @id", fbConn)

		InternalCommand.Parameters.Add("@id", Internal.Id)
		Try
			Monitor.Enter(connectionLock)
			InternalCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		InternalCommand.Dispose()
		InternalCommand = Nothing
	End Sub

#End Region

#Region "  Table Messages  "

	''' <summary>
	''' Loads every message from LOAD_ALL_MESSAGES. Message_text is read and written with width
	''' 1080, Sendername and Routecode with 20. Is_flash, Is_complex and Datacoding are integers
	''' that read NULL as 0.
	''' </summary>
	Overrides Function GetAllMessages() As IList

		Dim CBO_Message As CBO_Message

		Dim MessageArray As New ArrayList()
		Dim MessagesCommand As New FbCommand("SELECT Id, Messagetype_id, Date_created, Sendername, Message_text, Datesent, Is_flash, Is_complex, Routecode, Datacoding FROM LOAD_ALL_MESSAGES", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = MessagesCommand.ExecuteReader()
			While reader.Read

                ' Indexes 6, 7 and 9 are Is_flash, Is_complex and Datacoding; a row with a NULL
                ' Is_flash and a Datacoding of 8 gives a message with Is_flash 0 and Datacoding 8.
                CBO_Message = New CBO_Message(getInt32(reader, 0), _
                    getInt32(reader, 1), _
                    getDateTime(reader, 2), _
                    getString(20, reader, 3), _
                    getString(1080, reader, 4), _
                    getDateTime(reader, 5), _
                    getInt32(reader, 6), _
                    getInt32(reader, 7), getString(20, reader, 8), getInt32(reader, 9))

                MessageArray.Add(CBO_Message)

            End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagesCommand.Dispose()
		MessagesCommand = Nothing

		Return MessageArray
	End Function

	''' <summary>
	''' DataTable named MESSAGES with the same ten columns as GetAllMessages.
	''' </summary>
	Overrides Function GetAllMessagesDT() As DataTable

		Dim MessagesCommand As FbDataAdapter
		Dim MessagesDataTable As DataTable

		MessagesDataTable = Nothing
        MessagesCommand = New FbDataAdapter("SELECT Id, Messagetype_id, Date_created, Sendername, Message_text, Datesent, Is_flash, Is_complex, Routecode, Datacoding FROM LOAD_ALL_MESSAGES", fbConn)

		Try

			Monitor.Enter(connectionLock)
			MessagesDataTable = New DataTable("MESSAGES")
			MessagesCommand.Fill(MessagesDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		MessagesCommand.Dispose()
		MessagesCommand = Nothing

		Return MessagesDataTable
	End Function

	''' <summary>
	''' Messages of one message type, through GET_MESSAGES_BY_MESSAGETYPEID; this list form reads
	''' ten columns.
	''' </summary>
	Overrides Function GetMessagesByMessageTypeId(ByVal msgTypeId As Int32) As IList

		Dim cboMessage As CBO_Message

		Dim MessageArray As New ArrayList()
		Dim MessagesCommand As New FbCommand("SELECT Id, Messagetype_id, Date_created, Sendername, Message_text, Datesent, Is_flash, Is_complex, Routecode, Datacoding FROM GET_MESSAGES_BY_MESSAGETYPEID(@msgTypeId)", fbConn)
		MessagesCommand.Parameters.Add("@msgTypeId", msgTypeId)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = MessagesCommand.ExecuteReader()
			While reader.Read

                cboMessage = New CBO_Message(getInt32(reader, 0), _
                    getInt32(reader, 1), _
                    getDateTime(reader, 2), _
                    getString(20, reader, 3), _
                    getString(1080, reader, 4), _
                    getDateTime(reader, 5), _
                    getInt32(reader, 6), _
                    getInt32(reader, 7), getString(20, reader, 8), _
                    getInt32(reader, 9))

                MessageArray.Add(cboMessage)

            End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagesCommand.Dispose()
		MessagesCommand = Nothing

		Return MessageArray
	End Function

    ''' <summary>
    ''' DataTable form of GetMessagesByMessageTypeId, named Messages.
    ''' </summary>
    Overrides Function GetMessagesByMessageTypeIdDT(ByVal msgTypeId As Integer) As DataTable

        Dim messagesCommand As FbDataAdapter
        Dim messagesDataTable As DataTable

        messagesDataTable = Nothing
        ' This query selects two more columns from the same procedure, recipient_count and
        ' total_price, which the list form does not read, so the table has twelve columns.
        messagesCommand = New FbDataAdapter("SELECT Id,Messagetype_id,Date_created,Sendername,Message_text,Datesent,Is_flash,Is_complex,Routecode,Datacoding, recipient_count, total_price FROM GET_MESSAGES_BY_MESSAGETYPEID(@msgTypeId)", fbConn)
        messagesCommand.SelectCommand.Parameters.Add("@msgTypeId", msgTypeId)

        Try

            Monitor.Enter(connectionLock)
            messagesDataTable = New DataTable("Messages")
            messagesCommand.Fill(messagesDataTable)

        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        messagesCommand.Dispose()
        messagesCommand = Nothing

        Return messagesDataTable
    End Function

	''' <summary>
	''' Looks up one message by key; returns Nothing when GET_BY_PK_MESSAGES yields no row.
	''' </summary>
	Overrides Function GetMessage(ByVal ID As Int32) As CBO_Message

		Dim CBO_Message As CBO_Message
        Dim MessageCommand As New FbCommand("SELECT Id, Messagetype_id, Date_created, Sendername, Message_text, Datesent, Is_flash, Is_complex, Routecode, Datacoding FROM GET_BY_PK_MESSAGES (@ID)", fbConn)

		MessageCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
            Dim reader As FbDataReader = MessageCommand.ExecuteReader()
            If (reader.Read()) Then
                CBO_Message = New CBO_Message(getInt32(reader, 0), _
                    getInt32(reader, 1), _
                    getDateTime(reader, 2), _
                    getString(20, reader, 3), _
                    getString(1080, reader, 4), _
                    getDateTime(reader, 5), _
                    getInt32(reader, 6), _
                    getInt32(reader, 7), getString(20, reader, 8), getInt32(reader, 9))
            End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessageCommand.Dispose()
		MessageCommand = Nothing

		Return CBO_Message
	End Function

	''' <summary>
	''' Inserts a message and writes the returned key into Message.Id. A Datesent left at the
	''' default DateTime goes as NULL, and an Is_flash or Is_complex of 0 goes as NULL.
	''' </summary>
	Overrides Sub AddMessage(ByVal Message As CBO_Message)

        Dim MessageCommand As New FbCommand("SELECT ID FROM INSERT_MESSAGES (@Messagetype_id, @Date_created," + _
        " @Sendername, @Message_text, @Datesent, @Is_flash, @Is_complex, @Routecode, @Datacoding )", fbConn)

        MessageCommand.Parameters.Add("@Messagetype_id", getInt32(Message.Messagetype_id))
        MessageCommand.Parameters.Add("@Date_created", getDateTime(Message.Date_created))
		MessageCommand.Parameters.Add("@Sendername", getString(20, Message.Sendername))
		' Message_text is cut at 1080 characters, so an 1100-character text is stored as its first
		' 1080.
		MessageCommand.Parameters.Add("@Message_text", getString(1080, Message.Message_text))
        MessageCommand.Parameters.Add("@Datesent", getDateTime(Message.Datesent))
        MessageCommand.Parameters.Add("@Is_flash", getInt32(Message.Is_flash))
        MessageCommand.Parameters.Add("@Is_complex", getInt32(Message.Is_complex))
        MessageCommand.Parameters.Add("@Routecode", getString(20, Message.Routecode))
        MessageCommand.Parameters.Add("@Datacoding", getInt32(Message.Datacoding))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = MessageCommand.ExecuteReader()
			If (reader.Read()) Then
				Message.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessageCommand.Dispose()
		MessageCommand = Nothing
	End Sub

	''' <summary>
	''' Updates all nine message fields by Id, with the same widths and NULL mapping as AddMessage.
	''' </summary>
	Overrides Sub UpdateMessage(ByVal Message As CBO_Message)

        Dim MessageCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_MESSAGES (@Id, @Messagetype_id," + _
            " @Date_created, @Sendername, @Message_text, @Datesent, @Is_flash, @Is_complex, @Routecode, @Datacoding )", fbConn)

		MessageCommand.Parameters.Add("@Id", getInt32(Message.Id))
        MessageCommand.Parameters.Add("@Messagetype_id", getInt32(Message.Messagetype_id))
        MessageCommand.Parameters.Add("@Date_created", getDateTime(Message.Date_created))
		MessageCommand.Parameters.Add("@Sendername", getString(20, Message.Sendername))
		MessageCommand.Parameters.Add("@Message_text", getString(1080, Message.Message_text))
        MessageCommand.Parameters.Add("@Datesent", getDateTime(Message.Datesent))
        MessageCommand.Parameters.Add("@Is_flash", getInt32(Message.Is_flash))
        MessageCommand.Parameters.Add("@Is_complex", getInt32(Message.Is_complex))
        MessageCommand.Parameters.Add("@Routecode", getString(20, Message.Routecode))
        MessageCommand.Parameters.Add("@Datacoding", getInt32(Message.Datacoding))

		Try
			Monitor.Enter(connectionLock)
			MessageCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessageCommand.Dispose()
		MessageCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Message.Id through DELETE_MESSAGES.
	''' </summary>
	Overrides Sub DeleteMessage(ByVal Message As CBO_Message)

		Dim MessageCommand As New FbCommand("EXECUTE PROCEDURE DELETE_MESSAGES @id", fbConn)

		MessageCommand.Parameters.Add("@id", Message.Id)
		Try
			Monitor.Enter(connectionLock)
			MessageCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessageCommand.Dispose()
		MessageCommand = Nothing
	End Sub

#End Region

#Region "  Table Messagetypes  "

	''' <summary>
	''' Loads every message type as Id and Name, the name using width 20.
	''' </summary>
	Overrides Function GetAllMessagetypes() As IList

		Dim CBO_Messagetype As CBO_Messagetype

		Dim MessagetypeArray As New ArrayList()
		Dim MessagetypesCommand As New FbCommand("SELECT Id, Name FROM LOAD_ALL_MESSAGETYPES", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = MessagetypesCommand.ExecuteReader()
			While reader.Read

				CBO_Messagetype = New CBO_Messagetype(getInt32(reader, 0), getString(20, reader, 1))

				MessagetypeArray.Add(CBO_Messagetype)

			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagetypesCommand.Dispose()
		MessagetypesCommand = Nothing

		Return MessagetypeArray
	End Function

	''' <summary>
	''' DataTable named MESSAGETYPES with the same two columns.
	''' </summary>
	Overrides Function GetAllMessagetypesDT() As DataTable

		Dim MessagetypesCommand As FbDataAdapter
		Dim MessagetypesDataTable As DataTable

		MessagetypesDataTable = Nothing
		MessagetypesCommand = New FbDataAdapter("SELECT Id, Name FROM LOAD_ALL_MESSAGETYPES", fbConn)

		Try

			Monitor.Enter(connectionLock)
			MessagetypesDataTable = New DataTable("MESSAGETYPES")
			MessagetypesCommand.Fill(MessagetypesDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		MessagetypesCommand.Dispose()
		MessagetypesCommand = Nothing

		Return MessagetypesDataTable
	End Function


	''' <summary>
	''' Looks up one message type by key; returns Nothing when there is none.
	''' </summary>
	Overrides Function GetMessagetype(ByVal ID As Int32) As CBO_Messagetype

		Dim CBO_Messagetype As CBO_Messagetype
		Dim MessagetypeCommand As New FbCommand("SELECT Id, Name FROM GET_BY_PK_MESSAGETYPES (@ID)", fbConn)

		MessagetypeCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = MessagetypeCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Messagetype = New CBO_Messagetype(getInt32(reader, 0), getString(20, reader, 1))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagetypeCommand.Dispose()
		MessagetypeCommand = Nothing

		Return CBO_Messagetype
	End Function

	''' <summary>
	''' Inserts Name, cut to 20, and stores the returned key in Messagetype.Id.
	''' </summary>
	Overrides Sub AddMessagetype(ByVal Messagetype As CBO_Messagetype)

		Dim MessagetypeCommand As New FbCommand("SELECT ID FROM INSERT_MESSAGETYPES (@Name )", fbConn)

		MessagetypeCommand.Parameters.Add("@Name", getString(20, Messagetype.Name))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = MessagetypeCommand.ExecuteReader()
			If (reader.Read()) Then
				Messagetype.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagetypeCommand.Dispose()
		MessagetypeCommand = Nothing
	End Sub

	''' <summary>
	''' Updates Name by Id.
	''' </summary>
	Overrides Sub UpdateMessagetype(ByVal Messagetype As CBO_Messagetype)

		Dim MessagetypeCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_MESSAGETYPES (@Id, @Name )", fbConn)

		MessagetypeCommand.Parameters.Add("@Id", getInt32(Messagetype.Id))
		MessagetypeCommand.Parameters.Add("@Name", getString(20, Messagetype.Name))

		Try
			Monitor.Enter(connectionLock)
			MessagetypeCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagetypeCommand.Dispose()
		MessagetypeCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Messagetype.Id.
	''' </summary>
	Overrides Sub DeleteMessagetype(ByVal Messagetype As CBO_Messagetype)

		Dim MessagetypeCommand As New FbCommand("EXECUTE PROCEDURE DELETE_MESSAGETYPES @id", fbConn)

		MessagetypeCommand.Parameters.Add("@id", Messagetype.Id)
		Try
			Monitor.Enter(connectionLock)
			MessagetypeCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		MessagetypeCommand.Dispose()
		MessagetypeCommand = Nothing
	End Sub

#End Region

#Region "  Table Recipients  "

	''' <summary>
	''' Loads every recipient row: Messages_id, Group_id and Contact_id as integers that read NULL
	''' as 0, and Gsm as text of width 20.
	''' </summary>
	Overrides Function GetAllRecipients() As IList

		Dim CBO_Recipient As CBO_Recipient

		Dim RecipientArray As New ArrayList()
		Dim RecipientsCommand As New FbCommand("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM LOAD_ALL_RECIPIENTS", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = RecipientsCommand.ExecuteReader()
			While reader.Read
				CBO_Recipient = New CBO_Recipient(getInt32(reader, 0), getInt32(reader, 1), getInt32(reader, 2), getInt32(reader, 3), getString(20, reader, 4))

				RecipientArray.Add(CBO_Recipient)
			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RecipientsCommand.Dispose()
		RecipientsCommand = Nothing

		Return RecipientArray
	End Function

	''' <summary>
	''' DataTable named RECIPIENTS with the same five columns as GetAllRecipients.
	''' </summary>
	Overrides Function GetAllRecipientsDT() As DataTable

		Dim RecipientsCommand As FbDataAdapter
		Dim RecipientsDataTable As DataTable

		RecipientsDataTable = Nothing
        RecipientsCommand = New FbDataAdapter("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM LOAD_ALL_RECIPIENTS", fbConn)

		Try

			Monitor.Enter(connectionLock)
			RecipientsDataTable = New DataTable("RECIPIENTS")
            RecipientsCommand.Fill(RecipientsDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

        RecipientsCommand.Dispose()
		RecipientsCommand = Nothing

        Return RecipientsDataTable
	End Function

	''' <summary>
	''' Recipients of one message, through GET_RECIPIENTS_BY_MESSAGE_ID, with the same five-column
	''' mapping as GetAllRecipients.
	''' </summary>
	Overrides Function GetRecipientsByMessageId(ByVal messageId As Int32) As IList

		Dim CBO_Recipient As CBO_Recipient

		Dim RecipientArray As New ArrayList()
		Dim RecipientsCommand As New FbCommand("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM GET_RECIPIENTS_BY_MESSAGE_ID (@id)", fbConn)
		RecipientsCommand.Parameters.Add("@id", messageId)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = RecipientsCommand.ExecuteReader()
			While reader.Read
				CBO_Recipient = New CBO_Recipient(getInt32(reader, 0), getInt32(reader, 1), getInt32(reader, 2), getInt32(reader, 3), getString(20, reader, 4))

				RecipientArray.Add(CBO_Recipient)
			End While
			reader.Close()
            reader = Nothing
            ' Here the command is disposed inside the Try, while the lock is still held, right
            ' after the reader is closed.
            RecipientsCommand.Dispose()
            RecipientsCommand = Nothing

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
            Monitor.Exit(connectionLock)
		End Try

		Return RecipientArray
	End Function

    ''' <summary>
    ''' DataTable named RecipientsByMessageId; the adapter is disposed inside the Try, after Fill.
    ''' </summary>
    Overrides Function GetRecipientsByMessageIdDT(ByVal messageId As Int32) As DataTable

        Dim recipientsCommand As FbDataAdapter
        Dim recipientsDataTable As DataTable

        recipientsDataTable = Nothing
        recipientsCommand = New FbDataAdapter("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM GET_RECIPIENTS_BY_MESSAGE_ID (@id)", fbConn)
        recipientsCommand.SelectCommand.Parameters.Add("@id", messageId)

        Try

            Monitor.Enter(connectionLock)
            recipientsDataTable = New DataTable("RecipientsByMessageId")
            recipientsCommand.Fill(recipientsDataTable)

            recipientsCommand.Dispose()
            recipientsCommand = Nothing

        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        Return recipientsDataTable
    End Function

	''' <summary>
	''' Looks up one recipient by key; returns Nothing when there is none.
	''' </summary>
	Overrides Function GetRecipient(ByVal ID As Int32) As CBO_Recipient

		Dim CBO_Recipient As CBO_Recipient
		Dim RecipientCommand As New FbCommand("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM GET_BY_PK_RECIPIENTS (@ID)", fbConn)

		RecipientCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = RecipientCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Recipient = New CBO_Recipient(getInt32(reader, 0), getInt32(reader, 1), getInt32(reader, 2), getInt32(reader, 3), getString(20, reader, 4))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RecipientCommand.Dispose()
		RecipientCommand = Nothing

		Return CBO_Recipient
	End Function

	''' <summary>
	''' Inserts a recipient, with a Group_id or Contact_id of 0 sent as NULL and Gsm cut to 20. The
	''' returned key goes into Recipient.Id.
	''' </summary>
	Overrides Sub AddRecipient(ByVal Recipient As CBO_Recipient)

		Dim RecipientCommand As New FbCommand("SELECT ID FROM INSERT_RECIPIENTS (@Messages_id, @Group_id, @Contact_id, @Gsm )", fbConn)

		RecipientCommand.Parameters.Add("@Messages_id", getInt32(Recipient.Messages_id))
		RecipientCommand.Parameters.Add("@Group_id", getInt32(Recipient.Group_id))
		RecipientCommand.Parameters.Add("@Contact_id", getInt32(Recipient.Contact_id))
		RecipientCommand.Parameters.Add("@Gsm", getString(20, Recipient.Gsm))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = RecipientCommand.ExecuteReader()
			If (reader.Read()) Then
				Recipient.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RecipientCommand.Dispose()
		RecipientCommand = Nothing
	End Sub

    ''' <summary>
    ''' Updates all four fields by Id, with the same NULL mapping as AddRecipient.
    ''' </summary>
    Overrides Sub UpdateRecipient(ByVal Recipient As CBO_Recipient)

        Dim RecipientCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_RECIPIENTS (@Id, @Messages_id, @Group_id, @Contact_id, @Gsm )", fbConn)

        RecipientCommand.Parameters.Add("@Id", getInt32(Recipient.Id))
        RecipientCommand.Parameters.Add("@Messages_id", getInt32(Recipient.Messages_id))
        RecipientCommand.Parameters.Add("@Group_id", getInt32(Recipient.Group_id))
        RecipientCommand.Parameters.Add("@Contact_id", getInt32(Recipient.Contact_id))
        RecipientCommand.Parameters.Add("@Gsm", getString(20, Recipient.Gsm))

        Try
            Monitor.Enter(connectionLock)
            RecipientCommand.ExecuteNonQuery()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
        RecipientCommand.Dispose()
        RecipientCommand = Nothing
    End Sub

	''' <summary>
	''' Deletes by Recipient.Id.
	''' </summary>
	Overrides Sub DeleteRecipient(ByVal Recipient As CBO_Recipient)

		Dim RecipientCommand As New FbCommand("EXECUTE PROCEDURE DELETE_RECIPIENTS @id", fbConn)

		RecipientCommand.Parameters.Add("@id", Recipient.Id)
		Try
			Monitor.Enter(connectionLock)
			RecipientCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RecipientCommand.Dispose()
		RecipientCommand = Nothing
	End Sub

#End Region

#Region "  Table Routes  "

	''' <summary>
	''' Loads every route as Id, Code (width 20) and Descr (width 100).
	''' </summary>
	Overrides Function GetAllRoutes() As IList

		Dim CBO_Route As CBO_Route

		Dim RouteArray As New ArrayList()
		Dim RoutesCommand As New FbCommand("SELECT Id, Code, Descr FROM LOAD_ALL_ROUTES", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = RoutesCommand.ExecuteReader()
			While reader.Read

				CBO_Route = New CBO_Route(getInt32(reader, 0), getString(20, reader, 1), getString(100, reader, 2))

				RouteArray.Add(CBO_Route)

			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RoutesCommand.Dispose()
		RoutesCommand = Nothing

		Return RouteArray
	End Function

	''' <summary>
	''' DataTable named ROUTES with the same three columns.
	''' </summary>
	Overrides Function GetAllRoutesDT() As DataTable

		Dim RoutesCommand As FbDataAdapter
		Dim RoutesDataTable As DataTable

		RoutesDataTable = Nothing
		RoutesCommand = New FbDataAdapter("SELECT Id, Code, Descr FROM LOAD_ALL_ROUTES", fbConn)

		Try

			Monitor.Enter(connectionLock)
			RoutesDataTable = New DataTable("ROUTES")
			RoutesCommand.Fill(RoutesDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		RoutesCommand.Dispose()
		RoutesCommand = Nothing

		Return RoutesDataTable
	End Function


	''' <summary>
	''' Looks up one route by key; returns Nothing when there is none.
	''' </summary>
	Overrides Function GetRoute(ByVal ID As Int32) As CBO_Route

		Dim CBO_Route As CBO_Route
		Dim RouteCommand As New FbCommand("SELECT Id, Code, Descr FROM GET_BY_PK_ROUTES (@ID)", fbConn)

		RouteCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = RouteCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Route = New CBO_Route(getInt32(reader, 0), getString(20, reader, 1), getString(100, reader, 2))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RouteCommand.Dispose()
		RouteCommand = Nothing

		Return CBO_Route
	End Function

	''' <summary>
	''' Inserts Code and Descr, cut to 20 and 100, and stores the returned key in Route.Id.
	''' </summary>
	Overrides Sub AddRoute(ByVal Route As CBO_Route)

		Dim RouteCommand As New FbCommand("SELECT ID FROM INSERT_ROUTES (@Code, @Descr )", fbConn)

		RouteCommand.Parameters.Add("@Code", getString(20, Route.Code))
		RouteCommand.Parameters.Add("@Descr", getString(100, Route.Descr))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = RouteCommand.ExecuteReader()
			If (reader.Read()) Then
				Route.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RouteCommand.Dispose()
		RouteCommand = Nothing
	End Sub

	''' <summary>
	''' Updates Code and Descr by Id.
	''' </summary>
	Overrides Sub UpdateRoute(ByVal Route As CBO_Route)

		Dim RouteCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_ROUTES (@Id, @Code, @Descr )", fbConn)

		RouteCommand.Parameters.Add("@Id", getInt32(Route.Id))
		RouteCommand.Parameters.Add("@Code", getString(20, Route.Code))
		RouteCommand.Parameters.Add("@Descr", getString(100, Route.Descr))

		Try
			Monitor.Enter(connectionLock)
			RouteCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RouteCommand.Dispose()
		RouteCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes by Route.Id.
	''' </summary>
	Overrides Sub DeleteRoute(ByVal Route As CBO_Route)

		Dim RouteCommand As New FbCommand("EXECUTE PROCEDURE DELETE_ROUTES @id", fbConn)

		RouteCommand.Parameters.Add("@id", Route.Id)
		Try
			Monitor.Enter(connectionLock)
			RouteCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		RouteCommand.Dispose()
		RouteCommand = Nothing
	End Sub

#End Region

#Region "  Table Sentmessages  "

	''' <summary>
	''' Loads every sent-message row. Sixteen columns map by position. Price, at index 9, is the
	''' only decimal and reads NULL as 0; Date_sent and Dr_arrivaltime read NULL as the default
	''' DateTime; Smsc_sign and Recipient_name use width 100.
	''' </summary>
	Overrides Function GetAllSentmessages() As IList

		Dim CBO_Sentmessage As CBO_Sentmessage

		Dim SentmessageArray As New ArrayList()
		Dim SentmessagesCommand As New FbCommand("SELECT Id, Message_id, Message_text, Destination_address, Date_sent, Is_flash, Status, Smsc_sign, Dr_arrivaltime, Price, Group_id, Contact_id, Recipient_name, Is_new, Routecode, Datacoding FROM LOAD_ALL_SENTMESSAGES", fbConn)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = SentmessagesCommand.ExecuteReader()
			While reader.Read

				' The argument order is the procedure's column order. Index 9 goes through
				' getDecimal and every other numeric column through getInt32.
				CBO_Sentmessage = New CBO_Sentmessage(getInt32(reader, 0), getInt32(reader, 1), getString(1080, reader, 2), getString(20, reader, 3), getDateTime(reader, 4), getInt32(reader, 5), getInt32(reader, 6), getString(100, reader, 7), getDateTime(reader, 8), getDecimal(reader, 9), getInt32(reader, 10), getInt32(reader, 11), getString(100, reader, 12), getInt32(reader, 13), getString(20, reader, 14), getInt32(reader, 15))

				SentmessageArray.Add(CBO_Sentmessage)

			End While
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		SentmessagesCommand.Dispose()
		SentmessagesCommand = Nothing

		Return SentmessageArray
	End Function

	''' <summary>
	''' DataTable named SENTMESSAGES with the same sixteen columns.
	''' </summary>
	Overrides Function GetAllSentmessagesDT() As DataTable

		Dim SentmessagesCommand As FbDataAdapter
		Dim SentmessagesDataTable As DataTable

		SentmessagesDataTable = Nothing
		SentmessagesCommand = New FbDataAdapter("SELECT Id, Message_id, Message_text, Destination_address, Date_sent, Is_flash, Status, Smsc_sign, Dr_arrivaltime, Price, Group_id, Contact_id, Recipient_name, Is_new, Routecode, Datacoding FROM LOAD_ALL_SENTMESSAGES", fbConn)

		Try

			Monitor.Enter(connectionLock)
			SentmessagesDataTable = New DataTable("SENTMESSAGES")
			SentmessagesCommand.Fill(SentmessagesDataTable)

		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		SentmessagesCommand.Dispose()
		SentmessagesCommand = Nothing

		Return SentmessagesDataTable
	End Function

	''' <summary>
	''' Sent rows for one message, through GET_SENTMESSAGES_BYMSGID. When doTick is True and
	''' progressTicker is set, StartTicking runs before the query, Tick once per row and EndTicking
	''' after the last row; 250 rows give 250 Tick calls between them.
	''' </summary>
	Overrides Function GetSentMessagesByMessageId(ByVal messageId As Int32, Optional ByVal doTick As Boolean = False) As IList

		Dim CBO_Sentmessage As CBO_Sentmessage

		Dim SentmessageArray As New ArrayList()
		Dim SentmessagesCommand As New FbCommand("SELECT Id, Message_id, Message_text, Destination_address, Date_sent, Is_flash, Status, Smsc_sign, Dr_arrivaltime, Price, Group_id, Contact_id, Recipient_name, Is_new, Routecode, Datacoding FROM GET_SENTMESSAGES_BYMSGID (@msgId)", fbConn)
		SentmessagesCommand.Parameters.Add("@msgId", messageId)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)

			' Both conditions are checked at each of the three ticker points, so with doTick False
			' or no ticker the loop only builds and collects objects.
			If (Not progressTicker Is Nothing) Then
				If (doTick) Then
					progressTicker.StartTicking()
				End If
			End If

			reader = SentmessagesCommand.ExecuteReader()
			While reader.Read

				CBO_Sentmessage = New CBO_Sentmessage(getInt32(reader, 0), getInt32(reader, 1), getString(1080, reader, 2), getString(20, reader, 3), getDateTime(reader, 4), getInt32(reader, 5), getInt32(reader, 6), getString(100, reader, 7), getDateTime(reader, 8), getDecimal(reader, 9), getInt32(reader, 10), getInt32(reader, 11), getString(100, reader, 12), getInt32(reader, 13), getString(20, reader, 14), getInt32(reader, 15))
				If (Not progressTicker Is Nothing) Then
					If (doTick) Then
						' Tick comes after the object is built and before it is added to the list.
						progressTicker.Tick()
					End If
				End If

				SentmessageArray.Add(CBO_Sentmessage)

			End While

			If (Not progressTicker Is Nothing) Then
				If (doTick) Then
					' EndTicking runs after the last row, still under the lock and before the
					' reader is closed.
					progressTicker.EndTicking()
				End If
			End If

			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		SentmessagesCommand.Dispose()
		SentmessagesCommand = Nothing

		Return SentmessageArray
	End Function

	''' <summary>
	''' Looks up one sent row by key; returns Nothing when there is none.
	''' </summary>
	Overrides Function GetSentmessage(ByVal ID As Int32) As CBO_Sentmessage

		Dim CBO_Sentmessage As CBO_Sentmessage
		Dim SentmessageCommand As New FbCommand("SELECT Id, Message_id, Message_text, Destination_address, Date_sent, Is_flash, Status, Smsc_sign, Dr_arrivaltime, Price, Group_id, Contact_id, Recipient_name, Is_new, Routecode, Datacoding FROM GET_BY_PK_SENTMESSAGES (@ID)", fbConn)

		SentmessageCommand.Parameters.Add("@id", ID)

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = SentmessageCommand.ExecuteReader()
			If (reader.Read()) Then
				CBO_Sentmessage = New CBO_Sentmessage(getInt32(reader, 0), getInt32(reader, 1), getString(1080, reader, 2), getString(20, reader, 3), getDateTime(reader, 4), getInt32(reader, 5), getInt32(reader, 6), getString(100, reader, 7), getDateTime(reader, 8), getDecimal(reader, 9), getInt32(reader, 10), getInt32(reader, 11), getString(100, reader, 12), getInt32(reader, 13), getString(20, reader, 14), getInt32(reader, 15))
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		SentmessageCommand.Dispose()
		SentmessageCommand = Nothing

		Return CBO_Sentmessage
	End Function

	''' <summary>
	''' Inserts a sent row with fifteen fields and stores the returned key in Sentmessage.Id.
	''' Integers of 0, such as Status or Is_new, go as NULL, but a Price of 0 goes as 0 because
	''' getDecimal never yields NULL.
	''' </summary>
	Overrides Sub AddSentmessage(ByVal Sentmessage As CBO_Sentmessage)

		Dim SentmessageCommand As New FbCommand("SELECT ID FROM INSERT_SENTMESSAGES (@Message_id, @Message_text, @Destination_address, @Date_sent, @Is_flash, @Status, @Smsc_sign, @Dr_arrivaltime, @Price, @Group_id, @Contact_id, @Recipient_name, @Is_new, @Routecode, @Datacoding )", fbConn)

		SentmessageCommand.Parameters.Add("@Message_id", getInt32(Sentmessage.Message_id))
		' The text width 1080 matches the Messages table, so a message text copied into a sent row
		' is not cut further.
		SentmessageCommand.Parameters.Add("@Message_text", getString(1080, Sentmessage.Message_text))
		SentmessageCommand.Parameters.Add("@Destination_address", getString(20, Sentmessage.Destination_address))
		SentmessageCommand.Parameters.Add("@Date_sent", getDateTime(Sentmessage.Date_sent))
		SentmessageCommand.Parameters.Add("@Is_flash", getInt32(Sentmessage.Is_flash))
		SentmessageCommand.Parameters.Add("@Status", getInt32(Sentmessage.Status))
		SentmessageCommand.Parameters.Add("@Smsc_sign", getString(100, Sentmessage.Smsc_sign))
		SentmessageCommand.Parameters.Add("@Dr_arrivaltime", getDateTime(Sentmessage.Dr_arrivaltime))
		SentmessageCommand.Parameters.Add("@Price", getDecimal(Sentmessage.Price))
		SentmessageCommand.Parameters.Add("@Group_id", getInt32(Sentmessage.Group_id))
		SentmessageCommand.Parameters.Add("@Contact_id", getInt32(Sentmessage.Contact_id))
		SentmessageCommand.Parameters.Add("@Recipient_name", getString(100, Sentmessage.Recipient_name))
		SentmessageCommand.Parameters.Add("@Is_new", getInt32(Sentmessage.Is_new))
		SentmessageCommand.Parameters.Add("@Routecode", getString(20, Sentmessage.Routecode))
		SentmessageCommand.Parameters.Add("@Datacoding", getInt32(Sentmessage.Datacoding))

		Try
			Monitor.Enter(connectionLock)
			Dim reader As FbDataReader = SentmessageCommand.ExecuteReader()
			If (reader.Read()) Then
				Sentmessage.Id = reader.GetInt32(0)
			End If
			reader.Close()
			reader = Nothing
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		SentmessageCommand.Dispose()
		SentmessageCommand = Nothing
	End Sub

	''' <summary>
	''' Updates all fifteen fields by Id, with the same widths and NULL mapping as AddSentmessage.
	''' </summary>
	Overrides Sub UpdateSentmessage(ByVal Sentmessage As CBO_Sentmessage)

		Dim SentmessageCommand As New FbCommand("EXECUTE PROCEDURE  UPDATE_SENTMESSAGES (@Id, @Message_id, @Message_text, @Destination_address, @Date_sent, @Is_flash, @Status, @Smsc_sign, @Dr_arrivaltime, @Price, @Group_id, @Contact_id, @Recipient_name, @Is_new, @Routecode, @Datacoding )", fbConn)

		SentmessageCommand.Parameters.Add("@Id", getInt32(Sentmessage.Id))
		SentmessageCommand.Parameters.Add("@Message_id", getInt32(Sentmessage.Message_id))
		SentmessageCommand.Parameters.Add("@Message_text", getString(1080, Sentmessage.Message_text))
		SentmessageCommand.Parameters.Add("@Destination_address", getString(20, Sentmessage.Destination_address))
		SentmessageCommand.Parameters.Add("@Date_sent", getDateTime(Sentmessage.Date_sent))
		SentmessageCommand.Parameters.Add("@Is_flash", getInt32(Sentmessage.Is_flash))
		SentmessageCommand.Parameters.Add("@Status", getInt32(Sentmessage.Status))
		SentmessageCommand.Parameters.Add("@Smsc_sign", getString(100, Sentmessage.Smsc_sign))
		SentmessageCommand.Parameters.Add("@Dr_arrivaltime", getDateTime(Sentmessage.Dr_arrivaltime))
		SentmessageCommand.Parameters.Add("@Price", getDecimal(Sentmessage.Price))
		SentmessageCommand.Parameters.Add("@Group_id", getInt32(Sentmessage.Group_id))
		SentmessageCommand.Parameters.Add("@Contact_id", getInt32(Sentmessage.Contact_id))
		SentmessageCommand.Parameters.Add("@Recipient_name", getString(100, Sentmessage.Recipient_name))
		SentmessageCommand.Parameters.Add("@Is_new", getInt32(Sentmessage.Is_new))
		SentmessageCommand.Parameters.Add("@Routecode", getString(20, Sentmessage.Routecode))
		SentmessageCommand.Parameters.Add("@Datacoding", getInt32(Sentmessage.Datacoding))

		Try
			Monitor.Enter(connectionLock)
			SentmessageCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		SentmessageCommand.Dispose()
		SentmessageCommand = Nothing
	End Sub

	''' <summary>
	''' Deletes one sent row by its own Id; DeleteSentMessagesByMsgId passes a message id instead.
	''' </summary>
	Overrides Sub DeleteSentmessage(ByVal Sentmessage As CBO_Sentmessage)

		Dim SentmessageCommand As New FbCommand("EXECUTE PROCEDURE DELETE_SENTMESSAGES @id", fbConn)

		SentmessageCommand.Parameters.Add("@id", Sentmessage.Id)
		Try
			Monitor.Enter(connectionLock)
			SentmessageCommand.ExecuteNonQuery()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		SentmessageCommand.Dispose()
		SentmessageCommand = Nothing
	End Sub

#End Region

	''' <summary>
	''' Collects the gsm column of GET_RECIPIENTS_GSM for one message into a list of strings, in the
	''' procedure's order. reader.GetString is called directly, not through the NULL-tolerant
	''' helper, and nothing is cut to a width.
	''' </summary>
	Overrides Function GetRecipientGSMSbyMessageId(ByVal messageId As Integer) As IList
		Dim gsmArray As New ArrayList()
		Dim gsmCommand As New FbCommand("SELECT gsm FROM GET_RECIPIENTS_GSM (@MESSAGE_ID)", fbConn)
		gsmCommand.Parameters.Add("@MESSAGE_ID", messageId)
		Dim reader As FbDataReader

		Try
			Monitor.Enter(connectionLock)
			reader = gsmCommand.ExecuteReader()
			While reader.Read
				gsmArray.Add(reader.GetString(0))
			End While
			reader.Close()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		' The reader variable is cleared after the Try, on every path, while the table readers
		' above clear it inside the Try.
		reader = Nothing
		gsmCommand.Dispose()
		gsmCommand = Nothing

		Return gsmArray
	End Function

	''' <summary>
	''' Runs PREPARE_OUTBOX for one message id. It returns no rows, so success shows only as the
	''' absence of an exception; with handleExceptions True a failure is only logged.
	''' </summary>
	Overrides Sub PrepareOutbox(ByVal messageID As Integer)
		Dim sqlCommand As New FbCommand("EXECUTE PROCEDURE PREPARE_OUTBOX (@msgId)", fbConn)

		sqlCommand.Parameters.Add("@msgId", messageID)

		Try
			Monitor.Enter(connectionLock)
			sqlCommand.ExecuteNonQuery()
		Catch e As Exception

			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try
		sqlCommand.Dispose()
		sqlCommand = Nothing
	End Sub

    ''' <summary>
    ''' Returns the link row that GET_GROUPCONTACT_BY_IDS yields for one contact and one group. It
    ''' returns Nothing when the procedure yields no row or an error is swallowed.
    ''' </summary>
    Overrides Function GetGroupcontactByIds(ByVal ContactID As Integer, ByVal GroupId As Integer) As CBO_Groupcontact
        Dim CBO_Groupcontact As CBO_Groupcontact
        Dim GroupcontactCommand As New FbCommand("SELECT Id, Contact_id, Group_id FROM GET_GROUPCONTACT_BY_IDS (@ContactID, @GroupId)", fbConn)

        GroupcontactCommand.Parameters.Add("@ContactId", ContactID)
        GroupcontactCommand.Parameters.Add("@GroupId", GroupId)
        Dim reader As FbDataReader

        Try
            Monitor.Enter(connectionLock)
            reader = GroupcontactCommand.ExecuteReader()
            If (reader.Read()) Then
                CBO_Groupcontact = New CBO_Groupcontact(getInt32(reader, 0), getInt32(reader, 1), getInt32(reader, 2))
            End If
            reader.Close()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
        reader = Nothing
        GroupcontactCommand.Dispose()
        GroupcontactCommand = Nothing

        Return CBO_Groupcontact
    End Function

    ''' <summary>
    ''' Returns the open reader over GET_PREFERRED_PREFIXES rather than a copy of its rows. The lock
    ''' covers only ExecuteReader; the caller fetches the rows afterwards, owns the reader and must
    ''' close it. After a swallowed error the result is Nothing.
    ''' </summary>
    Overrides Function GetPreferredPrefixes() As IDataReader
        Dim dr As FbDataAdapter = New FbDataAdapter("select * from GET_PREFERRED_PREFIXES", fbConn)
        Dim rdr As FbDataReader
        Dim cmd As FbCommand
        Try
            Monitor.Enter(connectionLock)
            cmd = New FbCommand("select * from GET_PREFERRED_PREFIXES", fbConn)
            ' CommandBehavior.Default leaves the connection open when the reader is closed, which
            ' the shared fbConn needs for every later call.
            rdr = cmd.ExecuteReader(CommandBehavior.Default)
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        Return rdr
    End Function

    ''' <summary>
    ''' Fills a DataTable named INCOMING_MESSAGES with every column of GET_ALL_INCOMING_MESSAGES;
    ''' select * means its columns follow the procedure's output.
    ''' </summary>
    Overrides Function GetAllIncomingMessages() As DataTable
        Dim cmd As FbDataAdapter
        Dim dt As DataTable = Nothing

        cmd = New FbDataAdapter("select * from GET_ALL_INCOMING_MESSAGES", fbConn)

        Try
            Monitor.Enter(connectionLock)
            dt = New DataTable("INCOMING_MESSAGES")
            cmd.Fill(dt)
            ' The adapter is disposed inside the Try, still under the lock, after Fill succeeds.
            cmd.Dispose()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd = Nothing

        Return dt
    End Function

    ''' <summary>
    ''' Table named RECIPIENTS, filled from GET_RECIPIENTS_DT for one message. It shares its name
    ''' with the table of GetAllRecipientsDT, but its columns come from a different procedure.
    ''' </summary>
    Overrides Function GetSimpleRecipientsDT(ByVal messageId As Integer) As DataTable
        Dim cmd As FbDataAdapter
        Dim dt As DataTable = Nothing

        cmd = New FbDataAdapter("select * from GET_RECIPIENTS_DT(@id)", fbConn)
        cmd.SelectCommand.Parameters.Add("@id", messageId)

        Try
            Monitor.Enter(connectionLock)
            dt = New DataTable("RECIPIENTS")
            cmd.Fill(dt)
            cmd.Dispose()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd = Nothing

        Return dt
    End Function

    ''' <summary>
    ''' Table sentmessages_headers, filled from get_sentmessages_headers. Unquoted Firebird names
    ''' are case-insensitive, so the lower-case spelling reaches the same procedure as an upper-case
    ''' one would.
    ''' </summary>
    Overrides Function GetSentMessagesHeaders() As DataTable
        Dim cmd As FbDataAdapter
        Dim dt As DataTable = Nothing

        cmd = New FbDataAdapter("select * from get_sentmessages_headers", fbConn)

        Try
            Monitor.Enter(connectionLock)
            dt = New DataTable("sentmessages_headers")
            cmd.Fill(dt)
            cmd.Dispose()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd = Nothing
        Return dt
    End Function

	''' <summary>
	''' Table statuses holding every column of get_statuses.
	''' </summary>
	Overrides Function GetStatusesDT() As DataTable
		Dim cmd As FbDataAdapter
		Dim dt As DataTable = Nothing

		cmd = New FbDataAdapter("select * from get_statuses", fbConn)

		Try
			Monitor.Enter(connectionLock)
			dt = New DataTable("statuses")
			cmd.Fill(dt)
			cmd.Dispose()
		Catch e As Exception
			logger.Error(e)
			If Not handleExceptions Then
				If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
				Throw e
			End If
		Finally
			Monitor.Exit(connectionLock)
		End Try

		cmd = Nothing
		Return dt
	End Function

    ''' <summary>
    ''' Runs a script of several statements. The text is split at every backslash, each piece is
    ''' trimmed, and each non-blank piece runs as its own FbCommand in script order. "CREATE TABLE A
    ''' (X INT)\ CREATE TABLE B (Y INT)\", for example, yields two commands. A backslash inside a
    ''' statement's own text would split that statement too.
    ''' </summary>
    Overrides Sub UpdateDatabase(ByVal updateDDLStatement As String)
        Dim bex As FbBatchExecution = New FbBatchExecution(fbConn)

        Try
            Monitor.Enter(connectionLock)

            Dim command As FbCommand
            Dim sql As String

            Dim statements As String() = updateDDLStatement.Split(New Char() {"\"c})
            For Each sql In statements
                sql = sql.Trim()
                ' Blank pieces, such as the one after a final backslash, compare equal to Nothing
                ' under VB string comparison and are skipped.
                If Not sql = Nothing Then
                    command = New FbCommand(sql, fbConn)
                    ' Statements run one at a time. When one fails, the ones before it have
                    ' already been executed and the rest are not run.
                    command.ExecuteNonQuery()
                    ' Each command is disposed as soon as its statement has run, so a long script
                    ' does not keep all its commands alive.
                    command.Dispose()
                    command = Nothing
                End If
            Next

        Catch e As Exception
            logger.Error(e)
            ' Unlike the other methods, no unique-key translation happens here; the caught
            ' exception itself is rethrown when handleExceptions is False.
            If Not handleExceptions Then
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the broj column of the first row of GET_MSGCOUNT_BY_MESSAGETYPEID. The result is -1
    ''' when no row comes back or an error is swallowed, and 0 when the column is NULL, so callers
    ''' can tell those cases apart.
    ''' </summary>
    Overrides Function GetMsgCountByMsgTypeId(ByVal msgTypeId As Integer) As Integer
        Dim cmd As FbCommand
        Dim dr As FbDataReader
        Dim broj As Integer = -1

        cmd = New FbCommand("SELECT broj FROM GET_MSGCOUNT_BY_MESSAGETYPEID(@msgTypeId)", fbConn)
        cmd.Parameters.Add("@msgTypeId", msgTypeId)

        Try
            Monitor.Enter(connectionLock)

            dr = cmd.ExecuteReader()

            If (dr.Read()) Then
                broj = getInt32(dr, 0)
            End If
            dr.Close()

        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
        cmd.Dispose()
        cmd = Nothing

        Return broj
    End Function

    ''' <summary>
    ''' Table flat_recipients holding every column of GET_FLAT_RECIPIENTS_DT for one message.
    ''' </summary>
    Overrides Function GetFlatRecipientsDT(ByVal messageId As Integer) As DataTable
        Dim cmd As FbDataAdapter
        Dim dt As DataTable = Nothing

        cmd = New FbDataAdapter("select * from GET_FLAT_RECIPIENTS_DT(@messageId)", fbConn)
        cmd.SelectCommand.Parameters.Add("@messageId", messageId)

        Try
            Monitor.Enter(connectionLock)
            dt = New DataTable("flat_recipients")
            cmd.Fill(dt)
            cmd.Dispose()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd = Nothing

        Return dt
    End Function

    ''' <summary>
    ''' Returns an open IDataReader, not a DataTable, over GET_ALL_SENT_MESSAGES. Only ExecuteReader
    ''' runs under the lock; the caller fetches the rows and closes the reader. SingleResult asks
    ''' for the first result set only, and Nothing is returned after a swallowed error.
    ''' </summary>
    Overrides Function GetAllSentMessagesV1DT() As System.Data.IDataReader
        Dim rdr As FbDataReader
        Dim cmd As FbCommand
        Try
            Monitor.Enter(connectionLock)
            cmd = New FbCommand("select * from GET_ALL_SENT_MESSAGES", fbConn)
            rdr = cmd.ExecuteReader(CommandBehavior.SingleResult)
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        Return rdr
    End Function

    ''' <summary>
    ''' Passes ID and isNew straight to SET_SENTMESSAGE_ISNEW. isNew does not go through getInt32,
    ''' so 0 is sent as 0 here, while AddSentmessage would send an Is_new of 0 as NULL.
    ''' </summary>
    Overrides Sub SetSentMessageIsNew(ByVal ID As Integer, ByVal isNew As Integer)
        Dim cmd As FbCommand

        cmd = New FbCommand("EXECUTE PROCEDURE SET_SENTMESSAGE_ISNEW (@id, @isnew)", fbConn)
        cmd.Parameters.Add("@id", ID)
        cmd.Parameters.Add("@isnew", isNew)

        Try
            Monitor.Enter(connectionLock)
            cmd.ExecuteNonQuery()
        Catch e As Exception

            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try
        cmd.Dispose()
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Returns the contactid column of the first row of GET_CONTACTID_BY_GSMCORRECTED for GSM. The
    ''' result is -1 when there is no row or an error is swallowed, and 0 when the column is NULL.
    ''' GSM is sent uncut.
    ''' </summary>
    Overrides Function GetContactIDbyGSMCorrected(ByVal GSM As String) As Integer
        Dim cmd As FbCommand
        Dim dr As FbDataReader
        Dim contactId As Integer = -1

        cmd = New FbCommand("SELECT contactid FROM GET_CONTACTID_BY_GSMCORRECTED(@gsm)", fbConn)
        cmd.Parameters.Add("@gsm", GSM)

        Try
            Monitor.Enter(connectionLock)
            dr = cmd.ExecuteReader()

            If dr.Read() Then
                contactId = getInt32(dr, 0)
            End If

            dr.Close()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd.Dispose()
        cmd = Nothing

        Return contactId
    End Function

    ''' <summary>
    ''' Runs set_message_details_notnew with a single id and returns no result.
    ''' </summary>
    Overrides Sub SetMessageDetailsNotNew(ByVal Id As Integer)
        Dim cmd As FbCommand
        cmd = New FbCommand("EXECUTE PROCEDURE set_message_details_notnew (@Id)", fbConn)
        cmd.Parameters.Add("@Id", Id)

        Try
            Monitor.Enter(connectionLock)

            cmd.ExecuteNonQuery()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd.Dispose()
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Runs set_allsentmessages_notnew, which takes no parameters.
    ''' </summary>
    Overrides Sub SetAllSentMessagesNotNew()
        Dim cmd As FbCommand
        cmd = New FbCommand("EXECUTE PROCEDURE set_allsentmessages_notnew", fbConn)
        Try
            Monitor.Enter(connectionLock)

            cmd.ExecuteNonQuery()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd.Dispose()
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Runs DELETE_SENTMESSAGES_BY_MSGID with a message id; the id is added raw, so 0 is sent as 0.
    ''' </summary>
    Overrides Sub DeleteSentMessagesByMsgId(ByVal MsgId As Integer)
        Dim cmd As FbCommand
        cmd = New FbCommand("EXECUTE PROCEDURE DELETE_SENTMESSAGES_BY_MSGID (@Id)", fbConn)
        cmd.Parameters.Add("@Id", MsgId)
        Try
            Monitor.Enter(connectionLock)

            cmd.ExecuteNonQuery()
        Catch e As Exception
            logger.Error(e)
            If Not handleExceptions Then
                If CType(e, FbException).ErrorCode = 335544665 Then Throw New UniqueKeyViolationException()
                Throw e
            End If
        Finally
            Monitor.Exit(connectionLock)
        End Try

        cmd.Dispose()
        cmd = Nothing
    End Sub
End Class
