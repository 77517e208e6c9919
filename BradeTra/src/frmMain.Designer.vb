Partial Class frmMain
    Inherits BradeTra.frmBaseForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmTray As System.Windows.Forms.ContextMenu
    Friend WithEvents miExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmTipPrimatelja As System.Windows.Forms.ContextMenu
    Friend WithEvents spltSimple As System.Windows.Forms.Splitter
    Friend WithEvents UcPreparedMessages1 As BradeTra.ucPreparedMessages
    Friend WithEvents mnuInterni As System.Windows.Forms.MenuItem
    Friend WithEvents mnuVanjski As System.Windows.Forms.MenuItem
    Friend WithEvents tConnect2Server As System.Windows.Forms.Timer
    Friend WithEvents StatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents advancedSentItems As BradeTra.ucAllSentMessages
    Friend WithEvents pnlPrepared As System.Windows.Forms.Panel
    Friend WithEvents tabPrepared As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents simpleSentItems As BradeTra.SentItems
    Friend WithEvents UcIncomingMessages1 As BradeTra.ucIncomingMessages
    Friend WithEvents _pnlMenu_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnlMenu_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlIncoming As System.Windows.Forms.Panel
    Friend WithEvents _pnlMenu_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tabIncoming As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents _pnlMenu_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents ResizerCaption1 As BradeTra.ResizerCaption
    Friend WithEvents pnlSentItems As System.Windows.Forms.Panel
    Friend WithEvents UcRecipientCount1 As BradeTra.ucRecipientCount
    Friend WithEvents mnuItemSend As System.Windows.Forms.MenuItem
    Friend WithEvents AppStylistRuntime1 As Infragistics.Win.AppStyling.Runtime.AppStylistRuntime
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents SmsToolbar As BradeTra.SMSToolbar
    Friend WithEvents UcComplexRecipients1 As BradeTra.ucComplexRecipients
    Friend WithEvents UcSimpleRecipients1 As BradeTra.ucSimpleRecipients
    Friend WithEvents tabSentItems As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UcAddressBook1 As BradeTra.ucAddressBook
    Friend WithEvents pnlContactsContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlContacts As System.Windows.Forms.Panel
    Friend WithEvents tabZadnji As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabContacts As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UcOuter1 As Global.ucOuter
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents utManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents toolIcons As System.Windows.Forms.ImageList
    Friend WithEvents pnlTopLeft_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents tabControl As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents pnlTabs As System.Windows.Forms.Panel
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents miOpen As System.Windows.Forms.MenuItem
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents pnlOnTop As System.Windows.Forms.Panel
    Friend WithEvents pnlSmsForm As System.Windows.Forms.Panel
    Friend WithEvents SmsSend1 As BradeTra.ucSMSSend
    Friend WithEvents imgTree As System.Windows.Forms.ImageList
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("ultraManMenu")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("menuFile")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("menuTools")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("menuHelp")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("top_toolbar")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("sendreceive")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("receive")
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("newmessage")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("options")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("import")
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("newmessage")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("contacts", "")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("outers", "")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("options")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("contacts", "")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("outers", "")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("sendreceive")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("receive")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("import")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("menuFile")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("newmessage")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("menuExit")
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("menuTools")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("sendreceive")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("receive")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("import")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("options")
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("menuHelp")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("menuAbout")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("news")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("style")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("help")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("menuExit")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("menuAbout")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("style")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("news")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("help")
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.tabContacts = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlContacts = New System.Windows.Forms.Panel
        Me.pnlContactsContainer = New System.Windows.Forms.Panel
        Me.UcAddressBook1 = New BradeTra.ucAddressBook
        Me.tabSentItems = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlSentItems = New System.Windows.Forms.Panel
        Me.advancedSentItems = New BradeTra.ucAllSentMessages
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.simpleSentItems = New BradeTra.SentItems
        Me.tabIncoming = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlIncoming = New System.Windows.Forms.Panel
        Me.UcIncomingMessages1 = New BradeTra.ucIncomingMessages
        Me.tabPrepared = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlPrepared = New System.Windows.Forms.Panel
        Me.UcPreparedMessages1 = New BradeTra.ucPreparedMessages
        Me.tabZadnji = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UcOuter1 = New Global.ucOuter
        Me.imgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.utManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me._pnlMenu_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._pnlMenu_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._pnlMenu_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._pnlMenu_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.toolIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.StatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.pnlOnTop = New System.Windows.Forms.Panel
        Me.ResizerCaption1 = New BradeTra.ResizerCaption
        Me.pnlSmsForm = New System.Windows.Forms.Panel
        Me.UcSimpleRecipients1 = New BradeTra.ucSimpleRecipients
        Me.UcComplexRecipients1 = New BradeTra.ucComplexRecipients
        Me.SmsToolbar = New BradeTra.SMSToolbar
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.UcRecipientCount1 = New BradeTra.ucRecipientCount
        Me.SmsSend1 = New BradeTra.ucSMSSend
        Me.spltSimple = New System.Windows.Forms.Splitter
        Me.cmTipPrimatelja = New System.Windows.Forms.ContextMenu
        Me.mnuInterni = New System.Windows.Forms.MenuItem
        Me.mnuVanjski = New System.Windows.Forms.MenuItem
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTabs = New System.Windows.Forms.Panel
        Me.tabControl = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.cmTray = New System.Windows.Forms.ContextMenu
        Me.mnuItemSend = New System.Windows.Forms.MenuItem
        Me.miOpen = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miExit = New System.Windows.Forms.MenuItem
        Me.tConnect2Server = New System.Windows.Forms.Timer(Me.components)
        Me.AppStylistRuntime1 = New Infragistics.Win.AppStyling.Runtime.AppStylistRuntime(Me.components)
        Me.pnlTopLeft_Fill_Panel = New System.Windows.Forms.Panel
        Me.tabContacts.SuspendLayout()
        Me.pnlContacts.SuspendLayout()
        Me.pnlContactsContainer.SuspendLayout()
        Me.tabSentItems.SuspendLayout()
        Me.pnlSentItems.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.tabIncoming.SuspendLayout()
        Me.pnlIncoming.SuspendLayout()
        Me.tabPrepared.SuspendLayout()
        Me.pnlPrepared.SuspendLayout()
        Me.tabZadnji.SuspendLayout()
        CType(Me.utManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlOnTop.SuspendLayout()
        Me.pnlSmsForm.SuspendLayout()
        Me.pnlTabs.SuspendLayout()
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabContacts
        '
        Me.tabContacts.Controls.Add(Me.pnlContacts)
        Me.tabContacts.Location = New System.Drawing.Point(0, 22)
        Me.tabContacts.Name = "tabContacts"
        Me.tabContacts.Size = New System.Drawing.Size(725, 551)
        '
        'pnlContacts
        '
        Me.pnlContacts.Controls.Add(Me.pnlContactsContainer)
        Me.pnlContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContacts.Location = New System.Drawing.Point(0, 0)
        Me.pnlContacts.Name = "pnlContacts"
        Me.pnlContacts.Size = New System.Drawing.Size(725, 551)
        Me.pnlContacts.TabIndex = 0
        '
        'pnlContactsContainer
        '
        Me.pnlContactsContainer.Controls.Add(Me.UcAddressBook1)
        Me.pnlContactsContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContactsContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnlContactsContainer.Name = "pnlContactsContainer"
        Me.pnlContactsContainer.Size = New System.Drawing.Size(725, 551)
        Me.pnlContactsContainer.TabIndex = 2
        '
        'UcAddressBook1
        '
        Me.UcAddressBook1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcAddressBook1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcAddressBook1.Location = New System.Drawing.Point(0, 0)
        Me.UcAddressBook1.Name = "UcAddressBook1"
        Me.UcAddressBook1.Size = New System.Drawing.Size(725, 551)
        Me.UcAddressBook1.TabIndex = 0
        '
        'tabSentItems
        '
        Me.tabSentItems.Controls.Add(Me.pnlSentItems)
        Me.tabSentItems.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabSentItems.Name = "tabSentItems"
        Me.tabSentItems.Size = New System.Drawing.Size(725, 551)
        '
        'pnlSentItems
        '
        Me.pnlSentItems.Controls.Add(Me.advancedSentItems)
        Me.pnlSentItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSentItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlSentItems.Name = "pnlSentItems"
        Me.pnlSentItems.Size = New System.Drawing.Size(725, 551)
        Me.pnlSentItems.TabIndex = 0
        '
        'advancedSentItems
        '
        Me.advancedSentItems.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.advancedSentItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.advancedSentItems.Location = New System.Drawing.Point(0, 0)
        Me.advancedSentItems.Name = "advancedSentItems"
        Me.advancedSentItems.ReloadNeeded = True
        Me.advancedSentItems.Size = New System.Drawing.Size(725, 551)
        Me.advancedSentItems.TabIndex = 0
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.simpleSentItems)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(725, 551)
        '
        'simpleSentItems
        '
        Me.simpleSentItems.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.simpleSentItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.simpleSentItems.Location = New System.Drawing.Point(0, 0)
        Me.simpleSentItems.Name = "simpleSentItems"
        Me.simpleSentItems.ReloadNeeded = True
        Me.simpleSentItems.Size = New System.Drawing.Size(725, 551)
        Me.simpleSentItems.TabIndex = 0
        '
        'tabIncoming
        '
        Me.tabIncoming.Controls.Add(Me.pnlIncoming)
        Me.tabIncoming.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabIncoming.Name = "tabIncoming"
        Me.tabIncoming.Size = New System.Drawing.Size(725, 551)
        '
        'pnlIncoming
        '
        Me.pnlIncoming.Controls.Add(Me.UcIncomingMessages1)
        Me.pnlIncoming.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIncoming.Location = New System.Drawing.Point(0, 0)
        Me.pnlIncoming.Name = "pnlIncoming"
        Me.pnlIncoming.Size = New System.Drawing.Size(725, 551)
        Me.pnlIncoming.TabIndex = 0
        '
        'UcIncomingMessages1
        '
        Me.UcIncomingMessages1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcIncomingMessages1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcIncomingMessages1.Location = New System.Drawing.Point(0, 0)
        Me.UcIncomingMessages1.Name = "UcIncomingMessages1"
        Me.UcIncomingMessages1.Size = New System.Drawing.Size(725, 551)
        Me.UcIncomingMessages1.TabIndex = 0
        '
        'tabPrepared
        '
        Me.tabPrepared.Controls.Add(Me.pnlPrepared)
        Me.tabPrepared.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabPrepared.Name = "tabPrepared"
        Me.tabPrepared.Size = New System.Drawing.Size(725, 551)
        '
        'pnlPrepared
        '
        Me.pnlPrepared.Controls.Add(Me.UcPreparedMessages1)
        Me.pnlPrepared.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPrepared.Location = New System.Drawing.Point(0, 0)
        Me.pnlPrepared.Name = "pnlPrepared"
        Me.pnlPrepared.Size = New System.Drawing.Size(725, 551)
        Me.pnlPrepared.TabIndex = 0
        '
        'UcPreparedMessages1
        '
        Me.UcPreparedMessages1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcPreparedMessages1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcPreparedMessages1.Location = New System.Drawing.Point(0, 0)
        Me.UcPreparedMessages1.Name = "UcPreparedMessages1"
        Me.UcPreparedMessages1.Size = New System.Drawing.Size(744, 568)
        Me.UcPreparedMessages1.TabIndex = 0
        '
        'tabZadnji
        '
        Me.tabZadnji.Controls.Add(Me.UcOuter1)
        Me.tabZadnji.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabZadnji.Name = "tabZadnji"
        Me.tabZadnji.Size = New System.Drawing.Size(725, 551)
        '
        'UcOuter1
        '
        Me.UcOuter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcOuter1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcOuter1.Location = New System.Drawing.Point(0, 0)
        Me.UcOuter1.Name = "UcOuter1"
        Me.UcOuter1.Size = New System.Drawing.Size(725, 551)
        Me.UcOuter1.TabIndex = 0
        '
        'imgTree
        '
        Me.imgTree.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgTree.ImageStream = CType(resources.GetObject("imgTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTree.TransparentColor = System.Drawing.Color.Transparent
        '
        'utManager
        '
        Me.utManager.DesignerFlags = 1
        Me.utManager.DockWithinContainer = Me.pnlMenu
        Me.utManager.ImageListLarge = Me.toolIcons
        Me.utManager.ImageListSmall = Me.toolIcons
        Me.utManager.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.utManager.LockToolbars = True
        Me.utManager.MdiMergeable = False
        Me.utManager.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.utManager.ShowFullMenusDelay = 500
        Me.utManager.StyleSetName = "smsform"
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        UltraToolbar1.ShowInToolbarList = False
        UltraToolbar1.Text = "ultraManMenu"
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2, PopupMenuTool3})
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        UltraToolbar2.Text = "top_toolbar"
        UltraToolbar2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool17, PopupMenuTool6, ButtonTool5, ButtonTool6})
        Me.utManager.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        Me.utManager.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.utManager.ToolbarSettings.CaptionPlacement = Infragistics.Win.TextPlacement.Right
        Me.utManager.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        PopupMenuTool7.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        PopupMenuTool7.Settings.Appearance = Appearance1
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        PopupMenuTool7.Settings.ToolAppearance = Appearance2
        PopupMenuTool7.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        PopupMenuTool7.SharedProps.AppearancesLarge.Appearance = Appearance3
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        PopupMenuTool7.SharedProps.AppearancesSmall.Appearance = Appearance4
        PopupMenuTool7.SharedProps.Caption = "Nova poruka"
        PopupMenuTool7.SharedProps.CustomizerCaption = "Nova poruka"
        PopupMenuTool7.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        StateButtonTool3.Checked = True
        StateButtonTool3.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayToolImage
        StateButtonTool4.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayToolImage
        PopupMenuTool7.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool3, StateButtonTool4})
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        ButtonTool7.SharedProps.AppearancesLarge.Appearance = Appearance5
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        ButtonTool7.SharedProps.AppearancesSmall.Appearance = Appearance6
        ButtonTool7.SharedProps.Caption = "Opcije"
        ButtonTool7.SharedProps.CustomizerCaption = "Opcije"
        StateButtonTool5.Checked = True
        StateButtonTool5.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayToolImage
        StateButtonTool5.SharedProps.Caption = "Kontakti"
        StateButtonTool6.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayToolImage
        StateButtonTool6.SharedProps.Caption = "Vanjski primatelji"
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        ButtonTool8.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool8.SharedProps.Caption = "Šalji / primi"
        ButtonTool8.SharedProps.CustomizerCaption = "Šalji i primi"
        ButtonTool8.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool8.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F5
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        ButtonTool9.SharedProps.AppearancesLarge.Appearance = Appearance8
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        ButtonTool9.SharedProps.AppearancesSmall.Appearance = Appearance9
        ButtonTool9.SharedProps.Caption = "Primi"
        ButtonTool9.SharedProps.CustomizerCaption = "Primi"
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        ButtonTool10.SharedProps.AppearancesLarge.Appearance = Appearance10
        Appearance11.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        ButtonTool10.SharedProps.AppearancesSmall.Appearance = Appearance11
        ButtonTool10.SharedProps.Caption = "Import"
        ButtonTool10.SharedProps.CustomizerCaption = "Import"
        PopupMenuTool4.SharedProps.Caption = "Datoteka"
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool5, ButtonTool4})
        PopupMenuTool8.SharedProps.Caption = "Alati"
        ButtonTool13.InstanceProps.IsFirstInGroup = True
        PopupMenuTool8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool11, ButtonTool12, ButtonTool13, ButtonTool14})
        PopupMenuTool9.SharedProps.Caption = "Pomoć"
        PopupMenuTool9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool15, ButtonTool16, ButtonTool18, ButtonTool19})
        ButtonTool2.SharedProps.Caption = "Izlaz"
        ButtonTool3.SharedProps.Caption = "O programu"
        ButtonTool20.SharedProps.Caption = "Stylist"
        ButtonTool21.SharedProps.Caption = "Novosti"
        ButtonTool21.SharedProps.Visible = False
        ButtonTool22.SharedProps.Caption = "btnHelp"
        Me.utManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool7, ButtonTool7, StateButtonTool5, StateButtonTool6, ButtonTool8, ButtonTool9, ButtonTool10, PopupMenuTool4, PopupMenuTool8, PopupMenuTool9, ButtonTool2, ButtonTool3, ButtonTool20, ButtonTool21, ButtonTool22})
        Me.utManager.UseLargeImagesOnToolbar = True
        '
        'pnlMenu
        '
        Me.pnlMenu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMenu.Controls.Add(Me._pnlMenu_Toolbars_Dock_Area_Left)
        Me.pnlMenu.Controls.Add(Me._pnlMenu_Toolbars_Dock_Area_Right)
        Me.pnlMenu.Controls.Add(Me._pnlMenu_Toolbars_Dock_Area_Top)
        Me.pnlMenu.Controls.Add(Me._pnlMenu_Toolbars_Dock_Area_Bottom)
        Me.pnlMenu.Location = New System.Drawing.Point(0, 16)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(992, 80)
        Me.pnlMenu.TabIndex = 0
        '
        '_pnlMenu_Toolbars_Dock_Area_Left
        '
        Me._pnlMenu_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlMenu_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._pnlMenu_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._pnlMenu_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlMenu_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 103)
        Me._pnlMenu_Toolbars_Dock_Area_Left.Name = "_pnlMenu_Toolbars_Dock_Area_Left"
        Me._pnlMenu_Toolbars_Dock_Area_Left.StyleSetName = "smsform"
        Me._pnlMenu_Toolbars_Dock_Area_Left.ToolbarsManager = Me.utManager
        '
        '_pnlMenu_Toolbars_Dock_Area_Right
        '
        Me._pnlMenu_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlMenu_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._pnlMenu_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._pnlMenu_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlMenu_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(992, 103)
        Me._pnlMenu_Toolbars_Dock_Area_Right.Name = "_pnlMenu_Toolbars_Dock_Area_Right"
        Me._pnlMenu_Toolbars_Dock_Area_Right.StyleSetName = "smsform"
        Me._pnlMenu_Toolbars_Dock_Area_Right.ToolbarsManager = Me.utManager
        '
        '_pnlMenu_Toolbars_Dock_Area_Top
        '
        Me._pnlMenu_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlMenu_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._pnlMenu_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._pnlMenu_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlMenu_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._pnlMenu_Toolbars_Dock_Area_Top.Name = "_pnlMenu_Toolbars_Dock_Area_Top"
        Me._pnlMenu_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(992, 103)
        Me._pnlMenu_Toolbars_Dock_Area_Top.StyleSetName = "smsform"
        Me._pnlMenu_Toolbars_Dock_Area_Top.ToolbarsManager = Me.utManager
        '
        '_pnlMenu_Toolbars_Dock_Area_Bottom
        '
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 80)
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.Name = "_pnlMenu_Toolbars_Dock_Area_Bottom"
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(992, 0)
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.StyleSetName = "smsform"
        Me._pnlMenu_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.utManager
        '
        'toolIcons
        '
        Me.toolIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.toolIcons.ImageSize = New System.Drawing.Size(32, 32)
        Me.toolIcons.ImageStream = CType(resources.GetObject("toolIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.toolIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.StatusBar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 669)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(992, 24)
        Me.Panel1.TabIndex = 60
        '
        'StatusBar
        '
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusBar.Location = New System.Drawing.Point(0, 0)
        Me.StatusBar.Name = "StatusBar"
        Appearance12.BackColor = System.Drawing.SystemColors.Control
        Appearance12.ForeColor = System.Drawing.Color.Black
        UltraStatusPanel1.Appearance = Appearance12
        UltraStatusPanel1.Key = "comm"
        UltraStatusPanel1.MarqueeInfo.MarqueeScrollAmount = 3
        UltraStatusPanel1.MarqueeInfo.MarqueeStyle = Infragistics.Win.UltraWinStatusBar.MarqueeStyle.Continuous
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel1.Width = 500
        Appearance13.TextHAlignAsString = "Center"
        UltraStatusPanel2.Appearance = Appearance13
        UltraStatusPanel2.Key = "button"
        UltraStatusPanel2.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Button
        UltraStatusPanel2.Text = "R"
        UltraStatusPanel2.Width = 30
        Appearance14.TextHAlignAsString = "Center"
        UltraStatusPanel3.Appearance = Appearance14
        UltraStatusPanel3.Key = "available"
        UltraStatusPanel3.ToolTipText = "Raspoloživo na accountu"
        Appearance15.TextHAlignAsString = "Center"
        UltraStatusPanel4.Appearance = Appearance15
        UltraStatusPanel4.Key = "msgcount"
        UltraStatusPanel4.ToolTipText = "Broj poslanih / primljenih poruka"
        UltraStatusPanel4.Width = 80
        UltraStatusPanel5.Key = "progress"
        UltraStatusPanel5.ProgressBarInfo.ShowLabel = False
        UltraStatusPanel5.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Progress
        Me.StatusBar.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3, UltraStatusPanel4, UltraStatusPanel5})
        Me.StatusBar.Size = New System.Drawing.Size(992, 24)
        Me.StatusBar.TabIndex = 0
        Me.StatusBar.Text = "UltraStatusBar1"
        Me.StatusBar.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2007
        '
        'pnlOnTop
        '
        Me.pnlOnTop.Controls.Add(Me.ResizerCaption1)
        Me.pnlOnTop.Controls.Add(Me.pnlMenu)
        Me.pnlOnTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOnTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlOnTop.Name = "pnlOnTop"
        Me.pnlOnTop.Size = New System.Drawing.Size(992, 96)
        Me.pnlOnTop.TabIndex = 0
        '
        'ResizerCaption1
        '
        Me.ResizerCaption1.Caption = "                    Infobip Messenger"
        Me.ResizerCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ResizerCaption1.Location = New System.Drawing.Point(0, 0)
        Me.ResizerCaption1.Name = "ResizerCaption1"
        Me.ResizerCaption1.ShowButtons = True
        Me.ResizerCaption1.Size = New System.Drawing.Size(992, 16)
        Me.ResizerCaption1.TabIndex = 1
        '
        'pnlSmsForm
        '
        Me.pnlSmsForm.Controls.Add(Me.UcSimpleRecipients1)
        Me.pnlSmsForm.Controls.Add(Me.UcComplexRecipients1)
        Me.pnlSmsForm.Controls.Add(Me.SmsToolbar)
        Me.pnlSmsForm.Controls.Add(Me.Splitter1)
        Me.pnlSmsForm.Controls.Add(Me.UcRecipientCount1)
        Me.pnlSmsForm.Controls.Add(Me.SmsSend1)
        Me.pnlSmsForm.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSmsForm.Location = New System.Drawing.Point(0, 96)
        Me.pnlSmsForm.Name = "pnlSmsForm"
        Me.pnlSmsForm.Size = New System.Drawing.Size(264, 573)
        Me.pnlSmsForm.TabIndex = 63
        '
        'UcSimpleRecipients1
        '
        Me.UcSimpleRecipients1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcSimpleRecipients1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UcSimpleRecipients1.Location = New System.Drawing.Point(0, 303)
        Me.UcSimpleRecipients1.Name = "UcSimpleRecipients1"
        Me.UcSimpleRecipients1.Size = New System.Drawing.Size(264, 224)
        Me.UcSimpleRecipients1.TabIndex = 17
        '
        'UcComplexRecipients1
        '
        Me.UcComplexRecipients1.AllowDrop = True
        Me.UcComplexRecipients1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcComplexRecipients1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcComplexRecipients1.Location = New System.Drawing.Point(0, 264)
        Me.UcComplexRecipients1.Name = "UcComplexRecipients1"
        Me.UcComplexRecipients1.Size = New System.Drawing.Size(264, 263)
        Me.UcComplexRecipients1.TabIndex = 16
        Me.UcComplexRecipients1.Visible = False
        '
        'SmsToolbar
        '
        Me.SmsToolbar.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.SmsToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.SmsToolbar.Location = New System.Drawing.Point(0, 217)
        Me.SmsToolbar.Name = "SmsToolbar"
        Me.SmsToolbar.Size = New System.Drawing.Size(264, 47)
        Me.SmsToolbar.TabIndex = 15
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 216)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(264, 1)
        Me.Splitter1.TabIndex = 14
        Me.Splitter1.TabStop = False
        '
        'UcRecipientCount1
        '
        Me.UcRecipientCount1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.UcRecipientCount1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UcRecipientCount1.Location = New System.Drawing.Point(0, 527)
        Me.UcRecipientCount1.Name = "UcRecipientCount1"
        Me.UcRecipientCount1.Size = New System.Drawing.Size(264, 46)
        Me.UcRecipientCount1.TabIndex = 11
        '
        'SmsSend1
        '
        Me.SmsSend1.AllowDrop = True
        Me.SmsSend1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.SmsSend1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SmsSend1.Location = New System.Drawing.Point(0, 0)
        Me.SmsSend1.Name = "SmsSend1"
        Me.SmsSend1.Size = New System.Drawing.Size(264, 216)
        Me.SmsSend1.TabIndex = 0
        '
        'spltSimple
        '
        Me.spltSimple.Location = New System.Drawing.Point(264, 96)
        Me.spltSimple.MinExtra = 300
        Me.spltSimple.MinSize = 270
        Me.spltSimple.Name = "spltSimple"
        Me.spltSimple.Size = New System.Drawing.Size(3, 573)
        Me.spltSimple.TabIndex = 64
        Me.spltSimple.TabStop = False
        '
        'cmTipPrimatelja
        '
        Me.cmTipPrimatelja.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInterni, Me.mnuVanjski})
        '
        'mnuInterni
        '
        Me.mnuInterni.Checked = True
        Me.mnuInterni.Index = 0
        Me.mnuInterni.RadioCheck = True
        Me.mnuInterni.Text = "Za kontakte"
        '
        'mnuVanjski
        '
        Me.mnuVanjski.Index = 1
        Me.mnuVanjski.RadioCheck = True
        Me.mnuVanjski.Text = "Za ostale primatelje"
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageSize = New System.Drawing.Size(40, 40)
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlTabs
        '
        Me.pnlTabs.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.pnlTabs.Controls.Add(Me.tabControl)
        Me.pnlTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTabs.Location = New System.Drawing.Point(267, 96)
        Me.pnlTabs.Name = "pnlTabs"
        Me.pnlTabs.Size = New System.Drawing.Size(725, 573)
        Me.pnlTabs.TabIndex = 85
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabControl.Controls.Add(Me.tabContacts)
        Me.tabControl.Controls.Add(Me.tabSentItems)
        Me.tabControl.Controls.Add(Me.tabIncoming)
        Me.tabControl.Controls.Add(Me.tabPrepared)
        Me.tabControl.Controls.Add(Me.UltraTabPageControl2)
        Me.tabControl.Controls.Add(Me.tabZadnji)
        Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControl.Location = New System.Drawing.Point(0, 0)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabControl.Size = New System.Drawing.Size(725, 573)
        Me.tabControl.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2007Ribbon
        Me.tabControl.StyleSetName = "maintab"
        Me.tabControl.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        Me.tabControl.TabIndex = 0
        UltraTab1.Key = "contacts"
        UltraTab1.TabPage = Me.tabContacts
        UltraTab1.Text = "Kontakti"
        UltraTab2.Key = "advancedSent"
        UltraTab2.TabPage = Me.tabSentItems
        UltraTab2.Text = "Poslane poruke"
        UltraTab3.Key = "simpleSent"
        UltraTab3.TabPage = Me.UltraTabPageControl2
        UltraTab3.Text = "Poslane poruke"
        UltraTab4.Key = "inbox"
        UltraTab4.TabPage = Me.tabIncoming
        UltraTab4.Text = "Primljene poruke"
        UltraTab5.Key = "prepared"
        UltraTab5.TabPage = Me.tabPrepared
        UltraTab5.Text = "Poruke spremne za slanje"
        UltraTab5.Visible = False
        UltraTab6.Key = "outer1"
        UltraTab6.TabPage = Me.tabZadnji
        UltraTab6.Text = "Vanjski primatelji"
        Me.tabControl.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(725, 551)
        '
        'cmTray
        '
        Me.cmTray.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemSend, Me.miOpen, Me.MenuItem1, Me.miExit})
        '
        'mnuItemSend
        '
        Me.mnuItemSend.Enabled = False
        Me.mnuItemSend.Index = 0
        Me.mnuItemSend.Text = "Pošalji SMS"
        '
        'miOpen
        '
        Me.miOpen.Index = 1
        Me.miOpen.Text = "&Otvori"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'miExit
        '
        Me.miExit.Index = 3
        Me.miExit.Text = "I&zlaz"
        '
        'pnlTopLeft_Fill_Panel
        '
        Me.pnlTopLeft_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlTopLeft_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopLeft_Fill_Panel.Location = New System.Drawing.Point(0, 78)
        Me.pnlTopLeft_Fill_Panel.Name = "pnlTopLeft_Fill_Panel"
        Me.pnlTopLeft_Fill_Panel.Size = New System.Drawing.Size(320, 2)
        Me.pnlTopLeft_Fill_Panel.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(992, 693)
        Me.Controls.Add(Me.pnlTabs)
        Me.Controls.Add(Me.spltSimple)
        Me.Controls.Add(Me.pnlSmsForm)
        Me.Controls.Add(Me.pnlOnTop)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(750, 550)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Infobip Messenger"
        Me.tabContacts.ResumeLayout(False)
        Me.pnlContacts.ResumeLayout(False)
        Me.pnlContactsContainer.ResumeLayout(False)
        Me.tabSentItems.ResumeLayout(False)
        Me.pnlSentItems.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.tabIncoming.ResumeLayout(False)
        Me.pnlIncoming.ResumeLayout(False)
        Me.tabPrepared.ResumeLayout(False)
        Me.pnlPrepared.ResumeLayout(False)
        Me.tabZadnji.ResumeLayout(False)
        CType(Me.utManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMenu.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlOnTop.ResumeLayout(False)
        Me.pnlSmsForm.ResumeLayout(False)
        Me.pnlTabs.ResumeLayout(False)
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
