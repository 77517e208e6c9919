' Wizard step that lets the user pick one table of the source held in the shared oSource. Start
' binds the grid to oSource.SourceTables, so the grid is empty until it runs. ValidateData and the
' preview button both take the table name from the first cell of the first selected row, falling
' back to the active row, then open that table on oSource; the button also shows it in a preview
' form.
Imports DBLayer
Imports System.Data.OleDb

Namespace ImportData
Public Class ucSelectWorksheet
    Inherits ucImportWizardControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Overrides Sub Start()
        dgWorkSheet.DataSource = oSource.SourceTables
    End Sub

    Public Overrides Function ValidateData() As Boolean

        Dim sTableName As String = ""

        Try
            'odaberi prvi (jedini) odabrani red
            If Me.dgWorkSheet.Selected.Rows.Count > 0 Then
                sTableName = Me.dgWorkSheet.Selected.Rows(0).Cells.Item(0).Value
            ElseIf Not Me.dgWorkSheet.ActiveRow Is Nothing Then
                sTableName = Me.dgWorkSheet.ActiveRow.Cells.Item(0).Value
            End If

            ' An empty name means no row was chosen, so validation returns False without showing
            ' any message.
            If sTableName <> "" Then

                'dohvati postojeću tabelu
                oSource.OpenSourceTable(sTableName, False)

                Return True

            Else

                Return False

            End If

        Catch ex As Exception

            ' Any failure, from reading the grid or from opening the table, is reported and
            ' becomes False rather than being rethrown.
            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
            Return False

        End Try

    End Function

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse1.Click

        Dim sTableName As String = ""

        Try
            'odaberi prvi odabrani red
            If Me.dgWorkSheet.Selected.Rows.Count > 0 Then
                sTableName = Me.dgWorkSheet.Selected.Rows(0).Cells.Item(0).Value
            ElseIf Not Me.dgWorkSheet.ActiveRow Is Nothing Then
                sTableName = Me.dgWorkSheet.ActiveRow.Cells.Item(0).Value
            End If

            ' With no row chosen the button does nothing.
            If sTableName <> "" Then

                oSource.OpenSourceTable(sTableName, False)

                Dim previewform As New frmPreview
                previewform.Start(oSource)
                ' The form is disposed as soon as Start returns.
                previewform.Dispose()

            End If

        Catch ex As Exception

            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)

        End Try

    End Sub

End Class
End Namespace
