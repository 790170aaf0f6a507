Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.txtZipFilename = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.btnGetDetData = New System.Windows.Forms.Button
        Me.txtDetID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnScatterGraph = New System.Windows.Forms.Button
        Me.btnLineG = New System.Windows.Forms.Button
        Me.btnSpeed = New System.Windows.Forms.Button
        Me.btnReadTT = New System.Windows.Forms.Button
        Me.lstCorridors = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstOrigin = New System.Windows.Forms.ListBox
        Me.lstDest = New System.Windows.Forms.ListBox
        Me.chkNotepad = New System.Windows.Forms.CheckBox
        Me.btnShowSlimits = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.rdoRTMC = New System.Windows.Forms.RadioButton
        Me.rdoLinear = New System.Windows.Forms.RadioButton
        Me.TChart1 = New Steema.TeeChart.TChart
        Me.Points1 = New Steema.TeeChart.Styles.Points
        Me.Points4 = New Steema.TeeChart.Styles.Points
        Me.Commander1 = New Steema.TeeChart.Commander
        Me.Label4 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtZipFilename
        '
        Me.txtZipFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZipFilename.Location = New System.Drawing.Point(1024, 48)
        Me.txtZipFilename.Name = "txtZipFilename"
        Me.txtZipFilename.Size = New System.Drawing.Size(384, 22)
        Me.txtZipFilename.TabIndex = 1
        Me.txtZipFilename.Text = ""
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(1408, 48)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(112, 24)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse"
        '
        'txtOutput
        '
        Me.txtOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutput.Location = New System.Drawing.Point(1008, 384)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(520, 272)
        Me.txtOutput.TabIndex = 3
        Me.txtOutput.Text = ""
        '
        'btnGetDetData
        '
        Me.btnGetDetData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGetDetData.Location = New System.Drawing.Point(1032, 736)
        Me.btnGetDetData.Name = "btnGetDetData"
        Me.btnGetDetData.Size = New System.Drawing.Size(112, 40)
        Me.btnGetDetData.TabIndex = 4
        Me.btnGetDetData.Text = "Vol/Occ data in Notepad"
        '
        'txtDetID
        '
        Me.txtDetID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDetID.Location = New System.Drawing.Point(1032, 704)
        Me.txtDetID.Name = "txtDetID"
        Me.txtDetID.Size = New System.Drawing.Size(96, 22)
        Me.txtDetID.TabIndex = 5
        Me.txtDetID.Text = ""
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(1032, 688)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Detect ID"
        '
        'btnScatterGraph
        '
        Me.btnScatterGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScatterGraph.Location = New System.Drawing.Point(1256, 736)
        Me.btnScatterGraph.Name = "btnScatterGraph"
        Me.btnScatterGraph.Size = New System.Drawing.Size(112, 40)
        Me.btnScatterGraph.TabIndex = 7
        Me.btnScatterGraph.Text = "Vol/occ Scatter Graph"
        '
        'btnLineG
        '
        Me.btnLineG.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLineG.Location = New System.Drawing.Point(1144, 736)
        Me.btnLineG.Name = "btnLineG"
        Me.btnLineG.Size = New System.Drawing.Size(112, 40)
        Me.btnLineG.TabIndex = 8
        Me.btnLineG.Text = "Vol/Occ Line Graph"
        '
        'btnSpeed
        '
        Me.btnSpeed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSpeed.Location = New System.Drawing.Point(1368, 736)
        Me.btnSpeed.Name = "btnSpeed"
        Me.btnSpeed.Size = New System.Drawing.Size(112, 40)
        Me.btnSpeed.TabIndex = 9
        Me.btnSpeed.Text = "Speed Est"
        '
        'btnReadTT
        '
        Me.btnReadTT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReadTT.BackColor = System.Drawing.Color.Thistle
        Me.btnReadTT.Location = New System.Drawing.Point(1376, 272)
        Me.btnReadTT.Name = "btnReadTT"
        Me.btnReadTT.Size = New System.Drawing.Size(128, 40)
        Me.btnReadTT.TabIndex = 13
        Me.btnReadTT.Text = "Compute TT "
        '
        'lstCorridors
        '
        Me.lstCorridors.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCorridors.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lstCorridors.ItemHeight = 16
        Me.lstCorridors.Location = New System.Drawing.Point(1016, 120)
        Me.lstCorridors.Name = "lstCorridors"
        Me.lstCorridors.Size = New System.Drawing.Size(160, 260)
        Me.lstCorridors.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(1176, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Origin"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(1176, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Distination"
        '
        'lstOrigin
        '
        Me.lstOrigin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOrigin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lstOrigin.ItemHeight = 16
        Me.lstOrigin.Location = New System.Drawing.Point(1184, 120)
        Me.lstOrigin.Name = "lstOrigin"
        Me.lstOrigin.Size = New System.Drawing.Size(168, 100)
        Me.lstOrigin.TabIndex = 19
        '
        'lstDest
        '
        Me.lstDest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDest.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lstDest.ItemHeight = 16
        Me.lstDest.Location = New System.Drawing.Point(1184, 256)
        Me.lstDest.Name = "lstDest"
        Me.lstDest.Size = New System.Drawing.Size(168, 116)
        Me.lstDest.TabIndex = 20
        '
        'chkNotepad
        '
        Me.chkNotepad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNotepad.Location = New System.Drawing.Point(1384, 320)
        Me.chkNotepad.Name = "chkNotepad"
        Me.chkNotepad.Size = New System.Drawing.Size(120, 24)
        Me.chkNotepad.TabIndex = 21
        Me.chkNotepad.Text = "Notepad output"
        '
        'btnShowSlimits
        '
        Me.btnShowSlimits.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowSlimits.Location = New System.Drawing.Point(1384, 696)
        Me.btnShowSlimits.Name = "btnShowSlimits"
        Me.btnShowSlimits.Size = New System.Drawing.Size(128, 32)
        Me.btnShowSlimits.TabIndex = 22
        Me.btnShowSlimits.Text = "Show Speed limits"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(1400, 656)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(104, 24)
        Me.btnClear.TabIndex = 23
        Me.btnClear.Text = "Clean up Text"
        '
        'rdoRTMC
        '
        Me.rdoRTMC.Location = New System.Drawing.Point(8, 16)
        Me.rdoRTMC.Name = "rdoRTMC"
        Me.rdoRTMC.Size = New System.Drawing.Size(64, 16)
        Me.rdoRTMC.TabIndex = 24
        Me.rdoRTMC.Text = "RTMC "
        Me.ToolTip1.SetToolTip(Me.rdoRTMC, "PeldeMex RTMC Developed Link TT Algorithm")
        '
        'rdoLinear
        '
        Me.rdoLinear.Location = New System.Drawing.Point(8, 40)
        Me.rdoLinear.Name = "rdoLinear"
        Me.rdoLinear.Size = New System.Drawing.Size(96, 16)
        Me.rdoLinear.TabIndex = 25
        Me.rdoLinear.Text = "Linear "
        Me.ToolTip1.SetToolTip(Me.rdoLinear, "Lind TT algorithm based on spatial linear speed change")
        '
        'TChart1
        '
        Me.TChart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.TChart1.Aspect.Chart3DPercent = 5
        Me.TChart1.Aspect.ElevationFloat = 345
        Me.TChart1.Aspect.RotationFloat = 345
        '
        '
        '
        Me.TChart1.Axes.Bottom.Automatic = True
        Me.TChart1.Axes.Bottom.Grid.ZPosition = 0
        '
        '
        '
        Me.TChart1.Axes.Depth.Automatic = True
        Me.TChart1.Axes.Depth.Grid.ZPosition = 0
        '
        '
        '
        Me.TChart1.Axes.DepthTop.Automatic = True
        Me.TChart1.Axes.DepthTop.Grid.ZPosition = 0
        '
        '
        '
        Me.TChart1.Axes.Left.Automatic = True
        Me.TChart1.Axes.Left.Grid.ZPosition = 0
        '
        '
        '
        Me.TChart1.Axes.Right.Automatic = True
        Me.TChart1.Axes.Right.Grid.ZPosition = 0
        '
        '
        '
        Me.TChart1.Axes.Top.Automatic = True
        Me.TChart1.Axes.Top.Grid.ZPosition = 0
        '
        '
        '
        Me.TChart1.Header.Lines = New String() {""}
        Me.TChart1.Legend.Alignment = Steema.TeeChart.LegendAlignments.Bottom
        Me.TChart1.Legend.CheckBoxes = True
        Me.TChart1.Legend.Shadow.Visible = True
        Me.TChart1.Legend.Title.Font.Bold = True
        Me.TChart1.Legend.Title.Pen.Visible = False
        Me.TChart1.Location = New System.Drawing.Point(0, 0)
        Me.TChart1.Name = "TChart1"
        '
        '
        '
        Me.TChart1.Panel.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TChart1.Panel.Brush.Gradient.Visible = True
        Me.TChart1.Panel.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TChart1.Panel.Gradient.Visible = True
        Me.TChart1.Series.Add(Me.Points1)
        Me.TChart1.Series.Add(Me.Points4)
        Me.TChart1.Size = New System.Drawing.Size(992, 792)
        Me.TChart1.TabIndex = 27
        '
        '
        '
        Me.TChart1.Walls.Back.AutoHide = False
        '
        '
        '
        Me.TChart1.Walls.Bottom.AutoHide = False
        '
        '
        '
        Me.TChart1.Walls.Left.AutoHide = False
        '
        '
        '
        Me.TChart1.Walls.Right.AutoHide = False
        '
        'Points1
        '
        Me.Points1.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        '
        '
        Me.Points1.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.Points1.Marks.Callout.ArrowHeadSize = 8
        Me.Points1.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.Points1.Marks.Callout.Distance = 0
        Me.Points1.Marks.Callout.Draw3D = False
        Me.Points1.Marks.Callout.Length = 0
        Me.Points1.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Points1.Marks.Shadow.Visible = True
        Me.Points1.Marks.Symbol.Shadow.Visible = True
        Me.Points1.Pointer.Brush.Color = System.Drawing.Color.Red
        Me.Points1.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Points1.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Points1.Pointer.Visible = True
        Me.Points1.Title = "All Stations"
        Me.Points1.XValues.DataMember = "X"
        Me.Points1.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.Points1.YValues.DataMember = "Y"
        '
        'Points4
        '
        Me.Points4.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        '
        '
        Me.Points4.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.Points4.Marks.Callout.ArrowHeadSize = 8
        Me.Points4.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.Points4.Marks.Callout.Distance = 0
        Me.Points4.Marks.Callout.Draw3D = False
        Me.Points4.Marks.Callout.Length = 0
        Me.Points4.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Points4.Marks.Shadow.Visible = True
        Me.Points4.Marks.Symbol.Shadow.Visible = True
        Me.Points4.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Points4.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Points4.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Points4.Pointer.Visible = True
        Me.Points4.Title = "Selected"
        Me.Points4.XValues.DataMember = "X"
        Me.Points4.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.Points4.YValues.DataMember = "Y"
        '
        'Commander1
        '
        Me.Commander1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.Commander1.DropDownArrows = True
        Me.Commander1.LabelValues = True
        Me.Commander1.Location = New System.Drawing.Point(0, 0)
        Me.Commander1.Name = "Commander1"
        Me.Commander1.ShowToolTips = True
        Me.Commander1.Size = New System.Drawing.Size(1528, 37)
        Me.Commander1.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1016, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 16)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Corridors"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rdoLinear)
        Me.GroupBox1.Controls.Add(Me.rdoRTMC)
        Me.GroupBox1.Location = New System.Drawing.Point(1368, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 64)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Alg. Selection"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(1120, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(240, 16)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "*.traffic file"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnHelp.Location = New System.Drawing.Point(1384, 208)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(96, 24)
        Me.btnHelp.TabIndex = 32
        Me.btnHelp.Text = "Help"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1528, 792)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Commander1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TChart1)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnShowSlimits)
        Me.Controls.Add(Me.chkNotepad)
        Me.Controls.Add(Me.lstDest)
        Me.Controls.Add(Me.lstOrigin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstCorridors)
        Me.Controls.Add(Me.btnReadTT)
        Me.Controls.Add(Me.txtDetID)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.txtZipFilename)
        Me.Controls.Add(Me.btnSpeed)
        Me.Controls.Add(Me.btnLineG)
        Me.Controls.Add(Me.btnScatterGraph)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnGetDetData)
        Me.Controls.Add(Me.btnBrowse)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Origin/Destination Travel Time"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnGetDetData As System.Windows.Forms.Button
    Friend WithEvents txtDetID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtZipFilename As System.Windows.Forms.TextBox
    Friend WithEvents btnScatterGraph As System.Windows.Forms.Button
    Friend WithEvents btnSpeed As System.Windows.Forms.Button
    Friend WithEvents btnLineG As System.Windows.Forms.Button
    Friend WithEvents btnReadTT As System.Windows.Forms.Button
    Friend WithEvents lstCorridors As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstOrigin As System.Windows.Forms.ListBox
    Friend WithEvents lstDest As System.Windows.Forms.ListBox
    Friend WithEvents chkNotepad As System.Windows.Forms.CheckBox
    Friend WithEvents btnShowSlimits As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents rdoLinear As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRTMC As System.Windows.Forms.RadioButton
    Friend WithEvents TChart1 As Steema.TeeChart.TChart
    Friend WithEvents Points1 As Steema.TeeChart.Styles.Points
    Friend WithEvents Points4 As Steema.TeeChart.Styles.Points
    Friend WithEvents Commander1 As Steema.TeeChart.Commander
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
