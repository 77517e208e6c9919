Imports Infragistics.Win.UltraWinGrid
Imports BradeTra.DataModule

''' <summary>
''' The simple sent archive: the sent messages with their recipient counts and total price, and
''' below them the recipients of the chosen message with their delivery statuses.
''' </summary>
Public Class SentItems
    Inherits ucSentItemsBase
    Implements SentItemsInterface

    ''' <summary>
    ''' Raised with Me after messages or recipients were deleted, so the other archive reloads.
    ''' </summary>
    Public Event MessageDeleted(ByVal Sender As Object)
    ''' <summary>
    ''' Stays Nothing until ugDetails raises its first InitializeRow, where rowDetailLoaded creates
    ''' it, so reloadStatusAdaptor does nothing before recipients have been shown.
    ''' </summary>
    Private StatusAdaptor As GridStatusAdaptor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Both grids get the default handlers, and ugDetails is also the grid that
        ' GetMainUltraGrid hands to the base class.
        DefaultGridAdaptor.Add_AllHandlers(ugMessages)
        DefaultGridAdaptor.Add_AllHandlers(ugDetails)
    End Sub

    Protected Overrides Function GetMainUltraGrid() As UltraGrid
        Return ugDetails
    End Function

    Protected Overrides Function GetOptionGrids() As UltraGrid()
        Return New UltraGrid() {ugMessages, ugDetails}
    End Function

    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The base load and the first reload run only when a provider is set and the control is
        ' not marked as loaded.
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            reload()
        End If
    End Sub

    Public Function getRowCount() As Integer Implements SentItemsInterface.getRowCount
        Return ugMessages.Rows.Count
    End Function

    ''' <summary>
    ''' Reads the sent messages again when ReloadNeeded is set, keeping the chosen message when it
    ''' is still there.
    ''' </summary>
    Public Sub reload() Implements SentItemsInterface.reload
        If provider Is Nothing Or Not ReloadNeeded Then Return
        Cursor.Current = Cursors.WaitCursor
        ' The chosen message's ID is read before the headers are loaded again, and the loop below
        ' matches it by ID to make that row active once more.
        Dim activeId As Integer = -1
        Dim current As UltraGridRow = CurrentHeaderRow()
        If Not current Is Nothing Then activeId = CInt(current.Cells("ID").Value)

        DataModule.loadMessagesHeaders(udsHeaders, MessageTypes.SentMessage)
        ' Cleared once the headers are read, so later calls return at once until something sets
        ' ReloadNeeded again.
        ReloadNeeded = False

        For Each row As UltraGridRow In ugMessages.Rows
            ' A message with no recipients left is not listed (see frmMain's OnDecreaseMessageCount).
            row.Hidden = CInt(row.Cells("recipient_count").Value) = 0
            If CInt(row.Cells("ID").Value) = activeId Then ugMessages.ActiveRow = row
        Next
        ' The count comes after the hiding loop, so empty messages are left out of it, and the
        ' details load last so they follow the restored row.
        ShowCount()
        loadDetails()
        Cursor.Current = Cursors.Default
    End Sub

    Public Sub SaveOnExit() Implements SentItemsInterface.SaveOnExit
        GridUtils.SaveFieldsPositions(ugDetails, "SentItems")
    End Sub

    Private Function CurrentHeaderRow() As UltraGridRow
        ' A selected row wins over the active row, and the result is Nothing when there is
        ' neither.
        If ugMessages.Selected.Rows.Count > 0 Then Return ugMessages.Selected.Rows(0)
        Return ugMessages.ActiveRow
    End Function

    ''' <summary>
    ''' Shows the number of messages listed, hidden ones left out.
    ''' </summary>
    Public Sub ShowCount()
        Dim count As Integer = 0
        For Each row As UltraGridRow In ugMessages.Rows
            If Not row.Hidden Then count = count + 1
        Next
        Me.lblCount.Text = CStr(count)
    End Sub

    ''' <summary>
    ''' Shows the recipients and statuses of the chosen message; with none chosen the list is empty.
    ''' </summary>
    Public Sub loadDetails()
        ' Cleared first so that every early return below leaves the list empty.
        udsDetails.Rows.Clear()
        Dim row As UltraGridRow = CurrentHeaderRow()
        If row Is Nothing OrElse frmMain.GetMainForm() Is Nothing OrElse frmMain.GetMainForm().ProgressBar Is Nothing Then Return
        Dim count As Object = row.Cells("recipient_count").Value
        ' A null or zero count skips loading, e.g. a message whose recipients were all deleted.
        If IsDBNull(count) OrElse CInt(count) = 0 Then Return
        DataModule.LoadDetailsForSentMessage(udsDetails, CInt(row.Cells("ID").Value), CInt(count))
        ' Applies the column positions that SaveOnExit stores under the same "SentItems" key.
        GridUtils.LoadFieldsPositions(ugDetails, "SentItems")
    End Sub

    Public Sub reloadStatusAdaptor()
        If StatusAdaptor Is Nothing Then Return
        StatusAdaptor.LoadStatusDescriptions()
        ' Each shown row is initialized again so its status picks up the descriptions just
        ' reloaded.
        For Each row As UltraGridRow In ugDetails.Rows
            StatusAdaptor.rowReInitializeRow(row)
        Next
    End Sub

    Private Sub OnHeaderSelected(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles ugMessages.AfterSelectChange
        loadDetails()
    End Sub

    Private Sub OnDetailsSelected(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles ugDetails.AfterSelectChange
        DataModule.SetNotNewFlag(ugDetails.Selected.Rows)
    End Sub

    Private Sub rowDetailLoaded(ByVal Sender As Object, ByVal e As InitializeRowEventArgs) Handles ugDetails.InitializeRow
        ' Only the first InitializeRow builds the adaptor, passing it the STATUS and status_image
        ' columns of band 0 along with that first event's arguments.
        If StatusAdaptor Is Nothing Then
            StatusAdaptor = New GridStatusAdaptor(ugDetails, ugDetails.DisplayLayout.Bands(0).Columns("STATUS"), _
                    ugDetails.DisplayLayout.Bands(0).Columns("status_image"), Sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Opens the details of the recipient row double-clicked.
    ''' </summary>
    Private Sub OnDetailsDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ugDetails.DoubleClick
        Dim row As UltraGridRow = ugDetails.ActiveRow
        ' The active row is used first, and the first selected row only when there is no active
        ' row.
        If row Is Nothing AndAlso ugDetails.Selected.Rows.Count > 0 Then row = ugDetails.Selected.Rows(0)
        Dim header As UltraGridRow = CurrentHeaderRow()
        If row Is Nothing Or header Is Nothing Then Return
        Dim status As String = ""
        If Not IsDBNull(row.Cells("STATUS").Value) Then
            ' The status text is looked up by "msgstatus_" plus the number, e.g. status 3 gives
            ' key "msgstatus_3", with "" as the fallback.
            status = Translator.GetExternalString("msgstatus_" & CInt(row.Cells("STATUS").Value), "")
        End If
        Dim price As String = ""
        ' Two decimals with group separators, e.g. 1234.5 gives "1,234.50" (separators follow the
        ' current culture).
        If Not IsDBNull(row.Cells("PRICE").Value) Then price = CType(row.Cells("PRICE").Value, Decimal).ToString("#,##0.00")
        Dim recipient As String = CStr(IIf(IsDBNull(row.Cells("RECIPIENT_NAME").Value), "", row.Cells("RECIPIENT_NAME").Value))
        ' A space is added only after a present name, so name "X" and number "123" give "X 123",
        ' and no name gives just "123".
        If recipient <> "" Then recipient = recipient & " "
        recipient = recipient & CStr(row.Cells("DESTINATION_ADDRESS").Value)
        frmMsgDetails.ShowMessageDetail(CStr(header.Cells("SENDER_NAME").Value), recipient, CStr(row.Cells("TEXT").Value), status, price)
    End Sub

    Private Sub OnMessagesDeleting(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugMessages.BeforeRowsDeleted
        ' The grid's own prompt is turned off, and each message is deleted through the provider by
        ' its ID before the grid drops the rows.
        e.DisplayPromptMsg = False
        For Each row As UltraGridRow In e.Rows
            Dim msg As New CBO_Message
            msg.Id = CInt(row.Cells("ID").Value)
            provider.DeleteMessage(msg)
        Next
        ' The shown recipients belonged to the deleted selection, so the list is emptied.
        udsDetails.Rows.Clear()
        RaiseEvent MessageDeleted(Me)
    End Sub

    Private Sub OnMessagesDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugMessages.AfterRowsDeleted
        ShowCount()
    End Sub

    Private Sub OnDetailsDeleting(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugDetails.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        ' One object is reused for every row, with only its Id changing before each delete call.
        Dim sentMessage As New CBO_Sentmessage
        For Each row As UltraGridRow In e.Rows
            sentMessage.Id = CInt(row.Cells("ID").Value)
            provider.DeleteSentmessage(sentMessage)
        Next
        Dim header As UltraGridRow = CurrentHeaderRow()
        If Not header Is Nothing Then
            ' The header count drops by the number of rows deleted, e.g. 5 recipients with 2
            ' deleted gives 3, and at 0 the header is hidden just as reload does.
            header.Cells("recipient_count").Value = CInt(header.Cells("recipient_count").Value) - e.Rows.Length
            header.Hidden = CInt(header.Cells("recipient_count").Value) = 0
            ShowCount()
        End If
        RaiseEvent MessageDeleted(Me)
    End Sub

End Class
