' Collects a support request: the user's explanation text, automatic or manual sending, and
' whether to include the database. Captions are filled from Translator when the form loads. OK
' copies the inputs into private fields, sets Send and closes the form. Cancel clears Send and
' closes it. The caller reads the results through the properties after the form closes, checking
' SendData before using the other values. Ticking the database box first asks for confirmation,
' and answering No unticks it.
Imports Infragistics.Win.ValueListItem
Public Class frpSupportData
    Inherits frmBaseForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Data"
    Private BoxText As String
    Public Enum mode
        SendAutomatic = 0
        SendManual = 1
    End Enum
    Private SendMode As mode
    ''' <summary>
    ''' Stays False unless OK is pressed, so closing the window any other way reads as a cancel.
    ''' </summary>
    Private Send As Boolean = False
    Private sendBase As Boolean = False
#End Region

#Region "Events"
    Private Sub afterLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-- tekstovi na formi
        ulSupportTitle.Text = Translator.GetExternalString("support_title", "")
        ubSendOK.Text = Translator.GetExternalString("button_send", "")
        ubSendCancel.Text = Translator.GetExternalString("button_cancel", "")
        ' Expects uoSetMode to have at least two items. Index 0 maps to automatic sending and
        ' index 1 to manual sending in ubSendOK_Click.
        uoSetMode.Items(0).DisplayText = Translator.GetExternalString("auto_send_mail", "")
        uoSetMode.Items(1).DisplayText = Translator.GetExternalString("manual_send_mail", "")
        ucbSendDatabase.Text = Translator.GetExternalString("send_database", "")
    End Sub
    
    Private Sub ubSendOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubSendOK.Click
        BoxText = utSupportExplanation.Text
        ' Any index other than 0 maps to SendManual, including -1 when nothing is checked.
        If uoSetMode.CheckedIndex = 0 Then
            SendMode = mode.SendAutomatic
        Else
            SendMode = mode.SendManual
        End If
        ' Only ever sets sendBase to True, never back to False, so a True value set earlier
        ' through SendDatabase survives an unchecked box.
        If ucbSendDatabase.Checked Then sendBase = True
        Send = True
        Me.Close()
    End Sub

    Private Sub ubSendCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubSendCancel.Click
        Send = False
        Me.Close()
    End Sub

    Private Sub ucbSendDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbSendDatabase.CheckedChanged
        If ucbSendDatabase.Checked Then
            ' Setting Checked to False raises this handler again, but the unchecked branch does
            ' nothing, so the user is not prompted a second time.
            If frmMessageBox.MsgBox(Translator.GetExternalString("info_send_database", ""), MsgBoxStyle.YesNo, "SMS Messenger", True) = MsgBoxResult.No Then ucbSendDatabase.Checked = False
        End If
    End Sub
#End Region

#Region "Properties"
    Public Property MsgSupportText() As String
        Get
            Return BoxText
        End Get
        Set(ByVal Value As String)
            BoxText = Value
        End Set
    End Property

    Public Property ModeSupportSend() As mode
        Get
            Return SendMode
        End Get
        Set(ByVal Value As mode)
            SendMode = Value
        End Set
    End Property

    Public Property SendData() As Boolean
        Get
            Return Send
        End Get
        Set(ByVal Value As Boolean)
            Send = Value
        End Set
    End Property

    Public Property SendDatabase() As Boolean
        Get
            Return sendBase
        End Get
        Set(ByVal Value As Boolean)
            sendBase = Value
        End Set
    End Property
#End Region


End Class
