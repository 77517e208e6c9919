Imports DBLayer

Namespace ImportData
''' <summary>
''' User kontrola za odabir otvaranja datoteke.
''' </summary>
Public Class ucSelectFile
    Inherits ucImportWizardControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse1.Click

        ' The filter comes from the current source, so it is set on every click.
        dlgOpenFile.Filter = oSource.OpenSourceFilterString

        If dlgOpenFile.ShowDialog = DialogResult.OK Then

            ' A cancelled dialog leaves the typed path unchanged.
            txtFile1.Text = dlgOpenFile.FileName

        End If

    End Sub

    Public Overrides Sub Start()

        txtFile1.Focus()

    End Sub

    Public Overrides Sub InitControl()

        lblFile.Text = Translator.GetExternalString("choose", "Odaberite") & " " & oSource.SourceName & ":"

    End Sub

    Public Overrides Function ValidateData() As Boolean

        Try 'pokušaj otvoriti datoteku, popuni listu workseeta
            oSource.OpenSource(txtFile1.Text)
            Return True

        Catch ex As System.IO.IOException

            ' Read failures return focus to the path box and leave the step invalid.
            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
            txtFile1.Focus()
            Return False

        Catch ex As System.IO.FileNotFoundException

            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
            txtFile1.Focus()
            Return False

        Catch ex As Exception

            ' Any other exception goes to the caller.
            Throw ex

        End Try

    End Function

End Class
End Namespace
