Imports Infragistics.Win
Imports BradeTra.DataModule

''' <summary>
''' The compose box: sender (with the recently used senders), text with its placeholder menu and
''' length, flash, and the route when routing is on.
''' </summary>
Public Class ucSMSSend
    Inherits ucBaseControl

    Private Const SenderRegistryName As String = "Sender"

    ''' <summary>
    ''' Ctrl+Enter in the text.
    ''' </summary>
    Public Event SendMessage(ByVal Sender As String, ByVal Text As String, ByVal isFlash As Boolean)
    ''' <summary>
    ''' Asks frmMain for the message being composed; with forceNewMessageCreation a new one is
    ''' made when there is none.
    ''' </summary>
    Public Event MessageIDNeeded(ByRef message As CBO_Message, ByVal forceNewMessageCreation As Boolean)
    ''' <summary>
    ''' Escape in the sender or the text.
    ''' </summary>
    Public Event MessageCanceled()
    ''' <summary>
    ''' Raised when the text's context menu opens, after its placeholder items were removed, so
    ''' that frmMain adds the current ones through AddContextTool.
    ''' </summary>
    Public Event MenuPopup(ByVal sender As System.Windows.Forms.ContextMenu)

    Private _senders As DropDownPushCollection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            _senders = New DropDownPushCollection(SenderRegistryName)
            _senders.FillCombo(txtSender)
        End If
    End Sub

    ''' <summary>
    ''' Applies the options: the route list and its default when routing is on, and the length
    ''' shown for long messages.
    ''' </summary>
    Public Sub Setup()
        Dim useRouting As Boolean = Properties.Container.UseRouting
        lblRoute.Visible = useRouting
        cmbRoutes.Visible = useRouting
        cmbRoutes.Items.Clear()
        If useRouting And Not provider Is Nothing Then
            For Each route As CBO_Route In provider.GetAllRoutes()
                Dim item As New ValueListItem
                item.DataValue = route.Code
                item.DisplayText = route.Code & " - " & route.Descr
                cmbRoutes.Items.Add(item)
            Next
            SelectDefaultRoute()
        End If
        ShowLength()
    End Sub

    Private Sub SelectDefaultRoute()
        cmbRoutes.SelectedIndex = -1
        For i As Integer = 0 To cmbRoutes.Items.Count - 1
            If CStr(cmbRoutes.Items(i).DataValue) = Properties.Container.DefaultRouteCode Then
                cmbRoutes.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Public Sub ClearControls()
        ' No recent sender stays chosen, so choosing one from the list fills it in again.
        txtSender.SelectedIndex = -1
        txtSender.Text = ""
        txtText.Text = ""
        cbFlash.Checked = False
        SelectDefaultRoute()
        ShowLength()
    End Sub

    Public Sub Enablecontrols(ByVal enable As Boolean)
        txtSender.Enabled = enable
        txtText.Enabled = enable
        cbFlash.Enabled = enable
        cmbRoutes.Enabled = enable
    End Sub

    ''' <summary>
    ''' Shows a stored message (a prepared one chosen in the outbox).
    ''' </summary>
    Public Sub LoadMessage(ByVal messageId As Integer)
        Dim msg As CBO_Message = provider.GetMessage(messageId)
        If msg Is Nothing Then Return
        txtSender.Text = msg.Sendername
        txtText.Text = msg.Message_text
        cbFlash.Checked = (msg.Is_flash <> 0)
        For i As Integer = 0 To cmbRoutes.Items.Count - 1
            If CStr(cmbRoutes.Items(i).DataValue) = msg.Routecode Then
                cmbRoutes.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts the sender first in the recently used list.
    ''' </summary>
    Public Sub PushSender(ByVal sender As String)
        If sender = "" Then Return
        If _senders Is Nothing Then _senders = New DropDownPushCollection(SenderRegistryName)
        _senders.PushValue(sender)
        _senders.FillCombo(txtSender)
        txtSender.Text = sender
    End Sub

    ''' <summary>
    ''' Inserts text at the caret of the message text.
    ''' </summary>
    Public Sub AddText(ByVal text As String)
        Dim editor As Object = txtText
        Dim box As TextBoxBase = Nothing
        If TypeOf editor Is TextBoxBase Then box = CType(editor, TextBoxBase)
        If box Is Nothing Then
            txtText.Text = txtText.Text & text
        Else
            box.SelectedText = text
        End If
        txtText.Focus()
    End Sub

    ''' <summary>
    ''' Adds a placeholder item to the text's context menu; choosing it inserts "&lt;key&gt;".
    ''' </summary>
    Public Sub AddContextTool(ByVal key As String, ByVal caption As String)
        Dim item As New MenuItemWithTag
        item.Text = caption
        item.Tag = key
        AddHandler item.Click, AddressOf ContextToolClick
        cmText.MenuItems.Add(item)
    End Sub

    Private Sub ContextToolClick(ByVal sender As Object, ByVal e As EventArgs)
        AddText("<" & CStr(CType(sender, MenuItemWithTag).Tag) & ">")
    End Sub

    Private Sub cmText_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles cmText.Popup
        cmText.MenuItems.Clear()
        RaiseEvent MenuPopup(cmText)
        If cmText.MenuItems.Count = 0 Then
            Dim none As New MenuItem(Translator.GetExternalString("no_placeholders", "(nema polja)"))
            none.Enabled = False
            cmText.MenuItems.Add(none)
        End If
    End Sub

    ''' <summary>
    ''' The flash choice is kept on the message being composed, which frmMain stores when it is sent.
    ''' </summary>
    Private Sub cbFlash_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbFlash.CheckedChanged
        Dim msg As CBO_Message = Nothing
        RaiseEvent MessageIDNeeded(msg, False)
        If Not msg Is Nothing Then msg.Is_flash = CInt(IIf(cbFlash.Checked, 1, 0))
    End Sub

    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtText.TextChanged
        ShowLength()
    End Sub

    ''' <summary>
    ''' Characters typed and, for long messages, the number of messages they take (153 characters
    ''' a part once the text passes 160).
    ''' </summary>
    Private Sub ShowLength()
        Dim length As Integer = 0
        If Not txtText.Text Is Nothing Then length = txtText.Text.Length
        If Properties.Container.UseLong And length > 160 Then
            lblLength.Text = length & " (" & CInt(Math.Ceiling(length / 153)) & " SMS)"
        Else
            lblLength.Text = length & " / 160"
        End If
    End Sub

    Private Sub OnEnterText(ByVal sender As Object, ByVal e As EventArgs) Handles txtText.Enter, txtSender.Enter
        Dim msg As CBO_Message = Nothing
        RaiseEvent MessageIDNeeded(msg, True)
    End Sub

    Private Sub Text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtText.KeyDown, txtSender.KeyDown
        If e.KeyCode = Keys.Escape Then
            RaiseEvent MessageCanceled()
        ElseIf e.KeyCode = Keys.Enter And e.Control Then
            e.Handled = True
            RaiseEvent SendMessage(txtSender.Text, txtText.Text, cbFlash.Checked)
        End If
    End Sub

End Class
