Imports Microsoft.Win32

Imports System.IO


''' <summary>
''' A single settings object for the process, reached through Container. All values are read once
''' when it is created. Setters change only memory until SaveOptions or SaveProperties writes the
''' values back.
''' </summary>
Public Class Properties
#Region " Members "
    ''' <summary>
    ''' Each field below is the in-memory copy of one registry value, filled by Load from the value
    ''' name in the matching m_c constant. Public setters store whatever they are given without
    ''' range checks. For example, a negative interval or port is kept as is and later saved.
    ''' </summary>
    Private m_bMinimizeToTray As Boolean
    Private m_bConnectToServer As Boolean
    Private m_iSplitterPosition1 As Integer
    Private m_iSplitterPosition2 As Integer
    Private m_iConnectToServerInterval As Integer
    ''' <summary>
    ''' Window bounds and state have no public properties. They change only through
    ''' SetFormStateValues and FormStateValuesChanged.
    ''' </summary>
    Private m_iTop As Integer
    Private m_iLeft As Integer
    Private m_iWidth As Integer
    Private m_iHeight As Integer
    Private m_eWindowState As System.Windows.Forms.FormWindowState
    Private m_bSendImmediately As Boolean
    ''' <summary>
    ''' Load never leaves this or the other string fields as Nothing. A caller can still assign
    ''' Nothing through the property, and the SaveKey rule on non-Nothing strings then holds only
    ''' while callers assign real strings.
    ''' </summary>
    Private m_sdefaultSendername As String
    Private m_iViewContactFields As Integer
    Private m_bUseLong As Boolean
    Private m_bAdvancedArhive As Boolean
    Private m_bNotifyOnIncoming As Boolean
    Private m_bNotifyOnDR As Boolean
    Private m_buseSecureConnection As Boolean
    Private m_bShowTooltips As Boolean
    Private m_bForceDebugLogLevel As Boolean
    Private m_bShowSentItemsFilter As Boolean
    Private m_iLanguage As Integer
    Private m_bShowIncomingPanel As Boolean
    Private m_bBoldNewDRs As Boolean
    Private m_bMsgSound As Boolean
    Private m_bBoldNewIncomingMessages As Boolean
    Private m_bUseRouting As Boolean
    Private m_sLastRouteUsed As String
    Private m_bUseFastSending As Boolean
    Private m_iCountryCorrectionCount As Integer
    Private m_bShowStylistMenu As Boolean
    Private m_bUseDataCoding As Boolean
    Private m_bShowPrice As Boolean
    ''' <summary>
    ''' Has no setter, so Load is the only place that writes it.
    ''' </summary>
    Private m_sSetupFileName As String
    Private m_sSupportAddress As String
    Private m_bRemoteControl As Boolean
    Private m_bSupportControl As Boolean
    Private m_bShowSelectLanguage As Boolean

    ''' <summary>
    ''' The proxy fields travel together: Load reads all seven and SaveOptions writes all seven
    ''' back. Nothing in this class applies them to a connection.
    ''' </summary>
    Private m_bProxyUse As Boolean
    Private m_sProxyHost As String
    Private m_iProxyPort As Integer
    Private m_sProxyDomain As String
    Private m_sProxyUsername As String
    Private m_sProxyPassword As String
    Private m_bProxyDefaultCredentials As Boolean


    'Key names
    Private Const m_cMinimizeToTray As String = "Minimize_To_Tray"
    ''' <summary>
    ''' These strings are the registry value names. If one changes, Load no longer finds the value
    ''' saved under the old name and uses the default instead.
    ''' </summary>
    Private Const m_cConnectToServer As String = "Periodically_Connect_To_Server"
    Private Const m_cSplitterPosition1 As String = "Left_Splitter_Position"
    Private Const m_cSplitterPosition2 As String = "Right_Splitter_Position"
    Private Const m_cConnectToServerInterval As String = "Connect_Interval"
    Private Const m_cTop As String = "Top"
    Private Const m_cLeft As String = "Left"
    Private Const m_cWidth As String = "Width"
    Private Const m_cHeight As String = "Height"
    Private Const m_cWindowState As String = "WindowState"
    Private Const m_cSendImmediately As String = "SendImmediately"
    Private Const m_cDefaultSendername As String = "DefaultSenderName"
    Private Const m_cViewContactsFields As String = "ViewContactFields"
    Private Const m_cUseLong As String = "UseLongSMS"
    Private Const m_cAdvancedArchive As String = "AdvancedArchive"
    Private Const m_cNotifyOnIncoming As String = "NotifyIncomig"
    Private Const m_cNotifyOnDR As String = "NotifyDR"
    Private Const m_cUseSecureConnection As String = "UseSSL"
    Private Const m_cshowToolTips As String = "ShowTooltips"
    Private Const m_cForceDebugLogLevel As String = "DebugLogLevel"
    Private Const m_cShowSentItemsFilter As String = "SentItemsFilter"
    Private Const m_cLanguage As String = "Language"
    Private Const m_cShowIncomingPanel As String = "ShowIncomingPanel"
    Private Const m_cBoldNewIncomingMessages As String = "BoldIncoming"
    Private Const m_cBoldNewDR As String = "BoldDRs"
    Private Const m_cMsgSound As String = "MsgSound"
    Private Const m_cUseRouting As String = "UseRouting"
    Private Const m_cLastRouteUsed As String = "LastRoute"
    Private Const m_cUseFastSending As String = "UseFastSending"
    Private Const m_cCountryCorrectionCOunt As String = "CountryCorrectionCount"
    Private Const m_cShowStylistMenu As String = "ShowStylistMenu"
    Private Const m_cUseDataCoding As String = "UseDataCoding"
    Private Const m_cShowPrice As String = "ShowPrice"
    Private Const m_csetupFileName As String = "SetupFileName"
    Private Const m_cSupportAddress As String = "SupportMailAddress"
    Private Const m_cRemoteControl As String = "RemoteControl"
    Private Const m_cSupportControl As String = "SupportControl"
    Private Const m_cShowSelectLanguage As String = "ShowSelectLanguage"

    Private Const m_cProxyUse As String = "ProxyUse"
    Private Const m_cProxyHost As String = "ProxyHost"
    Private Const m_cProxyPort As String = "ProxyPort"
    Private Const m_cProxyDomain As String = "ProxyDomain"
    Private Const m_cProxyUsername As String = "ProxyUsername"
    Private Const m_cProxyPassword As String = "ProxyPassword"
    Private Const m_cProxyDefaultCredentials As String = "ProxyUseDefaultCredentials"

    ''' <summary>
    ''' Stays False until SetFormStateValues has applied the saved layout. FormStateValuesChanged
    ''' ignores every call made before then.
    ''' </summary>
    Private bFormSet As Boolean = False
