' Base control for one kind of import: Init stores the destination grid and runs the InitControl
' hook, SetType shows the control only for its own import type, and subclasses call
' RaiseDataLoadedEvent to pass Source to listeners.
Namespace ImportData
Partial Public Class ucImportControl
    Inherits ucBaseControl

    Public Event DataLoaded(ByRef source As ImportSourceBase)
    Protected Grid As Infragistics.Win.UltraWinGrid.UltraGrid
    Protected Source As ImportSourceBase
    Protected eImportType As ImportType

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub Init(ByRef DestinationGrid As Infragistics.Win.UltraWinGrid.UltraGrid)
        Me.Grid = DestinationGrid
        InitControl()
    End Sub

    Public Sub SetType(ByVal impType As ImportType)
        If impType = Me.eImportType Then
            Visible = True
            ' Start runs every time a matching type is selected, not just the first time.
            Start()
        Else
            Visible = False
        End If
    End Sub

    Protected Overridable Sub InitControl()

    End Sub

    Protected Overridable Sub Start()

    End Sub

    Protected Sub RaiseDataLoadedEvent()
        RaiseEvent DataLoaded(Source)
    End Sub
End Class
End Namespace
