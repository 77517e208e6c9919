' Implements the data provider for SQL Server. For each of ten entities (countries, contacts,
' group memberships, groups, internals, messages, message types, recipients, routes, sent
' messages) it offers a list read, a DataTable read, a by-key read, and insert, update and delete
' members, all running stored procedures or table-valued functions over one SqlConnection that the
' constructor opens and Close releases. Rows become CBO_ objects through the
' getInt32/getDecimal/GetString/GetDateTime reader overloads, which read columns by ordinal.
' Objects are written back through the value overloads, which turn zero, Nothing or the default
' date into DBNull and cut strings to column width. Members wrapped in Try log failures and
' rethrow only when handleExceptions is False; calls must fall between construction and Close and
' run one at a time, since they share the connection.
Imports System.Data
Imports System.Reflection
Imports System.Resources

Imports System.Data.SqlClient
Imports System.Data.SqlTypes


''' <summary>
''' Every override here uses the same open connection, and every one that has a Try reports errors
''' the same way. The handleExceptions flag and logger are not declared in this class, so they come
''' from DataProvider.
''' </summary>
Public Class MSSQLProvider
	Inherits DataProvider
	''' <summary>
	''' This is the single connection that every command and adapter in the class is built on. The
	''' constructor replaces the unopened initial instance with a configured one and opens it. Close
	''' sets it to Nothing, and after that any command built on it fails when it executes.
	''' </summary>
	Dim conn As New SqlConnection

#Region "INITIALIZER -CTOR // DRIVER"

	''' <summary>
	''' The connection is opened at once, so construction throws if the server cannot be reached;
	''' this happens outside any Try, so the exception is raised whatever handleExceptions says.
	''' When handleExceptions is True, which is the default, later data calls log errors and return
	''' partial results instead of throwing.
	''' </summary>
	Public Sub New(ByVal filename As String, Optional ByVal handleExceptions As Boolean = True)
		MyBase.new()
		Me.handleExceptions = handleExceptions
		' Uses Windows integrated authentication (SSPI) against the BradeTra catalog, so the
		' string carries no user name or password.
		conn = New SqlConnection("Persist Security Info=False;Integrated Security=SSPI;Initial Catalog=BradeTra;Data Source=dbserver.example")
		' The connection stays open for the whole life of the object. Each method relies on it
		' already being open and never opens or closes it itself.
		conn.Open()
		logger.Debug("MSSQL provider instantiated")
	End Sub

	''' <summary>
	''' Call this once, after the last data call. A second Close throws NullReferenceException
	''' because conn is then Nothing, and any data method called afterwards builds its command on a
	''' Nothing connection.
	''' </summary>
	Public Overrides Sub Close()
		conn.Close()
		conn = Nothing
		logger.Debug("MSSQL provider closed")
	End Sub

#End Region


	''' <summary>
	''' Reads an int column by ordinal and maps SQL NULL to 0. It mirrors getInt32(Value), which
	''' turns 0 back into NULL, so a NULL that is read and then written back stays NULL.
	''' </summary>
	Public Function getInt32(ByVal reader As SqlDataReader, ByVal index As Integer) As Integer
		If reader.IsDBNull(index) Then Return 0
		Return reader.GetInt32(index)
	End Function

	''' <summary>
	''' Reads a decimal column by ordinal and maps NULL to 0D. For example, a NULL Price reads as 0,
	''' and getDecimal(Value) later sends it back as DBNull.
	''' </summary>
	Public Function getDecimal(ByVal reader As SqlDataReader, ByVal index As Integer) As Decimal
		If reader.IsDBNull(index) Then Return 0
		Return reader.GetDecimal(index)
	End Function

	''' <summary>
	''' Reads a string column by ordinal and returns Nothing for SQL NULL. The first argument is the
	''' width passed by the callers to match the write overload, but the text is returned in full as
	''' stored.
	''' </summary>
	Public Function GetString(ByVal flen As Integer, ByVal reader As SqlDataReader, ByVal index As Integer) As String
		If reader.IsDBNull(index) Then Return Nothing
		Return reader.GetString(index)
	End Function

	''' <summary>
	''' Reads a datetime column by ordinal. NULL becomes CDate(Nothing), the default Date value
	''' (Date.MinValue), which is the sentinel that GetDateTime(Value) recognises on write.
	''' </summary>
	Public Function GetDateTime(ByVal reader As SqlDataReader, ByVal index As Integer) As Date
		If reader.IsDBNull(index) Then Return CDate(Nothing)
		Return reader.GetDateTime(index)
	End Function

	''' <summary>
	''' Prepares a Date for a command parameter. The default Date, which is what the reader overload
	''' yields for NULL, becomes DBNull.Value so the column is stored as NULL; every other date is
	''' passed through unchanged.
	''' </summary>
	Public Function GetDateTime(ByVal Value As Date) As Object
		If Value = CDate(Nothing) Then
			Return DBNull.Value
		Else
			Return Value
		End If
	End Function

	''' <summary>
	''' Write-side counterpart of getInt32(reader, index): 0 is sent as DBNull and any other value
	''' as itself. On this layer 0 and NULL are therefore the same thing; for example, Is_flash = 0
	''' is stored as NULL by every insert and update that passes it through here.
	''' </summary>
	Public Function getInt32(ByVal Value As Integer) As Object
		If Value = 0 Then
			Return DBNull.Value
		Else
			Return Value
		End If
	End Function

	''' <summary>
	''' Prepares a string parameter. Nothing or empty text becomes DBNull, and text longer than
	''' maxLen is cut to that length.
	''' </summary>
	Public Function GetString(ByVal maxLen As Integer, ByVal Value As String) As Object
		' In Visual Basic, Nothing compares equal to "" in a string comparison, so both an empty
		' string and Nothing take the DBNull branch.
		If Value <> Nothing Then
			' Only the head of the text is kept. For example, with maxLen 2, "ABC" becomes "AB",
			' while "AB" or "A" are returned as they are.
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
	''' 0D goes to the database as NULL. For example, a Price of 0 is stored as NULL, and any
	''' non-zero Price is stored unchanged.
	''' </summary>
	Public Function getDecimal(ByVal Value As Decimal) As Object
		If Value = 0 Then
			Return DBNull.Value
		Else
			Return Value
		End If
	End Function

	''' <summary>
	''' Creates a new ResourceManager on each call, over resources embedded in this assembly under
	''' the base name mssql-upgrade. Nothing is loaded until a resource is requested, so a wrong
	''' base name only shows up then, as a MissingManifestResourceException.
	''' </summary>
	Public Overrides Function GetUpdateManager() As ResourceManager
		Dim executingAssembly As Assembly
		executingAssembly = Assembly.GetExecutingAssembly
		Dim mgr As New ResourceManager("mssql-upgrade", executingAssembly)
		Return mgr
	End Function

#Region "AO_COUNTRIES Members"

