' Keeps an UltraTree reference inside an object that implements ISerializable.
Option Explicit On

Imports Infragistics.Win.UltraWinTree
Imports System.Runtime.Serialization

Public Class GroupDragContainer
    Implements ISerializable
    Public tree As UltraTree

    Public Sub New(ByVal tree As UltraTree)
        Me.tree = tree
    End Sub

    Public Overloads Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        ' Records only the type and adds no values, so the tree reference is never written out.
        info.SetType(GetType(GroupDragContainer))
    End Sub

End Class
