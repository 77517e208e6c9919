''' <summary>
''' Lists the two import sources. DragDropContainer holds an UltraGrid reference, the name of a
''' column in it and a selected flag, each readable and writable through a property. The
''' constructor's optional arguments leave the grid and the column Nothing and the flag True when
''' they are omitted.
''' </summary>
Public Enum ImportType
    AddressBook
    Excel
End Enum

Public Class DragDropContainer

    Private oGrid As Infragistics.Win.UltraWinGrid.UltraGrid

    Private sGSMColumn As String
    Private bSelected As Boolean

    Public Sub New(Optional ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid = Nothing, _
        Optional ByVal column As String = Nothing, Optional ByVal selected As Boolean = True)

        oGrid = grid
        sGSMColumn = column
        bSelected = selected

    End Sub

    Public Property Grid() As Infragistics.Win.UltraWinGrid.UltraGrid
        Get
            Return oGrid
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinGrid.UltraGrid)
            oGrid = Value
        End Set
    End Property

    Public Property GSMColumn() As String
        Get
            Return sGSMColumn
        End Get
        Set(ByVal Value As String)
            sGSMColumn = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return bSelected
        End Get
        Set(ByVal Value As Boolean)
            bSelected = Value
        End Set
    End Property

End Class