#Region "SELECT"

	''' <summary>
	''' Runs the load-all procedure and maps each row by ordinal. Column 0 and column 5 are ints,
	''' and columns 1 to 4 are strings of widths 2, 5, 50 and 50. The procedure's column order must
	''' match these ordinals; if an error is swallowed, the list holds only the rows read before it.
	''' </summary>
	Public Overrides Function GetAllAo_countries() As System.Collections.IList

		Dim Ao_countries As New ArrayList
		Dim Ao_countrie As CBO_Ao_countrie
		' The command text is a batch that EXECs the procedure, so any arguments are bound by
		' position inside the text, not through CommandType.StoredProcedure.
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_AO_COUNTRIES", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Ao_countrie = New CBO_Ao_countrie(getInt32(drTemp, 0), GetString(2, drTemp, 1), GetString(5, drTemp, 2), GetString(50, drTemp, 3), GetString(50, drTemp, 4), getInt32(drTemp, 5))
				Ao_countries.Add(Ao_countrie)
			End While
			' The reader is closed before the method returns because an open reader blocks any
			' other command on the same connection. This connection string does not enable
			' multiple active result sets.
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			' The exception is logged first. With handleExceptions True, execution falls through
			' and returns whatever the list holds; with False, the same exception object is thrown
			' to the caller.
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		' On success this is the full list, and an empty ArrayList when the procedure returns no
		' rows; it is never Nothing.
		Return Ao_countries
	End Function

	''' <summary>
	''' DataTable variant. Columns are named as the procedure returns them rather than read by position. On a
	''' swallowed error the table may be empty or only partly filled.
	''' </summary>
	Public Overrides Function GetAllAo_countriesDT() As DataTable
		Dim Ao_countries As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_AO_COUNTRIES", conn)
		Try
			Ao_countries = New DataTable("AO_COUNTRIES")
			' Fill runs on the already open shared connection and leaves it open, because
			' SqlDataAdapter only opens and closes a connection that was closed when Fill began.
			sqlDataAdapter.Fill(Ao_countries)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Ao_countries
	End Function

	''' <summary>
	''' Fetches one country by key and reads only the first row. If no row matches, or an error is
	''' swallowed, the local variable is never assigned and Nothing is returned.
	''' </summary>
	Public Overrides Function GetAo_countrie(ByVal ID As Integer) As CBO_Ao_countrie
		' "EXEC proc @ID" passes the bound value to the procedure's first parameter by position,
		' so the procedure must take the key as its first parameter.
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_AO_COUNTRIES @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Ao_countrie As CBO_Ao_countrie
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Ao_countrie = New CBO_Ao_countrie(getInt32(drTemp, 0), GetString(2, drTemp, 1), GetString(5, drTemp, 2), GetString(50, drTemp, 3), GetString(50, drTemp, 4), getInt32(drTemp, 5))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Ao_countrie
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Inserts a country and writes the new key back onto the object. The procedure must return a
	''' result set whose first column in the first row is the new Id; if it returns no rows,
	''' Ao_countrie.Id keeps its previous value.
	''' </summary>
	Public Overrides Sub AddAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)
		' Arguments are matched to the procedure by their position in this text, so the list must
		' follow the procedure's parameter order. Each @name here must also have a matching
		' Parameters.Add entry below.
		Dim cmdInsert As New SqlCommand("EXEC INSERT_AO_COUNTRIES @Code, @Prefix, @Name, @Localname, @Priority ", conn)
		' Strings are cut to the same widths used when reading (2, 5, 50, 50), and Nothing or
		' empty text is sent as NULL.
		cmdInsert.Parameters.Add("@Code", GetString(2, Ao_countrie.Code))
		cmdInsert.Parameters.Add("@Prefix", GetString(5, Ao_countrie.Prefix))
		cmdInsert.Parameters.Add("@Name", GetString(50, Ao_countrie.Name))
		cmdInsert.Parameters.Add("@Localname", GetString(50, Ao_countrie.Localname))
		' A Priority of 0 is sent as NULL, not as 0.
		cmdInsert.Parameters.Add("@Priority", getInt32(Ao_countrie.Priority))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				' Item(0) returns an Object, which is converted to Id's type on assignment. A
				' value that cannot be converted raises an error here, inside the Try.
				Ao_countrie.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites every column of the row identified by Id. Because every field is sent, a field left
	''' at 0, Nothing or the default date clears its column to NULL.
	''' </summary>
	Public Overrides Sub UpdateAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_AO_COUNTRIES @Id, @Code, @Prefix, @Name, @Localname, @Priority ", conn)
		' An Id of 0 is sent as NULL, so an object that was never inserted reaches the procedure
		' with a NULL key.
		cmdUpdate.Parameters.Add("@Id", getInt32(Ao_countrie.Id))
		cmdUpdate.Parameters.Add("@Code", GetString(2, Ao_countrie.Code))
		cmdUpdate.Parameters.Add("@Prefix", GetString(5, Ao_countrie.Prefix))
		cmdUpdate.Parameters.Add("@Name", GetString(50, Ao_countrie.Name))
		cmdUpdate.Parameters.Add("@Localname", GetString(50, Ao_countrie.Localname))
		cmdUpdate.Parameters.Add("@Priority", getInt32(Ao_countrie.Priority))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		' Dispose sits after the Try, so it also runs after a swallowed error. When the error is
		' rethrown, it is skipped.
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes by Id using the raw value. Unlike the update, an Id of 0 is sent as 0, not as NULL.
	''' </summary>
	Public Overrides Sub DeleteAo_countrie(ByVal Ao_countrie As CBO_Ao_countrie)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_AO_COUNTRIES @id", conn)
		' No width or NULL mapping is applied here, because the key is the only argument.
		cmdDelete.Parameters.Add("@id", Ao_countrie.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "CONTACTS Members"

#Region "SELECT"

	''' <summary>
	''' Maps ten columns by ordinal: 0 Id, 1 to 3 strings of widths 30, 30 and 20, 4 an int, 5 a
	''' date, 6 a string of width 1000, 7 a date, and 8 to 9 strings of widths 30 and 20.
	''' GetAllContactsByGroup, GetContactByName, GetContactsWithoutGroups and GetContact repeat this
	''' same mapping, so all of them must change together.
	''' </summary>
	Public Overrides Function GetAllContacts() As System.Collections.IList

		Dim Contacts As New ArrayList
		Dim Contact As CBO_Contact
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_CONTACTS", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Contact = New CBO_Contact(getInt32(drTemp, 0), GetString(30, drTemp, 1), GetString(30, drTemp, 2), GetString(20, drTemp, 3), getInt32(drTemp, 4), GetDateTime(drTemp, 5), GetString(1000, drTemp, 6), GetDateTime(drTemp, 7), GetString(30, drTemp, 8), GetString(20, drTemp, 9))
				Contacts.Add(Contact)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Contacts
	End Function

	''' <summary>
	''' Same procedure as GetAllContacts, but the column names come from the procedure's result set
	''' instead of ordinals. A swallowed error returns the table as far as it was filled.
	''' </summary>
	Public Overrides Function GetAllContactsDT() As DataTable
		Dim Contacts As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_CONTACTS", conn)
		Try
			Contacts = New DataTable("CONTACTS")
			sqlDataAdapter.Fill(Contacts)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Contacts
	End Function

	''' <summary>
	''' Removes one contact from one group, passing the contact first and the group second. There is
	''' no Try here, so any error reaches the caller whatever handleExceptions says.
	''' </summary>
	Public Overrides Sub DeleteContactFromGroup(ByVal ContactId As Integer, ByVal GroupId As Integer)
		Dim cmdDelete As New SqlCommand("EXEC DELETE_CONTACT_FROM_GROUP @contactId, @groupId", conn)
		cmdDelete.Parameters.Add("@contactId", ContactId)
		cmdDelete.Parameters.Add("@groupId", GroupId)
		cmdDelete.ExecuteNonQuery()
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

	Public Overrides Function GetAllContactsByGroup(ByVal GroupId As Integer) As System.Collections.IList

		Dim Contacts As New ArrayList
		Dim Contact As CBO_Contact
		' The data comes from a table-valued function, so the SELECT names the columns in exactly
		' the order the ordinals below expect. Changing this list moves the mapping.
		Dim cmdSelect As New SqlCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACTS_BY_GROUP (@id)", conn)
		cmdSelect.Parameters.Add("@id", GroupId)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Contact = New CBO_Contact(getInt32(drTemp, 0), GetString(30, drTemp, 1), GetString(30, drTemp, 2), GetString(20, drTemp, 3), getInt32(drTemp, 4), GetDateTime(drTemp, 5), GetString(1000, drTemp, 6), GetDateTime(drTemp, 7), GetString(30, drTemp, 8), GetString(20, drTemp, 9))
				Contacts.Add(Contact)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Contacts
	End Function

	''' <summary>
	''' DataTable form of the by-group query, with column names taken from the SELECT list. The
	''' parameter goes on the adapter's SelectCommand, which is the command Fill executes.
	''' </summary>
	Public Overrides Function GetAllContactsByGroupDT(ByVal groupId As Integer) As DataTable
		Dim cmdSelect As New SqlDataAdapter("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACTS_BY_GROUP (@id)", conn)
		cmdSelect.SelectCommand.Parameters.Add("@id", groupId)
		Dim res As DataTable
		Try
			res = New DataTable("ContactsByGroup")
			cmdSelect.Fill(res)
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return res
	End Function

	''' <summary>
	''' Looks up a contact by name and returns only the first row. When several rows match, the
	''' function's ordering decides which one comes back; when none match, the result is Nothing.
	''' </summary>
	Public Overrides Function GetContactByName(ByVal Name As String) As CBO_Contact
		Dim cmdSelect As New SqlCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACT_BY_NAME (@name)", conn)
		' Name is passed exactly as given, without GetString's truncation or NULL mapping.
		cmdSelect.Parameters.Add("@name", Name)
		Dim Contact As CBO_Contact
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Contact = New CBO_Contact(getInt32(drTemp, 0), GetString(30, drTemp, 1), GetString(30, drTemp, 2), GetString(20, drTemp, 3), getInt32(drTemp, 4), GetDateTime(drTemp, 5), GetString(1000, drTemp, 6), GetDateTime(drTemp, 7), GetString(30, drTemp, 8), GetString(20, drTemp, 9))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Contact
	End Function

	''' <summary>
	''' Lists the contacts that belong to no group, through a parameterless function, using the same
	''' ten-column mapping.
	''' </summary>
	Public Overrides Function GetContactsWithoutGroups() As System.Collections.IList

		Dim Contacts As New ArrayList
		Dim Contact As CBO_Contact
		Dim cmdSelect As New SqlCommand("SELECT Id, Name, Surname, Gsm, Sex, Dateofbirth, Description, Date_inserted, Nickname, Gsm_corrected FROM GET_CONTACTS_WITHOUT_GROUP", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Contact = New CBO_Contact(getInt32(drTemp, 0), GetString(30, drTemp, 1), GetString(30, drTemp, 2), GetString(20, drTemp, 3), getInt32(drTemp, 4), GetDateTime(drTemp, 5), GetString(1000, drTemp, 6), GetDateTime(drTemp, 7), GetString(30, drTemp, 8), GetString(20, drTemp, 9))
				Contacts.Add(Contact)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Contacts
	End Function


	''' <summary>
	''' Fetches a single contact by key. It returns Nothing when the key is absent or when an error
	''' is swallowed.
	''' </summary>
	Public Overrides Function GetContact(ByVal ID As Integer) As CBO_Contact
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_CONTACTS @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Contact As CBO_Contact
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Contact = New CBO_Contact(getInt32(drTemp, 0), GetString(30, drTemp, 1), GetString(30, drTemp, 2), GetString(20, drTemp, 3), getInt32(drTemp, 4), GetDateTime(drTemp, 5), GetString(1000, drTemp, 6), GetDateTime(drTemp, 7), GetString(30, drTemp, 8), GetString(20, drTemp, 9))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Contact
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Inserts a contact, sending nine values in the procedure's positional order with Id left out,
	''' and reads the generated Id back from the first result row.
	''' </summary>
	Public Overrides Sub AddContact(ByVal Contact As CBO_Contact)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_CONTACTS @Name, @Surname, @Gsm, @Sex, @Dateofbirth, @Description, @Date_inserted, @Nickname, @Gsm_corrected ", conn)
		cmdInsert.Parameters.Add("@Name", GetString(30, Contact.Name))
		cmdInsert.Parameters.Add("@Surname", GetString(30, Contact.Surname))
		cmdInsert.Parameters.Add("@Gsm", GetString(20, Contact.Gsm))
		' Sex goes through getInt32, so a value of 0 is stored as NULL.
		cmdInsert.Parameters.Add("@Sex", getInt32(Contact.Sex))
		' Both dates are sent through GetDateTime. For example, a contact whose birth date was
		' NULL reads back as the default Date and is stored as NULL again.
		cmdInsert.Parameters.Add("@Dateofbirth", GetDateTime(Contact.Dateofbirth))
		cmdInsert.Parameters.Add("@Description", GetString(1000, Contact.Description))
		cmdInsert.Parameters.Add("@Date_inserted", GetDateTime(Contact.Date_inserted))
		cmdInsert.Parameters.Add("@Nickname", GetString(30, Contact.Nickname))
		cmdInsert.Parameters.Add("@Gsm_corrected", GetString(20, Contact.Gsm_corrected))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				' If the procedure returns no row, the contact keeps its previous Id, and callers
				' cannot tell this apart from a successful insert.
				Contact.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Writes all ten columns. Date_inserted is sent as well, so the object must carry the value to
	''' keep, or the column becomes NULL.
	''' </summary>
	Public Overrides Sub UpdateContact(ByVal Contact As CBO_Contact)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_CONTACTS @Id, @Name, @Surname, @Gsm, @Sex, @Dateofbirth, @Description, @Date_inserted, @Nickname, @Gsm_corrected ", conn)
		' Id 0 reaches the procedure as NULL.
		cmdUpdate.Parameters.Add("@Id", getInt32(Contact.Id))
		cmdUpdate.Parameters.Add("@Name", GetString(30, Contact.Name))
		cmdUpdate.Parameters.Add("@Surname", GetString(30, Contact.Surname))
		cmdUpdate.Parameters.Add("@Gsm", GetString(20, Contact.Gsm))
		cmdUpdate.Parameters.Add("@Sex", getInt32(Contact.Sex))
		cmdUpdate.Parameters.Add("@Dateofbirth", GetDateTime(Contact.Dateofbirth))
		cmdUpdate.Parameters.Add("@Description", GetString(1000, Contact.Description))
		cmdUpdate.Parameters.Add("@Date_inserted", GetDateTime(Contact.Date_inserted))
		cmdUpdate.Parameters.Add("@Nickname", GetString(30, Contact.Nickname))
		cmdUpdate.Parameters.Add("@Gsm_corrected", GetString(20, Contact.Gsm_corrected))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Passes the raw Id, so 0 is sent as 0.
	''' </summary>
	Public Overrides Sub DeleteContact(ByVal Contact As CBO_Contact)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_CONTACTS @id", conn)
		cmdDelete.Parameters.Add("@id", Contact.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "GROUPCONTACTS Members"

#Region "SELECT"

	''' <summary>
	''' Membership rows have three int columns. Column 0 is the Id, and columns 1 and 2 go to the
	''' constructor in the order the procedure returns them; NULL in any of them becomes 0.
	''' </summary>
	Public Overrides Function GetAllGroupcontacts() As System.Collections.IList

		Dim Groupcontacts As New ArrayList
		Dim Groupcontact As CBO_Groupcontact
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_GROUPCONTACTS", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Groupcontact = New CBO_Groupcontact(getInt32(drTemp, 0), getInt32(drTemp, 1), getInt32(drTemp, 2))
				Groupcontacts.Add(Groupcontact)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groupcontacts
	End Function

	Public Overrides Function GetAllGroupcontactsDT() As DataTable
		Dim Groupcontacts As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_GROUPCONTACTS", conn)
		Try
			Groupcontacts = New DataTable("GROUPCONTACTS")
			sqlDataAdapter.Fill(Groupcontacts)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groupcontacts
	End Function

	''' <summary>
	''' Fetches a membership row by its own key. The result is Nothing when no row matches.
	''' </summary>
	Public Overrides Function GetGroupcontact(ByVal ID As Integer) As CBO_Groupcontact
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_GROUPCONTACTS @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Groupcontact As CBO_Groupcontact
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Groupcontact = New CBO_Groupcontact(getInt32(drTemp, 0), getInt32(drTemp, 1), getInt32(drTemp, 2))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groupcontact
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Inserts a membership with Contact_id first and Group_id second, matching the text. Ids of 0
	''' become NULL, and the new key is read from the first result row.
	''' </summary>
	Public Overrides Sub AddGroupcontact(ByVal Groupcontact As CBO_Groupcontact)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_GROUPCONTACTS @Contact_id, @Group_id ", conn)
		cmdInsert.Parameters.Add("@Contact_id", getInt32(Groupcontact.Contact_id))
		cmdInsert.Parameters.Add("@Group_id", getInt32(Groupcontact.Group_id))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Groupcontact.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites both ids of the membership identified by Id; any id of 0 is sent as NULL.
	''' </summary>
	Public Overrides Sub UpdateGroupcontact(ByVal Groupcontact As CBO_Groupcontact)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_GROUPCONTACTS @Id, @Contact_id, @Group_id ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Groupcontact.Id))
		cmdUpdate.Parameters.Add("@Contact_id", getInt32(Groupcontact.Contact_id))
		cmdUpdate.Parameters.Add("@Group_id", getInt32(Groupcontact.Group_id))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the membership by its own key, not by the contact and group pair.
	''' DeleteContactFromGroup deletes by the pair.
	''' </summary>
	Public Overrides Sub DeleteGroupcontact(ByVal Groupcontact As CBO_Groupcontact)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_GROUPCONTACTS @id", conn)
		cmdDelete.Parameters.Add("@id", Groupcontact.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "GROUPS Members"

#Region "SELECT"

	''' <summary>
	''' Reads 0 Id, 1 Name (width 20), 2 Description (width 1000) and 3 an int count. Only this
	''' method and GetGroupByName fill the fourth constructor argument from the database; the other
	''' group readers pass 0.
	''' </summary>
	Public Overrides Function GetAllGroups() As System.Collections.IList

		Dim Groups As New ArrayList
		Dim Group As CBO_Group
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_GROUPS", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Group = New CBO_Group(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(1000, drTemp, 2), getInt32(drTemp, 3))
				Groups.Add(Group)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groups
	End Function

	Public Overrides Function GetAllGroupsDT() As DataTable
		Dim Groups As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_GROUPS", conn)
		Try
			Groups = New DataTable("GROUPS")
			sqlDataAdapter.Fill(Groups)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groups
	End Function

	''' <summary>
	''' Lists the groups of one contact. The function's SELECT fetches only Id, Name and
	''' Description.
	''' </summary>
	Public Overrides Function GetAllGroupsByContact(ByVal contactId As Integer) As System.Collections.IList

		Dim Groups As New ArrayList
		Dim Group As CBO_Group
		Dim cmdSelect As New SqlCommand("SELECT Id, Name, Description FROM GET_GROUPS_BY_CONTACT (@id)", conn)
		cmdSelect.Parameters.Add("@id", contactId)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				' The fourth constructor argument is fixed at 0 because this query returns no
				' count column.
				Group = New CBO_Group(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(1000, drTemp, 2), 0)
				Groups.Add(Group)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groups
	End Function

	Public Overrides Function GetAllGroupsByContactDT(ByVal contactId As Integer) As DataTable
		Dim cmdSelect As New SqlDataAdapter("SELECT Id, Name, Description FROM GET_GROUPS_BY_CONTACT (@id)", conn)
		cmdSelect.SelectCommand.Parameters.Add("@id", contactId)
		Dim res As DataTable
		Try
			res = New DataTable("GroupsByContact")
			cmdSelect.Fill(res)
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return res
	End Function

	''' <summary>
	''' Lists the groups linked to one message through a function. The result has the same three
	''' columns, and the count is set to 0.
	''' </summary>
	Public Overrides Function GetGroupsByMessageId(ByVal messageId As Integer) As System.Collections.IList

		Dim Groups As New ArrayList
		Dim Group As CBO_Group
		' The parameter name @MESSAGE_ID must be the same in the text and in Parameters.Add.
		Dim cmdSelect As New SqlCommand("SELECT Id, Name, Description FROM GET_GROUPS_BY_MESSAGE_ID (@MESSAGE_ID)", conn)
		cmdSelect.Parameters.Add("@MESSAGE_ID", messageId)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Group = New CBO_Group(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(1000, drTemp, 2), 0)
				Groups.Add(Group)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Groups
	End Function

	''' <summary>
	''' DataTable form of GetGroupsByMessageId. Its columns are Id, Name and Description as named in
	''' the SELECT, and it has no count column.
	''' </summary>
	Public Overrides Function GetGroupsByMessageIdDT(ByVal messageId As Integer) As DataTable
		Dim cmdSelect As New SqlDataAdapter("SELECT Id, Name, Description FROM GET_GROUPS_BY_MESSAGE_ID (@MESSAGE_ID)", conn)
		cmdSelect.SelectCommand.Parameters.Add("@MESSAGE_ID", messageId)
		Dim res As DataTable
		Try
			res = New DataTable("GroupsByMessageId")
			cmdSelect.Fill(res)
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return res
	End Function

	''' <summary>
	''' Looks up a group by name and returns only the first row, including the Ccount column as the
	''' fourth argument. Name is sent without truncation; the result is Nothing when no group
	''' matches.
	''' </summary>
	Public Overrides Function GetGroupByName(ByVal Name As String) As CBO_Group
		Dim cmdSelect As New SqlCommand("SELECT Id, Name, Description, Ccount FROM GET_GROUP_BY_NAME (@name)", conn)
		cmdSelect.Parameters.Add("@name", Name)
		Dim Group As CBO_Group
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Group = New CBO_Group(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(1000, drTemp, 2), getInt32(drTemp, 3))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Group
	End Function


	''' <summary>
	''' Reads only the first three columns of the by-key procedure's result, so the group comes back
	''' with a count of 0 even if the procedure returns more columns.
	''' </summary>
	Public Overrides Function GetGroup(ByVal ID As Integer) As CBO_Group
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_GROUPS @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Group As CBO_Group
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				' Unlike GetGroupByName, this reader leaves the count at 0. Callers that need the
				' count must use the name lookup or the full list.
				Group = New CBO_Group(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(1000, drTemp, 2), 0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Group
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Sends only Name (cut to 20) and Description (cut to 1000). The count is not written, and the
	''' new Id comes from the first result row.
	''' </summary>
	Public Overrides Sub AddGroup(ByVal Group As CBO_Group)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_GROUPS @Name, @Description ", conn)
		cmdInsert.Parameters.Add("@Name", GetString(20, Group.Name))
		cmdInsert.Parameters.Add("@Description", GetString(1000, Group.Description))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Group.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Updates Name and Description for the given Id; an Id of 0 is sent as NULL.
	''' </summary>
	Public Overrides Sub UpdateGroup(ByVal Group As CBO_Group)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_GROUPS @Id, @Name, @Description ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Group.Id))
		cmdUpdate.Parameters.Add("@Name", GetString(20, Group.Name))
		cmdUpdate.Parameters.Add("@Description", GetString(1000, Group.Description))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the group by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteGroup(ByVal Group As CBO_Group)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_GROUPS @id", conn)
		cmdDelete.Parameters.Add("@id", Group.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "INTERNALS Members"

#Region "SELECT"

	''' <summary>
	''' Reads four columns: 0 Id, 1 Username (width 20), 2 Pass (width 100) and 3 Ver as an int,
	''' with NULL Ver read as 0.
	''' </summary>
	Public Overrides Function GetAllInternals() As System.Collections.IList

		Dim Internals As New ArrayList
		Dim Internal As CBO_Internal
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_INTERNALS", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Internal = New CBO_Internal(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(100, drTemp, 2), getInt32(drTemp, 3))
				Internals.Add(Internal)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Internals
	End Function

	Public Overrides Function GetAllInternalsDT() As DataTable
		Dim Internals As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_INTERNALS", conn)
		Try
			Internals = New DataTable("INTERNALS")
			sqlDataAdapter.Fill(Internals)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Internals
	End Function

	''' <summary>
	''' Fetches one internal row by key, or Nothing when no row matches.
	''' </summary>
	Public Overrides Function GetInternal(ByVal ID As Integer) As CBO_Internal
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_INTERNALS @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Internal As CBO_Internal
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Internal = New CBO_Internal(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(100, drTemp, 2), getInt32(drTemp, 3))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Internal
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Sends Username and Pass through the truncation and NULL rules, and sends Ver = 0 as NULL.
	''' The new Id is read back from the first result row.
	''' </summary>
	Public Overrides Sub AddInternal(ByVal Internal As CBO_Internal)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_INTERNALS @Username, @Pass, @Ver ", conn)
		cmdInsert.Parameters.Add("@Username", GetString(20, Internal.Username))
		cmdInsert.Parameters.Add("@Pass", GetString(100, Internal.Pass))
		cmdInsert.Parameters.Add("@Ver", getInt32(Internal.Ver))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Internal.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites Username, Pass and Ver for the given Id, with the same NULL mapping as the insert.
	''' </summary>
	Public Overrides Sub UpdateInternal(ByVal Internal As CBO_Internal)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_INTERNALS @Id, @Username, @Pass, @Ver ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Internal.Id))
		cmdUpdate.Parameters.Add("@Username", GetString(20, Internal.Username))
		cmdUpdate.Parameters.Add("@Pass", GetString(100, Internal.Pass))
		cmdUpdate.Parameters.Add("@Ver", getInt32(Internal.Ver))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the internal row by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteInternal(ByVal Internal As CBO_Internal)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_INTERNALS @id", conn)
		cmdDelete.Parameters.Add("@id", Internal.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "MESSAGES Members"

#Region "SELECT"

	''' <summary>
	''' Maps ten columns: 0 Id, 1 Messagetype_id, 2 Date_created, 3 Sendername (20), 4 Message_text
	''' (1080), 5 Datesent, 6 Is_flash, 7 Is_complex, 8 Routecode (20), 9 Datacoding. The SELECT in
	''' GetMessagesByMessageTypeId names the same order.
	''' </summary>
	Public Overrides Function GetAllMessages() As System.Collections.IList

		Dim Messages As New ArrayList
		Dim Message As CBO_Message
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_MESSAGES", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Message = New CBO_Message(getInt32(drTemp, 0), getInt32(drTemp, 1), GetDateTime(drTemp, 2), GetString(20, drTemp, 3), GetString(1080, drTemp, 4), GetDateTime(drTemp, 5), getInt32(drTemp, 6), getInt32(drTemp, 7), GetString(20, drTemp, 8), getInt32(drTemp, 9))
				Messages.Add(Message)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Messages
	End Function

	''' <summary>
	''' The table is named MESSAGES, and its columns follow the load procedure's result set.
	''' </summary>
	Public Overrides Function GetAllMessagesDT() As DataTable
		Dim Messages As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_MESSAGES", conn)
		Try
			Messages = New DataTable("MESSAGES")
			sqlDataAdapter.Fill(Messages)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Messages
	End Function

	Public Overrides Function GetMessagesByMessageTypeId(ByVal msgTypeId As Integer) As System.Collections.IList
		Dim Messages As New ArrayList
		Dim Message As CBO_Message
		' The explicit column list pins the ordinals that the constructor call below depends on.
		Dim cmdSelect As New SqlCommand("SELECT Id, Messagetype_id, Date_created, Sendername, Message_text, Datesent, Is_flash, Is_complex, Routecode, Datacoding FROM GET_MESSAGES_BY_MESSAGETYPEID(@msgTypeId)", conn)
		cmdSelect.Parameters.Add("@msgTypeId", msgTypeId)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Message = New CBO_Message(getInt32(drTemp, 0), getInt32(drTemp, 1), GetDateTime(drTemp, 2), GetString(20, drTemp, 3), GetString(1080, drTemp, 4), GetDateTime(drTemp, 5), getInt32(drTemp, 6), getInt32(drTemp, 7), GetString(20, drTemp, 8), getInt32(drTemp, 9))
				Messages.Add(Message)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Messages
	End Function

	Public Overrides Function GetMessagesByMessageTypeIdDT(ByVal msgTypeId As Integer) As DataTable
		Return Nothing
	End Function

	''' <summary>
	''' Fetches one message by key, or Nothing when no row matches or an error is swallowed.
	''' </summary>
	Public Overrides Function GetMessage(ByVal ID As Integer) As CBO_Message
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_MESSAGES @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Message As CBO_Message
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Message = New CBO_Message(getInt32(drTemp, 0), getInt32(drTemp, 1), GetDateTime(drTemp, 2), GetString(20, drTemp, 3), GetString(1080, drTemp, 4), GetDateTime(drTemp, 5), getInt32(drTemp, 6), getInt32(drTemp, 7), GetString(20, drTemp, 8), getInt32(drTemp, 9))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Message
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Inserts a message with nine values in the procedure's parameter order, leaving out the Id,
	''' and sets Message.Id from the first column of the first result row.
	''' </summary>
	Public Overrides Sub AddMessage(ByVal Message As CBO_Message)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_MESSAGES @Messagetype_id, @Date_created, @Sendername, @Message_text, @Datesent, @Is_flash, @Is_complex, @Routecode, @Datacoding ", conn)
		cmdInsert.Parameters.Add("@Messagetype_id", getInt32(Message.Messagetype_id))
		cmdInsert.Parameters.Add("@Date_created", GetDateTime(Message.Date_created))
		cmdInsert.Parameters.Add("@Sendername", GetString(20, Message.Sendername))
		' Message_text is cut to 1080 characters. For example, a 1200-character text is stored as
		' its first 1080 characters.
		cmdInsert.Parameters.Add("@Message_text", GetString(1080, Message.Message_text))
		cmdInsert.Parameters.Add("@Datesent", GetDateTime(Message.Datesent))
		' Is_flash, Is_complex and Datacoding all go through getInt32, so each value of 0 is
		' stored as NULL.
		cmdInsert.Parameters.Add("@Is_flash", getInt32(Message.Is_flash))
		cmdInsert.Parameters.Add("@Is_complex", getInt32(Message.Is_complex))
		cmdInsert.Parameters.Add("@Routecode", GetString(20, Message.Routecode))
		cmdInsert.Parameters.Add("@Datacoding", getInt32(Message.Datacoding))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Message.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites all ten columns of the message identified by Id. Dates left at the default value
	''' are cleared to NULL.
	''' </summary>
	Public Overrides Sub UpdateMessage(ByVal Message As CBO_Message)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_MESSAGES @Id, @Messagetype_id, @Date_created, @Sendername, @Message_text, @Datesent, @Is_flash, @Is_complex, @Routecode, @Datacoding ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Message.Id))
		cmdUpdate.Parameters.Add("@Messagetype_id", getInt32(Message.Messagetype_id))
		cmdUpdate.Parameters.Add("@Date_created", GetDateTime(Message.Date_created))
		cmdUpdate.Parameters.Add("@Sendername", GetString(20, Message.Sendername))
		cmdUpdate.Parameters.Add("@Message_text", GetString(1080, Message.Message_text))
		cmdUpdate.Parameters.Add("@Datesent", GetDateTime(Message.Datesent))
		cmdUpdate.Parameters.Add("@Is_flash", getInt32(Message.Is_flash))
		cmdUpdate.Parameters.Add("@Is_complex", getInt32(Message.Is_complex))
		cmdUpdate.Parameters.Add("@Routecode", GetString(20, Message.Routecode))
		cmdUpdate.Parameters.Add("@Datacoding", getInt32(Message.Datacoding))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the message by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteMessage(ByVal Message As CBO_Message)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_MESSAGES @id", conn)
		cmdDelete.Parameters.Add("@id", Message.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "MESSAGETYPES Members"

#Region "SELECT"

	''' <summary>
	''' Message types have two columns: 0 Id and 1 Name (width 20).
	''' </summary>
	Public Overrides Function GetAllMessagetypes() As System.Collections.IList

		Dim Messagetypes As New ArrayList
		Dim Messagetype As CBO_Messagetype
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_MESSAGETYPES", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Messagetype = New CBO_Messagetype(getInt32(drTemp, 0), GetString(20, drTemp, 1))
				Messagetypes.Add(Messagetype)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Messagetypes
	End Function

	Public Overrides Function GetAllMessagetypesDT() As DataTable
		Dim Messagetypes As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_MESSAGETYPES", conn)
		Try
			Messagetypes = New DataTable("MESSAGETYPES")
			sqlDataAdapter.Fill(Messagetypes)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Messagetypes
	End Function

	''' <summary>
	''' Fetches one message type by key, or Nothing when no row matches.
	''' </summary>
	Public Overrides Function GetMessagetype(ByVal ID As Integer) As CBO_Messagetype
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_MESSAGETYPES @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Messagetype As CBO_Messagetype
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Messagetype = New CBO_Messagetype(getInt32(drTemp, 0), GetString(20, drTemp, 1))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Messagetype
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Inserts a message type with only its name, cut to 20 characters, and reads the new Id back
	''' from the first result row.
	''' </summary>
	Public Overrides Sub AddMessagetype(ByVal Messagetype As CBO_Messagetype)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_MESSAGETYPES @Name ", conn)
		cmdInsert.Parameters.Add("@Name", GetString(20, Messagetype.Name))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Messagetype.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Updates the name of the message type identified by Id.
	''' </summary>
	Public Overrides Sub UpdateMessagetype(ByVal Messagetype As CBO_Messagetype)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_MESSAGETYPES @Id, @Name ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Messagetype.Id))
		cmdUpdate.Parameters.Add("@Name", GetString(20, Messagetype.Name))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the message type by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteMessagetype(ByVal Messagetype As CBO_Messagetype)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_MESSAGETYPES @id", conn)
		cmdDelete.Parameters.Add("@id", Messagetype.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "RECIPIENTS Members"

#Region "SELECT"

	''' <summary>
	''' Maps five columns: 0 Id, 1 Messages_id, 2 Group_id, 3 Contact_id and 4 Gsm (width 20). The
	''' order matches the SELECT in GetRecipientsByMessageId.
	''' </summary>
	Public Overrides Function GetAllRecipients() As System.Collections.IList

		Dim Recipients As New ArrayList
		Dim Recipient As CBO_Recipient
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_RECIPIENTS", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Recipient = New CBO_Recipient(getInt32(drTemp, 0), getInt32(drTemp, 1), getInt32(drTemp, 2), getInt32(drTemp, 3), GetString(20, drTemp, 4))
				Recipients.Add(Recipient)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Recipients
	End Function

	''' <summary>
	''' The table is named RECIPIENTS, the same name GetSimpleRecipientsDT gives its own table.
	''' </summary>
	Public Overrides Function GetAllRecipientsDT() As DataTable
		Dim Recipients As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_RECIPIENTS", conn)
		Try
			Recipients = New DataTable("RECIPIENTS")
			sqlDataAdapter.Fill(Recipients)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Recipients
	End Function

	''' <summary>
	''' Lists the recipient rows of one message through a table-valued function. The rows are mapped
	''' exactly as in GetAllRecipients.
	''' </summary>
	Public Overrides Function GetRecipientsByMessageId(ByVal messageId As Integer) As System.Collections.IList
		Dim Recipients As New ArrayList
		Dim Recipient As CBO_Recipient
		Dim cmdSelect As New SqlCommand("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM GET_RECIPIENTS_BY_MESSAGE_ID (@id)", conn)
		cmdSelect.Parameters.Add("@id", messageId)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Recipient = New CBO_Recipient(getInt32(drTemp, 0), getInt32(drTemp, 1), getInt32(drTemp, 2), getInt32(drTemp, 3), GetString(20, drTemp, 4))
				Recipients.Add(Recipient)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Recipients
	End Function

	''' <summary>
	''' DataTable form of the same function, with columns named as in the SELECT list.
	''' </summary>
	Public Overrides Function GetRecipientsByMessageIdDT(ByVal messageId As Integer) As DataTable
		Dim cmdSelect As New SqlDataAdapter("SELECT Id, Messages_id, Group_id, Contact_id, Gsm FROM GET_RECIPIENTS_BY_MESSAGE_ID (@id)", conn)
		cmdSelect.SelectCommand.Parameters.Add("@id", messageId)
		Dim res As DataTable
		Try
			res = New DataTable("RecipientsByMessageId")
			cmdSelect.Fill(res)
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return res
	End Function

	''' <summary>
	''' Fetches one recipient by key, or Nothing when no row matches.
	''' </summary>
	Public Overrides Function GetRecipient(ByVal ID As Integer) As CBO_Recipient
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_RECIPIENTS @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Recipient As CBO_Recipient
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Recipient = New CBO_Recipient(getInt32(drTemp, 0), getInt32(drTemp, 1), getInt32(drTemp, 2), getInt32(drTemp, 3), GetString(20, drTemp, 4))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Recipient
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Ids of 0 are written as NULL and Gsm is cut to 20 characters; the new Id comes from the
	''' first result row.
	''' </summary>
	Public Overrides Sub AddRecipient(ByVal Recipient As CBO_Recipient)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_RECIPIENTS @Messages_id, @Group_id, @Contact_id, @Gsm ", conn)
		cmdInsert.Parameters.Add("@Messages_id", getInt32(Recipient.Messages_id))
		cmdInsert.Parameters.Add("@Group_id", getInt32(Recipient.Group_id))
		cmdInsert.Parameters.Add("@Contact_id", getInt32(Recipient.Contact_id))
		cmdInsert.Parameters.Add("@Gsm", GetString(20, Recipient.Gsm))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Recipient.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites all four data columns of the recipient identified by Id, with the same NULL mapping
	''' as the insert.
	''' </summary>
	Public Overrides Sub UpdateRecipient(ByVal Recipient As CBO_Recipient)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_RECIPIENTS @Id, @Messages_id, @Group_id, @Contact_id, @Gsm ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Recipient.Id))
		cmdUpdate.Parameters.Add("@Messages_id", getInt32(Recipient.Messages_id))
		cmdUpdate.Parameters.Add("@Group_id", getInt32(Recipient.Group_id))
		cmdUpdate.Parameters.Add("@Contact_id", getInt32(Recipient.Contact_id))
		cmdUpdate.Parameters.Add("@Gsm", GetString(20, Recipient.Gsm))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the recipient by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteRecipient(ByVal Recipient As CBO_Recipient)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_RECIPIENTS @id", conn)
		cmdDelete.Parameters.Add("@id", Recipient.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "ROUTES Members"

#Region "SELECT"

	''' <summary>
	''' Routes have three columns: 0 Id, 1 Code (width 20) and 2 Descr (width 100).
	''' </summary>
	Public Overrides Function GetAllRoutes() As System.Collections.IList

		Dim Routes As New ArrayList
		Dim Route As CBO_Route
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_ROUTES", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Route = New CBO_Route(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(100, drTemp, 2))
				Routes.Add(Route)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Routes
	End Function

	Public Overrides Function GetAllRoutesDT() As DataTable
		Dim Routes As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_ROUTES", conn)
		Try
			Routes = New DataTable("ROUTES")
			sqlDataAdapter.Fill(Routes)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Routes
	End Function

	''' <summary>
	''' Fetches one route by key, or Nothing when no row matches.
	''' </summary>
	Public Overrides Function GetRoute(ByVal ID As Integer) As CBO_Route
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_ROUTES @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Route As CBO_Route
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Route = New CBO_Route(getInt32(drTemp, 0), GetString(20, drTemp, 1), GetString(100, drTemp, 2))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Route
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Inserts Code and Descr, cut to 20 and 100 characters, with empty text stored as NULL, and
	''' reads the new Id from the first result row.
	''' </summary>
	Public Overrides Sub AddRoute(ByVal Route As CBO_Route)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_ROUTES @Code, @Descr ", conn)
		cmdInsert.Parameters.Add("@Code", GetString(20, Route.Code))
		cmdInsert.Parameters.Add("@Descr", GetString(100, Route.Descr))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				Route.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites Code and Descr of the route identified by Id.
	''' </summary>
	Public Overrides Sub UpdateRoute(ByVal Route As CBO_Route)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_ROUTES @Id, @Code, @Descr ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Route.Id))
		cmdUpdate.Parameters.Add("@Code", GetString(20, Route.Code))
		cmdUpdate.Parameters.Add("@Descr", GetString(100, Route.Descr))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the route by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteRoute(ByVal Route As CBO_Route)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_ROUTES @id", conn)
		cmdDelete.Parameters.Add("@id", Route.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

#Region "SENTMESSAGES Members"

#Region "SELECT"

	''' <summary>
	''' Maps sixteen columns: 0 Id, 1 Message_id, 2 Message_text (1080), 3 Destination_address (20),
	''' 4 Date_sent, 5 Is_flash, 6 Status, 7 Smsc_sign (100), 8 Dr_arrivaltime, 9 Price (the only
	''' decimal read in the class), 10 Group_id, 11 Contact_id, 12 Recipient_name (100), 13 Is_new,
	''' 14 Routecode (20), 15 Datacoding.
	''' </summary>
	Public Overrides Function GetAllSentmessages() As System.Collections.IList

		Dim Sentmessages As New ArrayList
		Dim Sentmessage As CBO_Sentmessage
		Dim cmdSelect As New SqlCommand("EXEC LOAD_ALL_SENTMESSAGES", conn)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Sentmessage = New CBO_Sentmessage(getInt32(drTemp, 0), getInt32(drTemp, 1), GetString(1080, drTemp, 2), GetString(20, drTemp, 3), GetDateTime(drTemp, 4), getInt32(drTemp, 5), getInt32(drTemp, 6), GetString(100, drTemp, 7), GetDateTime(drTemp, 8), getDecimal(drTemp, 9), getInt32(drTemp, 10), getInt32(drTemp, 11), GetString(100, drTemp, 12), getInt32(drTemp, 13), GetString(20, drTemp, 14), getInt32(drTemp, 15))
				Sentmessages.Add(Sentmessage)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Sentmessages
	End Function

	''' <summary>
	''' The table is named SENTMESSAGES, and its columns follow the load procedure, not the ordinals
	''' used in the list form.
	''' </summary>
	Public Overrides Function GetAllSentmessagesDT() As DataTable
		Dim Sentmessages As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("EXEC LOAD_ALL_SENTMESSAGES", conn)
		Try
			Sentmessages = New DataTable("SENTMESSAGES")
			sqlDataAdapter.Fill(Sentmessages)
			sqlDataAdapter.Dispose()
			sqlDataAdapter = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Sentmessages
	End Function

	Public Overrides Function GetSentMessagesByMessageId(ByVal messageId As Integer, Optional ByVal doTick As Boolean = False) As System.Collections.IList

		Dim Sentmessages As New ArrayList
		Dim Sentmessage As CBO_Sentmessage
		' The SELECT names all sixteen columns in the order the constructor call expects, so this
		' list and the mapping must change together.
		Dim cmdSelect As New SqlCommand("SELECT Id, Message_id, Message_text, Destination_address, Date_sent, Is_flash, Status, Smsc_sign, Dr_arrivaltime, Price, Group_id, Contact_id, Recipient_name, Is_new, Routecode, Datacoding FROM GET_SENTMESSAGES_BYMSGID (@msgId)", conn)
		cmdSelect.Parameters.Add("@msgId", messageId)
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader
			While drTemp.Read
				Sentmessage = New CBO_Sentmessage(getInt32(drTemp, 0), getInt32(drTemp, 1), GetString(1080, drTemp, 2), GetString(20, drTemp, 3), GetDateTime(drTemp, 4), getInt32(drTemp, 5), getInt32(drTemp, 6), GetString(100, drTemp, 7), GetDateTime(drTemp, 8), getDecimal(drTemp, 9), getInt32(drTemp, 10), getInt32(drTemp, 11), GetString(100, drTemp, 12), getInt32(drTemp, 13), GetString(20, drTemp, 14), getInt32(drTemp, 15))
				Sentmessages.Add(Sentmessage)
			End While
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Sentmessages
	End Function

	''' <summary>
	''' Fetches one sent message by key, or Nothing when no row matches.
	''' </summary>
	Public Overrides Function GetSentmessage(ByVal ID As Integer) As CBO_Sentmessage
		Dim cmdSelect As New SqlCommand("EXEC GET_BY_PK_SENTMESSAGES @ID", conn)
		cmdSelect.Parameters.Add("@id", ID)
		Dim Sentmessage As CBO_Sentmessage
		Try
			Dim drTemp As SqlDataReader = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Sentmessage = New CBO_Sentmessage(getInt32(drTemp, 0), getInt32(drTemp, 1), GetString(1080, drTemp, 2), GetString(20, drTemp, 3), GetDateTime(drTemp, 4), getInt32(drTemp, 5), getInt32(drTemp, 6), GetString(100, drTemp, 7), GetDateTime(drTemp, 8), getDecimal(drTemp, 9), getInt32(drTemp, 10), getInt32(drTemp, 11), GetString(100, drTemp, 12), getInt32(drTemp, 13), GetString(20, drTemp, 14), getInt32(drTemp, 15))
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdSelect.Dispose()
			cmdSelect = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		Return Sentmessage
	End Function

#End Region

#Region "INSERT"

	''' <summary>
	''' Sends fifteen values, every field except Id, in the procedure's positional order. The
	''' generated Id is set from the first result row.
	''' </summary>
	Public Overrides Sub AddSentmessage(ByVal Sentmessage As CBO_Sentmessage)
		Dim cmdInsert As New SqlCommand("EXEC INSERT_SENTMESSAGES @Message_id, @Message_text, @Destination_address, @Date_sent, @Is_flash, @Status, @Smsc_sign, @Dr_arrivaltime, @Price, @Group_id, @Contact_id, @Recipient_name, @Is_new, @Routecode, @Datacoding ", conn)
		cmdInsert.Parameters.Add("@Message_id", getInt32(Sentmessage.Message_id))
		cmdInsert.Parameters.Add("@Message_text", GetString(1080, Sentmessage.Message_text))
		cmdInsert.Parameters.Add("@Destination_address", GetString(20, Sentmessage.Destination_address))
		cmdInsert.Parameters.Add("@Date_sent", GetDateTime(Sentmessage.Date_sent))
		cmdInsert.Parameters.Add("@Is_flash", getInt32(Sentmessage.Is_flash))
		' A Status of 0 is stored as NULL, the same as every other int field here.
		cmdInsert.Parameters.Add("@Status", getInt32(Sentmessage.Status))
		cmdInsert.Parameters.Add("@Smsc_sign", GetString(100, Sentmessage.Smsc_sign))
		cmdInsert.Parameters.Add("@Dr_arrivaltime", GetDateTime(Sentmessage.Dr_arrivaltime))
		' Price goes through getDecimal, so 0 becomes NULL. A NULL Price later reads back as 0,
		' which keeps the round trip consistent.
		cmdInsert.Parameters.Add("@Price", getDecimal(Sentmessage.Price))
		cmdInsert.Parameters.Add("@Group_id", getInt32(Sentmessage.Group_id))
		cmdInsert.Parameters.Add("@Contact_id", getInt32(Sentmessage.Contact_id))
		cmdInsert.Parameters.Add("@Recipient_name", GetString(100, Sentmessage.Recipient_name))
		cmdInsert.Parameters.Add("@Is_new", getInt32(Sentmessage.Is_new))
		cmdInsert.Parameters.Add("@Routecode", GetString(20, Sentmessage.Routecode))
		cmdInsert.Parameters.Add("@Datacoding", getInt32(Sentmessage.Datacoding))
		Try
			Dim drTemp As SqlDataReader = cmdInsert.ExecuteReader
			If drTemp.Read Then
				' If the procedure returns no row, the object keeps its previous Id.
				Sentmessage.Id = drTemp.Item(0)
			End If
			drTemp.Close()
			drTemp = Nothing
			cmdInsert.Dispose()
			cmdInsert = Nothing
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
	End Sub

#End Region

#Region "UPDATE"

	''' <summary>
	''' Rewrites all sixteen columns of the row identified by Id. This includes Is_new, which is
	''' sent as NULL when it is 0.
	''' </summary>
	Public Overrides Sub UpdateSentmessage(ByVal Sentmessage As CBO_Sentmessage)
		Dim cmdUpdate As New SqlCommand("EXEC UPDATE_SENTMESSAGES @Id, @Message_id, @Message_text, @Destination_address, @Date_sent, @Is_flash, @Status, @Smsc_sign, @Dr_arrivaltime, @Price, @Group_id, @Contact_id, @Recipient_name, @Is_new, @Routecode, @Datacoding ", conn)
		cmdUpdate.Parameters.Add("@Id", getInt32(Sentmessage.Id))
		cmdUpdate.Parameters.Add("@Message_id", getInt32(Sentmessage.Message_id))
		cmdUpdate.Parameters.Add("@Message_text", GetString(1080, Sentmessage.Message_text))
		cmdUpdate.Parameters.Add("@Destination_address", GetString(20, Sentmessage.Destination_address))
		cmdUpdate.Parameters.Add("@Date_sent", GetDateTime(Sentmessage.Date_sent))
		cmdUpdate.Parameters.Add("@Is_flash", getInt32(Sentmessage.Is_flash))
		cmdUpdate.Parameters.Add("@Status", getInt32(Sentmessage.Status))
		cmdUpdate.Parameters.Add("@Smsc_sign", GetString(100, Sentmessage.Smsc_sign))
		cmdUpdate.Parameters.Add("@Dr_arrivaltime", GetDateTime(Sentmessage.Dr_arrivaltime))
		cmdUpdate.Parameters.Add("@Price", getDecimal(Sentmessage.Price))
		cmdUpdate.Parameters.Add("@Group_id", getInt32(Sentmessage.Group_id))
		cmdUpdate.Parameters.Add("@Contact_id", getInt32(Sentmessage.Contact_id))
		cmdUpdate.Parameters.Add("@Recipient_name", GetString(100, Sentmessage.Recipient_name))
		cmdUpdate.Parameters.Add("@Is_new", getInt32(Sentmessage.Is_new))
		cmdUpdate.Parameters.Add("@Routecode", GetString(20, Sentmessage.Routecode))
		cmdUpdate.Parameters.Add("@Datacoding", getInt32(Sentmessage.Datacoding))
		Try
			cmdUpdate.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdUpdate.Dispose()
		cmdUpdate = Nothing
	End Sub

#End Region

#Region "DELETE"

	''' <summary>
	''' Deletes the sent message by its raw Id.
	''' </summary>
	Public Overrides Sub DeleteSentmessage(ByVal Sentmessage As CBO_Sentmessage)

		Dim cmdDelete As New SqlCommand("EXEC DELETE_SENTMESSAGES @id", conn)
		cmdDelete.Parameters.Add("@id", Sentmessage.Id)
		Try
			cmdDelete.ExecuteNonQuery()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		cmdDelete.Dispose()
		cmdDelete = Nothing
	End Sub

#End Region

#End Region

	''' <summary>
	''' Returns plain GSM strings for one message instead of CBO_ objects. The list is empty when
	''' the function returns no rows.
	''' </summary>
	Public Overrides Function GetRecipientGSMSbyMessageId(ByVal messageId As Integer) As System.Collections.IList
		Dim recipients As New ArrayList
		Dim cmdSelect As New SqlCommand("SELECT gsm FROM GET_RECIPIENTS_GSM (@MESSAGE_ID)", conn)
		cmdSelect.Parameters.Add("@MESSAGE_ID", messageId)
		Dim drTemp As SqlDataReader
		Try
			drTemp = cmdSelect.ExecuteReader()
			While drTemp.Read
				' This is the reader's own GetString, not the helper above, so a NULL gsm raises
				' SqlNullValueException instead of giving Nothing, and the error is then handled
				' by the Catch.
				recipients.Add(drTemp.GetString(0))
			End While
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		Finally
			' The Finally closes the reader on both the success path and the error path. The
			' Nothing check covers ExecuteReader failing before drTemp was assigned.
			If Not drTemp Is Nothing Then drTemp.Close()
		End Try
		drTemp = Nothing
		cmdSelect.Dispose()
		cmdSelect = Nothing
		Return recipients
	End Function

	''' <summary>
	''' Runs the outbox procedure for one message. There is no Try here, so any failure reaches the
	''' caller whatever handleExceptions says.
	''' </summary>
	Public Overrides Sub PrepareOutbox(ByVal messageID As Integer)
		Dim cmdInsert As New SqlCommand("EXEC PREPARE_OUTBOX @msgId", conn)
		cmdInsert.Parameters.Add("@msgId", messageID)
		cmdInsert.ExecuteNonQuery()
		cmdInsert.Dispose()
		cmdInsert = Nothing
	End Sub

	''' <summary>
	''' Returns the membership that links the given contact and group, or Nothing when they are not
	''' linked. The function takes the contact first and the group second.
	''' </summary>
	Public Overrides Function GetGroupcontactByIds(ByVal ContactID As Integer, ByVal GroupId As Integer) As CBO_Groupcontact
		Dim cmdSelect As New SqlCommand("SELECT Id, Contact_id, Group_id FROM GET_GROUPCONTACT_BY_IDS (@ContactID, @GroupId)", conn)
		cmdSelect.Parameters.Add("@ContactId", ContactID)
		cmdSelect.Parameters.Add("@GroupId", GroupId)
		Dim drTemp As SqlDataReader
		Dim Groupcontact As CBO_Groupcontact
		Try
			drTemp = cmdSelect.ExecuteReader()
			If drTemp.Read Then
				Groupcontact = New CBO_Groupcontact(getInt32(drTemp, 0), getInt32(drTemp, 1), getInt32(drTemp, 2))
			End If
			drTemp.Close()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		drTemp = Nothing
		cmdSelect.Dispose()
		cmdSelect = Nothing
		Return Groupcontact
	End Function

	Public Overrides Function GetPreferredPrefixes() As IDataReader
		Return Nothing
	End Function

	''' <summary>
	''' select * returns whatever columns the function defines, so the DataTable's shape follows the
	''' database and changes with it. A swallowed error leaves the table empty or partly filled.
	''' </summary>
	Public Overrides Function GetAllIncomingMessages() As System.Data.DataTable
		Dim IncomingMessages As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("select * from GET_ALL_INCOMING_MESSAGES", conn)
		Try
			IncomingMessages = New DataTable("INCOMING_MESSAGES")
			sqlDataAdapter.Fill(IncomingMessages)
			sqlDataAdapter.Dispose()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		sqlDataAdapter = Nothing
		Return IncomingMessages
	End Function

	Public Overrides Function GetSimpleRecipientsDT(ByVal messageId As Integer) As DataTable
		Dim Recipients As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("select * from GET_RECIPIENTS_DT(@id)", conn)
		sqlDataAdapter.SelectCommand.Parameters.Add("@id", messageId)
		Try
			Recipients = New DataTable("RECIPIENTS")
			sqlDataAdapter.Fill(Recipients)
			sqlDataAdapter.Dispose()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		sqlDataAdapter = Nothing
		Return Recipients
	End Function

	''' <summary>
	''' Takes no parameters and returns every column of get_sentmessages_headers, in a table named
	''' sentmessages_headers.
	''' </summary>
	Public Overrides Function GetSentMessagesHeaders() As DataTable
		Dim SentmessagesHeaders As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("select * from get_sentmessages_headers", conn)
		Try
			SentmessagesHeaders = New DataTable("sentmessages_headers")
			sqlDataAdapter.Fill(SentmessagesHeaders)
			sqlDataAdapter.Dispose()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		sqlDataAdapter = Nothing
		Return SentmessagesHeaders
	End Function

	''' <summary>
	''' Returns the full get_statuses result as a table named statuses; the table is Nothing only if
	''' it was never created.
	''' </summary>
	Public Overrides Function GetStatusesDT() As System.Data.DataTable
		Dim Statuses As DataTable = Nothing
		Dim sqlDataAdapter As New SqlDataAdapter("select * from get_statuses", conn)
		Try
			Statuses = New DataTable("statuses")
			sqlDataAdapter.Fill(Statuses)
			sqlDataAdapter.Dispose()
		Catch ex As Exception
			logger.Error(ex)
			If Not handleExceptions Then
				Throw ex
			End If
		End Try
		sqlDataAdapter = Nothing
		Return Statuses
	End Function

	''' <summary>
	''' Runs the given text as one command on the shared connection, with no parameters and no Try,
	''' so every failure reaches the caller. Because ExecuteNonQuery sends the text as a single
	''' batch, a script containing GO separators must be split by the caller before each part is
	''' passed in.
	''' </summary>
	Public Overrides Sub UpdateDatabase(ByVal updateDDLStatement As String)
		Dim cmd As New SqlCommand(updateDDLStatement, conn)
		cmd.ExecuteNonQuery()
		cmd.Dispose()
		cmd = Nothing
	End Sub

	Public Overrides Function GetMsgCountByMsgTypeId(ByVal msgTypeId As Integer) As Integer
		Return -1
	End Function

	Public Overrides Function GetFlatRecipientsDT(ByVal messageId As Integer) As DataTable
		Return Nothing
	End Function

	Public Overrides Function GetAllSentMessagesV1DT() As System.Data.IDataReader
		Return Nothing
	End Function

	Public Overrides Sub SetSentMessageIsNew(ByVal ID As Integer, ByVal isNew As Integer)
	End Sub

	Public Overrides Function GetContactIDbyGSMCorrected(ByVal GSM As String) As Integer
		Return -1
	End Function

	Public Overrides Sub SetMessageDetailsNotNew(ByVal Id As Integer)
	End Sub

	Public Overrides Sub SetAllSentMessagesNotNew()
	End Sub

	Public Overrides Sub DeleteSentMessagesByMsgId(ByVal MsgId As Integer)
	End Sub


End Class
