Namespace ImportData
Partial Class ucManageData

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents ugb1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents comboName1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ugb2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblName As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ugb3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents comboSurname1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblSurname As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents comboPhone1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblPhone As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents comboBirthdate1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblDate As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents comboSex1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblSex As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents comboDescription1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblDEscript As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents numUpDownStart As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkBoxGeneriraj1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub _
        InitializeComponent()
        Me.lblFile = New System.Windows.Forms.Label
        Me.ugb1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.chkBoxGeneriraj1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.numUpDownStart = New System.Windows.Forms.NumericUpDown
        Me.lblName = New Infragistics.Win.Misc.UltraLabel
        Me.comboName1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ugb2 = New Infragistics.Win.Misc.UltraGroupBox
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox
        Me.comboDescription1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblDEscript = New Infragistics.Win.Misc.UltraLabel
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox
        Me.comboSex1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblSex = New Infragistics.Win.Misc.UltraLabel
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox
        Me.comboBirthdate1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblDate = New Infragistics.Win.Misc.UltraLabel
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.comboPhone1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblPhone = New Infragistics.Win.Misc.UltraLabel
        Me.ugb3 = New Infragistics.Win.Misc.UltraGroupBox
        Me.comboSurname1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblSurname = New Infragistics.Win.Misc.UltraLabel
        CType(Me.ugb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb1.SuspendLayout()
        CType(Me.numUpDownStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboName1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugb2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb2.SuspendLayout()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        CType(Me.comboDescription1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.comboSex1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.comboBirthdate1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.comboPhone1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugb3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb3.SuspendLayout()
        CType(Me.comboSurname1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblFile.Location = New System.Drawing.Point(176, 16)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(280, 16)
        Me.lblFile.TabIndex = 12
        Me.lblFile.Text = "Prilagodi podatke:"
        '
        'ugb1
        '
        Me.ugb1.Controls.Add(Me.chkBoxGeneriraj1)
        Me.ugb1.Controls.Add(Me.numUpDownStart)
        Me.ugb1.Location = New System.Drawing.Point(144, 224)
        Me.ugb1.Name = "ugb1"
        Me.ugb1.Size = New System.Drawing.Size(376, 32)
        Me.ugb1.TabIndex = 23
        '
        'chkBoxGeneriraj1
        '
        Me.chkBoxGeneriraj1.Location = New System.Drawing.Point(8, 8)
        Me.chkBoxGeneriraj1.Name = "chkBoxGeneriraj1"
        Me.chkBoxGeneriraj1.Size = New System.Drawing.Size(200, 20)
        Me.chkBoxGeneriraj1.TabIndex = 22
        Me.chkBoxGeneriraj1.Text = "Generiraj imena od broja:"
        '
        'numUpDownStart
        '
        Me.numUpDownStart.Location = New System.Drawing.Point(256, 8)
        Me.numUpDownStart.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.numUpDownStart.Name = "numUpDownStart"
        Me.numUpDownStart.Size = New System.Drawing.Size(104, 20)
        Me.numUpDownStart.TabIndex = 20
        Me.numUpDownStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numUpDownStart.Visible = False
        '
        'lblName
        '
        Me.lblName.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblName.Location = New System.Drawing.Point(160, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(104, 16)
        Me.lblName.TabIndex = 24
        Me.lblName.Text = "--> Ime"
        '
        'comboName1
        '
        Me.comboName1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.comboName1.Location = New System.Drawing.Point(8, 8)
        Me.comboName1.Name = "comboName1"
        Me.comboName1.TabIndex = 30
        '
        'ugb2
        '
        Me.ugb2.Controls.Add(Me.comboName1)
        Me.ugb2.Controls.Add(Me.lblName)
        Me.ugb2.Location = New System.Drawing.Point(144, 32)
        Me.ugb2.Name = "ugb2"
        Me.ugb2.Size = New System.Drawing.Size(280, 32)
        Me.ugb2.TabIndex = 31
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.UltraGroupBox4)
        Me.ugb.Controls.Add(Me.UltraGroupBox3)
        Me.ugb.Controls.Add(Me.UltraGroupBox2)
        Me.ugb.Controls.Add(Me.UltraGroupBox1)
        Me.ugb.Controls.Add(Me.ugb3)
        Me.ugb.Controls.Add(Me.lblFile)
        Me.ugb.Controls.Add(Me.ugb1)
        Me.ugb.Controls.Add(Me.ugb2)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(624, 360)
        Me.ugb.TabIndex = 32
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Controls.Add(Me.comboDescription1)
        Me.UltraGroupBox4.Controls.Add(Me.lblDEscript)
        Me.UltraGroupBox4.Location = New System.Drawing.Point(144, 192)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(280, 32)
        Me.UltraGroupBox4.TabIndex = 36
        '
        'comboDescription1
        '
        Me.comboDescription1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.comboDescription1.Location = New System.Drawing.Point(8, 8)
        Me.comboDescription1.Name = "comboDescription1"
        Me.comboDescription1.TabIndex = 30
        '
        'lblDEscript
        '
        Me.lblDEscript.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblDEscript.Location = New System.Drawing.Point(160, 8)
        Me.lblDEscript.Name = "lblDEscript"
        Me.lblDEscript.Size = New System.Drawing.Size(104, 16)
        Me.lblDEscript.TabIndex = 24
        Me.lblDEscript.Text = "--> Opis"
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.comboSex1)
        Me.UltraGroupBox3.Controls.Add(Me.lblSex)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(144, 160)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(280, 32)
        Me.UltraGroupBox3.TabIndex = 35
        '
        'comboSex1
        '
        Me.comboSex1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.comboSex1.Location = New System.Drawing.Point(8, 8)
        Me.comboSex1.Name = "comboSex1"
        Me.comboSex1.TabIndex = 30
        '
        'lblSex
        '
        Me.lblSex.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblSex.Location = New System.Drawing.Point(160, 8)
        Me.lblSex.Name = "lblSex"
        Me.lblSex.Size = New System.Drawing.Size(104, 16)
        Me.lblSex.TabIndex = 24
        Me.lblSex.Text = "--> Spol"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.comboBirthdate1)
        Me.UltraGroupBox2.Controls.Add(Me.lblDate)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(144, 128)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(280, 32)
        Me.UltraGroupBox2.TabIndex = 34
        '
        'comboBirthdate1
        '
        Me.comboBirthdate1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.comboBirthdate1.Location = New System.Drawing.Point(8, 8)
        Me.comboBirthdate1.Name = "comboBirthdate1"
        Me.comboBirthdate1.TabIndex = 30
        '
        'lblDate
        '
        Me.lblDate.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblDate.Location = New System.Drawing.Point(160, 8)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(104, 16)
        Me.lblDate.TabIndex = 24
        Me.lblDate.Text = "--> Datum rođenja"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.comboPhone1)
        Me.UltraGroupBox1.Controls.Add(Me.lblPhone)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(144, 96)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(280, 32)
        Me.UltraGroupBox1.TabIndex = 33
        '
        'comboPhone1
        '
        Me.comboPhone1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.comboPhone1.Location = New System.Drawing.Point(8, 8)
        Me.comboPhone1.Name = "comboPhone1"
        Me.comboPhone1.TabIndex = 30
        '
        'lblPhone
        '
        Me.lblPhone.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblPhone.Location = New System.Drawing.Point(160, 8)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(104, 16)
        Me.lblPhone.TabIndex = 24
        Me.lblPhone.Text = "--> Broj telefona"
        '
        'ugb3
        '
        Me.ugb3.Controls.Add(Me.comboSurname1)
        Me.ugb3.Controls.Add(Me.lblSurname)
        Me.ugb3.Location = New System.Drawing.Point(144, 64)
        Me.ugb3.Name = "ugb3"
        Me.ugb3.Size = New System.Drawing.Size(280, 32)
        Me.ugb3.TabIndex = 32
        '
        'comboSurname1
        '
        Me.comboSurname1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.comboSurname1.Location = New System.Drawing.Point(8, 8)
        Me.comboSurname1.Name = "comboSurname1"
        Me.comboSurname1.TabIndex = 30
        '
        'lblSurname
        '
        Me.lblSurname.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblSurname.Location = New System.Drawing.Point(160, 8)
        Me.lblSurname.Name = "lblSurname"
        Me.lblSurname.Size = New System.Drawing.Size(104, 16)
        Me.lblSurname.TabIndex = 24
        Me.lblSurname.Text = "--> Prezime"
        '
        'ucManageData
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucManageData"
        Me.Size = New System.Drawing.Size(624, 360)
        CType(Me.ugb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb1.ResumeLayout(False)
        CType(Me.numUpDownStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboName1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugb2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb2.ResumeLayout(False)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox4.ResumeLayout(False)
        CType(Me.comboDescription1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        CType(Me.comboSex1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        CType(Me.comboBirthdate1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        CType(Me.comboPhone1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugb3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb3.ResumeLayout(False)
        CType(Me.comboSurname1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
