Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports log4net

#Region "Class DropDownPushCollection"
''' <summary>
''' Most-recently-used list of strings persisted one slot per key, where each key is the registry
''' name followed by the slot index, e.g. "Recipient0" to "Recipient19". After Load or clear the
''' list holds exactly MaxItems entries, and PushValue keeps that count.
''' </summary>
Public Class DropDownPushCollection
    Public Const MaxItems As Integer = 20
    Public Const RecipientRegistryName As String = "Recipient"

    Dim values As ArrayList = New ArrayList()
    Dim regName As String

    Public Sub New(ByVal regName As String)
        Me.regName = regName
        Me.Load()
    End Sub

    ''' <summary>
    ''' Returns the live list itself, so edits made through it are not persisted until SaveAll or
    ''' setItem runs.
    ''' </summary>
    Public ReadOnly Property getList() As ArrayList
        Get
            Return values
        End Get
    End Property

    Public Function getItem(ByVal index As Integer) As String
        Return CType(values.Item(index), String)
    End Function

    ''' <summary>
    ''' Persists only the changed slot; Save compares with Nothing using VB string rules, so an
    ''' empty string counts as Nothing and is not written.
    ''' </summary>
    Public Sub setItem(ByVal index As Integer, ByVal value As String)
        values.Item(index) = value
        Save(index)
    End Sub

#Region "DropDowns Collection Methods"
    Sub Load()
        Dim i As Integer
        Dim s As String

        values.Clear()

        For i = 0 To MaxItems - 1
            ' A result equal to "RK_NULL" is treated as a missing key and the slot becomes an
            ' empty string, so every index always holds a string.
            s = LoadKey(regName & i, Nothing)
            If s <> "RK_NULL" Then
                values.Add(s)
            Else
                values.Add("")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resets memory only; stored keys keep their values until a later SaveAll overwrites them.
    ''' </summary>
    Sub clear()
        Dim i As Integer
        values.Clear()

        For i = 0 To MaxItems - 1
            values.Add("")
        Next
    End Sub

    Private Sub Save(ByVal Index As Integer)
        Dim Value As String = values(Index)
        If Value <> Nothing Then
            SaveKey(regName & Index, Value)
        End If
    End Sub

    ''' <summary>
    ''' Moves sender to the front. For example, pushing "c" onto ["a","b","c",…] gives
    ''' ["c","a","b",…], and pushing an unknown "z" inserts it first and drops the last slot. If
    ''' sender is already first, nothing changes and nothing is saved.
    ''' </summary>
    Sub PushValue(ByVal sender As String)
        Dim index As Object
        index = values.IndexOf(sender)

        If index < 0 Then
            ' if item does not exists in list 
            values.Insert(0, sender)
            ' After the insert the count is normally MaxItems + 1, so this removes the oldest
            ' entry.
            While (values.Count > MaxItems)
                values.RemoveAt(MaxItems)
            End While
            SaveAll()
        ElseIf index > 0 Then
            ' if item exists in list and it is not in the first position
            values.RemoveAt(CInt(index))
            values.Insert(0, sender)
            SaveAll()
        End If
    End Sub

    ''' <summary>
    ''' Writes every slot, including empty strings, because the test is Is Nothing rather than
    ''' &lt;&gt; Nothing; so stale stored values are overwritten. Needs at least MaxItems entries,
    ''' or values(i) throws.
    ''' </summary>
    Sub SaveAll()
        Dim i As Integer
        Dim value As String
        For i = 0 To MaxItems - 1
            value = CStr(values(i))
            If Not value Is Nothing Then
                SaveKey(regName & i, value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds only non-empty slots, most recent first, with display text and data value both set to
    ''' the stored string.
    ''' </summary>
    Sub FillCombo(ByVal combo As Infragistics.Win.UltraWinEditors.UltraComboEditor)
        combo.Items.Clear()
        For i As Integer = 0 To MaxItems - 1
            If getItem(i) <> Nothing Then
                Dim item As New Infragistics.Win.ValueListItem
                item.DisplayText = getItem(i)
                item.DataValue = getItem(i)
                combo.Items.Add(item)
            End If
        Next
    End Sub
#End Region
End Class
#End Region

#Region "Downloader"
''' <summary>
''' Runs WebClient.DownloadFile on a thread-pool thread while the calling thread waits and keeps
''' pumping window messages. Errors are stored in DownloadException instead of thrown, so callers
''' must check it after Download returns.
''' </summary>
Public Class Downloader
    Private _url As String
    Private _filenameWithPath As String
    Private _resetEvent As Threading.ManualResetEvent
    'Debugging purposes variables added on purpose

    Private _isDebugMode As Boolean
    Private _downloadException As Exception

    Public Sub New(ByVal URL As String, ByVal filenameWithPath As String, _
            Optional ByVal isDebugMode As Boolean = False)
        _url = URL
        _filenameWithPath = filenameWithPath

        _resetEvent = New Threading.ManualResetEvent(False)

        'Debugging stuff
        _isDebugMode = isDebugMode
        _downloadException = Nothing

    End Sub

    Public Sub Download()
        Threading.ThreadPool.QueueUserWorkItem(AddressOf Me.ThreadedDownload)

        ' WaitOne returns False after a one-second timeout. Each time it does, the cursor is reset
        ' and DoEvents processes pending messages, until the worker signals the event.
        While _resetEvent.WaitOne(1000, False) = False
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End While
    End Sub

    ReadOnly Property DownloadException() As Exception
        Get
            Return _downloadException
        End Get
    End Property

    Private Sub ThreadedDownload(ByVal stateInfo As Object)
        Try
            Dim web As New System.Net.WebClient

            'pseudo download
            ' change line below when debugging other things
            If (_isDebugMode = False) Then
                'real download
                web.DownloadFile(_url, _filenameWithPath)
            Else
                ' In debug mode no network is used: the file name "exc" raises a WebException to
                ' exercise the error path, and any other name just sleeps two seconds.
                If _filenameWithPath = "exc" Then
                    'raise an exception
                    Throw New System.Net.WebException("web exc")
                End If
                'faking download time
                Threading.Thread.Sleep(2000)
            End If
        Catch ex As Exception
            _downloadException = ex
        End Try

        ' Signalled after the Try block so it fires on both success and failure; without it,
        ' Download would loop forever.
        _resetEvent.Set()

    End Sub

End Class
#End Region

#Region "DefaultGridAdaptor"
''' <summary>
''' Attaches a Ctrl+A select-all behaviour to grids.
''' </summary>
Public Class DefaultGridAdaptor
    Public Shared Sub Add_AllHandlers(ByVal Grid As Infragistics.Win.UltraWinGrid.UltraGrid)
        Add_SelectAllHandler(Grid)
    End Sub
    Public Shared Sub Add_SelectAllHandler(ByVal Grid As Infragistics.Win.UltraWinGrid.UltraGrid)
        AddHandler Grid.KeyDown, New KeyEventHandler(AddressOf GridKeyDown)
    End Sub
    Private Shared Sub GridKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' GetType Is checks the exact type, so events from subclasses of UltraGrid are ignored.
        If sender.GetType Is GetType(Infragistics.Win.UltraWinGrid.UltraGrid) Then
            Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid)

            ' = binds tighter than And, so this reads e.Control And (e.KeyCode = Keys.A).
            If e.Control And e.KeyCode = Keys.A Then
                grid.Selected.Rows.AddRange(grid.Rows.All)
            End If
        End If
    End Sub
