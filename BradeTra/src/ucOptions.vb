Imports Infragistics.Win
Imports BradeTra.DataModule

''' <summary>
''' The options page of frmOptions: sending, archive, connection, proxy, notification and language
''' settings kept in Properties, the gateway account (CBO_Internal 1, password stored encrypted),
''' routes (ucRouteOptions) and the country priority (ucCountryPriority).
''' </summary>
Public Class ucOptions
    Inherits ucBaseControl

    Private _internal As CBO_Internal

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_EN, "English")
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_HR, "Hrvatski")
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_RU, "Русский")
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_IT, "Italiano")
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_FR, "Français")
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_FI, "Suomi")
        AddLanguage(DictionaryLanguageEnum.LANGUAGE_UA, "Українська")
    End Sub

    ''' <summary>
    ''' Every language InitLanguage knows is offered, each with its locale file.
    ''' </summary>
    Private Sub AddLanguage(ByVal language As DictionaryLanguageEnum, ByVal name As String)
        Dim item As New ValueListItem
        item.DataValue = CInt(language)
        item.DisplayText = name
        cmbLanguage.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Shows the stored settings.
    ''' </summary>
    Public Sub LoadData()
        With Properties.Container
            txtDefaultSender.Text = .DefaultSenderName
            chkSendImmediately.Checked = .SendImmediately
            chkUseLong.Checked = .UseLong
            chkDataCoding.Checked = .UseDataCoding
            chkFastSending.Checked = .UseFastSending
            chkAdvancedArchive.Checked = .AdvancedArchive
            chkSentItemsFilter.Checked = .ShowSentItemsFilter
            chkShowPrice.Checked = .ShowPrice
            chkTray.Checked = .MinimizeToTray
            chkToolTips.Checked = .ShowToolTips
            chkDebugLog.Checked = .ForcedDebugLogLevel
            cmbLanguage.SelectedIndex = 0
            For i As Integer = 0 To cmbLanguage.Items.Count - 1
                If CInt(cmbLanguage.Items(i).DataValue) = .Language Then cmbLanguage.SelectedIndex = i
            Next

            chkConnect.Checked = .ConnectToServer
            txtInterval.Text = CStr(.ConnectToServerInterval)
            chkSecure.Checked = .UseSecureConnection
            chkProxyUse.Checked = .ProxyUse
            txtProxyHost.Text = .ProxyHostname
            txtProxyPort.Text = CStr(.ProxyPort)
            chkProxyDefaultCredentials.Checked = .ProxyUseDefaultCredentials
            txtProxyDomain.Text = .ProxyDomain
            txtProxyUsername.Text = .ProxyUsername
            txtProxyPassword.Text = .ProxyPassword

            chkNotifyIncoming.Checked = .NotifyOnIncoming
            chkNotifyDR.Checked = .NotifyOnDR
            chkMsgSound.Checked = .MsgSound
            chkBoldIncoming.Checked = .BoldNewIncoming
            chkBoldDRs.Checked = .BoldNewDRs
            chkIncomingPanel.Checked = .ShowIncomingPanel

            UcRouteOptions1.DefaultRoute = .DefaultRouteCode
            UcRouteOptions1.LoadData()
            UcRouteOptions1.chkUseRouting.Checked = .UseRouting And UcRouteOptions1.chkUseRouting.Enabled
        End With
        _internal = provider.GetInternal(1)
        If Not _internal Is Nothing Then txtUsername.Text = _internal.Username
        txtPassword.Text = ""
        UcCountryPriority1.loadCountries()
    End Sub

    ''' <summary>
    ''' The interval is editable only while connecting to the server is on, the proxy fields only
    ''' while the proxy is on, and its credentials only when the user's default ones are not used.
    ''' </summary>
    Public Sub EnableControls()
        txtInterval.Enabled = chkConnect.Checked
        txtProxyHost.Enabled = chkProxyUse.Checked
        txtProxyPort.Enabled = chkProxyUse.Checked
        chkProxyDefaultCredentials.Enabled = chkProxyUse.Checked
        Dim credentials As Boolean = chkProxyUse.Checked AndAlso Not chkProxyDefaultCredentials.Checked
        txtProxyDomain.Enabled = credentials
        txtProxyUsername.Enabled = credentials
        txtProxyPassword.Enabled = credentials
    End Sub

    ''' <summary>
    ''' With timed connecting on, the interval must be a whole number of minutes from 1 to 1440;
    ''' with the proxy on, it needs an address and a port from 1 to 65535.
    ''' </summary>
    Public Function ValidateData() As Boolean
        If chkConnect.Checked AndAlso Not InRange(txtInterval.Text, 1, 1440) Then
            Return Refuse(Translator.GetExternalString("wrong_interval", "Interval spajanja mora biti između 1 i 1440 minuta"), txtInterval)
        End If
        If chkProxyUse.Checked AndAlso (txtProxyHost.Text.Trim() = "" OrElse Not InRange(txtProxyPort.Text, 1, 65535)) Then
            Return Refuse(Translator.GetExternalString("wrong_proxy", "Upišite adresu proxy poslužitelja i port između 1 i 65535"), txtProxyHost)
        End If
        Return True
    End Function

    Private Function InRange(ByVal text As String, ByVal min As Integer, ByVal max As Integer) As Boolean
        Dim value As Integer
        Return Integer.TryParse(text, value) AndAlso value >= min AndAlso value <= max
    End Function

    ''' <summary>
    ''' Tells the user what is wrong and shows the field on its tab.
    ''' </summary>
    Private Function Refuse(ByVal message As String, ByVal field As Control) As Boolean
        frmMessageBox.MsgBox(message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
        tabOptions.Tabs("connection").Selected = True
        field.Focus()
        Return False
    End Function

    ''' <summary>
    ''' Stores the settings, the account and the country priority.
    ''' </summary>
    Public Sub SaveData()
        ' The country priority goes first: its Save sets the correction count that SaveOptions
        ' writes.
        If UcCountryPriority1.Changed Then UcCountryPriority1.Save()

        With Properties.Container
            .DefaultSenderName = txtDefaultSender.Text
            .SendImmediately = chkSendImmediately.Checked
            .UseLong = chkUseLong.Checked
            .UseDataCoding = chkDataCoding.Checked
            .UseFastSending = chkFastSending.Checked
            .AdvancedArchive = chkAdvancedArchive.Checked
            .ShowSentItemsFilter = chkSentItemsFilter.Checked
            .ShowPrice = chkShowPrice.Checked
            .MinimizeToTray = chkTray.Checked
            .ShowToolTips = chkToolTips.Checked
            .ForcedDebugLogLevel = chkDebugLog.Checked
            If cmbLanguage.SelectedIndex >= 0 Then .Language = CInt(cmbLanguage.SelectedItem.DataValue)

            .ConnectToServer = chkConnect.Checked
            If chkConnect.Checked Then .ConnectToServerInterval = CInt(txtInterval.Text)
            .UseSecureConnection = chkSecure.Checked
            .ProxyUse = chkProxyUse.Checked
            .ProxyHostname = txtProxyHost.Text.Trim()
            If chkProxyUse.Checked Then .ProxyPort = CInt(txtProxyPort.Text)
            .ProxyUseDefaultCredentials = chkProxyDefaultCredentials.Checked
            .ProxyDomain = txtProxyDomain.Text
            .ProxyUsername = txtProxyUsername.Text
            .ProxyPassword = txtProxyPassword.Text

            .NotifyOnIncoming = chkNotifyIncoming.Checked
            .NotifyOnDR = chkNotifyDR.Checked
            .MsgSound = chkMsgSound.Checked
            .BoldNewIncoming = chkBoldIncoming.Checked
            .BoldNewDRs = chkBoldDRs.Checked
            .ShowIncomingPanel = chkIncomingPanel.Checked

            .UseRouting = UcRouteOptions1.chkUseRouting.Checked
            .DefaultRouteCode = UcRouteOptions1.DefaultRoute
            .SaveOptions()
        End With

        StoreAccount()
    End Sub

    ''' <summary>
    ''' Writes the user name, and the password when one was typed (the stored one is never shown).
    ''' </summary>
    Private Sub StoreAccount()
        If _internal Is Nothing Then _internal = provider.GetInternal(1)
        _internal.Username = txtUsername.Text
        If txtPassword.Text <> "" Then _internal.Pass = txtPassword.Text
        provider.UpdateInternal(_internal)
    End Sub

    ''' <summary>
    ''' The route download authenticates with the stored account, so the account typed is stored
    ''' when the routes page opens; Cancel writes frmOptions' snapshot back.
    ''' </summary>
    Private Sub tabOptions_ActiveTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles tabOptions.ActiveTabChanged
        If Not e.Tab Is Nothing AndAlso e.Tab.Key = "routes" AndAlso Not _internal Is Nothing Then StoreAccount()
    End Sub

    Private Sub CheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkConnect.CheckedChanged, chkProxyUse.CheckedChanged, chkProxyDefaultCredentials.CheckedChanged
        EnableControls()
    End Sub

End Class
