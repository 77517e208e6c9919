Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.Serialization

''' <summary>
''' Drag payload from the contacts grid; the drop target reads the selected rows of the grid.
''' </summary>
Public Class ContactDragContainer
    Implements ISerializable

    Public grid As UltraGrid

    Public Sub New(ByVal grid As UltraGrid)
        Me.grid = grid
    End Sub

    Public Overloads Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        info.SetType(GetType(ContactDragContainer))
    End Sub

End Class
