Partial Class frmLineGraph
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
        Me.Line1 = New Steema.TeeChart.Styles.Line
        Me.Line2 = New Steema.TeeChart.Styles.Line
        Me.SuspendLayout()
        '
        'TChart1
        '
        Me.TChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TChart1.Name = "TChart1"
        Me.TChart1.Series.Add(Me.Line1)
        Me.TChart1.Series.Add(Me.Line2)
        Me.TChart1.TabIndex = 0
        '
        'Line1
        '
        Me.Line1.Color = System.Drawing.Color.Red
        '
        'Line2
        '
        Me.Line2.Color = System.Drawing.Color.Blue
        Me.Line2.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
        '
        'frmLineGraph
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.TChart1)
        Me.Name = "frmLineGraph"
        Me.Text = "Line Graph"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TChart1 As Steema.TeeChart.TChart
    Friend WithEvents Line1 As Steema.TeeChart.Styles.Line
    Friend WithEvents Line2 As Steema.TeeChart.Styles.Line
End Class
