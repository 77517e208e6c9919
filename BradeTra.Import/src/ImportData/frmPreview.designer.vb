Namespace ImportData
    Partial Class frmPreview
        Inherits frmBaseForm

#Region " Windows Form Designer generated code "

        'Form overrides dispose to clean up the component list.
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

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Friend WithEvents UcIWPreview1 As ucIWPreview
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.UcIWPreview1 = New ucIWPreview
            Me.SuspendLayout()
            '
            'UcIWPreview1
            '
            Me.UcIWPreview1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.UcIWPreview1.Location = New System.Drawing.Point(0, 0)
            Me.UcIWPreview1.Name = "UcIWPreview1"
            Me.UcIWPreview1.Size = New System.Drawing.Size(632, 565)
            Me.UcIWPreview1.TabIndex = 0
            '
            'frmPreview
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(632, 565)
            Me.ControlBox = False
            Me.Controls.Add(Me.UcIWPreview1)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.MinimumSize = New System.Drawing.Size(300, 200)
            Me.Name = "frmPreview"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Pregled"
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class
End Namespace
