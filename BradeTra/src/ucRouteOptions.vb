''' <summary>
''' Lists the routes from the data provider and lets the user pick one as the default. LoadData
''' clears uds, refills one row per route with its code and description, then calls enableControls
''' to enable or disable the routing controls. Downloading routes runs a communication step and then
''' calls LoadData. Setting a default stores the chosen row's code in _DefaultRoute, reloads, and
''' makes the same row position active again. ugRoutes' InitializeRow handler then prefixes and
''' bolds the row whose code equals _DefaultRoute.
''' </summary>
Public Class ucRouteOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private _DefaultRoute As String = ""
    Public Property DefaultRoute() As String
        Get
            Return _DefaultRoute
        End Get
        Set(ByVal Value As String)
            _DefaultRoute = Value
        End Set
    End Property
    Public Sub LoadData()
        Dim data As ArrayList = DataModule.provider.GetAllRoutes()
        Dim row As CBO_Route
        uds.Rows.Clear()

        ' The row count is set first so each route can be written by position, with index moving
        ' in step with the list.
        uds.Rows.SetCount(data.Count)
        Dim index As Integer = 0
        For Each row In data
            uds.Rows(index)("code") = row.Code
            uds.Rows(index)("descr") = row.Descr
            index += 1
        Next

        enableControls()
    End Sub
    Private Sub enableControls()
        If uds.Rows.Count > 0 Then
            chkUseRouting.Enabled = True
            btnSetDefaultRoute.Enabled = True
        Else
            ' With no routes, the checkbox is also cleared so routing is not left on with nothing
            ' to route by.
            chkUseRouting.Enabled = False
            chkUseRouting.Checked = False
            btnSetDefaultRoute.Enabled = False
        End If
    End Sub
    Private Sub DownloadRoutes()
        GUICommunicator.getInstance.Communicate(CommunicationType.DownloadRoutes, False, True, True)
        Me.LoadData()
    End Sub

    Private Sub btnLoadRoutes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadRoutes.Click
        ' download routes
        DownloadRoutes()
    End Sub

    Private Sub btnSetDefaultRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultRoute.Click
        ' The active row is used first, then the first selected row; with neither, the data is
        ' only reloaded.
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = Nothing
        Dim oldIndex As Integer = -1
        If ugRoutes.ActiveRow Is Nothing Then
            If ugRoutes.Selected.Rows.Count > 0 Then
                row = ugRoutes.Selected.Rows(0)
            End If
        Else
            row = ugRoutes.ActiveRow
        End If
        If Not row Is Nothing Then
            ' The current default's cell holds its code behind the prefix GridRowInit put there.
            _DefaultRoute = CType(row.Cells("code").Value, String).Replace("(Default) ", "")
            ' The position is kept because LoadData clears and refills the rows, so index 2 before
            ' reload is made active as index 2 after.
            oldIndex = row.Index
        End If
        Me.LoadData()
        If oldIndex > -1 Then
            ugRoutes.ActiveRow = ugRoutes.Rows(oldIndex)
        End If

    End Sub

    Private Sub GridRowInit(ByVal Sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ugRoutes.InitializeRow
        ' Only a row whose code matches exactly is marked, and it gets the prefix that
        ' btnSetDefaultRoute_Click strips.
        If CType(e.Row.Cells("code").Value, String) = _DefaultRoute Then
            e.Row.Cells("code").Value = "(Default) " & CType(e.Row.Cells("code").Value, String)
            e.Row.Cells("code").Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            e.Row.Cells("descr").Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        End If
    End Sub

End Class