End Class
#End Region

#Region "Database Update / upgrade"
Public Class DBUpgrader
    Private Shared logger As ILog = LogManager.GetLogger(GetType(DBUpgrader))
    ''' <summary>
    ''' Reads resource strings keyed "1", "2", "3" and so on, converting the Object key late-bound,
    ''' until a lookup returns Nothing or "". Both compare equal to "" in VB and end the loop. List
    ''' item 0 therefore holds script "1".
    ''' </summary>
    Public Shared Function getUpdateScript(ByVal provider As DataProvider) As ArrayList
        Dim ret As New ArrayList
        Dim i As Integer = 0

        Dim scripts As System.Resources.ResourceManager = provider.GetUpdateManager

        ' Any non-empty seed works here; it only makes the loop run at least once.
        Dim s As String = "$"
        Dim scriptNumber As Object = 1

        While s <> ""
            s = scripts.GetString(scriptNumber)
            If s <> "" Then
                ret.Add(s)
                scriptNumber += 1
            End If
        End While

        Return ret
    End Function

    ''' <summary>
    ''' The stored version is the list index of the next script to run, and it defaults to 1 when
    ''' internal record 1 is missing. For example, with version 1 and four scripts, items 1–3
    ''' (scripts "2"–"4") run and the version ends at 4. Item 0 runs only if the stored version is
    ''' 0.
    ''' </summary>
    Public Shared Sub RunUpgrade(ByVal provider As DataProvider)
        Dim version As Integer = -1
        Dim cmd As String = Nothing
        Try
            Dim aux As CBO_Internal = provider.GetInternal(1)
            If Not aux Is Nothing Then
                version = aux.Ver
            Else
                version = 1
            End If


            Dim updates As ArrayList = getUpdateScript(provider)
            If updates.Count > version Then
                While (version < updates.Count)
                    logger.Info("Upgrading to version " & CStr(version))
                    cmd = CStr(updates.Item(version))
                    provider.UpdateDatabase(cmd)
                    ' The version is written after each script, so a failing script leaves it at
                    ' the last success and a rerun resumes there.
                    provider.SetVersion(version + 1)
                    version += 1
                End While
            End If

            updates.Clear()
            updates = Nothing

        Catch ex As Exception
            ' Logs the failing version and the script text, then rethrows to the caller.
            logger.Error("Error while upgrading to version " & CStr(version))
            logger.Error("Script:" & cmd)
            Throw ex
        End Try
    End Sub
End Class
#End Region

#Region "Country Templator"
''' <summary>
''' A named group, identified by a shortcut, holding a list of country entries.
''' </summary>
Public Class CountryTemplate
    Private _countryShortcut As String
    Private _countryName As String
    Private _countries As ArrayList
    Public Sub New(ByVal countryShortcut As String, ByVal countryName As String)
        _countryName = countryName
        _countryShortcut = countryShortcut
        _countries = New ArrayList
    End Sub

    Function ShortcutIndex(ByVal shortcut As String) As Integer
        ShortcutIndex = -1

        ' CountryTemplator.Load stores entries in uppercase, so uppercasing the argument makes
        ' lookups of loaded entries case-insensitive. The result is -1 when the entry is absent.
        ShortcutIndex = _countries.IndexOf(shortcut.ToUpper)
    End Function

    Public ReadOnly Property CountryShortcut() As String
        Get
            Return _countryShortcut
        End Get
    End Property

    Public ReadOnly Property CountryName() As String
        Get
            Return _countryName
        End Get
    End Property

    Public ReadOnly Property Countries() As ArrayList
        Get
            Return _countries
        End Get
    End Property
