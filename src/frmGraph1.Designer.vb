Partial Class frmGraph1
    Inherits System.Windows.Forms.Form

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TChart1 = New Steema.TeeChart.TChart
        Me.Points1 = New Steema.TeeChart.Styles.Points
        Me.SuspendLayout()
        '
        'TChart1
        '
        Me.TChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TChart1.Name = "TChart1"
        Me.TChart1.Series.Add(Me.Points1)
        Me.TChart1.TabIndex = 0
        '
        'Points1
        '
        Me.Points1.Pointer.Brush.Color = System.Drawing.Color.Red
        Me.Points1.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Points1.Pointer.Visible = True
        Me.Points1.Title = "vol/occ"
        '
        'frmGraph1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.TChart1)
        Me.Name = "frmGraph1"
        Me.Text = "Vol/Occ Scatter Graph"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TChart1 As Steema.TeeChart.TChart
    Friend WithEvents Points1 As Steema.TeeChart.Styles.Points
End Class
