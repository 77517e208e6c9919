Partial Class ucContactsFieldsChooser
    Inherits ucBaseControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cbSurname As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cbSex As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cbDateOfBirth As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cbDescription As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cbDateInserted As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cbNickName As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents grpCBovi As Infragistics.Win.Misc.UltraGroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpCBovi = New Infragistics.Win.Misc.UltraGroupBox
        Me.cbNickName = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cbDateInserted = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cbDescription = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cbDateOfBirth = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cbSex = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cbSurname = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        CType(Me.grpCBovi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCBovi.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCBovi
        '
        Me.grpCBovi.Controls.Add(Me.cbNickName)
        Me.grpCBovi.Controls.Add(Me.cbDateInserted)
        Me.grpCBovi.Controls.Add(Me.cbDescription)
        Me.grpCBovi.Controls.Add(Me.cbDateOfBirth)
        Me.grpCBovi.Controls.Add(Me.cbSex)
        Me.grpCBovi.Controls.Add(Me.cbSurname)
        Me.grpCBovi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCBovi.Location = New System.Drawing.Point(0, 0)
        Me.grpCBovi.Name = "grpCBovi"
        Me.grpCBovi.Size = New System.Drawing.Size(144, 176)
        Me.grpCBovi.TabIndex = 0
        Me.grpCBovi.Text = "Prikazana polja"
        '
        'cbNickName
        '
        Me.cbNickName.Checked = True
        Me.cbNickName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbNickName.Location = New System.Drawing.Point(16, 144)
        Me.cbNickName.Name = "cbNickName"
        Me.cbNickName.Size = New System.Drawing.Size(112, 24)
        Me.cbNickName.TabIndex = 5
        Me.cbNickName.Tag = "5"
        Me.cbNickName.Text = "Nadimak"
        '
        'cbDateInserted
        '
        Me.cbDateInserted.Checked = True
        Me.cbDateInserted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDateInserted.Location = New System.Drawing.Point(16, 120)
        Me.cbDateInserted.Name = "cbDateInserted"
        Me.cbDateInserted.Size = New System.Drawing.Size(112, 24)
        Me.cbDateInserted.TabIndex = 4
        Me.cbDateInserted.Tag = "4"
        Me.cbDateInserted.Text = "Datum dodavanja"
        '
        'cbDescription
        '
        Me.cbDescription.Checked = True
        Me.cbDescription.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDescription.Location = New System.Drawing.Point(16, 96)
        Me.cbDescription.Name = "cbDescription"
        Me.cbDescription.Size = New System.Drawing.Size(112, 24)
        Me.cbDescription.TabIndex = 3
        Me.cbDescription.Tag = "3"
        Me.cbDescription.Text = "Napomena"
        '
        'cbDateOfBirth
        '
        Me.cbDateOfBirth.Checked = True
        Me.cbDateOfBirth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDateOfBirth.Location = New System.Drawing.Point(16, 72)
        Me.cbDateOfBirth.Name = "cbDateOfBirth"
        Me.cbDateOfBirth.Size = New System.Drawing.Size(112, 24)
        Me.cbDateOfBirth.TabIndex = 2
        Me.cbDateOfBirth.Tag = "2"
        Me.cbDateOfBirth.Text = "Datum rođenja"
        '
        'cbSex
        '
        Me.cbSex.Checked = True
        Me.cbSex.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbSex.Location = New System.Drawing.Point(16, 48)
        Me.cbSex.Name = "cbSex"
        Me.cbSex.Size = New System.Drawing.Size(112, 24)
        Me.cbSex.TabIndex = 1
        Me.cbSex.Tag = "1"
        Me.cbSex.Text = "Spol"
        '
        'cbSurname
        '
        Me.cbSurname.Checked = True
        Me.cbSurname.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbSurname.Location = New System.Drawing.Point(16, 24)
        Me.cbSurname.Name = "cbSurname"
        Me.cbSurname.Size = New System.Drawing.Size(112, 24)
        Me.cbSurname.TabIndex = 0
        Me.cbSurname.Tag = "0"
        Me.cbSurname.Text = "Prezime"
        '
        'ucContactsFieldsChooser
        '
        Me.Controls.Add(Me.grpCBovi)
        Me.Name = "ucContactsFieldsChooser"
        Me.Size = New System.Drawing.Size(144, 176)
        CType(Me.grpCBovi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCBovi.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
