' Shows the sent messages in a grid, filling it from the data provider when the control first
' loads with an empty grid. A label shows the filtered row count over the total, and it is
' refreshed after a reload, a filter change or a deletion. Deleting rows from the popup menu or
' the grid removes each message through the provider and raises MessageCountDecrease for each row.
' A status adaptor is built on the first row initialization and reused after that.
Imports Infragistics.Win.UltraWinGrid
Imports BradeTra.DataModule
Imports Infragistics
Public Class ucAllSentMessages
    Inherits ucSentItemsBase
    Implements SentItemsInterface

    Public Event MessageDeleted(ByVal Sender As Object)
    Public Event MessageCountDecrease(ByVal Message_ID As Integer)
    ''' <summary>
    ''' Stays Nothing until the first InitializeRow event creates it in rowDetailLoaded.
    ''' </summary>
    Private StatusAdaptor As GridStatusAdaptor
    Public Sub New()
        MyBase.New()
        If (Not frmMain.GetMainForm() Is Nothing) Then
            frmMain.splash.ShowStatus("Loading sent messages")
        End If


        'This call is required by the Windows Form Designer.
        InitializeComponent()
        DefaultGridAdaptor.Add_AllHandlers(ugSent)
        'Add any initialization after the InitializeComponent() call
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Delegate Sub GridBindingDelegate(ByVal table As DataTable)

    Protected Overrides Function GetMainUltraGrid() As Infragistics.Win.UltraWinGrid.UltraGrid
        Return ugSent
    End Function
    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is filled only when it is empty, so rows that are already loaded are not
        ' fetched again. The price column's visibility follows the ShowPrice setting.
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            If ugSent.Rows.Count = 0 Then
                reload()
                Me.SetupOptions()
                ugSent.DisplayLayout.Bands(0).Columns("price").Hidden = Not Properties.Container.ShowPrice
            End If
        End If
    End Sub


    ''' <summary>
    ''' For example, 3 visible rows out of 10 after filtering gives "3 / 10".
    ''' </summary>
    Private Sub ShowCount()
        Dim totalCount As Integer = ugSent.Rows.Count
        Dim filteredCount As Integer = ugSent.Rows.FilteredInRowCount
        Me.lblCount.Text = filteredCount & " / " & totalCount
    End Sub

    Private Sub reloadFromTable()
        ' Clearing first stops the refill from adding duplicate rows.
        uds.Rows.Clear()
        Dim DR As IDataReader = provider.GetAllSentMessagesV1DT()
        FillDatasourceByAllSentMessagesDR(uds, DR)
        Translator.TranslatorFactory.getInstance().getTranslator(Me, Nothing).Translate()
        ' Saved column positions are applied after the fill, under the same key SaveOnExit writes
        ' to.
        GridUtils.LoadFieldsPositions(ugSent, "SentMessages")
        ShowCount()
    End Sub
    ''' <summary>
    ''' Runs only when ReloadNeeded is set, and clears the flag afterward, so a caller must set it
    ''' to get fresh data.
    ''' </summary>
    Public Sub reload() Implements SentItemsInterface.reload
        If ReloadNeeded Then
            Cursor.Current = Cursors.WaitCursor

            reloadFromTable()

            System.Windows.Forms.Cursor.Current = Cursors.Default
            ReloadNeeded = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the status descriptions, then applies them again to every row in the grid.
    ''' </summary>
    Public Sub reloadStatusAdaptor()
        If StatusAdaptor IsNot Nothing Then
            StatusAdaptor.LoadStatusDescriptions()
        End If

        Dim row As UltraGridRow
        For Each row In ugSent.Rows
            StatusAdaptor.rowReInitializeRow(row)
        Next
    End Sub

    Private Sub OnFilterChanged(ByVal sender As Object, ByVal e As AfterRowFilterChangedEventArgs) Handles ugSent.AfterRowFilterChanged
        ShowCount()
    End Sub

    Private Sub rowDetailLoaded(ByVal Sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ugSent.InitializeRow
        ' Only the first row event builds the adaptor, binding it to the status and status_image
        ' columns.
        If StatusAdaptor Is Nothing Then
            StatusAdaptor = New GridStatusAdaptor(ugSent, ugSent.DisplayLayout.Bands(0).Columns("status"), _
                    ugSent.DisplayLayout.Bands(0).Columns("status_image"), Sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Turns off the grid's confirmation prompt and deletes each row's message by ID.
    ''' MessageDeleted is raised once, after all the rows are deleted.
    ''' </summary>
    Private Sub BeforeRowDeleted(ByVal sender As Object, ByVal a As BeforeRowsDeletedEventArgs)
        a.DisplayPromptMsg = False
        Dim Sentmessage As New CBO_Sentmessage
        Dim row As UltraGridRow
        For Each row In a.Rows
            Sentmessage.Id = row.Cells("ID").Value
            provider.DeleteSentmessage(Sentmessage)
        Next
        RaiseEvent MessageDeleted(Me)
    End Sub
    Public Function getRowCount() As Integer Implements SentItemsInterface.getRowCount
        Return ugSent.Rows.Count
    End Function
    ''' <summary>
    ''' Keeps the column layout so reloadFromTable can restore it.
    ''' </summary>
    Public Sub SaveOnExit() Implements SentItemsInterface.SaveOnExit
        GridUtils.SaveFieldsPositions(ugSent, "SentMessages")
    End Sub
    Private Sub AfterRowActivate(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles ugSent.AfterSelectChange
        DataModule.SetNotNewFlag(ugSent.Selected.Rows)
    End Sub

    Private Sub popup_tool_click(ByVal Sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles utMan.ToolClick
        Dim argsKey As String = e.Tool.Key
        ' Setting ReloadNeeded before reload is what makes reload fetch again after the provider
        ' marks everything as not new.
        If argsKey = "mark_read" Then
            provider.SetAllSentMessagesNotNew()
            ReloadNeeded = True
            reload()
        ElseIf (argsKey = "delete") Then
            ' The grid's delete action raises BeforeRowsDeleted, so the provider deletions happen
            ' in BeforeDetailsDeleted.
            ugSent.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.DeleteRows)
        End If
    End Sub
    Private Sub BeforeDetailsDeleted(ByVal sender As Object, ByVal a As BeforeRowsDeletedEventArgs) Handles ugSent.BeforeRowsDeleted
        a.DisplayPromptMsg = False
        ' One object is reused for every row, and its Id is overwritten before each delete.
        Dim sentMessage As New CBO_Sentmessage
        Me.Cursor = Cursors.WaitCursor
        Dim row As UltraGridRow
        For Each row In a.Rows
            sentMessage.Id = row.Cells("ID").Value

            provider.DeleteSentmessage(sentMessage)
            ' Raised once for each deleted row, carrying that row's MESSAGE_ID.
            RaiseEvent MessageCountDecrease(row.Cells("MESSAGE_ID").Value)
        Next
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub AfterRowsDeleted(ByVal Sender As Object, ByVal e As System.EventArgs) Handles ugSent.AfterRowsDeleted
        ShowCount()
    End Sub

    Public Overrides Sub TranslateInternals()
        Translator.TranslatorFactory.getInstance().getTranslator(Me.utMan, Nothing).Translate()
    End Sub

End Class
