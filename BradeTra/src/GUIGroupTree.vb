' Tree nodes for contact groups, plus a helper that draws status icons in a grid. GroupNode is the
' base class. By default it refuses drop, rename and delete, and its action methods do nothing.
' Each subclass fills the contacts data source in its own way when the node is selected, and turns
' its node into a list of CBO_Recipient objects. GridStatusAdaptor is a separate class. It hooks a
' grid's InitializeRow event and turns a hidden numeric status column into an icon and a tooltip
' in another column. It also sorts that column by the number stored in each cell's Tag.
Option Explicit On 
Option Strict On

Imports System.Data
Imports System.Collections
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinDataSource

Public MustInherit Class GroupNode
    ''' <summary>
    ''' Selecting node and clicking on it to perform actions with node
    ''' </summary>
    Public Overridable Sub SelectNode(ByVal dsContacts As Infragistics.Win.UltraWinDataSource.UltraDataSource)

    End Sub
    ''' <summary>
    ''' Grid object can be dragged over node
    ''' </summary>
    Public Overridable Function AllowedDrop(ByVal e As DragEventArgs) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Double click on node than it renamed
    ''' </summary>
    Public Overridable Function AllowedRename() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Grid object dropped to the node
    ''' </summary>
    Public Overridable Sub Drop(ByVal e As DragEventArgs)

    End Sub
    ''' <summary>
    ''' Double click on node than it renamed
    ''' </summary>
    Public Overridable Sub Rename(ByVal newName As String)

    End Sub
    Public Overridable Function AllowedDelete() As Boolean
        Return False
    End Function
    Public Overridable Sub Delete()

    End Sub
    ''' <summary>
    ''' The base version assigns no return value, so it returns Nothing unless a subclass overrides
    ''' it.
    ''' </summary>
    Public Overridable Function GetRecipients() As ArrayList

    End Function
End Class
Public Class RootNode
    Inherits GroupNode
    Public Overrides Sub SelectNode(ByVal dsContacts As Infragistics.Win.UltraWinDataSource.UltraDataSource)
        ' Passing Nothing as the group loads contacts with no group filter; RealGroupNode passes
        ' its own group instead.
        DataModule.loadContacts(dsContacts, Nothing)
    End Sub
    Public Overrides Function GetRecipients() As ArrayList
        Dim recipients As New ArrayList
        Dim recipient As CBO_Recipient
        For Each contact As CBO_Contact In DataModule.provider.GetAllContacts
            ' Each contact becomes one recipient, with its Id in the fourth constructor argument
            ' and zeros elsewhere.
            recipient = New CBO_Recipient(0, 0, 0, contact.Id, "")
            recipients.Add(recipient)
        Next
        Return recipients
    End Function
End Class
Public Class RealGroupNode
    Inherits GroupNode
#Region "Variables"
    ''' <summary>
    ''' The group record that this node displays, renames and deletes, and whose Id is used for
    ''' drops and recipients.
    ''' </summary>
    Private _group As CBO_Group
    Public Property Group() As CBO_Group
        Get
            Return _group
        End Get
        Set(ByVal Value As CBO_Group)
            _group = Value
        End Set
    End Property
#End Region
#Region "ConstructorDestructor"
    Public Sub New(ByVal Group As CBO_Group)
        Me.Group = Group
    End Sub
#End Region

#Region "Drag"
    Public Overrides Function AllowedDrop(ByVal e As DragEventArgs) As Boolean
        Dim result As Boolean = False
        ' Allow drops only if the dragged data is a contact container
        If e.Data.GetDataPresent(GetType(ContactDragContainer)) Then
            ' Allow data to be dropped here
            result = True
        End If
        Return result
    End Function
    ''' <summary>
    ''' AllowedDrop must have accepted the drag first, because the cast below expects the data to be
    ''' a ContactDragContainer. Every selected row in the source grid is added to this group by the
    ''' value of its "Id" cell.
    ''' </summary>
    Public Overrides Sub Drop(ByVal e As DragEventArgs)
        Dim contactId As Integer
        Dim dragRow As UltraGridRow
        Dim AlredyAddedContact As UniqueKeyViolationException
        Dim gridDragContainer As ContactDragContainer = CType(e.Data.GetData(GetType(ContactDragContainer)), ContactDragContainer)
        With gridDragContainer.grid
            For Each dragRow In .Selected.Rows
                contactId = CInt(dragRow.Cells("Id").Value)
                Try
                    ' A UniqueKeyViolationException is caught for each row separately. A contact
                    ' that is already in the group is skipped, and the loop goes on with the
                    ' remaining selected rows.
                    DataModule.addContactToGroup(Group.Id, contactId)
                Catch ex As UniqueKeyViolationException
                    AlredyAddedContact = ex
                End Try
            Next dragRow
        End With
    End Sub
