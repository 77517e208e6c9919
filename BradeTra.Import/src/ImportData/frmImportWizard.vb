' Shows the import wizard as a modal form driven by an ImportWizard model. Start places every step
' control of the model's source in the ugb group box, sizes them to the form and opens the dialog.
' The Next and Back buttons move the model's position, and SetForm then updates the buttons and
' step label from CurrentPosition and TotalSteps, which count from 1.
Imports Infragistics.Win.UltraWinTabControl
Imports BradeTra.ImportData

Namespace ImportData

Public Class frmImportWizard

    Private oModel As ImportWizard
    Private iCurrentControl As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub Start(ByRef oModelRef As ImportWizard)
        oModel = oModelRef
        iCurrentControl = 0

        If oModel.oSource IsNot Nothing Then
            'Add the first user control to the groupbox control
            ugb.Controls.AddRange(oModel.oSource.ControlsArray)

            'Set the size of the user controls for best fit in the groupbox
            For Each ctl As System.Windows.Forms.Control In oModel.oSource.ControlsArray
                ctl.Location = New Drawing.Point(8, 40)
                ' Each control fills the form apart from fixed margins; a 600×400 form gives
                ' 584×280 controls at (8, 40), and the anchors keep that fit when the form is
                ' resized.
                ctl.Size = New Size(Me.Width - 16, Me.Height - 120)
                ctl.Anchor = AnchorStyles.Right + AnchorStyles.Left + AnchorStyles.Bottom + AnchorStyles.Top
            Next

            iCurrentControl = oModel.CurrentPosition
        End If

        Me.ShowDialog()
    End Sub

    Private Sub btnNext_Click() Handles UcImportNavigation1.goForward
        oModel.MoveNext()

        SetForm()
    End Sub

    Private Sub SetForm()
        ' A position past TotalSteps means the last step was finished, so the dialog closes and
        ' the results form receives the imported summary and the rows that were not imported.
        If oModel.CurrentPosition > oModel.TotalSteps Then
            Me.Close()
            frmResults.ShowData(oModel.oSource.ImportedString, oModel.oSource.NotImported)
        End If

        If oModel.CurrentPosition = 1 Then
            UcImportNavigation1.btnBack1.Enabled = False
        Else
            UcImportNavigation1.btnBack1.Enabled = True
        End If

        ' On the last step the Next button shows the translated finish label.
        If oModel.CurrentPosition = oModel.TotalSteps Then
            UcImportNavigation1.btnNext1.Text = Translator.GetExternalString("goFinish", "&Završi")
        Else
            UcImportNavigation1.btnNext1.Text = Translator.GetExternalString("goForward", "&Naprijed")
        End If

        lblStep.Text = String.Format(Translator.GetExternalString("import_wizard_step", "Korak {0} od {1}"), oModel.CurrentPosition, oModel.TotalSteps)
    End Sub

    Private Sub btnBack_Click() Handles UcImportNavigation1.goBack
        oModel.MoveBack()

        SetForm()

    End Sub
End Class

End Namespace
