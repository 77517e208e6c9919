' Lets the user map columns of the import source to contact fields (name, surname, phone, birth
' date, sex, description), or use a start number in place of a name column. Start binds every
' combo to oSource.SourceColumns, resets each to index 0 and then reapplies the mapping saved by
' an earlier successful ValidateData. ValidateData checks the choices, builds a new DataMapping,
' keeps it and passes it to oSource.SetColumnMappings. Throughout, index 0 of a combo means no
' column was chosen.
Namespace ImportData
Public Class ucManageData
    Inherits BradeTra.ImportData.ucImportWizardControl

    ''' <summary>
    ''' Nothing until ValidateData first succeeds, so Start reapplies choices only when the step is
    ''' shown again.
    ''' </summary>
    Private oDataMapping As DataMapping

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Start and Validate Data"
    Public Overrides Sub Start()
        '20050301
        comboName1.DataSource = oSource.SourceColumns
        comboSurname1.DataSource = oSource.SourceColumns
        comboPhone1.DataSource = oSource.SourceColumns
        comboBirthdate1.DataSource = oSource.SourceColumns
        comboSex1.DataSource = oSource.SourceColumns
        comboDescription1.DataSource = oSource.SourceColumns
        '20050302 privremeno
        numUpDownStart.Value = 0
        'KRAJ - 20050302
        comboName1.SelectedIndex = 0
        comboSurname1.SelectedIndex = 0
        comboPhone1.SelectedIndex = 0
        comboSex1.SelectedIndex = 0
        comboDescription1.SelectedIndex = 0
        comboBirthdate1.SelectedIndex = 0

        If Not oDataMapping Is Nothing Then
            ' Restores by column text, so a saved name is selected again only if it still appears
            ' in SourceColumns.
            comboName1.Text = oDataMapping.Name
            comboSurname1.Text = oDataMapping.Surname
            comboPhone1.Text = oDataMapping.PhoneNo
            comboBirthdate1.Text = oDataMapping.BirthDate
            comboSex1.Text = oDataMapping.Sex
            comboDescription1.Text = oDataMapping.Description
            ' -1 marks that the name column is used; a saved 5, for example, ticks the checkbox,
            ' disables the name combo and sets the spinner to 5.
            If oDataMapping.StartNumber >= 0 Then
                comboName1.Enabled = False
                chkBoxGeneriraj1.Checked = True
                numUpDownStart.Visible = True
                numUpDownStart.Value = CType(oDataMapping.StartNumber, Decimal)
            Else
                comboName1.Enabled = True
                chkBoxGeneriraj1.Checked = False
                numUpDownStart.Visible = False
            End If
        End If
    End Sub
    Public Overrides Function ValidateData() As Boolean
        ' A name column is required only when the checkbox is off; a phone column is always
        ' required.
        If comboName1.SelectedIndex = 0 And chkBoxGeneriraj1.Checked = False Then
            frmMessageBox.MsgBox(Translator.GetExternalString("must_choose_name_column", "Morate odabrati stupac imena!"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            comboName1.Focus()
            Return False
        End If
        If comboPhone1.SelectedIndex = 0 Then
            frmMessageBox.MsgBox(Translator.GetExternalString("must_choose_gsm_column", "Morate odabrati stupac broja telefona!"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            comboPhone1.Focus()
            Return False
        End If

        ' A fresh mapping is built on each pass, so a field left at index 0 is stored as an empty
        ' string.
        oDataMapping = New DataMapping
        oDataMapping.Name = SelectedComboItem(comboName1)
        oDataMapping.Surname = SelectedComboItem(comboSurname1)
        oDataMapping.PhoneNo = SelectedComboItem(comboPhone1)
        oDataMapping.BirthDate = SelectedComboItem(comboBirthdate1)
        oDataMapping.Sex = SelectedComboItem(comboSex1)
        oDataMapping.Description = SelectedComboItem(comboDescription1)
        If chkBoxGeneriraj1.Checked Then
            oDataMapping.StartNumber = CType(numUpDownStart.Value, Int32)
        Else
            oDataMapping.StartNumber = -1
        End If
        ' Hands the new mapping to the source before the step reports success.
        oSource.SetColumnMappings(oDataMapping)
        Return True
    End Function
    Private Function SelectedComboItem(ByRef combo As Infragistics.Win.UltraWinEditors.UltraComboEditor) As String
        Dim intSelectedIndex As Integer
        intSelectedIndex = combo.SelectedIndex
        'PROVJERA
        If intSelectedIndex = 0 Then
            Return ""
        Else
            Return combo.Text
        End If
    End Function
#End Region

    Private Sub chkBoxGeneriraj_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBoxGeneriraj1.CheckedChanged
        ' Gives the same control state that Start sets when it restores a mapping.
        comboName1.Enabled = Not chkBoxGeneriraj1.Checked
        numUpDownStart.Visible = chkBoxGeneriraj1.Checked
    End Sub
End Class
End Namespace