#End Region

#Region "ContextMenu"
    Public Overrides Sub SelectNode(ByVal dsContacts As Infragistics.Win.UltraWinDataSource.UltraDataSource)
        DataModule.loadContacts(dsContacts, _group)
    End Sub
    Public Overrides Function AllowedRename() As Boolean
        Return True
    End Function
    Public Overrides Sub Rename(ByVal newName As String)
        ' The name is changed on the shared group object first, so that UpdateGroup saves the new
        ' name.
        Me.Group.Name = newName
        DataModule.provider.UpdateGroup(Group)
    End Sub
    Public Overrides Function AllowedDelete() As Boolean
        Return True
    End Function
    Public Overrides Sub Delete()
        DataModule.DeleteGroup(Group)
    End Sub
#End Region
    Public Overrides Function GetRecipients() As ArrayList
        Dim recipients As New ArrayList
        ' A whole group becomes a single recipient that carries the group Id in the third
        ' argument, rather than one recipient per member.
        Dim recipient As New CBO_Recipient(0, 0, Group.Id, 0, "")
        recipients.Add(recipient)
        Return recipients
    End Function
End Class
Public Class ContactsWithoutGroupsNode
    Inherits GroupNode
    Public Overrides Sub SelectNode(ByVal dsContacts As Infragistics.Win.UltraWinDataSource.UltraDataSource)
        DataModule.loadContactsWithoutGroups(dsContacts)
    End Sub
    Public Overrides Function GetRecipients() As ArrayList
        Dim recipients As New ArrayList
        Dim recipient As CBO_Recipient
        ' Works like RootNode, but only contacts returned by GetContactsWithoutGroups are listed.
        For Each contact As CBO_Contact In DataModule.provider.GetContactsWithoutGroups
            recipient = New CBO_Recipient(0, 0, 0, contact.Id, "")
            recipients.Add(recipient)
        Next
        Return recipients
    End Function
End Class
Public Class GridStatusAdaptor

#Region "Variables"
    Dim _grid As UltraGrid
    Dim _statusImageColumn As UltraGridColumn
    Dim _statusValueColumn As UltraGridColumn
    ''' <summary>
    ''' These two tables map each status Id to its tooltip text and its image.
    ''' LoadStatusDescriptions fills them, and the row handlers read them.
    ''' </summary>
    Dim _StatusDescriptions As Hashtable
    Dim _StatusImages As Hashtable
#End Region

#Region "StatusComparer"
    ''' <summary>
    ''' Sorts the status column by the status number that the row handlers store in each cell's Tag,
    ''' not by the cell's displayed value. For example, Tags 3 and 1 give 3 - 1 = 2, a positive
    ''' result, so status 1 sorts first. If either object is not an UltraGridCell, the result is 0
    ''' and the pair counts as equal.
    ''' </summary>
    Private Class StatusComparer
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim result As Integer = 0
            If x.GetType() Is GetType(UltraGridCell) And y.GetType() Is GetType(UltraGridCell) Then
                Dim xCell, yCell As UltraGridCell
                xCell = CType(x, UltraGridCell)
                yCell = CType(y, UltraGridCell)
                result = CInt(xCell.Tag) - CInt(yCell.Tag)
            End If
            Return result
        End Function

    End Class
#End Region