End Class

''' <summary>
''' Parses a config file into CountryTemplate objects, defaulting to countries.cfg in the startup
''' folder. Load errors are logged, not thrown, and the templates parsed before the error are kept.
''' </summary>
Public Class CountryTemplator
    Private _Templates As ArrayList
    Private Shared logger As ILog = LogManager.GetLogger(GetType(CountryTemplate))

    Public Sub New(Optional ByVal Path As String = "")
        If Path = "" Then
            Path = Application.StartupPath & "\countries.cfg"
        End If
        _Templates = New ArrayList

        Try
            Me.Load(Path)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub


    Public ReadOnly Property Templates() As ArrayList
        Get
            Return _Templates
        End Get
    End Property

    Function GetTemplate(ByVal Index As Integer) As CountryTemplate
        GetTemplate = Nothing

        ' Returns Nothing for an index at or past the end.
        If Index < _Templates.Count Then
            GetTemplate = CType(_Templates.Item(Index), CountryTemplate)
        End If
    End Function

    ''' <summary>
    ''' A line starting with "[" opens a new template, and each following non-blank line adds an
    ''' uppercased entry to it. For example, "[EU European Union]" strips its brackets to "EU
    ''' European Union" (17 chars), takes the first token "EU" as the shortcut, and uses
    ''' Substring(3, 14) = "European Union" as the name.
    ''' </summary>
    Private Sub Load(ByVal path As String)
        Using s As New System.IO.StreamReader(path)
            Dim line As String

            Dim countryName, countryShortcut As String
            Dim header As String
            Dim ct As CountryTemplate = Nothing

            line = s.ReadLine
            header = ""
            While line IsNot Nothing
                line = line.Trim

                If line.StartsWith("[") Then
                    header = line.Substring(1, Len(line) - 2)
                    countryShortcut = header.Split()(0)

                    ' A header with no text after the shortcut makes Substring throw, which stops
                    ' loading.
                    countryName = header.Substring(countryShortcut.Length + 1, header.Length - countryShortcut.Length - 1)

                    ct = New CountryTemplate(countryShortcut, countryName)

                    _Templates.Add(ct)
                ElseIf line.Length > 0 Then
                    ' Entry lines must follow a header; before the first header, ct is Nothing.
                    ct.Countries.Add(line.ToUpper)
                End If

                line = s.ReadLine
            End While
        End Using

    End Sub


End Class
#End Region


Public Interface IProgressCallback
    Sub Begin(ByVal minimum As Int32, ByVal maximum As Int32)
    Sub SetLimits(ByVal minimum As Int32, ByVal maximum As Int32)
    Sub BeginAnim()
    Sub SetText(ByVal text As String)
    Sub StepTo(ByVal value As Int32)
    ReadOnly Property IsAborting() As Boolean
    Sub EndProgress()
    Sub InverseVisibility()
End Interface
