Partial Class FormMAIN
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMAIN))
        Me.graphMAIN = New Mooseworks.Trend.TrendGraph()
        Me.timerCOMMSLED = New System.Windows.Forms.Timer(Me.components)
        Me.tableNAVBAR = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnLOGGING = New System.Windows.Forms.Button()
        Me.btnOPTIONS = New System.Windows.Forms.Button()
        Me.picLOGO = New System.Windows.Forms.PictureBox()
        Me.picDEVICE = New System.Windows.Forms.PictureBox()
        Me.btnTOOLS = New System.Windows.Forms.Button()
        Me.XAxisMENU = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpanminsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtSPAN = New System.Windows.Forms.ToolStripTextBox()
        Me.JumpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panelNAVBAR = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tlpLIVEREADS = New System.Windows.Forms.TableLayoutPanel()
        Me.gridLIVE = New System.Windows.Forms.DataGridView()
        Me.layoutpanelCHART = New System.Windows.Forms.TableLayoutPanel()
        Me.panelMARKER = New System.Windows.Forms.Panel()
        Me.gridMarker = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblMARKERVALS = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnZOOM100 = New System.Windows.Forms.Button()
        Me.btnZOOMOUT = New System.Windows.Forms.Button()
        Me.lblCHARTMODE = New System.Windows.Forms.Label()
        Me.btnCHARTPAUSE = New System.Windows.Forms.Button()
        Me.btnCHARTRUN = New System.Windows.Forms.Button()
        Me.btnCHARTTOOLS = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.commsLED = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.loggingSTATUS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.labelMqtt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mqttStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChartImages = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrTRACKMOUSE = New System.Windows.Forms.Timer(Me.components)
        Me.menuTOOLS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Item1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tableNAVBAR.SuspendLayout()
        CType(Me.picLOGO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDEVICE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XAxisMENU.SuspendLayout()
        Me.panelNAVBAR.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tlpLIVEREADS.SuspendLayout()
        CType(Me.gridLIVE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutpanelCHART.SuspendLayout()
        Me.panelMARKER.SuspendLayout()
        CType(Me.gridMarker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.menuTOOLS.SuspendLayout()
        Me.SuspendLayout()
        'graphMAIN
        Me.graphMAIN.AllowZoom = True
        Me.graphMAIN.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.graphMAIN.BackgroundGradient = Mooseworks.Trend.Gradient.Vertical
        Me.graphMAIN.BackgroundGradientColor = System.Drawing.Color.WhiteSmoke
        Me.graphMAIN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.graphMAIN.Border = New Mooseworks.Trend.Border(System.Windows.Forms.BorderStyle.None, System.Drawing.Color.Black, System.Drawing.Color.Transparent, CType(0, Short))
        Me.graphMAIN.BufferSize = 100000
        Me.layoutpanelCHART.SetColumnSpan(Me.graphMAIN, 2)
        Me.graphMAIN.Cursor = System.Windows.Forms.Cursors.Default
        Me.graphMAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.graphMAIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.graphMAIN.ForeColor = System.Drawing.Color.DimGray
        Me.graphMAIN.Legend = New Mooseworks.Trend.Legend(True, New System.Drawing.Font("Segoe UI Semibold", 9.0!), System.Drawing.Color.Gray, System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer)), Mooseworks.Trend.LegendPlacement.Top, Mooseworks.Trend.LegendSymbol.Line, System.Drawing.Color.WhiteSmoke, Mooseworks.Trend.Gradient.Vertical)
        Me.graphMAIN.Location = New System.Drawing.Point(182, 75)
        Me.graphMAIN.MajorGrid = New Mooseworks.Trend.Grid(True, True, System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer)), 1)
        Me.graphMAIN.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.graphMAIN.Markers = New Mooseworks.Trend.Marker() {New Mooseworks.Trend.Marker(System.Drawing.Color.Black, False)}
        Me.graphMAIN.MinorGrid = New Mooseworks.Trend.Grid(True, True, System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer)), 1)
        Me.graphMAIN.Name = "graphMAIN"
        Me.graphMAIN.PlotBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.graphMAIN.PlotBackgroundGradient = Mooseworks.Trend.Gradient.Vertical
        Me.graphMAIN.PlotBackgroundGradientColor = System.Drawing.Color.WhiteSmoke
        Me.graphMAIN.PlotBackgroundImage = CType(resources.GetObject("graphMAIN.PlotBackgroundImage"), System.Drawing.Image)
        Me.graphMAIN.Plots = New Mooseworks.Trend.Plot() {New Mooseworks.Trend.Plot(System.Drawing.Color.Red, True, Mooseworks.Trend.PlotType.Point, "Label 1", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.RoyalBlue, True, Mooseworks.Trend.PlotType.Point, "Label 2", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Purple, True, Mooseworks.Trend.PlotType.Point, "Label 3", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Turquoise, True, Mooseworks.Trend.PlotType.Point, "Label 4", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Magenta, True, Mooseworks.Trend.PlotType.Point, "Label 5", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Aqua, True, Mooseworks.Trend.PlotType.Point, "Label 6", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.CadetBlue, True, Mooseworks.Trend.PlotType.Point, "Label 7", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.LightSlateGray, True, Mooseworks.Trend.PlotType.Point, "Label 8", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Orange, True, Mooseworks.Trend.PlotType.Point, "Label 9", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Black, True, Mooseworks.Trend.PlotType.Point, "Label 10", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.DarkKhaki, True, Mooseworks.Trend.PlotType.Point, "Label 11", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False), New Mooseworks.Trend.Plot(System.Drawing.Color.Green, True, Mooseworks.Trend.PlotType.Point, "Label 12", 0, Mooseworks.Trend.Symbol.None, Nothing, 1, 0R, 10.0R, System.Drawing.Color.Red, System.Drawing.Color.Red, False, False)}
        Me.graphMAIN.ScrollArrowsVisible = False
        Me.graphMAIN.Size = New System.Drawing.Size(874, 257)
        Me.graphMAIN.TabIndex = 0
        Me.graphMAIN.Text = "TrendGraph1"
        Me.graphMAIN.Title = New Mooseworks.Trend.Title(False, "", New System.Drawing.Font("Segoe UI Semibold", 9.0!), System.Drawing.Color.Black)
        Me.graphMAIN.XAxis = New Mooseworks.Trend.XAxis(6.3602197537182E+17R, 6.3602198137182E+17R, New Date(2016, 6, 22, 13, 5, 37, 182), New Date(2016, 6, 22, 13, 15, 37, 182), 2, 2, System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer)), System.Drawing.Color.Silver, System.Drawing.Color.Gray, System.Drawing.Color.DimGray, New System.Drawing.Font("Segoe UI Semibold", 9.0!), New System.Drawing.Font("Segoe UI Semibold", 9.0!), 1, "", "dd/MM/y h:mm:ss", Mooseworks.Trend.LabelFormat.Time, Mooseworks.Trend.AxisType.Linear, True, 0.1R)
        Me.graphMAIN.YLeftAxis = New Mooseworks.Trend.YAxis(0R, 10.0R, New Date(2016, 6, 22, 13, 5, 37, 182), New Date(2016, 6, 22, 13, 15, 37, 182), 2, 2, System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer)), System.Drawing.Color.Silver, System.Drawing.Color.Gray, System.Drawing.Color.DimGray, New System.Drawing.Font("Segoe UI Semibold", 9.0!), New System.Drawing.Font("Segoe UI Semibold", 9.0!), 2, "", "h:mm:ss", Mooseworks.Trend.LabelFormat.Auto, Mooseworks.Trend.AxisType.Linear, True, 0.1R, Mooseworks.Trend.AxisPlacement.Left)
        Me.graphMAIN.YRightAxis = New Mooseworks.Trend.YAxis(0R, 10.0R, New Date(2016, 6, 22, 13, 5, 37, 182), New Date(2016, 6, 22, 13, 15, 37, 182), 1, 1, System.Drawing.Color.Red, System.Drawing.Color.Black, System.Drawing.Color.Black, System.Drawing.Color.Black, New System.Drawing.Font("Arial", 8.0!), New System.Drawing.Font("Arial", 8.0!), 1, "", "h:mm:ss", Mooseworks.Trend.LabelFormat.Auto, Mooseworks.Trend.AxisType.Linear, False, 10.0R, Mooseworks.Trend.AxisPlacement.Right)
        Me.graphMAIN.ZoomNormalMenu = "Zoom normal"
        Me.graphMAIN.ZoomOutMenu = "Zoom out"
        'timerCOMMSLED
        Me.timerCOMMSLED.Interval = 200
        'tableNAVBAR
        Me.tableNAVBAR.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.tableNAVBAR.ColumnCount = 7
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 138.0!))
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 138.0!))
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 138.0!))
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tableNAVBAR.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableNAVBAR.Controls.Add(Me.Label1, 0, 0)
        Me.tableNAVBAR.Controls.Add(Me.btnLOGGING, 3, 0)
        Me.tableNAVBAR.Controls.Add(Me.btnOPTIONS, 2, 0)
        Me.tableNAVBAR.Controls.Add(Me.picLOGO, 6, 0)
        Me.tableNAVBAR.Controls.Add(Me.picDEVICE, 1, 0)
        Me.tableNAVBAR.Controls.Add(Me.btnTOOLS, 4, 0)
        Me.tableNAVBAR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableNAVBAR.Location = New System.Drawing.Point(0, 0)
        Me.tableNAVBAR.Margin = New System.Windows.Forms.Padding(4)
        Me.tableNAVBAR.Name = "tableNAVBAR"
        Me.tableNAVBAR.RowCount = 2
        Me.tableNAVBAR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 77.94118!))
        Me.tableNAVBAR.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.05882!))
        Me.tableNAVBAR.Size = New System.Drawing.Size(1064, 62)
        Me.tableNAVBAR.TabIndex = 3
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.tableNAVBAR.SetRowSpan(Me.Label1, 2)
        Me.Label1.Size = New System.Drawing.Size(215, 62)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Easidew 2-wire Transmitter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'btnLOGGING
        Me.btnLOGGING.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLOGGING.BackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnLOGGING.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLOGGING.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnLOGGING.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.btnLOGGING.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.btnLOGGING.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLOGGING.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOGGING.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnLOGGING.Image = CType(resources.GetObject("btnLOGGING.Image"), System.Drawing.Image)
        Me.btnLOGGING.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLOGGING.Location = New System.Drawing.Point(486, 0)
        Me.btnLOGGING.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.btnLOGGING.Name = "btnLOGGING"
        Me.tableNAVBAR.SetRowSpan(Me.btnLOGGING, 2)
        Me.btnLOGGING.Size = New System.Drawing.Size(137, 62)
        Me.btnLOGGING.TabIndex = 7
        Me.btnLOGGING.Text = "LOGGING"
        Me.btnLOGGING.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnLOGGING, "Open the logging setup window.")
        Me.btnLOGGING.UseVisualStyleBackColor = False
        'btnOPTIONS
        Me.btnOPTIONS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOPTIONS.BackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnOPTIONS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOPTIONS.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnOPTIONS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.btnOPTIONS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.btnOPTIONS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOPTIONS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOPTIONS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnOPTIONS.Image = CType(resources.GetObject("btnOPTIONS.Image"), System.Drawing.Image)
        Me.btnOPTIONS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOPTIONS.Location = New System.Drawing.Point(348, 0)
        Me.btnOPTIONS.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.btnOPTIONS.Name = "btnOPTIONS"
        Me.tableNAVBAR.SetRowSpan(Me.btnOPTIONS, 2)
        Me.btnOPTIONS.Size = New System.Drawing.Size(137, 62)
        Me.btnOPTIONS.TabIndex = 6
        Me.btnOPTIONS.Text = "OPTIONS"
        Me.btnOPTIONS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnOPTIONS, "Go back to the main options window.")
        Me.btnOPTIONS.UseVisualStyleBackColor = False
        'picLOGO
        Me.picLOGO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLOGO.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picLOGO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picLOGO.Image = CType(resources.GetObject("picLOGO.Image"), System.Drawing.Image)
        Me.picLOGO.Location = New System.Drawing.Point(861, 8)
        Me.picLOGO.Margin = New System.Windows.Forms.Padding(22, 8, 8, 8)
        Me.picLOGO.MinimumSize = New System.Drawing.Size(156, 25)
        Me.picLOGO.Name = "picLOGO"
        Me.tableNAVBAR.SetRowSpan(Me.picLOGO, 2)
        Me.picLOGO.Size = New System.Drawing.Size(195, 46)
        Me.picLOGO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLOGO.TabIndex = 3
        Me.picLOGO.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLOGO, "Click for About.")
        'picDEVICE
        Me.picDEVICE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picDEVICE.Location = New System.Drawing.Point(231, 8)
        Me.picDEVICE.Margin = New System.Windows.Forms.Padding(8)
        Me.picDEVICE.Name = "picDEVICE"
        Me.tableNAVBAR.SetRowSpan(Me.picDEVICE, 2)
        Me.picDEVICE.Size = New System.Drawing.Size(52, 46)
        Me.picDEVICE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDEVICE.TabIndex = 1
        Me.picDEVICE.TabStop = False
        'btnTOOLS
        Me.btnTOOLS.BackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnTOOLS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTOOLS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTOOLS.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnTOOLS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.btnTOOLS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(97, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.btnTOOLS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTOOLS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTOOLS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnTOOLS.Image = CType(resources.GetObject("btnTOOLS.Image"), System.Drawing.Image)
        Me.btnTOOLS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTOOLS.Location = New System.Drawing.Point(624, 0)
        Me.btnTOOLS.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.btnTOOLS.Name = "btnTOOLS"
        Me.tableNAVBAR.SetRowSpan(Me.btnTOOLS, 2)
        Me.btnTOOLS.Size = New System.Drawing.Size(137, 62)
        Me.btnTOOLS.TabIndex = 49
        Me.btnTOOLS.Text = "TOOLS"
        Me.btnTOOLS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnTOOLS, "Interactive tools. Click to show tools.")
        Me.btnTOOLS.UseVisualStyleBackColor = False
        Me.btnTOOLS.Visible = False
        'XAxisMENU
        Me.XAxisMENU.AllowMerge = False
        Me.XAxisMENU.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.XAxisMENU.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.SpanminsToolStripMenuItem, Me.JumpToolStripMenuItem})
        Me.XAxisMENU.Name = "XAxisMENU"
        Me.XAxisMENU.Size = New System.Drawing.Size(185, 70)
        'ToolStripMenuItem1
        Me.ToolStripMenuItem1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem1.Enabled = False
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 22)
        Me.ToolStripMenuItem1.Text = "XAxis"
        'SpanminsToolStripMenuItem
        Me.SpanminsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtSPAN})
        Me.SpanminsToolStripMenuItem.Image = CType(resources.GetObject("SpanminsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SpanminsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SpanminsToolStripMenuItem.Name = "SpanminsToolStripMenuItem"
        Me.SpanminsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SpanminsToolStripMenuItem.Text = "Span (2 - 6000 mins)"
        'txtSPAN
        Me.txtSPAN.AcceptsReturn = True
        Me.txtSPAN.BackColor = System.Drawing.Color.White
        Me.txtSPAN.MaxLength = 4
        Me.txtSPAN.Name = "txtSPAN"
        Me.txtSPAN.Size = New System.Drawing.Size(40, 23)
        Me.txtSPAN.Text = "2"
        Me.txtSPAN.ToolTipText = "XAxis span in minutes"
        'JumpToolStripMenuItem
        Me.JumpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox1, Me.ToolStripMenuItem2, Me.RightToolStripMenuItem})
        Me.JumpToolStripMenuItem.Name = "JumpToolStripMenuItem"
        Me.JumpToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.JumpToolStripMenuItem.Text = "Jump (2 - 6000 mins)"
        'ToolStripTextBox1
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox1.Text = "2"
        'ToolStripMenuItem2
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(160, 22)
        Me.ToolStripMenuItem2.Text = "< Back"
        'RightToolStripMenuItem
        Me.RightToolStripMenuItem.Name = "RightToolStripMenuItem"
        Me.RightToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.RightToolStripMenuItem.Text = "Forward >"
        'panelNAVBAR
        Me.panelNAVBAR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelNAVBAR.Controls.Add(Me.tableNAVBAR)
        Me.panelNAVBAR.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelNAVBAR.Location = New System.Drawing.Point(6, 6)
        Me.panelNAVBAR.Margin = New System.Windows.Forms.Padding(4)
        Me.panelNAVBAR.Name = "panelNAVBAR"
        Me.panelNAVBAR.Size = New System.Drawing.Size(1066, 64)
        Me.panelNAVBAR.TabIndex = 5
        'SplitContainer1
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 70)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer1.Panel1
        Me.SplitContainer1.Panel1.Controls.Add(Me.tlpLIVEREADS)
        Me.SplitContainer1.Panel1MinSize = 100
        'SplitContainer1.Panel2
        Me.SplitContainer1.Panel2.Controls.Add(Me.layoutpanelCHART)
        Me.SplitContainer1.Panel2MinSize = 200
        Me.SplitContainer1.Size = New System.Drawing.Size(1066, 648)
        Me.SplitContainer1.SplitterDistance = 306
        Me.SplitContainer1.SplitterWidth = 8
        Me.SplitContainer1.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.SplitContainer1, "Double-click to reset splitter position")
        'tlpLIVEREADS
        Me.tlpLIVEREADS.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tlpLIVEREADS.ColumnCount = 3
        Me.tlpLIVEREADS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.27888!))
        Me.tlpLIVEREADS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.6494!))
        Me.tlpLIVEREADS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.17131!))
        Me.tlpLIVEREADS.Controls.Add(Me.gridLIVE, 0, 0)
        Me.tlpLIVEREADS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLIVEREADS.Location = New System.Drawing.Point(0, 0)
        Me.tlpLIVEREADS.Margin = New System.Windows.Forms.Padding(4)
        Me.tlpLIVEREADS.Name = "tlpLIVEREADS"
        Me.tlpLIVEREADS.RowCount = 1
        Me.tlpLIVEREADS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLIVEREADS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 304.0!))
        Me.tlpLIVEREADS.Size = New System.Drawing.Size(1064, 304)
        Me.tlpLIVEREADS.TabIndex = 0
        'gridLIVE
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.gridLIVE.AllowUserToAddRows = False
        Me.gridLIVE.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gridLIVE.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.gridLIVE.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.gridLIVE.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridLIVE.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridLIVE.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gridLIVE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridLIVE.ColumnHeadersVisible = False
        Me.tlpLIVEREADS.SetColumnSpan(Me.gridLIVE, 3)
        Me.gridLIVE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridLIVE.EnableHeadersVisualStyles = False
        Me.gridLIVE.GridColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.gridLIVE.Location = New System.Drawing.Point(0, 0)
        Me.gridLIVE.Margin = New System.Windows.Forms.Padding(0)
        Me.gridLIVE.Name = "gridLIVE"
        Me.gridLIVE.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.gridLIVE.RowHeadersVisible = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.gridLIVE.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.gridLIVE.RowTemplate.ReadOnly = True
        Me.gridLIVE.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridLIVE.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridLIVE.Size = New System.Drawing.Size(1064, 304)
        Me.gridLIVE.TabIndex = 0
        'layoutpanelCHART
        Me.layoutpanelCHART.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.layoutpanelCHART.ColumnCount = 3
        Me.layoutpanelCHART.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 182.0!))
        Me.layoutpanelCHART.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutpanelCHART.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.layoutpanelCHART.Controls.Add(Me.panelMARKER, 0, 1)
        Me.layoutpanelCHART.Controls.Add(Me.Panel2, 0, 0)
        Me.layoutpanelCHART.Controls.Add(Me.graphMAIN, 1, 1)
        Me.layoutpanelCHART.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutpanelCHART.Location = New System.Drawing.Point(0, 0)
        Me.layoutpanelCHART.Margin = New System.Windows.Forms.Padding(4)
        Me.layoutpanelCHART.Name = "layoutpanelCHART"
        Me.layoutpanelCHART.RowCount = 2
        Me.layoutpanelCHART.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.layoutpanelCHART.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.layoutpanelCHART.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.layoutpanelCHART.Size = New System.Drawing.Size(1064, 332)
        Me.layoutpanelCHART.TabIndex = 0
        'panelMARKER
        Me.panelMARKER.AutoScroll = True
        Me.panelMARKER.Controls.Add(Me.gridMarker)
        Me.panelMARKER.Controls.Add(Me.lblMARKERVALS)
        Me.panelMARKER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMARKER.Location = New System.Drawing.Point(0, 75)
        Me.panelMARKER.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.panelMARKER.Name = "panelMARKER"
        Me.panelMARKER.Size = New System.Drawing.Size(182, 253)
        Me.panelMARKER.TabIndex = 36
        'gridMarker
        Me.gridMarker.AllowUserToAddRows = False
        Me.gridMarker.AllowUserToDeleteRows = False
        Me.gridMarker.AllowUserToResizeColumns = False
        Me.gridMarker.AllowUserToResizeRows = False
        Me.gridMarker.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gridMarker.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.gridMarker.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridMarker.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.gridMarker.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridMarker.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gridMarker.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridMarker.ColumnHeadersVisible = False
        Me.gridMarker.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.gridMarker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridMarker.EnableHeadersVisualStyles = False
        Me.gridMarker.GridColor = System.Drawing.Color.WhiteSmoke
        Me.gridMarker.Location = New System.Drawing.Point(0, 23)
        Me.gridMarker.Margin = New System.Windows.Forms.Padding(4)
        Me.gridMarker.Name = "gridMarker"
        Me.gridMarker.RowHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridMarker.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gridMarker.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.gridMarker.ShowCellErrors = False
        Me.gridMarker.ShowEditingIcon = False
        Me.gridMarker.ShowRowErrors = False
        Me.gridMarker.Size = New System.Drawing.Size(182, 230)
        Me.gridMarker.TabIndex = 2
        'Column1
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.HeaderText = "Parameter"
        Me.Column1.MinimumWidth = 2
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        'Column2
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column2.HeaderText = "Value"
        Me.Column2.MinimumWidth = 2
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 2
        'lblMARKERVALS
        Me.lblMARKERVALS.AutoSize = True
        Me.lblMARKERVALS.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMARKERVALS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMARKERVALS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.lblMARKERVALS.Location = New System.Drawing.Point(0, 0)
        Me.lblMARKERVALS.Margin = New System.Windows.Forms.Padding(4)
        Me.lblMARKERVALS.Name = "lblMARKERVALS"
        Me.lblMARKERVALS.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.lblMARKERVALS.Size = New System.Drawing.Size(101, 23)
        Me.lblMARKERVALS.TabIndex = 0
        Me.lblMARKERVALS.Text = "MARKER VALUES:"
        'Panel2
        Me.layoutpanelCHART.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Controls.Add(Me.btnZOOM100)
        Me.Panel2.Controls.Add(Me.btnZOOMOUT)
        Me.Panel2.Controls.Add(Me.lblCHARTMODE)
        Me.Panel2.Controls.Add(Me.btnCHARTPAUSE)
        Me.Panel2.Controls.Add(Me.btnCHARTRUN)
        Me.Panel2.Controls.Add(Me.btnCHARTTOOLS)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(866, 75)
        Me.Panel2.TabIndex = 35
        'btnZOOM100
        Me.btnZOOM100.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnZOOM100.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnZOOM100.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnZOOM100.FlatAppearance.BorderSize = 0
        Me.btnZOOM100.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnZOOM100.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.btnZOOM100.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZOOM100.ForeColor = System.Drawing.Color.DimGray
        Me.btnZOOM100.Image = CType(resources.GetObject("btnZOOM100.Image"), System.Drawing.Image)
        Me.btnZOOM100.Location = New System.Drawing.Point(196, 20)
        Me.btnZOOM100.Margin = New System.Windows.Forms.Padding(1)
        Me.btnZOOM100.Name = "btnZOOM100"
        Me.btnZOOM100.Size = New System.Drawing.Size(44, 36)
        Me.btnZOOM100.TabIndex = 41
        Me.btnZOOM100.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.btnZOOM100, "Resume normal zoom.")
        Me.btnZOOM100.UseVisualStyleBackColor = False
        'btnZOOMOUT
        Me.btnZOOMOUT.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnZOOMOUT.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnZOOMOUT.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnZOOMOUT.FlatAppearance.BorderSize = 0
        Me.btnZOOMOUT.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnZOOMOUT.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.btnZOOMOUT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZOOMOUT.ForeColor = System.Drawing.Color.DimGray
        Me.btnZOOMOUT.Image = CType(resources.GetObject("btnZOOMOUT.Image"), System.Drawing.Image)
        Me.btnZOOMOUT.Location = New System.Drawing.Point(150, 20)
        Me.btnZOOMOUT.Margin = New System.Windows.Forms.Padding(1)
        Me.btnZOOMOUT.Name = "btnZOOMOUT"
        Me.btnZOOMOUT.Size = New System.Drawing.Size(44, 36)
        Me.btnZOOMOUT.TabIndex = 40
        Me.btnZOOMOUT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.btnZOOMOUT, "Zoom out one level.")
        Me.btnZOOMOUT.UseVisualStyleBackColor = False
        'lblCHARTMODE
        Me.lblCHARTMODE.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCHARTMODE.AutoSize = True
        Me.lblCHARTMODE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblCHARTMODE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.lblCHARTMODE.Location = New System.Drawing.Point(282, 29)
        Me.lblCHARTMODE.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.lblCHARTMODE.Name = "lblCHARTMODE"
        Me.lblCHARTMODE.Size = New System.Drawing.Size(128, 15)
        Me.lblCHARTMODE.TabIndex = 39
        Me.lblCHARTMODE.Text = "Running / normal view"
        Me.lblCHARTMODE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'btnCHARTPAUSE
        Me.btnCHARTPAUSE.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCHARTPAUSE.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnCHARTPAUSE.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCHARTPAUSE.FlatAppearance.BorderSize = 0
        Me.btnCHARTPAUSE.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnCHARTPAUSE.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.btnCHARTPAUSE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCHARTPAUSE.ForeColor = System.Drawing.Color.DimGray
        Me.btnCHARTPAUSE.Image = CType(resources.GetObject("btnCHARTPAUSE.Image"), System.Drawing.Image)
        Me.btnCHARTPAUSE.Location = New System.Drawing.Point(58, 20)
        Me.btnCHARTPAUSE.Margin = New System.Windows.Forms.Padding(1)
        Me.btnCHARTPAUSE.Name = "btnCHARTPAUSE"
        Me.btnCHARTPAUSE.Size = New System.Drawing.Size(44, 36)
        Me.btnCHARTPAUSE.TabIndex = 36
        Me.btnCHARTPAUSE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnCHARTPAUSE, "Pause the chart.")
        Me.btnCHARTPAUSE.UseVisualStyleBackColor = False
        'btnCHARTRUN
        Me.btnCHARTRUN.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCHARTRUN.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnCHARTRUN.Enabled = False
        Me.btnCHARTRUN.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCHARTRUN.FlatAppearance.BorderSize = 0
        Me.btnCHARTRUN.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnCHARTRUN.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.btnCHARTRUN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCHARTRUN.ForeColor = System.Drawing.Color.DimGray
        Me.btnCHARTRUN.Image = CType(resources.GetObject("btnCHARTRUN.Image"), System.Drawing.Image)
        Me.btnCHARTRUN.Location = New System.Drawing.Point(11, 20)
        Me.btnCHARTRUN.Margin = New System.Windows.Forms.Padding(1)
        Me.btnCHARTRUN.Name = "btnCHARTRUN"
        Me.btnCHARTRUN.Size = New System.Drawing.Size(44, 36)
        Me.btnCHARTRUN.TabIndex = 35
        Me.btnCHARTRUN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnCHARTRUN, "Resume running of chart.")
        Me.btnCHARTRUN.UseVisualStyleBackColor = False
        'btnCHARTTOOLS
        Me.btnCHARTTOOLS.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCHARTTOOLS.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnCHARTTOOLS.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCHARTTOOLS.FlatAppearance.BorderSize = 0
        Me.btnCHARTTOOLS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(117, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btnCHARTTOOLS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.btnCHARTTOOLS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCHARTTOOLS.ForeColor = System.Drawing.Color.DimGray
        Me.btnCHARTTOOLS.Image = CType(resources.GetObject("btnCHARTTOOLS.Image"), System.Drawing.Image)
        Me.btnCHARTTOOLS.Location = New System.Drawing.Point(104, 20)
        Me.btnCHARTTOOLS.Margin = New System.Windows.Forms.Padding(1)
        Me.btnCHARTTOOLS.Name = "btnCHARTTOOLS"
        Me.btnCHARTTOOLS.Size = New System.Drawing.Size(44, 36)
        Me.btnCHARTTOOLS.TabIndex = 34
        Me.btnCHARTTOOLS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.btnCHARTTOOLS, "Open chart tools window.")
        Me.btnCHARTTOOLS.UseVisualStyleBackColor = False
        'StatusStrip1
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.StatusStrip1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.commsLED, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.loggingSTATUS, Me.labelMqtt, Me.mqttStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(6, 718)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 18, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1066, 25)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        'ToolStripStatusLabel1
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(98, 25)
        Me.ToolStripStatusLabel1.Text = "Communications"
        Me.ToolStripStatusLabel1.ToolTipText = "Communications indication which flashes green" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when new device data has been received."
        'commsLED
        Me.commsLED.AutoSize = False
        Me.commsLED.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.commsLED.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.commsLED.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.commsLED.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.commsLED.ForeColor = System.Drawing.Color.White
        Me.commsLED.Image = Global.ObnoRex.My.Resources.Resources.grey_circle
        Me.commsLED.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.commsLED.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.commsLED.Margin = New System.Windows.Forms.Padding(0)
        Me.commsLED.Name = "commsLED"
        Me.commsLED.Size = New System.Drawing.Size(26, 25)
        Me.commsLED.ToolTipText = "Communications indication which flashes green" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when new device data has been received."
        'ToolStripStatusLabel2
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(51, 25)
        Me.ToolStripStatusLabel2.Text = "Logging"
        Me.ToolStripStatusLabel2.ToolTipText = "Logging indicator." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Red circle = not logging, green tick = logging." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        'ToolStripStatusLabel3
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 20)
        'loggingSTATUS
        Me.loggingSTATUS.AutoSize = False
        Me.loggingSTATUS.Image = Global.ObnoRex.My.Resources.Resources.stop_circle
        Me.loggingSTATUS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.loggingSTATUS.Margin = New System.Windows.Forms.Padding(0)
        Me.loggingSTATUS.Name = "loggingSTATUS"
        Me.loggingSTATUS.Size = New System.Drawing.Size(26, 25)
        Me.loggingSTATUS.ToolTipText = "Logging indicator." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Red circle = not logging, green tick = logging."
        'labelMqtt
        Me.labelMqtt.ForeColor = System.Drawing.Color.DimGray
        Me.labelMqtt.Name = "labelMqtt"
        Me.labelMqtt.Size = New System.Drawing.Size(75, 20)
        Me.labelMqtt.Text = "Mqtt publish"
        Me.labelMqtt.ToolTipText = "Mqtt publish indicator." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Red circle = not publishing, green tick = publishing."
        'mqttStatus
        Me.mqttStatus.Image = Global.ObnoRex.My.Resources.Resources.stop_circle
        Me.mqttStatus.Name = "mqttStatus"
        Me.mqttStatus.Size = New System.Drawing.Size(16, 20)
        'ToolTip1
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Galvedor Application Software"
        'ChartImages
        Me.ChartImages.ImageStream = CType(resources.GetObject("ChartImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ChartImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ChartImages.Images.SetKeyName(0, "chart.png")
        Me.ChartImages.Images.SetKeyName(1, "chart invisible.png")
        'tmrTRACKMOUSE
        Me.tmrTRACKMOUSE.Enabled = True
        Me.tmrTRACKMOUSE.Interval = 50
        'menuTOOLS
        Me.menuTOOLS.AllowMerge = False
        Me.menuTOOLS.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.menuTOOLS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuTOOLS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Item1ToolStripMenuItem, Me.Item2ToolStripMenuItem})
        Me.menuTOOLS.Name = "XAxisMENU"
        Me.menuTOOLS.Size = New System.Drawing.Size(110, 48)
        Me.menuTOOLS.Text = "TOOLS"
        'Item1ToolStripMenuItem
        Me.Item1ToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Item1ToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.Item1ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Item1ToolStripMenuItem.Name = "Item1ToolStripMenuItem"
        Me.Item1ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Item1ToolStripMenuItem.Text = "Item 1"
        'Item2ToolStripMenuItem
        Me.Item2ToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Item2ToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.Item2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Item2ToolStripMenuItem.Name = "Item2ToolStripMenuItem"
        Me.Item2ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Item2ToolStripMenuItem.Text = "Item 2"
        'FormMAIN
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1078, 749)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.panelNAVBAR)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(323, 328)
        Me.Name = "FormMAIN"
        Me.Padding = New System.Windows.Forms.Padding(6)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "?"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tableNAVBAR.ResumeLayout(False)
        Me.tableNAVBAR.PerformLayout()
        CType(Me.picLOGO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDEVICE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XAxisMENU.ResumeLayout(False)
        Me.panelNAVBAR.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tlpLIVEREADS.ResumeLayout(False)
        CType(Me.gridLIVE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutpanelCHART.ResumeLayout(False)
        Me.panelMARKER.ResumeLayout(False)
        Me.panelMARKER.PerformLayout()
        CType(Me.gridMarker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.menuTOOLS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
