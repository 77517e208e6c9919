Partial Class ucOptions
    Inherits BradeTra.ucBaseControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabOptions As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents tabSharedPage As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabGeneral As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabConnection As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabNotifications As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabRoutes As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabCountries As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UcRouteOptions1 As BradeTra.ucRouteOptions
    Friend WithEvents UcCountryPriority1 As BradeTra.ucCountryPriority
    Friend WithEvents lblDefaultSender As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDefaultSender As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkSendImmediately As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkUseLong As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkDataCoding As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkFastSending As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkAdvancedArchive As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkSentItemsFilter As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkShowPrice As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkTray As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkToolTips As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkDebugLog As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblLanguage As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmbLanguage As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ugbAccount As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblUsername As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtUsername As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblPassword As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtPassword As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkConnect As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblInterval As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtInterval As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkSecure As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ugbProxy As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkProxyUse As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblProxyHost As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProxyHost As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblProxyPort As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProxyPort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkProxyDefaultCredentials As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblProxyDomain As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProxyDomain As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblProxyUsername As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProxyUsername As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblProxyPassword As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProxyPassword As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkNotifyIncoming As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkNotifyDR As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkMsgSound As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkBoldIncoming As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkBoldDRs As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkIncomingPanel As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.tabOptions = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.tabSharedPage = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.tabGeneral = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tabConnection = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tabNotifications = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tabRoutes = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tabCountries = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UcRouteOptions1 = New BradeTra.ucRouteOptions
        Me.UcCountryPriority1 = New BradeTra.ucCountryPriority
        Me.lblDefaultSender = New Infragistics.Win.Misc.UltraLabel
        Me.txtDefaultSender = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkSendImmediately = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkUseLong = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkDataCoding = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkFastSending = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkAdvancedArchive = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkSentItemsFilter = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkShowPrice = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkTray = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkToolTips = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkDebugLog = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblLanguage = New Infragistics.Win.Misc.UltraLabel
        Me.cmbLanguage = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ugbAccount = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblUsername = New Infragistics.Win.Misc.UltraLabel
        Me.txtUsername = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblPassword = New Infragistics.Win.Misc.UltraLabel
        Me.txtPassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkConnect = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblInterval = New Infragistics.Win.Misc.UltraLabel
        Me.txtInterval = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkSecure = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ugbProxy = New Infragistics.Win.Misc.UltraGroupBox
        Me.chkProxyUse = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblProxyHost = New Infragistics.Win.Misc.UltraLabel
        Me.txtProxyHost = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblProxyPort = New Infragistics.Win.Misc.UltraLabel
        Me.txtProxyPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkProxyDefaultCredentials = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblProxyDomain = New Infragistics.Win.Misc.UltraLabel
        Me.txtProxyDomain = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblProxyUsername = New Infragistics.Win.Misc.UltraLabel
        Me.txtProxyUsername = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblProxyPassword = New Infragistics.Win.Misc.UltraLabel
        Me.txtProxyPassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkNotifyIncoming = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkNotifyDR = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkMsgSound = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkBoldIncoming = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkBoldDRs = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkIncomingPanel = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        CType(Me.tabOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOptions.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabConnection.SuspendLayout()
        Me.tabNotifications.SuspendLayout()
        Me.tabRoutes.SuspendLayout()
        Me.tabCountries.SuspendLayout()
        CType(Me.txtDefaultSender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugbAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugbAccount.SuspendLayout()
        CType(Me.txtUsername, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugbProxy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugbProxy.SuspendLayout()
        CType(Me.txtProxyHost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyDomain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyUsername, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.lblDefaultSender)
        Me.tabGeneral.Controls.Add(Me.txtDefaultSender)
        Me.tabGeneral.Controls.Add(Me.chkSendImmediately)
        Me.tabGeneral.Controls.Add(Me.chkUseLong)
        Me.tabGeneral.Controls.Add(Me.chkDataCoding)
        Me.tabGeneral.Controls.Add(Me.chkFastSending)
        Me.tabGeneral.Controls.Add(Me.chkAdvancedArchive)
        Me.tabGeneral.Controls.Add(Me.chkSentItemsFilter)
        Me.tabGeneral.Controls.Add(Me.chkShowPrice)
        Me.tabGeneral.Controls.Add(Me.chkTray)
        Me.tabGeneral.Controls.Add(Me.chkToolTips)
        Me.tabGeneral.Controls.Add(Me.chkDebugLog)
        Me.tabGeneral.Controls.Add(Me.lblLanguage)
        Me.tabGeneral.Controls.Add(Me.cmbLanguage)
        Me.tabGeneral.Location = New System.Drawing.Point(1, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(310, 375)
        '
        'lblDefaultSender
        '
        Me.lblDefaultSender.Location = New System.Drawing.Point(8, 10)
        Me.lblDefaultSender.Name = "lblDefaultSender"
        Me.lblDefaultSender.Size = New System.Drawing.Size(110, 16)
        Me.lblDefaultSender.TabIndex = 0
        Me.lblDefaultSender.Text = "Pošiljatelj"
        '
        'txtDefaultSender
        '
        Me.txtDefaultSender.Location = New System.Drawing.Point(124, 8)
        Me.txtDefaultSender.Name = "txtDefaultSender"
        Me.txtDefaultSender.Size = New System.Drawing.Size(170, 21)
        Me.txtDefaultSender.TabIndex = 1
        '
        'chkSendImmediately
        '
        Me.chkSendImmediately.Location = New System.Drawing.Point(8, 36)
        Me.chkSendImmediately.Name = "chkSendImmediately"
        Me.chkSendImmediately.Size = New System.Drawing.Size(290, 20)
        Me.chkSendImmediately.TabIndex = 2
        Me.chkSendImmediately.Text = "Odmah pošalji poruke"
        '
        'chkUseLong
        '
        Me.chkUseLong.Location = New System.Drawing.Point(8, 58)
        Me.chkUseLong.Name = "chkUseLong"
        Me.chkUseLong.Size = New System.Drawing.Size(290, 20)
        Me.chkUseLong.TabIndex = 3
        Me.chkUseLong.Text = "Omogući duže poruke"
        '
        'chkDataCoding
        '
        Me.chkDataCoding.Location = New System.Drawing.Point(8, 80)
        Me.chkDataCoding.Name = "chkDataCoding"
        Me.chkDataCoding.Size = New System.Drawing.Size(290, 20)
        Me.chkDataCoding.TabIndex = 4
        Me.chkDataCoding.Text = "Unicode poruke (posebni znakovi)"
        '
        'chkFastSending
        '
        Me.chkFastSending.Location = New System.Drawing.Point(8, 102)
        Me.chkFastSending.Name = "chkFastSending"
        Me.chkFastSending.Size = New System.Drawing.Size(290, 20)
        Me.chkFastSending.TabIndex = 5
        Me.chkFastSending.Text = "Brzo slanje poruka"
        '
        'chkAdvancedArchive
        '
        Me.chkAdvancedArchive.Location = New System.Drawing.Point(8, 130)
        Me.chkAdvancedArchive.Name = "chkAdvancedArchive"
        Me.chkAdvancedArchive.Size = New System.Drawing.Size(290, 20)
        Me.chkAdvancedArchive.TabIndex = 6
        Me.chkAdvancedArchive.Text = "Napredna arhiva poslanih poruka"
        '
        'chkSentItemsFilter
        '
        Me.chkSentItemsFilter.Location = New System.Drawing.Point(8, 152)
        Me.chkSentItemsFilter.Name = "chkSentItemsFilter"
        Me.chkSentItemsFilter.Size = New System.Drawing.Size(290, 20)
        Me.chkSentItemsFilter.TabIndex = 7
        Me.chkSentItemsFilter.Text = "Filtriranje redaka u tablicama"
        '
        'chkShowPrice
        '
        Me.chkShowPrice.Location = New System.Drawing.Point(8, 174)
        Me.chkShowPrice.Name = "chkShowPrice"
        Me.chkShowPrice.Size = New System.Drawing.Size(290, 20)
        Me.chkShowPrice.TabIndex = 8
        Me.chkShowPrice.Text = "Prikaži cijene poruka"
        '
        'chkTray
        '
        Me.chkTray.Location = New System.Drawing.Point(8, 202)
        Me.chkTray.Name = "chkTray"
        Me.chkTray.Size = New System.Drawing.Size(290, 20)
        Me.chkTray.TabIndex = 9
        Me.chkTray.Text = "Minimiziraj u traku"
        '
        'chkToolTips
        '
        Me.chkToolTips.Location = New System.Drawing.Point(8, 224)
        Me.chkToolTips.Name = "chkToolTips"
        Me.chkToolTips.Size = New System.Drawing.Size(290, 20)
        Me.chkToolTips.TabIndex = 10
        Me.chkToolTips.Text = "Prikaži savjete"
        '
        'chkDebugLog
        '
        Me.chkDebugLog.Location = New System.Drawing.Point(8, 246)
        Me.chkDebugLog.Name = "chkDebugLog"
        Me.chkDebugLog.Size = New System.Drawing.Size(290, 20)
        Me.chkDebugLog.TabIndex = 11
        Me.chkDebugLog.Text = "Detaljni zapis rada (debug)"
        '
        'lblLanguage
        '
        Me.lblLanguage.Location = New System.Drawing.Point(8, 278)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(110, 16)
        Me.lblLanguage.TabIndex = 12
        Me.lblLanguage.Text = "Jezik"
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cmbLanguage.Location = New System.Drawing.Point(124, 276)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(170, 21)
        Me.cmbLanguage.TabIndex = 13
        '
        'tabConnection
        '
        Me.tabConnection.Controls.Add(Me.ugbAccount)
        Me.tabConnection.Controls.Add(Me.chkConnect)
        Me.tabConnection.Controls.Add(Me.lblInterval)
        Me.tabConnection.Controls.Add(Me.txtInterval)
        Me.tabConnection.Controls.Add(Me.chkSecure)
        Me.tabConnection.Controls.Add(Me.ugbProxy)
        Me.tabConnection.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabConnection.Name = "tabConnection"
        Me.tabConnection.Size = New System.Drawing.Size(310, 375)
        '
        'ugbAccount
        '
        Me.ugbAccount.Controls.Add(Me.lblUsername)
        Me.ugbAccount.Controls.Add(Me.txtUsername)
        Me.ugbAccount.Controls.Add(Me.lblPassword)
        Me.ugbAccount.Controls.Add(Me.txtPassword)
        Me.ugbAccount.Location = New System.Drawing.Point(4, 4)
        Me.ugbAccount.Name = "ugbAccount"
        Me.ugbAccount.Size = New System.Drawing.Size(302, 78)
        Me.ugbAccount.TabIndex = 0
        Me.ugbAccount.Text = "Korisnički račun"
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(8, 24)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(104, 16)
        Me.lblUsername.TabIndex = 0
        Me.lblUsername.Text = "Korisničko ime"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(116, 22)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(170, 21)
        Me.txtUsername.TabIndex = 1
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(8, 50)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(104, 16)
        Me.lblPassword.TabIndex = 2
        Me.lblPassword.Text = "Lozinka"
        '
        'txtPassword
        '
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Location = New System.Drawing.Point(116, 48)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(170, 21)
        Me.txtPassword.TabIndex = 3
        '
        'chkConnect
        '
        Me.chkConnect.Location = New System.Drawing.Point(8, 88)
        Me.chkConnect.Name = "chkConnect"
        Me.chkConnect.Size = New System.Drawing.Size(290, 20)
        Me.chkConnect.TabIndex = 1
        Me.chkConnect.Text = "Povremeno se spajaj na server"
        '
        'lblInterval
        '
        Me.lblInterval.Location = New System.Drawing.Point(24, 112)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(96, 16)
        Me.lblInterval.TabIndex = 2
        Me.lblInterval.Text = "Interval (min)"
        '
        'txtInterval
        '
        Me.txtInterval.Location = New System.Drawing.Point(124, 110)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(60, 21)
        Me.txtInterval.TabIndex = 3
        '
        'chkSecure
        '
        Me.chkSecure.Location = New System.Drawing.Point(8, 136)
        Me.chkSecure.Name = "chkSecure"
        Me.chkSecure.Size = New System.Drawing.Size(290, 20)
        Me.chkSecure.TabIndex = 4
        Me.chkSecure.Text = "Sigurna veza (SSL)"
        '
        'ugbProxy
        '
        Me.ugbProxy.Controls.Add(Me.chkProxyUse)
        Me.ugbProxy.Controls.Add(Me.lblProxyHost)
        Me.ugbProxy.Controls.Add(Me.txtProxyHost)
        Me.ugbProxy.Controls.Add(Me.lblProxyPort)
        Me.ugbProxy.Controls.Add(Me.txtProxyPort)
        Me.ugbProxy.Controls.Add(Me.chkProxyDefaultCredentials)
        Me.ugbProxy.Controls.Add(Me.lblProxyDomain)
        Me.ugbProxy.Controls.Add(Me.txtProxyDomain)
        Me.ugbProxy.Controls.Add(Me.lblProxyUsername)
        Me.ugbProxy.Controls.Add(Me.txtProxyUsername)
        Me.ugbProxy.Controls.Add(Me.lblProxyPassword)
        Me.ugbProxy.Controls.Add(Me.txtProxyPassword)
        Me.ugbProxy.Location = New System.Drawing.Point(4, 160)
        Me.ugbProxy.Name = "ugbProxy"
        Me.ugbProxy.Size = New System.Drawing.Size(302, 206)
        Me.ugbProxy.TabIndex = 5
        Me.ugbProxy.Text = "Proxy poslužitelj"
        '
        'chkProxyUse
        '
        Me.chkProxyUse.Location = New System.Drawing.Point(8, 20)
        Me.chkProxyUse.Name = "chkProxyUse"
        Me.chkProxyUse.Size = New System.Drawing.Size(286, 20)
        Me.chkProxyUse.TabIndex = 0
        Me.chkProxyUse.Text = "Spajaj se preko proxy poslužitelja"
        '
        'lblProxyHost
        '
        Me.lblProxyHost.Location = New System.Drawing.Point(8, 46)
        Me.lblProxyHost.Name = "lblProxyHost"
        Me.lblProxyHost.Size = New System.Drawing.Size(104, 16)
        Me.lblProxyHost.TabIndex = 1
        Me.lblProxyHost.Text = "Adresa"
        '
        'txtProxyHost
        '
        Me.txtProxyHost.Location = New System.Drawing.Point(116, 44)
        Me.txtProxyHost.Name = "txtProxyHost"
        Me.txtProxyHost.Size = New System.Drawing.Size(170, 21)
        Me.txtProxyHost.TabIndex = 2
        '
        'lblProxyPort
        '
        Me.lblProxyPort.Location = New System.Drawing.Point(8, 72)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Size = New System.Drawing.Size(104, 16)
        Me.lblProxyPort.TabIndex = 3
        Me.lblProxyPort.Text = "Port"
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Location = New System.Drawing.Point(116, 70)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(60, 21)
        Me.txtProxyPort.TabIndex = 4
        '
        'chkProxyDefaultCredentials
        '
        Me.chkProxyDefaultCredentials.Location = New System.Drawing.Point(8, 96)
        Me.chkProxyDefaultCredentials.Name = "chkProxyDefaultCredentials"
        Me.chkProxyDefaultCredentials.Size = New System.Drawing.Size(286, 20)
        Me.chkProxyDefaultCredentials.TabIndex = 5
        Me.chkProxyDefaultCredentials.Text = "Zadane vjerodajnice korisnika"
        '
        'lblProxyDomain
        '
        Me.lblProxyDomain.Location = New System.Drawing.Point(8, 124)
        Me.lblProxyDomain.Name = "lblProxyDomain"
        Me.lblProxyDomain.Size = New System.Drawing.Size(104, 16)
        Me.lblProxyDomain.TabIndex = 6
        Me.lblProxyDomain.Text = "Domena"
        '
        'txtProxyDomain
        '
        Me.txtProxyDomain.Location = New System.Drawing.Point(116, 122)
        Me.txtProxyDomain.Name = "txtProxyDomain"
        Me.txtProxyDomain.Size = New System.Drawing.Size(170, 21)
        Me.txtProxyDomain.TabIndex = 7
        '
        'lblProxyUsername
        '
        Me.lblProxyUsername.Location = New System.Drawing.Point(8, 150)
        Me.lblProxyUsername.Name = "lblProxyUsername"
        Me.lblProxyUsername.Size = New System.Drawing.Size(104, 16)
        Me.lblProxyUsername.TabIndex = 8
        Me.lblProxyUsername.Text = "Korisničko ime"
        '
        'txtProxyUsername
        '
        Me.txtProxyUsername.Location = New System.Drawing.Point(116, 148)
        Me.txtProxyUsername.Name = "txtProxyUsername"
        Me.txtProxyUsername.Size = New System.Drawing.Size(170, 21)
        Me.txtProxyUsername.TabIndex = 9
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.Location = New System.Drawing.Point(8, 176)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(104, 16)
        Me.lblProxyPassword.TabIndex = 10
        Me.lblProxyPassword.Text = "Lozinka"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Location = New System.Drawing.Point(116, 174)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.Size = New System.Drawing.Size(170, 21)
        Me.txtProxyPassword.TabIndex = 11
        '
        'tabNotifications
        '
        Me.tabNotifications.Controls.Add(Me.chkNotifyIncoming)
        Me.tabNotifications.Controls.Add(Me.chkNotifyDR)
        Me.tabNotifications.Controls.Add(Me.chkMsgSound)
        Me.tabNotifications.Controls.Add(Me.chkBoldIncoming)
        Me.tabNotifications.Controls.Add(Me.chkBoldDRs)
        Me.tabNotifications.Controls.Add(Me.chkIncomingPanel)
        Me.tabNotifications.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabNotifications.Name = "tabNotifications"
        Me.tabNotifications.Size = New System.Drawing.Size(310, 375)
        '
        'chkNotifyIncoming
        '
        Me.chkNotifyIncoming.Location = New System.Drawing.Point(8, 8)
        Me.chkNotifyIncoming.Name = "chkNotifyIncoming"
        Me.chkNotifyIncoming.Size = New System.Drawing.Size(290, 20)
        Me.chkNotifyIncoming.TabIndex = 0
        Me.chkNotifyIncoming.Text = "Obavijesti me o novim porukama"
        '
        'chkNotifyDR
        '
        Me.chkNotifyDR.Location = New System.Drawing.Point(8, 30)
        Me.chkNotifyDR.Name = "chkNotifyDR"
        Me.chkNotifyDR.Size = New System.Drawing.Size(290, 20)
        Me.chkNotifyDR.TabIndex = 1
        Me.chkNotifyDR.Text = "Obavijesti me o novim statusima"
        '
        'chkMsgSound
        '
        Me.chkMsgSound.Location = New System.Drawing.Point(8, 52)
        Me.chkMsgSound.Name = "chkMsgSound"
        Me.chkMsgSound.Size = New System.Drawing.Size(290, 20)
        Me.chkMsgSound.TabIndex = 2
        Me.chkMsgSound.Text = "Zvučni signal uz obavijest"
        '
        'chkBoldIncoming
        '
        Me.chkBoldIncoming.Location = New System.Drawing.Point(8, 80)
        Me.chkBoldIncoming.Name = "chkBoldIncoming"
        Me.chkBoldIncoming.Size = New System.Drawing.Size(290, 20)
        Me.chkBoldIncoming.TabIndex = 3
        Me.chkBoldIncoming.Text = "Nove primljene poruke podebljano"
        '
        'chkBoldDRs
        '
        Me.chkBoldDRs.Location = New System.Drawing.Point(8, 102)
        Me.chkBoldDRs.Name = "chkBoldDRs"
        Me.chkBoldDRs.Size = New System.Drawing.Size(290, 20)
        Me.chkBoldDRs.TabIndex = 4
        Me.chkBoldDRs.Text = "Nove statuse podebljano"
        '
        'chkIncomingPanel
        '
        Me.chkIncomingPanel.Location = New System.Drawing.Point(8, 130)
        Me.chkIncomingPanel.Name = "chkIncomingPanel"
        Me.chkIncomingPanel.Size = New System.Drawing.Size(290, 20)
        Me.chkIncomingPanel.TabIndex = 5
        Me.chkIncomingPanel.Text = "Prikaži primljene poruke"
        '
        'tabRoutes
        '
        Me.tabRoutes.Controls.Add(Me.UcRouteOptions1)
        Me.tabRoutes.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabRoutes.Name = "tabRoutes"
        Me.tabRoutes.Size = New System.Drawing.Size(310, 375)
        '
        'UcRouteOptions1
        '
        Me.UcRouteOptions1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcRouteOptions1.Location = New System.Drawing.Point(0, 0)
        Me.UcRouteOptions1.Name = "UcRouteOptions1"
        Me.UcRouteOptions1.Size = New System.Drawing.Size(310, 375)
        Me.UcRouteOptions1.TabIndex = 0
        '
        'tabCountries
        '
        Me.tabCountries.Controls.Add(Me.UcCountryPriority1)
        Me.tabCountries.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabCountries.Name = "tabCountries"
        Me.tabCountries.Size = New System.Drawing.Size(310, 375)
        '
        'UcCountryPriority1
        '
        Me.UcCountryPriority1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcCountryPriority1.Location = New System.Drawing.Point(0, 0)
        Me.UcCountryPriority1.Name = "UcCountryPriority1"
        Me.UcCountryPriority1.Size = New System.Drawing.Size(310, 375)
        Me.UcCountryPriority1.TabIndex = 0
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.tabSharedPage)
        Me.tabOptions.Controls.Add(Me.tabGeneral)
        Me.tabOptions.Controls.Add(Me.tabConnection)
        Me.tabOptions.Controls.Add(Me.tabNotifications)
        Me.tabOptions.Controls.Add(Me.tabRoutes)
        Me.tabOptions.Controls.Add(Me.tabCountries)
        Me.tabOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabOptions.Location = New System.Drawing.Point(0, 0)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SharedControlsPage = Me.tabSharedPage
        Me.tabOptions.Size = New System.Drawing.Size(314, 400)
        Me.tabOptions.TabIndex = 0
        UltraTab1.Key = "general"
        UltraTab1.TabPage = Me.tabGeneral
        UltraTab1.Text = "Općenito"
        UltraTab2.Key = "connection"
        UltraTab2.TabPage = Me.tabConnection
        UltraTab2.Text = "Veza"
        UltraTab3.Key = "notifications"
        UltraTab3.TabPage = Me.tabNotifications
        UltraTab3.Text = "Obavijesti"
        UltraTab4.Key = "routes"
        UltraTab4.TabPage = Me.tabRoutes
        UltraTab4.Text = "Rute"
        UltraTab5.Key = "countries"
        UltraTab5.TabPage = Me.tabCountries
        UltraTab5.Text = "Države"
        Me.tabOptions.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5})
        '
        'tabSharedPage
        '
        Me.tabSharedPage.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSharedPage.Name = "tabSharedPage"
        Me.tabSharedPage.Size = New System.Drawing.Size(310, 375)
        '
        'ucOptions
        '
        Me.Controls.Add(Me.tabOptions)
        Me.Name = "ucOptions"
        Me.Size = New System.Drawing.Size(314, 400)
        CType(Me.txtDefaultSender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugbAccount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugbAccount.ResumeLayout(False)
        CType(Me.txtUsername, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugbProxy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugbProxy.ResumeLayout(False)
        CType(Me.txtProxyHost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyDomain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyUsername, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeneral.ResumeLayout(False)
        Me.tabConnection.ResumeLayout(False)
        Me.tabNotifications.ResumeLayout(False)
        Me.tabRoutes.ResumeLayout(False)
        Me.tabCountries.ResumeLayout(False)
        CType(Me.tabOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
