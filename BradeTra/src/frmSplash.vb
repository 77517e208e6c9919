''' <summary>
''' Shows a splash window with rounded corners and a status label that other threads can update. On
''' load, it clips itself to a rounded-rectangle region and then sets frmMain.splashResetEvent, so a
''' waiting caller knows the window now exists. After that, status text is pushed through
''' ShowStatus, which marshals the update onto the form's thread. KillMe closes the window.
''' </summary>
Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmSplash))

    Private timerInterval_ms As Integer = 0

    Public Sub New(ByVal timerInterval As Integer)
        MyBase.New()

        timerInterval_ms = timerInterval
        Dim ass As System.Reflection.Assembly
        ass = System.Reflection.Assembly.GetExecutingAssembly
        
        InitializeComponent()
    End Sub


#Region " Nitovi "

    ''' <summary>
    ''' Has the EventHandler signature, so it can be wired to a timer tick or any other event to
    ''' close the splash.
    ''' </summary>
    Public Sub KillMe(ByVal o As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
#End Region

#Region " Forme eventi "

    Private Sub afterLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        applyRegion()
        ' Set only after the region is applied, so a waiter sees the final shape. By then the
        ' window handle exists, which BeginInvoke in ShowStatus needs.
        frmMain.splashResetEvent.Set()
    End Sub

#End Region

#Region " Statusi "
    Public Delegate Sub StatusInvoker(ByVal Msg As String)
    Public Sub ShowStatus(ByVal Msg As String)
        ' BeginInvoke queues the label update on the form's UI thread and returns at once, so a
        ' background thread can report progress without blocking.
        BeginInvoke(New StatusInvoker(AddressOf invokedShowStatus), New Object() {Msg})
    End Sub

    Private Sub invokedShowStatus(ByVal Msg As String)
        lblStatus.Text = Msg
    End Sub
#End Region

#Region " Boje i ine forme "
    Private Sub applyRegion()
        Dim MyGraphicsPath As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        MyGraphicsPath.StartFigure()                                    'Start the Figure
        ' Each corner is a 90-degree arc in a 40x40 square, giving a radius of 20. For example, on
        ' a 400x300 form the corner squares sit at x 0 and 360 and at y 0 and 260.
        MyGraphicsPath.AddArc(New Rectangle(0, 0, 40, 40), 180, 90)     'Create the first bit
        MyGraphicsPath.AddLine(40, 0, Me.Width - 40, 0)  'Top Line
        MyGraphicsPath.AddArc(New Rectangle(Me.Width - 40, 0, 40, 40), _
                            -90, 90)    'Create the second bit
        MyGraphicsPath.AddLine(Me.Width, 40, Me.Width, Me.Height - 40) 'Right Line
        MyGraphicsPath.AddArc(New Rectangle(Me.Width - 40, Me.Height - 40, _
                            40, 40), 0, 90) 'Create the third bit
        MyGraphicsPath.AddLine(Me.Width - 40, Me.Height, 40, Me.Height) 'Bottom Line
        MyGraphicsPath.AddArc(New Rectangle(0, Me.Height - 40, 40, 40), _
                            90, 90) 'Create the last bit
        MyGraphicsPath.CloseFigure() 'Close the figure
        ' The region is built from the size at load time, so a later resize keeps the old shape.
        Me.Region = New Region(MyGraphicsPath)
    End Sub
#End Region


End Class
