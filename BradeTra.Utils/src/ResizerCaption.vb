' Turns a user control into a custom title bar for the form that hosts it. Dragging the caption
' label with the left button moves the parent form, while the buttons minimize, toggle maximize
' and close it; a double-click on the caption also toggles maximize. checkButtons keeps the layout
' in step with the window state. In the normal state it clips the parent form to a path region and
' restores the height recorded at load. In any other state it removes the region and collapses the
' bar to zero height.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System
Imports Infragistics.Win.Misc


    '''<summary>
    ''' Declares a resizerCaption.
    '''</summary>
    '''<remarks>
    '''Inherits all methods, properties and events from 
    '''System.Windows.Forms.UserControl
    '''</remarks>
Public Class ResizerCaption
    Inherits System.Windows.Forms.UserControl

    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private newPoint As New Point()
    ''' <summary>
    ''' Hold the cursor's offset from the parent form's top-left corner, taken at mouse-down and
    ''' reused for every drag step.
    ''' </summary>
    Private movingX, movingY As Integer
	''' <summary>
	''' Captured in afterLoad and restored by checkButtons whenever the form returns to the normal
	''' state.
	''' </summary>
	Private MyHeight As Integer
    Private applyNonrectangularRegion As Boolean = True
    ''' <summary>
    ''' Read by afterLoad to set button visibility and by OnRestore on each request, so changing it
    ''' after load doesn't re-hide the buttons.
    ''' </summary>
    Private _showButtons As Boolean = True

    Public Sub New()
        MyBase.New()

		'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property ApplcNonRectRegion() As Boolean
        Get
            Return Me.applyNonrectangularRegion
        End Get
        Set(ByVal Value As Boolean)
            Me.applyNonrectangularRegion = Value
        End Set
    End Property
    Public Property ShowButtons() As Boolean
        Get
            Return Me._showButtons
        End Get
        Set(ByVal Value As Boolean)
            Me._showButtons = Value
        End Set
    End Property
    Private Sub MyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCaption.MouseDown
        movingX = Control.MousePosition.X - Me.ParentForm.Location.X
        movingY = Control.MousePosition.Y - Me.ParentForm.Location.Y
    End Sub

    Private Sub MyMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCaption.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Example: a mouse-down at screen (500,300) with the form at (400,250) stores
            ' (100,50). Moving to (520,310) then places the form at (420,260), so the grab point
            ' stays under the cursor.
            newPoint = Control.MousePosition
            newPoint.X = newPoint.X - movingX
            newPoint.Y = newPoint.Y - movingY
            Me.ParentForm.Location = newPoint
        End If
    End Sub
    Private Sub OnMinimize(ByVal sender As Object, ByVal e As EventArgs) Handles btnMinimize.Click
        Me.ParentForm.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub OnRestore(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestore.Click, lblCaption.DoubleClick
        ' The restore button and a caption double-click both land here, so a double-click does
        ' nothing while the buttons are hidden.
        If ShowButtons Then
            If Me.ParentForm.WindowState = FormWindowState.Maximized Then
                Me.ParentForm.WindowState = FormWindowState.Normal
            Else
                Me.ParentForm.WindowState = FormWindowState.Maximized
            End If
            checkButtons()
        End If
    End Sub
    Private Sub OnClose(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.ParentForm.Close()
    End Sub
    Public Sub checkButtons()
        ' Until the control sits on a form there is nothing to adjust, so the call is skipped.
        If Not Me.ParentForm Is Nothing Then
            If Me.ParentForm.WindowState = FormWindowState.Normal Then
                Me.btnRestore.Appearance.Image = 1
                applyNonCaptionRegion()
                ' Setting Height raises SizeChanged, which runs checkButtons again. The second
                ' pass assigns the same height, so no further event follows.
                Me.Height = MyHeight
            Else
                Me.btnRestore.Appearance.Image = 2
                clearRegion()
                Me.Height = 0
            End If
        End If
    End Sub
    Public Sub AfterResize(ByVal Sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        checkButtons()
    End Sub
    Public Property Caption() As String
        Get
            ' Strips the four spaces the setter prepends, so it expects text that was set through
            ' this property.
            Return Me.lblCaption.Text.Substring(4, Me.lblCaption.Text.Length - 4)
        End Get
        Set(ByVal Value As String)
            Me.lblCaption.Text = "    " & Value
        End Set
    End Property
    Public Sub setupColors()
        Me.BackColor = Me.lblCaption.BackColor
    End Sub
    Private Sub afterLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Runs once at load, so ShowButtons must be set before this point to take effect.
        MyHeight = Me.Height
        If Me._showButtons = False Then
            Me.lblCaption.Dock = DockStyle.Fill
        End If
        Me.btnClose.Visible = Me._showButtons
        Me.btnMinimize.Visible = Me._showButtons
        Me.btnRestore.Visible = Me._showButtons
        checkButtons()
    End Sub
    Protected Sub applyNonCaptionRegion()
        'Create region path for our form
        Dim NonCaptionRegionPath As New GraphicsPath()
        NonCaptionRegionPath.StartFigure()
        ' In rounded mode the top edge starts this many pixels down, clipping away the part of the
        ' parent form above it. With a CaptionHeight of 23, the edge sits at y=27.
        Dim vertical As Integer = SystemInformation.CaptionHeight + 4
        Dim horizontal As Integer = 4

        If (applyNonrectangularRegion) Then
            'Make region path with rounded corners
            NonCaptionRegionPath.AddArc(New Rectangle(horizontal, vertical, 10, 10 + vertical), 180, 90)
        Else 'Make region path that's essentially rectangular
            ' Rectangular mode resets vertical to zero, so the top edge runs along y=0 and nothing
            ' is cut from the top.
            vertical = 0
            NonCaptionRegionPath.AddLine(0, vertical, 10, vertical)
        End If

        NonCaptionRegionPath.AddLine(10, vertical, Me.ParentForm.Width, vertical)
        NonCaptionRegionPath.AddLine(Me.ParentForm.Width, vertical, Me.ParentForm.Width, Me.ParentForm.Height - 10 + vertical)

        If (applyNonrectangularRegion) Then
            NonCaptionRegionPath.AddArc(New Rectangle(Me.ParentForm.Width - 10, Me.ParentForm.Height - 10 + vertical, 10, 10 + vertical), 0, 90)
        Else
            NonCaptionRegionPath.AddLine(Me.ParentForm.Width, Me.ParentForm.Height - 10 + vertical, Me.ParentForm.Width, Me.ParentForm.Height)
        End If

        ' The bottom edge runs at the full parent height, so no clipping happens there in either
        ' mode.
        NonCaptionRegionPath.AddLine(Me.ParentForm.Width - 10, Me.ParentForm.Height, 10, Me.ParentForm.Height)

        If (applyNonrectangularRegion) Then
            NonCaptionRegionPath.AddArc(New Rectangle(horizontal, Me.ParentForm.Height - 10, 10, 10), 90, 90)
        Else
            NonCaptionRegionPath.AddLine(Me.ParentForm.Width - 10, Me.ParentForm.Height, 0, Me.ParentForm.Height)
        End If

        NonCaptionRegionPath.CloseFigure()

        'Apply complex region path created above
        Me.ParentForm.Region = New Region(NonCaptionRegionPath)
        NonCaptionRegionPath.Dispose()
    End Sub
    Protected Sub clearRegion()
        ' With no region the whole window shows again, which is the case while the form is
        ' maximized or minimized.
        Me.ParentForm.Region = Nothing
    End Sub
End Class
