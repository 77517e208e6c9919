Namespace Global

    Partial Class ucOuter
        Inherits BradeTra.ucBaseControl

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

        Friend WithEvents UcImportData1 As BradeTra.ImportData.ucImportData
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.UcImportData1 = New BradeTra.ImportData.ucImportData
            Me.SuspendLayout()
            '
            'UcImportData1
            '
            Me.UcImportData1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.UcImportData1.Location = New System.Drawing.Point(0, 0)
            Me.UcImportData1.Name = "UcImportData1"
            Me.UcImportData1.Size = New System.Drawing.Size(725, 551)
            Me.UcImportData1.TabIndex = 0
            '
            'ucOuter
            '
            Me.Controls.Add(Me.UcImportData1)
            Me.Name = "ucOuter"
            Me.Size = New System.Drawing.Size(725, 551)
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
