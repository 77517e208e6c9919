' Lets the user pick a column holding GSM numbers from imported data and pass grid rows on as
' recipients. The embedded import control is bound to directGrid on load, and each data load
' refills cbGsm with the source's columns. Rows leave by dragging the selection or through two
' context-menu tools that raise AddToRecipients. Both paths wrap the grid and the chosen column
' text in a DragDropContainer, but only after DragDropCheck confirms that index 0 is not selected.
Namespace ImportData

Public Class ucImportData
    Inherits UI.ucBaseControl

#Region "EVENTS"

    Public Event AddToRecipients(ByRef data As DragDropContainer)

#End Region


    Private DragEnabled As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Private Sub DoAfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run at load so the import control fills directGrid before any DataLoaded fires.
        Me.ExcelImportControl.Init(Me.directGrid)
    End Sub

    Private Sub ExcelImportControl_DataLoaded(ByRef source As BradeTra.ImportData.ImportSourceBase) Handles ExcelImportControl.DataLoaded
        Me.cbGsm.DataSource = source.SourceColumns
        ' Index 0 counts as "no column chosen" in DragDropCheck; with two items index 1 is
        ' preselected, and with three or more the list also drops open to prompt a choice.
        Me.cbGsm.SelectedIndex = 0

        If Me.cbGsm.Items.Count > 1 Then
            Me.cbGsm.SelectedIndex = 1
        End If

        If Me.cbGsm.Items.Count > 2 Then
            Me.cbGsm.Focus()
            Me.cbGsm.DropDown()
        End If
    End Sub

    Private Sub directGrid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles directGrid.KeyUp
        ' Ctrl+A selects every grid row; the key is matched by its name.
        If (e.Modifiers And Keys.Control) <> 0 Then
            If Equals(e.KeyCode.ToString, "A") OrElse Equals(e.KeyCode.ToString, "a") Then
                Me.directGrid.Selected.Rows.AddRange(Me.directGrid.Rows.All)

                e.Handled = True
            End If
        End If
    End Sub


    Public Overloads Sub SetType(ByVal impType As ImportType)
        If impType = ImportType.AddressBook Then
            Me.Visible = False
        Else
            Me.Visible = True
            Dim ctrl As System.Windows.Forms.Control
            Dim importCtrl As ucImportControl
            ' Children that are not ucImportControl throw InvalidCastException on the cast, which
            ' is swallowed so only import controls get the type.
            For Each ctrl In Me.Controls
                Try
                    importCtrl = CType(ctrl, ucImportControl)
                    importCtrl.SetType(impType)
                Catch ex As InvalidCastException
                End Try
            Next
        End If
    End Sub

    Private Sub directGridStartDrag(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles directGrid.SelectionDrag
        ' An empty selection cancels the drag; a failed column check only skips the drop.
        If Me.directGrid.Selected.Rows.Count > 0 Then
            If Me.DragDropCheck Then
                Me.directGrid.DoDragDrop(New DragDropContainer(Me.directGrid, Me.cbGsm.Text, True), DragDropEffects.Copy)
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    Private Function DragDropCheck() As Boolean
        If Me.cbGsm.SelectedIndex = 0 Then
            frmMessageBox.MsgBox(Translator.GetExternalString("must_choose_gsm", "Morate odabrati stupac s GSM brojem!"), MsgBoxStyle.OKOnly, "SMS Messenger", True)
            Return False
        End If

        Return True
    End Function

    Private Sub ContextMenuToolClick(ByVal Sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles utMan.ToolClick
        Select Case e.Tool.Key
            Case "addToRecipients"
                If Me.DragDropCheck() Then
                    ' The flag is True here and False for addAllToRecipients.
                    RaiseEvent AddToRecipients(New DragDropContainer(Me.directGrid, Me.cbGsm.Text, True))
                End If
            Case "addAllToRecipients"
                If Me.DragDropCheck Then
                    RaiseEvent AddToRecipients(New DragDropContainer(Me.directGrid, Me.cbGsm.Text, False))
                End If
        End Select
    End Sub


    Public Overrides Sub TranslateInternals()
        Translator.TranslatorFactory.getInstance().getTranslator(Me.utMan, Nothing).Translate()
    End Sub

End Class
End Namespace
