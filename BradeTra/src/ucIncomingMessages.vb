Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports BradeTra.DataModule

''' <summary>
''' The inbox: incoming messages, newest first, new ones in bold when the option says so. The
''' chosen message can be answered (its sender becomes a recipient) or its sender saved as a
''' contact, into the group chosen beside the button.
''' </summary>
Public Class ucIncomingMessages
    Inherits ucBaseControl

    Public Event AddRecipients(ByVal recipients As ArrayList)
    ''' <summary>
    ''' A contact to add; groupId 0 or below means no group.
    ''' </summary>
    Public Event AddContact(ByVal contact As CBO_Contact, ByVal groupId As Integer)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DefaultGridAdaptor.Add_AllHandlers(ugIncoming)
    End Sub

    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            OnGroupsChanged()
        End If
    End Sub

    Public Sub Reload()
        If provider Is Nothing Then Return
        ugIncoming.DataSource = Nothing
        ugIncoming.DataSource = provider.GetAllIncomingMessages()
        With ugIncoming.DisplayLayout.Bands(0)
            .Columns("ID").Hidden = True
            .Columns("MESSAGE_ID").Hidden = True
            .Columns("IS_NEW").Hidden = True
            .Columns("DATE_RECEIVED").Format = "dd.MM.yyyy HH:mm:ss"
        End With
        ShowCaptions()
    End Sub

    Private Sub ShowCaptions()
        With ugIncoming.DisplayLayout.Bands(0)
            .Columns("SENDER").Header.Caption = Translator.GetExternalString("incoming_sender", "Pošiljatelj")
            .Columns("SENDER_NAME").Header.Caption = Translator.GetExternalString("incoming_sender_name", "Kontakt")
            .Columns("MESSAGE_TEXT").Header.Caption = Translator.GetExternalString("incoming_text", "Tekst poruke")
            .Columns("DATE_RECEIVED").Header.Caption = Translator.GetExternalString("incoming_date", "Primljeno")
        End With
    End Sub

    ''' <summary>
    ''' The headers, once the messages were read, and the "(no group)" entry take the language now
    ''' chosen.
    ''' </summary>
    Public Overrides Sub TranslateInternals()
        If Not ugIncoming.DataSource Is Nothing Then ShowCaptions()
        If cmbGroups.Items.Count > 0 Then
            cmbGroups.Items(0).DisplayText = Translator.GetExternalString("no_group", "(bez grupe)")
        End If
    End Sub

    ''' <summary>
    ''' Fills the group list of "add as contact" again.
    ''' </summary>
    Public Sub OnGroupsChanged()
        If provider Is Nothing Then Return
        cmbGroups.Items.Clear()
        Dim none As New ValueListItem
        none.DataValue = 0
        none.DisplayText = Translator.GetExternalString("no_group", "(bez grupe)")
        cmbGroups.Items.Add(none)
        For Each group As CBO_Group In provider.GetAllGroups()
            Dim item As New ValueListItem
            item.DataValue = group.Id
            item.DisplayText = group.Name
            cmbGroups.Items.Add(item)
        Next
        cmbGroups.SelectedIndex = 0
    End Sub

    Private Function ChosenRow() As UltraGridRow
        If ugIncoming.Selected.Rows.Count > 0 Then Return ugIncoming.Selected.Rows(0)
        Return ugIncoming.ActiveRow
    End Function

    Private Sub OnInitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs) Handles ugIncoming.InitializeRow
        If Properties.Container.BoldNewIncoming Then
            GridUtils.ShowBoldIfNew(e)
        End If
    End Sub

    Private Sub OnSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles ugIncoming.AfterSelectChange
        DataModule.SetNotNewFlag(ugIncoming.Selected.Rows)
    End Sub

    ''' <summary>
    ''' The sender becomes a recipient: as the contact whose number it is, else as the number.
    ''' </summary>
    Private Sub btnReply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReply.Click
        Dim row As UltraGridRow = ChosenRow()
        If row Is Nothing Then Return
        Dim gsm As String = CStr(row.Cells("SENDER").Value)
        Dim contactId As Integer = provider.GetContactIDbyGSMCorrected(gsm)
        Dim recipients As New ArrayList
        If contactId > 0 Then
            recipients.Add(New CBO_Recipient(0, 0, 0, contactId, ""))
        Else
            recipients.Add(New CBO_Recipient(0, 0, 0, 0, gsm))
        End If
        RaiseEvent AddRecipients(recipients)
    End Sub

    Private Sub btnAddContact_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddContact.Click
        Dim row As UltraGridRow = ChosenRow()
        If row Is Nothing Then Return
        Dim contact As New CBO_Contact
        contact.Gsm = CStr(row.Cells("SENDER").Value)
        Dim groupId As Integer = 0
        If cmbGroups.SelectedIndex > 0 Then groupId = CInt(cmbGroups.SelectedItem.DataValue)
        RaiseEvent AddContact(contact, groupId)
    End Sub

    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ugIncoming.DoubleClick
        btnReply_Click(sender, e)
    End Sub

End Class