#Region "ConstructorDestructor"
    ''' <summary>
    ''' The grid's ImageList must already be set, because LoadStatusDescriptions reads its images
    ''' without a null check. The status tables are built before the InitializeRow handler is
    ''' attached, so the handler never runs with empty tables. When a non-Nothing e is passed, the
    ''' row that caused the adaptor to be created is processed at once, since that row's event has
    ''' already fired.
    ''' </summary>
    Public Sub New(ByVal grid As UltraGrid, _
                    ByVal StatusValueColumn As UltraGridColumn, _
                    ByVal StatusImageColumn As UltraGridColumn, _
                    ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        ' set grid status column
        _grid = grid
        _statusImageColumn = StatusImageColumn
        _statusValueColumn = StatusValueColumn
        With _statusImageColumn
            .CellAppearance.ImageHAlign = HAlign.Center
            .CellAppearance.ImageVAlign = VAlign.Middle
            ' The image column copies the grid's own background colour.
            .CellAppearance.BackColor = _grid.DisplayLayout.Appearance.BackColor
            .Header.Caption = "Status"
        End With
        With StatusValueColumn
            .Hidden = True
        End With
        _statusImageColumn.SortComparer = New GridStatusAdaptor.StatusComparer
        'set grid status icons
        LoadStatusDescriptions()
        AddHandler _grid.InitializeRow, AddressOf rowInitialized
        If Not e Is Nothing Then
            rowInitialized(sender, e)
        End If
    End Sub

#End Region

#Region "Row"
    ''' <summary>
    ''' Runs for every row that the grid initializes. The hidden status value is copied into the
    ''' image cell's Tag for sorting. A status of 1 or more shows its mapped image and tooltip, and
    ''' the cell text is set to "" so that only the icon shows. A status of 0 or less clears the
    ''' image. A DBNull status leaves the cell as it was.
    ''' </summary>
    Public Sub rowInitialized(ByVal Sender As Object, ByVal e As InitializeRowEventArgs)


        If _grid.ImageList Is Nothing Then Exit Sub
        Dim StatusImageCell As UltraGridCell = e.Row.Cells(_statusImageColumn.Key)
        Dim StatusValueCell As UltraGridCell = e.Row.Cells(_statusValueColumn.Key)
        If StatusValueCell.Value.GetType Is GetType(System.DBNull) Then
            Exit Sub
        End If
        Dim status As Integer = CInt(StatusValueCell.Value)
        StatusImageCell.Tag = status
        If status >= 1 Then
            StatusImageCell.ToolTipText = CStr(_StatusDescriptions(status))
            StatusImageCell.Value = ""

            StatusImageCell.Appearance.Image = CType(_StatusImages(status), System.Drawing.Image)
            StatusImageCell.Appearance.ImageHAlign = HAlign.Center
            StatusImageCell.Appearance.ImageVAlign = VAlign.Middle
        Else
            e.Row.Cells(_statusImageColumn.Key).Appearance.Image = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Does the same work as rowInitialized for a row passed in directly. A caller can refresh one
    ''' row's icon after its status changes, without waiting for the grid to raise InitializeRow.
    ''' </summary>
    Public Sub rowReInitializeRow(ByVal Row As UltraGridRow)
        If _grid.ImageList Is Nothing Then Exit Sub
        Dim StatusImageCell As UltraGridCell = Row.Cells(_statusImageColumn.Key)
        Dim StatusValueCell As UltraGridCell = Row.Cells(_statusValueColumn.Key)
        If StatusValueCell.Value.GetType Is GetType(System.DBNull) Then
            Exit Sub
        End If
        Dim status As Integer = CInt(StatusValueCell.Value)
        StatusImageCell.Tag = status
        If status >= 1 Then
            StatusImageCell.ToolTipText = CStr(_StatusDescriptions(status))
            StatusImageCell.Value = ""
            StatusImageCell.Appearance.Image = CType(_StatusImages(status), System.Drawing.Image)
            StatusImageCell.Appearance.ImageHAlign = HAlign.Center
            StatusImageCell.Appearance.ImageVAlign = VAlign.Middle
        Else
            Row.Cells(_statusImageColumn.Key).Appearance.Image = Nothing
        End If
    End Sub
#End Region

#Region "Status"
    ''' <summary>
    ''' Each call builds new tables, so calling it again reloads the statuses. Hashtable.Add throws
    ''' if the statuses contain the same ID twice.
    ''' </summary>
    Public Sub LoadStatusDescriptions()
        'Read Active statuses From Database
        _StatusDescriptions = New Hashtable
        _StatusImages = New Hashtable
        Dim StatusDT As DataTable = DataModule.provider.GetStatusesDT()
        'For every active status get status text and image
        'If msgstatus_* does not exist then an empty string is used
        Dim intIndex, StatusId As Integer
        Dim strStatus As String
        For intIndex = 0 To StatusDT.Rows.Count - 1
            StatusId = CType(StatusDT.Rows(intIndex).Item("ID"), Integer)
            strStatus = GetExternalString("msgstatus_" & StatusId, "")
            _StatusDescriptions.Add(StatusId, strStatus)
            ' Images are matched to statuses by row position, not by ID. If there are fewer images
            ' than rows, image 0 is used instead. For example, with 3 statuses and 2 images, the
            ' status in row index 2 gets image 0.
            If _grid.ImageList.Images.Count > intIndex Then
                _StatusImages.Add(StatusId, _grid.ImageList.Images(intIndex))
            Else
                _StatusImages.Add(StatusId, _grid.ImageList.Images(0))
            End If

        Next

    End Sub

#End Region


End Class