#End Region

#Region " .ctor "
    ''' <summary>
    ''' Being private, the constructor can run only through Container. Its only work is the full
    ''' registry read in Load, which on a fresh profile also creates the BradeTra key through
    ''' LoadKey.
    ''' </summary>
    Private Sub New()
        Load()
    End Sub
#End Region

#Region " Shared "
    ''' <summary>
    ''' Holds the single instance and stays Nothing until Container first succeeds. There is no
    ''' reset or reload, so values written later through the shared SaveKey are not seen by the
    ''' cached fields.
    ''' </summary>
    Private Shared oProperties As Properties
    ''' <summary>
    ''' Created on first access, which is also when the registry is first read.
    ''' </summary>
    Public Shared ReadOnly Property Container() As Properties
        Get
            ' The first call runs the constructor and with it every registry read. Later calls
            ' return the same object without touching the registry.
            If oProperties Is Nothing Then
                oProperties = New Properties
            End If
            Return oProperties
        End Get
    End Property
#End Region

#Region " Public Properties"
    Public Property DefaultSenderName() As String
        Get
            Return m_sdefaultSendername
        End Get
        Set(ByVal Value As String)
            ' A value assigned here reaches the registry only when SaveOptions next runs.
            m_sdefaultSendername = Value
        End Set
    End Property
    Public Property MinimizeToTray() As Boolean
        Get
            Return m_bMinimizeToTray
        End Get
        Set(ByVal Value As Boolean)
            m_bMinimizeToTray = Value
        End Set
    End Property
    ''' <summary>
    ''' Written by SaveOptions together with ConnectToServerInterval. The two load as False and 0
    ''' when nothing is stored.
    ''' </summary>
    Public Property ConnectToServer() As Boolean
        Get
            Return m_bConnectToServer
        End Get
        Set(ByVal Value As Boolean)
            m_bConnectToServer = Value
        End Set
    End Property
    ''' <summary>
    ''' Saved by SaveProperties along with the window layout, not by SaveOptions. Loads as 200 when
    ''' no value is stored.
    ''' </summary>
    Public Property SplitterPosition1() As Integer
        Get
            Return m_iSplitterPosition1
        End Get
        Set(ByVal Value As Integer)
            m_iSplitterPosition1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same rules as SplitterPosition1, with 311 used when no value is stored.
    ''' </summary>
    Public Property SplitterPosition2() As Integer
        Get
            Return m_iSplitterPosition2
        End Get
        Set(ByVal Value As Integer)
            m_iSplitterPosition2 = Value
        End Set
    End Property
    Public Property ConnectToServerInterval() As Integer
        Get
            Return m_iConnectToServerInterval
        End Get
        Set(ByVal Value As Integer)
            m_iConnectToServerInterval = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as a plain integer and written back with CStr. Loads as 127 when the registry holds no
    ''' value for it.
    ''' </summary>
    Public Property ViewContactFields() As Integer
        Get
            Return m_iViewContactFields
        End Get
        Set(ByVal Value As Integer)
            m_iViewContactFields = Value
        End Set
    End Property
    Public Property UseLong() As Boolean
        Get
            Return m_bUseLong
        End Get
        Set(ByVal Value As Boolean)
            m_bUseLong = Value
        End Set
    End Property
    Public Property AdvancedArchive() As Boolean
        Get
            Return m_bAdvancedArhive
        End Get
        Set(ByVal Value As Boolean)
            m_bAdvancedArhive = Value
        End Set
    End Property
    Public Property NotifyOnIncoming() As Boolean
        Get
            Return m_bNotifyOnIncoming
        End Get
        Set(ByVal Value As Boolean)
            m_bNotifyOnIncoming = Value
        End Set
    End Property
    Public Property NotifyOnDR() As Boolean
        Get
            Return m_bNotifyOnDR
        End Get
        Set(ByVal Value As Boolean)
            m_bNotifyOnDR = Value
        End Set
    End Property
    Public Property UseSecureConnection() As Boolean
        Get
            Return m_buseSecureConnection
        End Get
        Set(ByVal Value As Boolean)
            m_buseSecureConnection = Value
        End Set
    End Property
    Public Property ShowToolTips() As Boolean
        Get
            Return m_bShowTooltips
        End Get
        Set(ByVal Value As Boolean)
            m_bShowTooltips = Value
        End Set
    End Property
    Public Property ForcedDebugLogLevel() As Boolean
        Get
            Return m_bForceDebugLogLevel
        End Get
        Set(ByVal Value As Boolean)
            m_bForceDebugLogLevel = Value
        End Set
    End Property
    Public Property ShowSentItemsFilter() As Boolean
        Get
            Return m_bShowSentItemsFilter
        End Get
        Set(ByVal Value As Boolean)
            m_bShowSentItemsFilter = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads as 0 when no value is stored, and SaveOptions writes it back as decimal text.
    ''' </summary>
    Public Property Language() As Integer
        Get
            Return m_iLanguage
        End Get
        Set(ByVal Value As Integer)
            m_iLanguage = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads as True on a fresh profile, because its default text is "1" rather than a Boolean
    ''' string.
    ''' </summary>
    Public Property SendImmediately() As Boolean
        Get
            Return m_bSendImmediately
        End Get
        Set(ByVal Value As Boolean)
            m_bSendImmediately = Value
        End Set
    End Property
    Public Property ShowIncomingPanel() As Boolean
        Get
            Return m_bShowIncomingPanel
        End Get
        Set(ByVal Value As Boolean)
            m_bShowIncomingPanel = Value
        End Set
    End Property
    Public Property BoldNewDRs() As Boolean
        Get
            Return m_bBoldNewDRs
        End Get
        Set(ByVal Value As Boolean)
            m_bBoldNewDRs = Value
        End Set
    End Property

    Public Property MsgSound() As Boolean
        Get
            Return m_bMsgSound
        End Get
        Set(ByVal Value As Boolean)
            m_bMsgSound = Value
        End Set
    End Property

    Public Property BoldNewIncoming() As Boolean
        Get
            Return m_bBoldNewIncomingMessages
        End Get
        Set(ByVal Value As Boolean)
            m_bBoldNewIncomingMessages = Value
        End Set
    End Property
    Public Property UseRouting() As Boolean
        Get
            Return m_bUseRouting
        End Get
        Set(ByVal Value As Boolean)
            m_bUseRouting = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the field and registry value named "LastRoute". Setting it and then calling
    ''' SaveOptions changes what the next start loads as the default route code. It loads as "" when
    ''' nothing is stored.
    ''' </summary>
    Public Property DefaultRouteCode() As String
        Get
            Return m_sLastRouteUsed
        End Get
        Set(ByVal Value As String)
            m_sLastRouteUsed = Value
        End Set
    End Property
    Public Property UseFastSending() As Boolean
        Get
            Return m_bUseFastSending
        End Get
        Set(ByVal Value As Boolean)
            m_bUseFastSending = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads as 6 when no value is stored.
    ''' </summary>
    Public Property CountryCorrectionCount() As Integer
        Get
            Return m_iCountryCorrectionCount
        End Get
        Set(ByVal Value As Integer)
            m_iCountryCorrectionCount = Value
        End Set
    End Property
    Public Property ShowStylistMenu() As Boolean
        Get
            Return m_bShowStylistMenu
        End Get
        Set(ByVal Value As Boolean)
            m_bShowStylistMenu = Value
        End Set
    End Property
    ''' <summary>
    ''' SaveOptions and SaveProperties both skip this value, so a change made here lasts only for
    ''' the current process. The next start reads the registry or DefaultValue again.
    ''' </summary>
    Public Property ShowSelectLanguage() As Boolean
        Get
            Return m_bShowSelectLanguage
        End Get
        Set(ByVal Value As Boolean)
            m_bShowSelectLanguage = Value
        End Set
    End Property
    Public Property UseDataCoding() As Boolean
        Get
            Return m_bUseDataCoding
        End Get
        Set(ByVal Value As Boolean)
            m_bUseDataCoding = Value
        End Set
    End Property
    Public Property ShowPrice() As Boolean
        Get
            Return m_bShowPrice
        End Get
        Set(ByVal Value As Boolean)
            m_bShowPrice = Value
        End Set
    End Property
    ''' <summary>
    ''' Same in-memory-only rule as ShowSelectLanguage. Each start sees the stored text or
    ''' DefaultValue's text.
    ''' </summary>
    Public Property SupportAddress() As String
        Get
            Return m_sSupportAddress
        End Get
        Set(ByVal Value As String)
            m_sSupportAddress = Value
        End Set
    End Property
    ''' <summary>
    ''' Not saved by either method, as with ShowSelectLanguage.
    ''' </summary>
    Public Property RemoteControl() As Boolean
        Get
            Return m_bRemoteControl
        End Get
        Set(ByVal Value As Boolean)
            m_bRemoteControl = Value
        End Set
    End Property
    ''' <summary>
    ''' Not saved by either method, as with ShowSelectLanguage.
    ''' </summary>
    Public Property SupportControl() As Boolean
        Get
            Return m_bSupportControl
        End Get
        Set(ByVal Value As Boolean)
            m_bSupportControl = Value
        End Set
    End Property

    Public Property ProxyUse() As Boolean
        Get
            Return m_bProxyUse
        End Get
        Set(ByVal Value As Boolean)
            m_bProxyUse = Value
        End Set
    End Property

    Public Property ProxyUsername() As String
        Get
            Return m_sProxyUsername
        End Get
        Set(ByVal Value As String)
            m_sProxyUsername = Value
        End Set
    End Property

    Public Property ProxyPassword() As String
        Get
            Return m_sProxyPassword
        End Get
        Set(ByVal Value As String)
            m_sProxyPassword = Value
        End Set
    End Property

    Public Property ProxyHostname() As String
        Get
            Return m_sProxyHost
        End Get
        Set(ByVal Value As String)
            m_sProxyHost = Value
        End Set
    End Property

    Public Property ProxyPort() As Integer
        Get
            Return m_iProxyPort
        End Get
        Set(ByVal Value As Integer)
            m_iProxyPort = Value
        End Set
    End Property

    Public Property ProxyDomain() As String
        Get
            Return m_sProxyDomain
        End Get
        Set(ByVal Value As String)
            m_sProxyDomain = Value
        End Set
    End Property

    Public Property ProxyUseDefaultCredentials() As Boolean
        Get
            Return m_bProxyDefaultCredentials
        End Get
        Set(ByVal Value As Boolean)
            m_bProxyDefaultCredentials = Value
        End Set
    End Property
#End Region

#Region " Load "
    ''' <summary>
    ''' Runs once, from the private constructor. CBool and CInt throw on a stored value that is not
    ''' a number or True/False. That exception leaves Container before oProperties is assigned, so
    ''' the next Container access runs Load again.
    ''' </summary>
    Private Sub Load()
        ' Every line in Load follows the same path. GetValue asks LoadKey for the stored text and
        ' falls back to DefaultValue when it is missing, empty or "RK_NULL"; the result is then
        ' converted in place. For example, with no Minimize_To_Tray value stored, GetValue returns
        ' "False" and CBool gives False. Each call opens the registry keys again, so Load performs
        ' one open per setting.
        m_bMinimizeToTray = CBool(GetValue(m_cMinimizeToTray))
        m_iSplitterPosition1 = CInt(GetValue(m_cSplitterPosition1))
        m_iSplitterPosition2 = CInt(GetValue(m_cSplitterPosition2))
        m_bConnectToServer = CBool(GetValue(m_cConnectToServer))
        m_iConnectToServerInterval = CInt(GetValue(m_cConnectToServerInterval))
        ' With nothing stored, Top and Left load as 0 and Width and Height as 800 and 580.
        ' SetFormStateValues later applies these numbers to the form unchanged.
        m_iTop = CInt(GetValue(m_cTop))
        m_iLeft = CInt(GetValue(m_cLeft))
        m_iWidth = CInt(GetValue(m_cWidth))
        m_iHeight = CInt(GetValue(m_cHeight))
        ' Stored as the enum's integer, in the same form that SaveProperties writes with CInt.
        m_eWindowState = CType(CInt(GetValue(m_cWindowState)), System.Windows.Forms.FormWindowState)
        m_bSendImmediately = CBool(GetValue(m_cSendImmediately))
        ' String settings are never Nothing after Load, because each string key has a Case in
        ' DefaultValue that returns at least "".
        m_sdefaultSendername = GetValue(m_cDefaultSendername)
        m_iViewContactFields = CInt(GetValue(m_cViewContactsFields))
        m_bUseLong = CBool(GetValue(m_cUseLong))
        m_bAdvancedArhive = CBool(GetValue(m_cAdvancedArchive))
        m_bNotifyOnDR = CBool(GetValue(m_cNotifyOnDR))
        m_bNotifyOnIncoming = CBool(GetValue(m_cNotifyOnIncoming))
        m_buseSecureConnection = CBool(GetValue(m_cUseSecureConnection))
        m_bShowTooltips = CBool(GetValue(m_cshowToolTips))
        m_bForceDebugLogLevel = CBool(GetValue(m_cForceDebugLogLevel))
        m_bShowSentItemsFilter = CBool(GetValue(m_cShowSentItemsFilter))
        m_iLanguage = CInt(GetValue(m_cLanguage))
        m_bShowIncomingPanel = CBool(GetValue(m_cShowIncomingPanel))
        m_bBoldNewDRs = CBool(GetValue(m_cBoldNewDR))
        m_bMsgSound = CBool(GetValue(m_cMsgSound))
        m_bBoldNewIncomingMessages = CBool(GetValue(m_cBoldNewIncomingMessages))
        m_bUseRouting = CBool(GetValue(m_cUseRouting))
        ' Read from "LastRoute". An empty stored string and a missing value both end up as ""
        ' through DefaultValue.
        m_sLastRouteUsed = GetValue(m_cLastRouteUsed)
        m_bUseFastSending = CBool(GetValue(m_cUseFastSending))
        m_iCountryCorrectionCount = CInt(GetValue(m_cCountryCorrectionCOunt))
        m_bShowStylistMenu = CBool(GetValue(m_cShowStylistMenu))
        m_bUseDataCoding = CBool(GetValue(m_cUseDataCoding))
        m_bShowPrice = CBool(GetValue(m_cShowPrice))
        m_sSetupFileName = GetValue(m_csetupFileName)

        m_sSupportAddress = GetValue(m_cSupportAddress)

        m_bRemoteControl = CBool(GetValue(m_cRemoteControl))
        m_bSupportControl = CBool(GetValue(m_cSupportControl))
        m_bShowSelectLanguage = CBool(GetValue(m_cShowSelectLanguage))

        m_bProxyUse = CBool(GetValue(m_cProxyUse))
        m_sProxyHost = GetValue(m_cProxyHost)
        m_iProxyPort = CInt(GetValue(m_cProxyPort))
        m_sProxyDomain = GetValue(m_cProxyDomain)
        m_sProxyUsername = GetValue(m_cProxyUsername)
        m_sProxyPassword = GetValue(m_cProxyPassword)
        m_bProxyDefaultCredentials = CBool(GetValue(m_cProxyDefaultCredentials))
    End Sub
