Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        Me.ToolPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAPPLY = New System.Windows.Forms.Button()
        Me.btnREAD = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.statusLABEL = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFILE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnBACK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gridTABLE = New System.Windows.Forms.DataGridView()
        Me.Target = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnLOAD = New System.Windows.Forms.Button()
        Me.btnSAVE = New System.Windows.Forms.Button()
        Me.saveFile = New System.Windows.Forms.SaveFileDialog()
        Me.LoadFile = New System.Windows.Forms.OpenFileDialog()
        Me.lblNOTES = New System.Windows.Forms.Label()
        Me.lblNOTETITLE = New System.Windows.Forms.Label()
        Me.btnSTEPFORWARD = New System.Windows.Forms.Button()
        Me.btnSTEPBACK = New System.Windows.Forms.Button()
        Me.lblBLOCKLABEL = New System.Windows.Forms.Label()
        Me.lblBLOCKNUM = New System.Windows.Forms.Label()
        Me.timerCLOSEWAIT = New System.Windows.Forms.Timer(Me.components)
        Me.btnHELP_SETUP = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnINTERPWET = New System.Windows.Forms.Button()
        Me.btnINTERPDRY = New System.Windows.Forms.Button()
        Me.chkUSECORRECTION = New System.Windows.Forms.CheckBox()
        Me.chkDONTCOPYSERORCAL = New System.Windows.Forms.CheckBox()
        Me.mnuINTERPOLATE = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InterpolateDryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InterpolateWetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblROWNUM = New System.Windows.Forms.Label()
        Me.lblROW = New System.Windows.Forms.Label()
        Me.txtINTDRY = New System.Windows.Forms.TextBox()
        Me.txtINTWET = New System.Windows.Forms.TextBox()
        Me.panelTOOLS = New System.Windows.Forms.Panel()
        Me.chkAUTOREAD = New System.Windows.Forms.CheckBox()
        Me.tmrAUTOREAD = New System.Windows.Forms.Timer(Me.components)
        Me.btnACCEPTBUTTON_DUMMY = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.lblHELP = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmrPROCESSMENU = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip.SuspendLayout()
        CType(Me.gridTABLE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuINTERPOLATE.SuspendLayout()
        Me.panelTOOLS.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolPanel
        '
        Me.ToolPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolPanel.AutoSize = True
        Me.ToolPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ToolPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolPanel.ColumnCount = 4
        Me.ToolPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.00062!))
        Me.ToolPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.00063!))
        Me.ToolPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.00063!))
        Me.ToolPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.99812!))
        Me.ToolPanel.Location = New System.Drawing.Point(3, 0)
        Me.ToolPanel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ToolPanel.Name = "ToolPanel"
        Me.ToolPanel.RowCount = 2
        Me.ToolPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ToolPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ToolPanel.Size = New System.Drawing.Size(599, 0)
        Me.ToolPanel.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(809, 359)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label8.Size = New System.Drawing.Size(125, 48)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Adjust"
        Me.Label8.Visible = False
        '
        'Label9
        '
        Me.Label9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(809, 336)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label9.Size = New System.Drawing.Size(125, 48)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Value now"
        Me.Label9.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoEllipsis = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(811, 551)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(127, 48)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Notes / min to max"
        Me.Label1.Visible = False
        '
        'btnAPPLY
        '
        Me.btnAPPLY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAPPLY.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAPPLY.ForeColor = System.Drawing.Color.Black
        Me.btnAPPLY.Location = New System.Drawing.Point(733, 506)
        Me.btnAPPLY.Name = "btnAPPLY"
        Me.btnAPPLY.Size = New System.Drawing.Size(75, 23)
        Me.btnAPPLY.TabIndex = 2
        Me.btnAPPLY.Text = "Apply..."
        Me.ToolTip1.SetToolTip(Me.btnAPPLY, "Apply any settings changes to the device")
        Me.btnAPPLY.UseVisualStyleBackColor = True
        '
        'btnREAD
        '
        Me.btnREAD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnREAD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnREAD.ForeColor = System.Drawing.Color.Black
        Me.btnREAD.Location = New System.Drawing.Point(733, 477)
        Me.btnREAD.Name = "btnREAD"
        Me.btnREAD.Size = New System.Drawing.Size(75, 23)
        Me.btnREAD.TabIndex = 3
        Me.btnREAD.Text = "Read"
        Me.ToolTip1.SetToolTip(Me.btnREAD, "Read the device settings and display them on-screen")
        Me.btnREAD.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLABEL, Me.lblFILE})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 615)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(820, 22)
        Me.StatusStrip.TabIndex = 4
        Me.StatusStrip.Text = "StatusStrip"
        '
        'statusLABEL
        '
        Me.statusLABEL.AutoSize = False
        Me.statusLABEL.Name = "statusLABEL"
        Me.statusLABEL.Size = New System.Drawing.Size(402, 17)
        Me.statusLABEL.Spring = True
        Me.statusLABEL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFILE
        '
        Me.lblFILE.AutoSize = False
        Me.lblFILE.Name = "lblFILE"
        Me.lblFILE.Size = New System.Drawing.Size(402, 17)
        Me.lblFILE.Spring = True
        '
        'btnBACK
        '
        Me.btnBACK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBACK.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBACK.ForeColor = System.Drawing.Color.Black
        Me.btnBACK.Location = New System.Drawing.Point(733, 580)
        Me.btnBACK.Margin = New System.Windows.Forms.Padding(3, 3, 3, 12)
        Me.btnBACK.Name = "btnBACK"
        Me.btnBACK.Size = New System.Drawing.Size(75, 23)
        Me.btnBACK.TabIndex = 5
        Me.btnBACK.Text = "Close"
        Me.btnBACK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 68)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(820, 6)
        Me.Label2.TabIndex = 151
        '
        'gridTABLE
        '
        Me.gridTABLE.AllowUserToAddRows = False
        Me.gridTABLE.AllowUserToDeleteRows = False
        Me.gridTABLE.AllowUserToResizeColumns = False
        Me.gridTABLE.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.gridTABLE.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gridTABLE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridTABLE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridTABLE.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gridTABLE.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Gray
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridTABLE.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gridTABLE.ColumnHeadersHeight = 24
        Me.gridTABLE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.gridTABLE.ColumnHeadersVisible = False
        Me.gridTABLE.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Target, Me.Col1, Me.Col2, Me.Col3})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridTABLE.DefaultCellStyle = DataGridViewCellStyle3
        Me.gridTABLE.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.gridTABLE.EnableHeadersVisualStyles = False
        Me.gridTABLE.GridColor = System.Drawing.Color.White
        Me.gridTABLE.Location = New System.Drawing.Point(733, 89)
        Me.gridTABLE.Margin = New System.Windows.Forms.Padding(20, 10, 20, 10)
        Me.gridTABLE.MaximumSize = New System.Drawing.Size(0, 600)
        Me.gridTABLE.MinimumSize = New System.Drawing.Size(50, 50)
        Me.gridTABLE.MultiSelect = False
        Me.gridTABLE.Name = "gridTABLE"
        Me.gridTABLE.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.gridTABLE.RowHeadersVisible = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        Me.gridTABLE.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.gridTABLE.RowTemplate.Height = 20
        Me.gridTABLE.RowTemplate.ReadOnly = True
        Me.gridTABLE.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridTABLE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gridTABLE.ShowCellErrors = False
        Me.gridTABLE.ShowEditingIcon = False
        Me.gridTABLE.ShowRowErrors = False
        Me.gridTABLE.Size = New System.Drawing.Size(50, 50)
        Me.gridTABLE.TabIndex = 152
        Me.gridTABLE.Visible = False
        '
        'Target
        '
        Me.Target.HeaderText = "Description"
        Me.Target.Name = "Target"
        Me.Target.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col1
        '
        Me.Col1.HeaderText = "Col1"
        Me.Col1.Name = "Col1"
        Me.Col1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col2
        '
        Me.Col2.HeaderText = "Col2"
        Me.Col2.Name = "Col2"
        Me.Col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col3
        '
        Me.Col3.HeaderText = "Col3"
        Me.Col3.Name = "Col3"
        Me.Col3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btnLOAD
        '
        Me.btnLOAD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLOAD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOAD.ForeColor = System.Drawing.Color.Black
        Me.btnLOAD.Location = New System.Drawing.Point(733, 402)
        Me.btnLOAD.Name = "btnLOAD"
        Me.btnLOAD.Size = New System.Drawing.Size(75, 23)
        Me.btnLOAD.TabIndex = 153
        Me.btnLOAD.Text = "Load..."
        Me.ToolTip1.SetToolTip(Me.btnLOAD, "Load a previously saved settings file")
        Me.btnLOAD.UseVisualStyleBackColor = True
        '
        'btnSAVE
        '
        Me.btnSAVE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSAVE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.Black
        Me.btnSAVE.Location = New System.Drawing.Point(733, 431)
        Me.btnSAVE.Margin = New System.Windows.Forms.Padding(3, 3, 3, 20)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.Size = New System.Drawing.Size(75, 23)
        Me.btnSAVE.TabIndex = 154
        Me.btnSAVE.Text = "Save..."
        Me.ToolTip1.SetToolTip(Me.btnSAVE, "Save the settings to a file which can be loaded (using Load...) at any time")
        Me.btnSAVE.UseVisualStyleBackColor = True
        '
        'saveFile
        '
        Me.saveFile.DefaultExt = "txt"
        Me.saveFile.Filter = "Device file|*.txt"
        Me.saveFile.Title = "Galvedor Application Software"
        '
        'LoadFile
        '
        Me.LoadFile.DefaultExt = "txt"
        Me.LoadFile.Filter = "Device file|*.txt"
        Me.LoadFile.Title = "Galvedor Application Software"
        '
        'lblNOTES
        '
        Me.lblNOTES.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNOTES.AutoEllipsis = True
        Me.lblNOTES.BackColor = System.Drawing.Color.Transparent
        Me.lblNOTES.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNOTES.ForeColor = System.Drawing.Color.DimGray
        Me.lblNOTES.Location = New System.Drawing.Point(12, 101)
        Me.lblNOTES.Name = "lblNOTES"
        Me.lblNOTES.Size = New System.Drawing.Size(709, 65)
        Me.lblNOTES.TabIndex = 155
        Me.lblNOTES.Text = "o One" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "o Two" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "o Three" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "o Four"
        Me.ToolTip1.SetToolTip(Me.lblNOTES, "Important notes relevant to the settings shown here and device")
        '
        'lblNOTETITLE
        '
        Me.lblNOTETITLE.AutoEllipsis = True
        Me.lblNOTETITLE.AutoSize = True
        Me.lblNOTETITLE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNOTETITLE.ForeColor = System.Drawing.Color.OrangeRed
        Me.lblNOTETITLE.Location = New System.Drawing.Point(12, 86)
        Me.lblNOTETITLE.Name = "lblNOTETITLE"
        Me.lblNOTETITLE.Size = New System.Drawing.Size(127, 15)
        Me.lblNOTETITLE.TabIndex = 156
        Me.lblNOTETITLE.Text = "IMPORTANT NOTE(S):"
        '
        'btnSTEPFORWARD
        '
        Me.btnSTEPFORWARD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSTEPFORWARD.Enabled = False
        Me.btnSTEPFORWARD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSTEPFORWARD.ForeColor = System.Drawing.Color.Black
        Me.btnSTEPFORWARD.Location = New System.Drawing.Point(733, 356)
        Me.btnSTEPFORWARD.Margin = New System.Windows.Forms.Padding(3, 3, 3, 20)
        Me.btnSTEPFORWARD.Name = "btnSTEPFORWARD"
        Me.btnSTEPFORWARD.Size = New System.Drawing.Size(75, 23)
        Me.btnSTEPFORWARD.TabIndex = 158
        Me.btnSTEPFORWARD.Text = "Forward >"
        Me.ToolTip1.SetToolTip(Me.btnSTEPFORWARD, "Navigate forwards through the scrollable device data")
        Me.btnSTEPFORWARD.UseVisualStyleBackColor = True
        '
        'btnSTEPBACK
        '
        Me.btnSTEPBACK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSTEPBACK.Enabled = False
        Me.btnSTEPBACK.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSTEPBACK.ForeColor = System.Drawing.Color.Black
        Me.btnSTEPBACK.Location = New System.Drawing.Point(733, 327)
        Me.btnSTEPBACK.Name = "btnSTEPBACK"
        Me.btnSTEPBACK.Size = New System.Drawing.Size(75, 23)
        Me.btnSTEPBACK.TabIndex = 157
        Me.btnSTEPBACK.Text = "< Back"
        Me.ToolTip1.SetToolTip(Me.btnSTEPBACK, "Navigate backwards through the scrollable device data")
        Me.btnSTEPBACK.UseVisualStyleBackColor = True
        '
        'lblBLOCKLABEL
        '
        Me.lblBLOCKLABEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBLOCKLABEL.AutoSize = True
        Me.lblBLOCKLABEL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBLOCKLABEL.Location = New System.Drawing.Point(730, 311)
        Me.lblBLOCKLABEL.Name = "lblBLOCKLABEL"
        Me.lblBLOCKLABEL.Size = New System.Drawing.Size(38, 13)
        Me.lblBLOCKLABEL.TabIndex = 159
        Me.lblBLOCKLABEL.Text = "Block:"
        '
        'lblBLOCKNUM
        '
        Me.lblBLOCKNUM.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBLOCKNUM.AutoSize = True
        Me.lblBLOCKNUM.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBLOCKNUM.Location = New System.Drawing.Point(774, 311)
        Me.lblBLOCKNUM.Name = "lblBLOCKNUM"
        Me.lblBLOCKNUM.Size = New System.Drawing.Size(13, 13)
        Me.lblBLOCKNUM.TabIndex = 160
        Me.lblBLOCKNUM.Text = "0"
        '
        'timerCLOSEWAIT
        '
        Me.timerCLOSEWAIT.Interval = 500
        '
        'btnHELP_SETUP
        '
        Me.btnHELP_SETUP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHELP_SETUP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHELP_SETUP.ForeColor = System.Drawing.Color.Black
        Me.btnHELP_SETUP.Location = New System.Drawing.Point(733, 551)
        Me.btnHELP_SETUP.Name = "btnHELP_SETUP"
        Me.btnHELP_SETUP.Size = New System.Drawing.Size(75, 23)
        Me.btnHELP_SETUP.TabIndex = 161
        Me.btnHELP_SETUP.Text = "Help"
        Me.btnHELP_SETUP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(811, 482)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(125, 48)
        Me.Label3.TabIndex = 162
        Me.Label3.Text = "Parameter"
        Me.Label3.Visible = False
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Galvedor Application Software"
        '
        'btnINTERPWET
        '
        Me.btnINTERPWET.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnINTERPWET.Enabled = False
        Me.btnINTERPWET.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnINTERPWET.ForeColor = System.Drawing.Color.Black
        Me.btnINTERPWET.Location = New System.Drawing.Point(733, 244)
        Me.btnINTERPWET.Margin = New System.Windows.Forms.Padding(3, 3, 3, 1)
        Me.btnINTERPWET.Name = "btnINTERPWET"
        Me.btnINTERPWET.Size = New System.Drawing.Size(75, 23)
        Me.btnINTERPWET.TabIndex = 164
        Me.btnINTERPWET.Text = "Interp. wet"
        Me.ToolTip1.SetToolTip(Me.btnINTERPWET, "Interpolate count values from 'row' upwards (wet)")
        Me.btnINTERPWET.UseVisualStyleBackColor = True
        Me.btnINTERPWET.Visible = False
        '
        'btnINTERPDRY
        '
        Me.btnINTERPDRY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnINTERPDRY.Enabled = False
        Me.btnINTERPDRY.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnINTERPDRY.ForeColor = System.Drawing.Color.Black
        Me.btnINTERPDRY.Location = New System.Drawing.Point(733, 191)
        Me.btnINTERPDRY.Margin = New System.Windows.Forms.Padding(3, 3, 3, 1)
        Me.btnINTERPDRY.Name = "btnINTERPDRY"
        Me.btnINTERPDRY.Size = New System.Drawing.Size(75, 23)
        Me.btnINTERPDRY.TabIndex = 163
        Me.btnINTERPDRY.Text = "Interp. dry"
        Me.ToolTip1.SetToolTip(Me.btnINTERPDRY, "Interpolate count values from 'row' downwards (dry)")
        Me.btnINTERPDRY.UseVisualStyleBackColor = True
        Me.btnINTERPDRY.Visible = False
        '
        'chkUSECORRECTION
        '
        Me.chkUSECORRECTION.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUSECORRECTION.AutoSize = True
        Me.chkUSECORRECTION.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUSECORRECTION.Location = New System.Drawing.Point(733, 302)
        Me.chkUSECORRECTION.Name = "chkUSECORRECTION"
        Me.chkUSECORRECTION.Size = New System.Drawing.Size(74, 19)
        Me.chkUSECORRECTION.TabIndex = 170
        Me.chkUSECORRECTION.Text = "Use table"
        Me.ToolTip1.SetToolTip(Me.chkUSECORRECTION, "Tick to use the correction table. Untick to ignore correction.")
        Me.chkUSECORRECTION.UseVisualStyleBackColor = True
        Me.chkUSECORRECTION.Visible = False
        '
        'chkDONTCOPYSERORCAL
        '
        Me.chkDONTCOPYSERORCAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDONTCOPYSERORCAL.AutoSize = True
        Me.chkDONTCOPYSERORCAL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDONTCOPYSERORCAL.Location = New System.Drawing.Point(733, 532)
        Me.chkDONTCOPYSERORCAL.Margin = New System.Windows.Forms.Padding(0)
        Me.chkDONTCOPYSERORCAL.Name = "chkDONTCOPYSERORCAL"
        Me.chkDONTCOPYSERORCAL.Size = New System.Drawing.Size(67, 19)
        Me.chkDONTCOPYSERORCAL.TabIndex = 172
        Me.chkDONTCOPYSERORCAL.Text = "S/n,Cal."
        Me.ToolTip1.SetToolTip(Me.chkDONTCOPYSERORCAL, "When checked, serial and calibration " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information will be applied.")
        Me.chkDONTCOPYSERORCAL.UseVisualStyleBackColor = True
        Me.chkDONTCOPYSERORCAL.Visible = False
        '
        'mnuINTERPOLATE
        '
        Me.mnuINTERPOLATE.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InterpolateDryToolStripMenuItem, Me.InterpolateWetToolStripMenuItem, Me.ToolStripSeparator1, Me.CancelToolStripMenuItem})
        Me.mnuINTERPOLATE.Name = "mnuINTERPOLATE"
        Me.mnuINTERPOLATE.ShowImageMargin = False
        Me.mnuINTERPOLATE.Size = New System.Drawing.Size(129, 76)
        '
        'InterpolateDryToolStripMenuItem
        '
        Me.InterpolateDryToolStripMenuItem.Name = "InterpolateDryToolStripMenuItem"
        Me.InterpolateDryToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.InterpolateDryToolStripMenuItem.Text = "Interpolate dry"
        '
        'InterpolateWetToolStripMenuItem
        '
        Me.InterpolateWetToolStripMenuItem.Name = "InterpolateWetToolStripMenuItem"
        Me.InterpolateWetToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.InterpolateWetToolStripMenuItem.Text = "Interpolate wet"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(125, 6)
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.CancelToolStripMenuItem.Text = "Cancel"
        '
        'lblROWNUM
        '
        Me.lblROWNUM.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblROWNUM.AutoSize = True
        Me.lblROWNUM.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblROWNUM.Location = New System.Drawing.Point(768, 174)
        Me.lblROWNUM.Name = "lblROWNUM"
        Me.lblROWNUM.Size = New System.Drawing.Size(20, 15)
        Me.lblROWNUM.TabIndex = 166
        Me.lblROWNUM.Text = "-.-"
        Me.lblROWNUM.Visible = False
        '
        'lblROW
        '
        Me.lblROW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblROW.AutoSize = True
        Me.lblROW.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblROW.Location = New System.Drawing.Point(730, 175)
        Me.lblROW.Name = "lblROW"
        Me.lblROW.Size = New System.Drawing.Size(32, 13)
        Me.lblROW.TabIndex = 165
        Me.lblROW.Text = "Row:"
        Me.lblROW.Visible = False
        '
        'txtINTDRY
        '
        Me.txtINTDRY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtINTDRY.Enabled = False
        Me.txtINTDRY.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtINTDRY.Location = New System.Drawing.Point(760, 216)
        Me.txtINTDRY.Margin = New System.Windows.Forms.Padding(1)
        Me.txtINTDRY.Name = "txtINTDRY"
        Me.txtINTDRY.Size = New System.Drawing.Size(48, 23)
        Me.txtINTDRY.TabIndex = 167
        '
        'txtINTWET
        '
        Me.txtINTWET.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtINTWET.Enabled = False
        Me.txtINTWET.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtINTWET.Location = New System.Drawing.Point(760, 269)
        Me.txtINTWET.Margin = New System.Windows.Forms.Padding(1, 1, 1, 20)
        Me.txtINTWET.Name = "txtINTWET"
        Me.txtINTWET.Size = New System.Drawing.Size(48, 23)
        Me.txtINTWET.TabIndex = 168
        '
        'panelTOOLS
        '
        Me.panelTOOLS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelTOOLS.AutoScroll = True
        Me.panelTOOLS.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.panelTOOLS.Controls.Add(Me.ToolPanel)
        Me.panelTOOLS.Location = New System.Drawing.Point(12, 175)
        Me.panelTOOLS.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.panelTOOLS.Name = "panelTOOLS"
        Me.panelTOOLS.Size = New System.Drawing.Size(709, 428)
        Me.panelTOOLS.TabIndex = 169
        '
        'chkAUTOREAD
        '
        Me.chkAUTOREAD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAUTOREAD.AutoSize = True
        Me.chkAUTOREAD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAUTOREAD.Location = New System.Drawing.Point(733, 455)
        Me.chkAUTOREAD.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkAUTOREAD.Name = "chkAUTOREAD"
        Me.chkAUTOREAD.Size = New System.Drawing.Size(80, 19)
        Me.chkAUTOREAD.TabIndex = 171
        Me.chkAUTOREAD.Text = "Auto-read"
        Me.chkAUTOREAD.UseVisualStyleBackColor = True
        Me.chkAUTOREAD.Visible = False
        '
        'tmrAUTOREAD
        '
        Me.tmrAUTOREAD.Interval = 2000
        '
        'btnACCEPTBUTTON_DUMMY
        '
        Me.btnACCEPTBUTTON_DUMMY.Location = New System.Drawing.Point(0, 0)
        Me.btnACCEPTBUTTON_DUMMY.Name = "btnACCEPTBUTTON_DUMMY"
        Me.btnACCEPTBUTTON_DUMMY.Size = New System.Drawing.Size(20, 23)
        Me.btnACCEPTBUTTON_DUMMY.TabIndex = 172
        Me.btnACCEPTBUTTON_DUMMY.UseVisualStyleBackColor = True
        Me.btnACCEPTBUTTON_DUMMY.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnACCEPTBUTTON_DUMMY)
        Me.Panel1.Controls.Add(Me.lblTITLE)
        Me.Panel1.Controls.Add(Me.lblHELP)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(820, 68)
        Me.Panel1.TabIndex = 150
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Transparent
        Me.lblTITLE.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTITLE.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.White
        Me.lblTITLE.Location = New System.Drawing.Point(0, 0)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(487, 66)
        Me.lblTITLE.TabIndex = 46
        Me.lblTITLE.Text = "Setup"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHELP
        '
        Me.lblHELP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHELP.AutoSize = True
        Me.lblHELP.BackColor = System.Drawing.Color.Transparent
        Me.lblHELP.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHELP.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblHELP.Location = New System.Drawing.Point(776, 48)
        Me.lblHELP.Name = "lblHELP"
        Me.lblHELP.Size = New System.Drawing.Size(34, 13)
        Me.lblHELP.TabIndex = 45
        Me.lblHELP.Text = "HELP"
        Me.lblHELP.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(777, 5)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 42)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 44
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Menu
        '
        Me.Menu.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.Menu.Name = "Menu"
        Me.Menu.Size = New System.Drawing.Size(61, 4)
        '
        'tmrPROCESSMENU
        '
        Me.tmrPROCESSMENU.Interval = 50
        '
        'SetupForm
        '
        Me.AcceptButton = Me.btnACCEPTBUTTON_DUMMY
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(820, 637)
        Me.Controls.Add(Me.chkDONTCOPYSERORCAL)
        Me.Controls.Add(Me.chkAUTOREAD)
        Me.Controls.Add(Me.chkUSECORRECTION)
        Me.Controls.Add(Me.panelTOOLS)
        Me.Controls.Add(Me.txtINTWET)
        Me.Controls.Add(Me.txtINTDRY)
        Me.Controls.Add(Me.lblROWNUM)
        Me.Controls.Add(Me.lblROW)
        Me.Controls.Add(Me.btnINTERPWET)
        Me.Controls.Add(Me.btnINTERPDRY)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnHELP_SETUP)
        Me.Controls.Add(Me.lblBLOCKNUM)
        Me.Controls.Add(Me.lblBLOCKLABEL)
        Me.Controls.Add(Me.btnSTEPFORWARD)
        Me.Controls.Add(Me.btnSTEPBACK)
        Me.Controls.Add(Me.lblNOTETITLE)
        Me.Controls.Add(Me.lblNOTES)
        Me.Controls.Add(Me.btnSAVE)
        Me.Controls.Add(Me.btnLOAD)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnBACK)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.btnREAD)
        Me.Controls.Add(Me.btnAPPLY)
        Me.Controls.Add(Me.gridTABLE)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 600)
        Me.Name = "SetupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SetupForm"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.gridTABLE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuINTERPOLATE.ResumeLayout(False)
        Me.panelTOOLS.ResumeLayout(False)
        Me.panelTOOLS.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
