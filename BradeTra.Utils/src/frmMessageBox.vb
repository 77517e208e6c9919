''' <summary>
''' Acts as a modal message box: the shared MsgBox builds a form, sets the prompt and caption, and
''' maps the MsgBoxStyle onto up to three buttons, each carrying the DialogResult it closes the form
''' with. It then sizes and centres the label from the measured prompt text, shows the form modally,
''' disposes it and returns the result. Every style that is handled uses btn3 as its last button,
''' and btn1 is shown only for YesNoCancel.
''' </summary>
Public Class frmMessageBox : Inherits frmBaseForm
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each DialogResult value set below has the same number as the MsgBoxResult of the same
    ''' name, so the ShowDialog result converts directly.
    ''' </summary>
    Public Shared Function MsgBox(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OKOnly, Optional ByVal Title As String = "SMS Messenger", Optional ByVal useTranslator As Boolean = True) As MsgBoxResult
        Dim f As New frmMessageBox
        f.UltraLabel1.Text = Prompt
        f.Text = Properties.Container.ApplicationName
        ' Comparing a String with Nothing in VB is also true for an empty string, so an empty
        ' Title keeps the application name as the caption.
        If Title = Nothing Then
        Else
            f.Text = Title
            f.ResizerCaption1.Caption = Title
        End If

        ' MsgBoxStyle values combined with Or, such as YesNo Or Critical, match no case, so the
        ' buttons keep the state they had after construction.
        Select Case Buttons
            ' Critical is handled only as the exact value on its own, and it gets the same single
            ' OK button as OKOnly.
            Case MsgBoxStyle.Critical, MsgBoxStyle.OKOnly
                f.btn1.Visible = False
                f.btn1.DialogResult = DialogResult.None
                f.btn2.Visible = False
                f.btn2.DialogResult = DialogResult.None
                f.btn3.Visible = True : f.btn3.DialogResult = DialogResult.OK
                ' With useTranslator False, fixed English labels are used instead of translated
                ' strings.
                If useTranslator Then
                    f.btn3.Text = Translator.GetExternalString("button_ok", "")
                Else
                    f.btn3.Text = "OK"
                End If


            Case MsgBoxStyle.OKCancel
                f.btn1.Visible = False
                f.btn1.DialogResult = DialogResult.None
                f.btn2.Visible = True : f.btn2.DialogResult = DialogResult.OK
                f.btn3.Visible = True : f.btn3.DialogResult = DialogResult.Cancel
                If useTranslator Then
                    f.btn2.Text = Translator.GetExternalString("button_ok", "")
                    f.btn3.Text = Translator.GetExternalString("button_cancel", "")
                Else
                    f.btn2.Text = "OK"
                    f.btn3.Text = "Cancel"
                End If


            Case MsgBoxStyle.YesNo
                f.btn1.Visible = False
                f.btn1.DialogResult = DialogResult.None
                f.btn2.Visible = True : f.btn2.DialogResult = DialogResult.Yes
                f.btn3.Visible = True : f.btn3.DialogResult = DialogResult.No
                If useTranslator Then
                    f.btn2.Text = Translator.GetExternalString("button_yes", "")
                    f.btn3.Text = Translator.GetExternalString("button_no", "")
                Else
                    f.btn2.Text = "Yes"
                    f.btn3.Text = "No"
                End If


            Case MsgBoxStyle.YesNoCancel
                f.btn1.Visible = True : f.btn1.DialogResult = DialogResult.Yes
                f.btn2.Visible = True : f.btn2.DialogResult = DialogResult.No
                f.btn3.Visible = True : f.btn3.DialogResult = DialogResult.Cancel
                If useTranslator Then
                    f.btn1.Text = Translator.GetExternalString("button_yes", "")
                    f.btn2.Text = Translator.GetExternalString("button_no", "")
                    f.btn3.Text = Translator.GetExternalString("button_cancel", "")
                Else
                    f.btn1.Text = "Yes"
                    f.btn2.Text = "No"
                    f.btn3.Text = "Cancel"
                End If

        End Select

        Dim newWidth As Integer
        Dim newHeight As Integer

        ' Turning AutoSize off lets the explicit Width and Height below take effect.
        f.UltraLabel1.AutoSize = False
        Dim gfx As Graphics = f.CreateGraphics
        ' The prompt is measured as a single line in the label's font, and 10 pixels are added for
        ' padding.
        Dim sizeF As SizeF = gfx.MeasureString(f.UltraLabel1.Text, f.UltraLabel1.Font)
        newWidth = sizeF.Width + 10
        sizeF = gfx.MeasureString(f.UltraLabel1.Text, f.UltraLabel1.Font)
        newHeight = sizeF.Height + 10
        gfx.Dispose()

        ' When the text is wider than the form minus a 20-pixel margin, the width is capped and
        ' the height is multiplied by the estimated line count. For example, with a form width of
        ' 320 the width limit is 300. A measured width of 650 gives Floor(650/300)=2, so the width
        ' becomes 300 and the height is tripled.
        If newWidth > f.Width - 20 Then
            Dim currentLines As Integer = Math.Floor(newWidth / (f.Width - 20))
            newWidth = f.Width - 20
            newHeight = newHeight * (currentLines + 1)
        End If
        f.UltraLabel1.Width = newWidth
        f.UltraLabel1.Height = newHeight
        f.UltraLabel1.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        f.UltraLabel1.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        f.UltraLabel1.Left = (f.Width - newWidth) / 2

        ' The label is centred vertically in the space above btn1, and btn1's position counts even
        ' when it is hidden.
        f.UltraLabel1.Top = (f.btn1.Top - newHeight) / 2
        Dim result As DialogResult = f.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its result has been read.
        f.Dispose()
        Return result
    End Function

  
End Class