#End Region

#Region " Save "
    ''' <summary>
    ''' Persists user options only. Splitter positions and window bounds are written by
    ''' SaveProperties.
    ''' </summary>
    Public Sub SaveOptions()
        ' Booleans are written with ToString, which gives "True" or "False"; CBool in Load reads
        ' either back, so a value survives a save and reload unchanged. Integers are written as
        ' decimal text for CInt. SaveOptions and SaveProperties write disjoint value names, so the
        ' order in which they are called does not matter.
        SaveKey(m_cMinimizeToTray, m_bMinimizeToTray.ToString)
        SaveKey(m_cConnectToServer, m_bConnectToServer.ToString)
        SaveKey(m_cConnectToServerInterval, m_iConnectToServerInterval.ToString)
        SaveKey(m_cSendImmediately, m_bSendImmediately.ToString)
        ' Each SaveKey call is a separate registry write. If this call fails on a Nothing name,
        ' the values above it are already saved and the ones after it are not written.
        SaveKey(m_cDefaultSendername, m_sdefaultSendername)
        SaveKey(m_cViewContactsFields, CStr(m_iViewContactFields))
        SaveKey(m_cUseLong, m_bUseLong.ToString)
        SaveKey(m_cAdvancedArchive, m_bAdvancedArhive.ToString)
        SaveKey(m_cNotifyOnDR, m_bNotifyOnDR.ToString)
        SaveKey(m_cNotifyOnIncoming, m_bNotifyOnIncoming.ToString)
        SaveKey(m_cUseSecureConnection, m_buseSecureConnection.ToString)
        SaveKey(m_cshowToolTips, m_bShowTooltips.ToString)
        SaveKey(m_cForceDebugLogLevel, m_bForceDebugLogLevel.ToString)
        SaveKey(m_cShowSentItemsFilter, m_bShowSentItemsFilter.ToString)
        SaveKey(m_cLanguage, m_iLanguage.ToString)

        SaveKey(m_cShowIncomingPanel, m_bShowIncomingPanel.ToString)
        SaveKey(m_cBoldNewDR, m_bBoldNewDRs.ToString)
        SaveKey(m_cMsgSound, m_bMsgSound.ToString)
        SaveKey(m_cBoldNewIncomingMessages, m_bBoldNewIncomingMessages.ToString)
        SaveKey(m_cUseRouting, m_bUseRouting.ToString)
        ' An empty route code is saved as "" and loads back as "" through DefaultValue.
        SaveKey(m_cLastRouteUsed, m_sLastRouteUsed)
        SaveKey(m_cUseFastSending, Me.m_bUseFastSending.ToString)
        SaveKey(m_cCountryCorrectionCOunt, m_iCountryCorrectionCount.ToString)
        SaveKey(m_cShowStylistMenu, m_bShowStylistMenu.ToString)
        SaveKey(m_cUseDataCoding, m_bUseDataCoding.ToString)
        SaveKey(m_cShowPrice, m_bShowPrice.ToString)

        SaveKey(m_cProxyUse, m_bProxyUse.ToString)
        SaveKey(m_cProxyHost, m_sProxyHost)
        SaveKey(m_cProxyDomain, m_sProxyDomain)
        SaveKey(m_cProxyPort, m_iProxyPort.ToString)
        SaveKey(m_cProxyUsername, m_sProxyUsername)
        SaveKey(m_cProxyPassword, m_sProxyPassword)
        SaveKey(m_cProxyDefaultCredentials, m_bProxyDefaultCredentials.ToString)
    End Sub

    ''' <summary>
    ''' Writes only the window layout; options go through SaveOptions. Neither method writes
    ''' SetupFileName, SupportAddress, RemoteControl, SupportControl or ShowSelectLanguage. Those
    ''' values come only from the registry or from DefaultValue.
    ''' </summary>
    Public Sub SaveProperties()
        ' The values come from SplitterPosition1 and SplitterPosition2 and from the bounds
        ' recorded by FormStateValuesChanged. If that method never recorded anything, the loaded
        ' or default layout is written back unchanged.
        SaveKey(m_cSplitterPosition1, m_iSplitterPosition1.ToString)
        SaveKey(m_cSplitterPosition2, m_iSplitterPosition2.ToString)
        SaveKey(m_cTop, m_iTop.ToString)
        SaveKey(m_cLeft, m_iLeft.ToString)
        SaveKey(m_cWidth, m_iWidth.ToString)
        SaveKey(m_cHeight, m_iHeight.ToString)
        ' Writes the enum's integer. For example, Maximized is written as "2", which Load turns
        ' back into the enum with CType.
        SaveKey(m_cWindowState, CInt(m_eWindowState).ToString)
    End Sub

    ''' <summary>
    ''' Writes a string value under HKCU\SOFTWARE\BradeTra and creates the key on first use.
    ''' RegistryKey.SetValue throws on a Nothing value, so string settings must hold at least ""
    ''' when saved.
    ''' </summary>
    Public Shared Sub SaveKey(ByVal name As String, ByVal value As String)
        ' Opens HKCU\SOFTWARE for writing on every call; no key is kept between calls.
        Dim softwareKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
        Dim subkey As RegistryKey = softwareKey.OpenSubKey("BradeTra", True)
        If subkey Is Nothing Then
            ' The key returned by CreateSubKey is not used. The key is opened again by name on the
            ' next line, so subkey is writable in both branches.
            softwareKey.CreateSubKey("BradeTra")
            subkey = softwareKey.OpenSubKey("BradeTra", True)
        End If
        ' SetValue with a String stores a registry string, replacing any value of that name, so
        ' Load reads back exactly this text.
        subkey.SetValue(name, value)
    End Sub

    ''' <summary>
    ''' Creates the BradeTra key when it does not exist yet (a fresh install), so the text "RK_NULL"
    ''' comes back only if that fails. A missing value and an empty string both yield DefaultValue,
    ''' because in VB comparing Nothing = "" is True.
    ''' </summary>
    Public Shared Function LoadKey(ByVal name As String, Optional ByVal DefaultValue As String = Nothing) As String
        ' The function returns one of three things: the stored text, DefaultValue when the stored
        ' value is missing or empty, or "RK_NULL" when no key was obtained. For example,
        ' LoadKey("AffiliateName", "XXX_AffiliateName") with no such value returns
        ' "XXX_AffiliateName". With GetValue's call, which passes no default, the same case
        ' returns Nothing.
        Dim softwareKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
        Dim sValue As String
        Dim subkey As RegistryKey = softwareKey.OpenSubKey("BradeTra", True)
        sValue = DefaultValue
        If subkey Is Nothing Then subkey = softwareKey.CreateSubKey("BradeTra")
        If subkey Is Nothing Then
            sValue = "RK_NULL"
        Else
            sValue = CType(subkey.GetValue(name), String)
            If sValue = "" Then
                sValue = DefaultValue
            End If
        End If
        Return sValue
    End Function

    ''' <summary>
    ''' Writes the values of HKEY_CURRENT_USER\SOFTWARE\BradeTra to SupportData\InfoBipReg.txt
    ''' beside the program, where the About window attaches it, one "name"="value" line each
    ''' after the key's name in brackets, as regedit /e writes them.
    ''' </summary>
    Public Shared Sub ExportRegData()
        Dim sSource As String
        Dim sDestination As String
        Dim quote As String = """"
        sSource = "HKEY_CURRENT_USER\SOFTWARE\BradeTra"
        sDestination = Path.Combine(Application.StartupPath, "SupportData")
        ' Does nothing if the folder already exists.
        Directory.CreateDirectory(sDestination)
        ' Opened read-only. When the key does not exist it is Nothing, and the file gets only the
        ' bracketed header line.
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\BradeTra")
        ' This StreamWriter replaces any earlier file of the same name. The Finally block disposes
        ' it even if a write throws, so the file is closed either way.
        Dim writer As New StreamWriter(Path.Combine(sDestination, "InfoBipReg.txt"))
        Try
            writer.WriteLine("[" + sSource + "]")
            Dim names As String() = New String() {}
            If Not key Is Nothing Then names = key.GetValueNames()
            For Each name As String In names
                ' Builds each line from the quote variable around the name and the CStr of the
                ' value. For example, a MsgSound value holding True is written as
                ' "MsgSound"="True".
                writer.WriteLine(quote + name + quote + "=" + quote + CStr(key.GetValue(name)) + quote)
            Next
        Finally
            writer.Dispose()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Calls LoadKey with no default, so a missing value and an empty stored string both come back
    ''' as Nothing and are replaced by DefaultValue(name). A stored value that is literally the text
    ''' "RK_NULL" is replaced in the same way. For example, with no Width value stored, LoadKey
    ''' gives Nothing and GetValue returns "800".
    ''' </summary>
    Private Function GetValue(ByVal name As String) As String
        Dim sValue As String = LoadKey(name)
        If sValue Is Nothing OrElse sValue = "RK_NULL" Then
            Return DefaultValue(name)
        Else
            Return sValue
        End If
    End Function

    Public Sub SetFormStateValues(ByVal oForm As Form)
        ' Applies the values from Load, or those later recorded by FormStateValuesChanged; the
        ' defaults put the form at 0,0 with size 800 by 580. When the form is still Normal here, a
        ' saved Maximized state applied below leaves these bounds as the ones restoring returns
        ' to.
        oForm.Top = m_iTop
        oForm.Left = m_iLeft
        oForm.Width = m_iWidth
        oForm.Height = m_iHeight
        ' A saved Minimized state is not restored, so the window never opens minimized. The saved
        ' bounds above still apply.
        If Not m_eWindowState = FormWindowState.Minimized Then oForm.WindowState = m_eWindowState
        ' Set only after the bounds and state are applied. Calls to FormStateValuesChanged made
        ' while the assignments above run leave the loaded values untouched.
        bFormSet = True
    End Sub

    ''' <summary>
    ''' Only updates memory, so SaveProperties must run afterwards for the recorded layout to reach
    ''' the registry. For example, maximizing a Normal 800 by 580 window keeps 800 and 580 here and
    ''' records Maximized. The next SetFormStateValues then restores those bounds under a maximized
    ''' window.
    ''' </summary>
    Public Sub FormStateValuesChanged(ByVal oForm As Form)
        If bFormSet Then
            ' Bounds are kept only in the Normal state, so the restore size survives maximizing or
            ' minimizing. The state itself is always recorded, including Minimized, which
            ' SetFormStateValues then skips.
            If oForm.WindowState = FormWindowState.Normal Then
                m_iTop = oForm.Top
                m_iLeft = oForm.Left
                m_iWidth = oForm.Width
                m_iHeight = oForm.Height
            End If
            m_eWindowState = oForm.WindowState

        End If
    End Sub

    ''' <summary>
    ''' Every key read in Load needs a Case here. An unlisted name falls through the Select, and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function DefaultValue(ByVal name As String) As String
        ' The returned text must suit the conversion Load applies to that key. CBool keys need
        ' "True", "False" or numeric text, CInt keys need whole-number text, and string keys take
        ' any text, including "".
        Select Case name
            Case m_cSplitterPosition1 : Return "200"
            Case m_cSplitterPosition2 : Return "311"
            Case m_cMinimizeToTray : Return "False"
            Case m_cConnectToServer : Return "False"
            Case m_cConnectToServerInterval : Return "0"
            Case m_cTop : Return "0"
            Case m_cLeft : Return "0"
            Case m_cWidth : Return "800"
            Case m_cHeight : Return "580"
            ' 0 is FormWindowState.Normal, in the same integer form that SaveProperties writes.
            Case m_cWindowState : Return "0"
            ' CBool accepts numeric strings, so "1" loads as True. SaveOptions writes the value
            ' back as "True".
            Case m_cSendImmediately : Return "1"
            Case m_cDefaultSendername : Return ""
            Case m_cViewContactsFields : Return "127"
            Case m_cUseLong : Return Boolean.TrueString
            Case m_cAdvancedArchive : Return Boolean.FalseString

            Case m_cNotifyOnDR : Return Boolean.TrueString
            Case m_cNotifyOnIncoming : Return Boolean.TrueString
            Case m_cUseSecureConnection : Return Boolean.TrueString

            Case m_cProxyUse : Return Boolean.FalseString
            Case m_cProxyDefaultCredentials : Return Boolean.TrueString
            Case m_cProxyHost : Return "127.0.0.1"
            Case m_cProxyPort : Return CStr(80)
            Case m_cProxyDomain : Return ""
            Case m_cProxyUsername : Return ""
            Case m_cProxyPassword : Return ""

            Case m_cshowToolTips : Return Boolean.TrueString
            Case m_cForceDebugLogLevel : Return Boolean.FalseString
            Case m_cShowSentItemsFilter : Return Boolean.FalseString
            Case m_cLanguage : Return CStr(0)
            Case m_cShowIncomingPanel : Return Boolean.TrueString
            Case m_cBoldNewDR : Return Boolean.TrueString
            Case m_cMsgSound : Return Boolean.TrueString
            Case m_cBoldNewIncomingMessages : Return Boolean.TrueString
            Case m_cUseRouting : Return Boolean.FalseString
            Case m_cLastRouteUsed : Return ""
            Case m_cUseFastSending : Return Boolean.TrueString
            Case m_cCountryCorrectionCOunt : Return CStr(6)
            Case m_cShowStylistMenu : Return Boolean.FalseString
            Case m_cUseDataCoding : Return Boolean.FalseString
            Case m_cShowPrice : Return Boolean.TrueString
            Case m_csetupFileName : Return "xxx.exe"
            Case m_cSupportAddress : Return "xxx@xxx.com"
            Case m_cRemoteControl : Return Boolean.FalseString
            Case m_cSupportControl : Return Boolean.FalseString
            Case m_cShowSelectLanguage : Return Boolean.FalseString
        End Select
    End Function

    ''' <summary>
    ''' Passes a default to LoadKey, so a missing or empty value returns "XXX_ApplicationName". The
    ''' text "RK_NULL" from LoadKey is returned as is, because this path does not go through
    ''' GetValue.
    ''' </summary>
    Public ReadOnly Property ApplicationName() As String
        Get
            ' Read from the registry on each access rather than cached by Load.
            Return LoadKey("ApplicationName", "XXX_ApplicationName")
        End Get
    End Property

    Public ReadOnly Property ApplicationAffiliateData() As String
        Get
            ' With a non-Nothing default, LoadKey never returns Nothing here, so Replace below
            ' needs no Nothing check.
            Dim sData As String = LoadKey("ApplicationAffiliateData", "XXX_ApplicationAffiliateData")
            ' "#$" in the stored text marks a line break, so multi-line text fits in one registry
            ' string. For example, "A#$B" becomes "A", a line feed, then "B".
            sData = sData.Replace("#$", vbLf)
            Return sData
        End Get
    End Property

    ''' <summary>
    ''' Like ApplicationName, read from the registry on each access, with its own default text.
    ''' </summary>
    Public ReadOnly Property AffiliateName As String
        Get
            Return LoadKey("AffiliateName", "XXX_AffiliateName")
        End Get
    End Property

    ''' <summary>
    ''' Read fresh each time, so a value written with SaveKey shows up on the next access without a
    ''' restart.
    ''' </summary>
    Public ReadOnly Property AffiliateWeb As String
        Get
            Return LoadKey("AffiliateWeb", "XXX_AffiliateWeb")
        End Get
    End Property

    ''' <summary>
    ''' Read-only and never saved. The value comes from the registry or DefaultValue at Load.
    ''' </summary>
    Public ReadOnly Property SetupFileName() As String
        Get
            Return m_sSetupFileName
        End Get
    End Property
End Class
