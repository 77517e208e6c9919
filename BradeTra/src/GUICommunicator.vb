Imports System.Threading
Imports BradeTra.DataModule

''' <summary>
''' Runs the Communicator on a worker thread, one exchange at a time, with the GUIProgress window
''' when asked, and reports to frmMain: StartCommunication before, CommunicationInformation with
''' the result after.
''' </summary>
Public Class GUICommunicator
    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(GUICommunicator))
    Private Shared _instance As GUICommunicator = Nothing

    ''' <summary>
    ''' Milliseconds one request to the gateway may take.
    ''' </summary>
    Public Const RequestTimeout As Integer = 60000

    ''' <summary>
    ''' True runs the communicator simulated (no gateway is called) and makes frmMain's timer show
    ''' test notifications; set by the appSettings key Simulator = true.
    ''' </summary>
    Public Shared isSimulator As Boolean = (System.Configuration.ConfigurationManager.AppSettings("Simulator") = "true")

    Private _worker As Thread
    Private _progress As GUIProgress

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As GUICommunicator
        SyncLock GetType(GUICommunicator)
            If _instance Is Nothing Then _instance = New GUICommunicator
        End SyncLock
        Return _instance
    End Function

    ''' <summary>
    ''' True when a gateway address is set (appSettings key GatewayUrl); without one the program
    ''' runs as a test installation.
    ''' </summary>
    Public Shared ReadOnly Property IsProductionUrl() As Boolean
        Get
            Return Not String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings("GatewayUrl"))
        End Get
    End Property

    Public ReadOnly Property IsExecuting() As Boolean
        Get
            Return Not _worker Is Nothing AndAlso _worker.IsAlive
        End Get
    End Property

    ''' <summary>
    ''' Starts an exchange unless one is running. showProgress shows the progress window, which
    ''' can cancel it; wait returns only when the exchange has ended (keeping the window painted).
    ''' </summary>
    Public Sub Communicate(ByVal type As CommunicationType, ByVal isAutomatic As Boolean, ByVal showProgress As Boolean, ByVal wait As Boolean)
        If IsExecuting Then
            logger.Debug("Communication already running, " & type.ToString() & " skipped")
            Return
        End If

        Dim main As frmMain = frmMain.GetMainForm()
        If Not main Is Nothing Then main.StartCommunication()

        _progress = GUIProgress.CreateProgressWindow(Translator.GetExternalString("comm_window_caption", "Komunikacija sa serverom"))
        If showProgress Then _progress.Show()

        Dim exchange As New Exchange
        exchange.Owner = Me
        exchange.Progress = _progress
        Dim comm As New Communicator(provider, New ContinueProcessing(AddressOf exchange.GoOn), RequestTimeout, isSimulator)
        comm.doWriteLogs = True
        exchange.Comm = comm
        exchange.CommType = type
        exchange.IsAutomatic = isAutomatic

        _worker = New Thread(AddressOf exchange.Run)
        _worker.IsBackground = True
        _worker.Start()

        If wait Then
            While _worker.IsAlive
                _worker.Join(100)
                Application.DoEvents()
            End While
        End If
    End Sub

    Private Sub Run(ByVal comm As Communicator, ByVal type As CommunicationType, ByVal isAutomatic As Boolean, ByVal progress As GUIProgress)
        Dim info As CommunicationInfo = Nothing
        Try
            progress.BeginAnim()
            info = comm.Communicate(type, isAutomatic)
        Catch ex As Exception
            logger.Error(ex)
            info = comm.CommInfo
            info.State = CommunicatorState.ErrorCommunicationProblem
        Finally
            progress.EndProgress()
        End Try

        Dim main As frmMain = frmMain.GetMainForm()
        If Not main Is Nothing AndAlso main.IsHandleCreated AndAlso Not main.IsDisposed Then
            main.CommunicationInformation(info)
        End If
    End Sub

    ''' <summary>
    ''' One exchange's values for its worker thread: GoOn tells the communicator to go on until its
    ''' progress window is aborted, Run runs it.
    ''' </summary>
    Private Class Exchange
        Public Owner As GUICommunicator
        Public Comm As Communicator
        Public CommType As CommunicationType
        Public IsAutomatic As Boolean
        Public Progress As GUIProgress

        Public Function GoOn() As Boolean
            Return Not Progress.IsAborting
        End Function

        Public Sub Run()
            Owner.Run(Comm, CommType, IsAutomatic, Progress)
        End Sub
    End Class

    ''' <summary>
    ''' Shows the progress window of the running exchange when hidden, hides it when shown.
    ''' </summary>
    Public Sub InverseProgressVisibility()
        If IsExecuting AndAlso Not _progress Is Nothing AndAlso Not _progress.IsDisposed Then
            _progress.InverseVisibility()
        End If
    End Sub

End Class
