''' <summary>
''' Shows a modal prompt with a text field, OK and Cancel, and returns the typed text only when OK
''' closes the dialog. The caption falls back to the application name when Title is Nothing or
''' empty, since VB treats an empty string as equal to Nothing. Cancelling or closing returns
''' DefaultResponse unchanged. The form is disposed in Finally on every path.
''' </summary>
Public Class frmInputBox : Inherits frmBaseForm
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Shared Function InputBox(ByVal Prompt As String, Optional ByVal Title As String = "SMS Messenger", Optional ByVal DefaultResponse As String = "") As String
        Dim f As New frmInputBox
        f.UltraLabel1.Text = Prompt
        f.Text = Properties.Container.ApplicationName
        If Title = Nothing Then
        Else
            f.Text = Title
            f.ResizerCaption1.Caption = Title
        End If

        f.btn1.Visible = True : f.btn1.Text = Translator.GetExternalString("button_ok", "") : f.btn1.DialogResult = DialogResult.OK
        f.btn2.Visible = True : f.btn2.Text = Translator.GetExternalString("button_cancel", "") : f.btn2.DialogResult = DialogResult.Cancel
        f.txt.Text = DefaultResponse
        Try
            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Return f.txt.Text
            Else
                Return DefaultResponse
            End If
        Finally
            f.Dispose()
        End Try
    End Function

End Class
