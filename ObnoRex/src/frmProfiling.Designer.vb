<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPROFILING
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPROFILING))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnHELP = New System.Windows.Forms.Button()
        Me.btnSAVE = New System.Windows.Forms.Button()
        Me.btnLOAD = New System.Windows.Forms.Button()
        Me.btnSTOP = New System.Windows.Forms.Button()
        Me.btnSTART = New System.Windows.Forms.Button()
        Me.btnPAUSE = New System.Windows.Forms.Button()
        Me.gridPROFILE = New System.Windows.Forms.DataGridView()
        Me.Index = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Humidity = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Temperature = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Duration = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnDELROW = New System.Windows.Forms.Button()
        Me.btnADDROW = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LoadFile = New System.Windows.Forms.OpenFileDialog()
        Me.saveFile = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.statusLABEL = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFILE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusEUROTHERM = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrTIMER = New System.Windows.Forms.Timer(Me.components)
        Me.btnEDITDPS = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.comboCOMMPORT = New System.Windows.Forms.ComboBox()
        Me.btnCONNECT = New System.Windows.Forms.Button()
        Me.btnMANUAL = New System.Windows.Forms.Button()
        Me.btnREFRESHPORTS = New System.Windows.Forms.Button()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.lblSERIAL = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.panelPORTS = New System.Windows.Forms.Panel()
        Me.picTICK = New System.Windows.Forms.PictureBox()
        Me.txtSP = New System.Windows.Forms.TextBox()
        Me.txtT = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tmrTEMPSETTLED = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.lblWARN = New System.Windows.Forms.Label()
        Me.lblWARNMSG = New System.Windows.Forms.Label()
        CType(Me.gridPROFILE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        Me.panelPORTS.SuspendLayout()
        CType(Me.picTICK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(584, 7)
        Me.Label2.TabIndex = 151
        '
        'btnHELP
        '
        Me.btnHELP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHELP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHELP.ForeColor = System.Drawing.Color.Black
        Me.btnHELP.Location = New System.Drawing.Point(497, 530)
        Me.btnHELP.Name = "btnHELP"
        Me.btnHELP.Size = New System.Drawing.Size(75, 23)
        Me.btnHELP.TabIndex = 165
        Me.btnHELP.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.btnHELP, "Show help for this window.")
        Me.btnHELP.UseVisualStyleBackColor = True
        '
        'btnSAVE
        '
        Me.btnSAVE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSAVE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSAVE.ForeColor = System.Drawing.Color.Black
        Me.btnSAVE.Location = New System.Drawing.Point(497, 394)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.Size = New System.Drawing.Size(75, 23)
        Me.btnSAVE.TabIndex = 164
        Me.btnSAVE.Text = "Save..."
        Me.ToolTip1.SetToolTip(Me.btnSAVE, "Save the current profile to your computer.")
        Me.btnSAVE.UseVisualStyleBackColor = True
        '
        'btnLOAD
        '
        Me.btnLOAD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLOAD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOAD.ForeColor = System.Drawing.Color.Black
        Me.btnLOAD.Location = New System.Drawing.Point(497, 365)
        Me.btnLOAD.Name = "btnLOAD"
        Me.btnLOAD.Size = New System.Drawing.Size(75, 23)
        Me.btnLOAD.TabIndex = 163
        Me.btnLOAD.Text = "Load..."
        Me.ToolTip1.SetToolTip(Me.btnLOAD, "Load a profile into the profile table.")
        Me.btnLOAD.UseVisualStyleBackColor = True
        '
        'btnSTOP
        '
        Me.btnSTOP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSTOP.BackColor = System.Drawing.Color.LightSalmon
        Me.btnSTOP.Enabled = False
        Me.btnSTOP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSTOP.ForeColor = System.Drawing.Color.Black
        Me.btnSTOP.Location = New System.Drawing.Point(497, 481)
        Me.btnSTOP.Margin = New System.Windows.Forms.Padding(3, 3, 3, 23)
        Me.btnSTOP.Name = "btnSTOP"
        Me.btnSTOP.Size = New System.Drawing.Size(75, 23)
        Me.btnSTOP.TabIndex = 167
        Me.btnSTOP.Text = "STOP"
        Me.ToolTip1.SetToolTip(Me.btnSTOP, "Stop the profile at the point it is at.")
        Me.btnSTOP.UseVisualStyleBackColor = False
        '
        'btnSTART
        '
        Me.btnSTART.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSTART.BackColor = System.Drawing.Color.PaleGreen
        Me.btnSTART.Enabled = False
        Me.btnSTART.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSTART.ForeColor = System.Drawing.Color.Black
        Me.btnSTART.Location = New System.Drawing.Point(497, 423)
        Me.btnSTART.Name = "btnSTART"
        Me.btnSTART.Size = New System.Drawing.Size(75, 23)
        Me.btnSTART.TabIndex = 166
        Me.btnSTART.Text = "START"
        Me.ToolTip1.SetToolTip(Me.btnSTART, "Start the profile.")
        Me.btnSTART.UseVisualStyleBackColor = False
        '
        'btnPAUSE
        '
        Me.btnPAUSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPAUSE.BackColor = System.Drawing.Color.LemonChiffon
        Me.btnPAUSE.Enabled = False
        Me.btnPAUSE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPAUSE.ForeColor = System.Drawing.Color.Black
        Me.btnPAUSE.Location = New System.Drawing.Point(497, 452)
        Me.btnPAUSE.Name = "btnPAUSE"
        Me.btnPAUSE.Size = New System.Drawing.Size(75, 23)
        Me.btnPAUSE.TabIndex = 168
        Me.btnPAUSE.Text = "PAUSE"
        Me.ToolTip1.SetToolTip(Me.btnPAUSE, "Pause the profile.")
        Me.btnPAUSE.UseVisualStyleBackColor = False
        '
        'gridPROFILE
        '
        Me.gridPROFILE.AllowUserToAddRows = False
        Me.gridPROFILE.AllowUserToResizeColumns = False
        Me.gridPROFILE.AllowUserToResizeRows = False
        Me.gridPROFILE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridPROFILE.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gridPROFILE.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridPROFILE.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridPROFILE.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gridPROFILE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPROFILE.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Index, Me.Humidity, Me.Temperature, Me.Duration})
        Me.gridPROFILE.Location = New System.Drawing.Point(14, 190)
        Me.gridPROFILE.Margin = New System.Windows.Forms.Padding(3, 3, 14, 3)
        Me.gridPROFILE.Name = "gridPROFILE"
        Me.gridPROFILE.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridPROFILE.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.gridPROFILE.RowHeadersVisible = False
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.gridPROFILE.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.gridPROFILE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridPROFILE.ShowEditingIcon = False
        Me.gridPROFILE.ShowRowErrors = False
        Me.gridPROFILE.Size = New System.Drawing.Size(443, 285)
        Me.gridPROFILE.TabIndex = 169
        '
        'Index
        '
        Me.Index.FillWeight = 20.0!
        Me.Index.HeaderText = "Index"
        Me.Index.Name = "Index"
        Me.Index.ReadOnly = True
        Me.Index.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Humidity
        '
        Me.Humidity.FillWeight = 50.0!
        Me.Humidity.HeaderText = "Humidity"
        Me.Humidity.Name = "Humidity"
        Me.Humidity.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Temperature
        '
        Me.Temperature.FillWeight = 30.0!
        Me.Temperature.HeaderText = "Temperature"
        Me.Temperature.Name = "Temperature"
        Me.Temperature.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Duration
        '
        Me.Duration.FillWeight = 30.0!
        Me.Duration.HeaderText = "Duration (mins)"
        Me.Duration.Name = "Duration"
        Me.Duration.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btnDELROW
        '
        Me.btnDELROW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDELROW.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDELROW.ForeColor = System.Drawing.Color.Black
        Me.btnDELROW.Location = New System.Drawing.Point(497, 220)
        Me.btnDELROW.Name = "btnDELROW"
        Me.btnDELROW.Size = New System.Drawing.Size(75, 23)
        Me.btnDELROW.TabIndex = 171
        Me.btnDELROW.Text = "Delete"
        Me.ToolTip1.SetToolTip(Me.btnDELROW, "Delete selected row(s) from the profile table.")
        Me.btnDELROW.UseVisualStyleBackColor = True
        '
        'btnADDROW
        '
        Me.btnADDROW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnADDROW.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnADDROW.ForeColor = System.Drawing.Color.Black
        Me.btnADDROW.Location = New System.Drawing.Point(497, 191)
        Me.btnADDROW.Name = "btnADDROW"
        Me.btnADDROW.Size = New System.Drawing.Size(75, 23)
        Me.btnADDROW.TabIndex = 170
        Me.btnADDROW.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.btnADDROW, "Add a row to the profile table.")
        Me.btnADDROW.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(494, 173)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 15)
        Me.Label3.TabIndex = 172
        Me.Label3.Text = "Row(s)"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(494, 349)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 173
        Me.Label4.Text = "Profile"
        '
        'LoadFile
        '
        Me.LoadFile.DefaultExt = "txt"
        Me.LoadFile.Filter = "Humidity profile|*.txt"
        Me.LoadFile.Title = "Galvedor Application Software"
        '
        'saveFile
        '
        Me.saveFile.DefaultExt = "txt"
        Me.saveFile.Filter = "Humidity profile|*.txt"
        Me.saveFile.Title = "Galvedor Application Software"
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLABEL, Me.lblFILE, Me.statusEUROTHERM})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 567)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(584, 25)
        Me.StatusStrip.TabIndex = 174
        Me.StatusStrip.Text = "StatusStrip"
        '
        'statusLABEL
        '
        Me.statusLABEL.AutoSize = False
        Me.statusLABEL.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.statusLABEL.Name = "statusLABEL"
        Me.statusLABEL.Size = New System.Drawing.Size(189, 20)
        Me.statusLABEL.Spring = True
        Me.statusLABEL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFILE
        '
        Me.lblFILE.AutoSize = False
        Me.lblFILE.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblFILE.Name = "lblFILE"
        Me.lblFILE.Size = New System.Drawing.Size(189, 20)
        Me.lblFILE.Spring = True
        Me.lblFILE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'statusEUROTHERM
        '
        Me.statusEUROTHERM.AutoSize = False
        Me.statusEUROTHERM.Name = "statusEUROTHERM"
        Me.statusEUROTHERM.Size = New System.Drawing.Size(189, 20)
        Me.statusEUROTHERM.Spring = True
        Me.statusEUROTHERM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tmrTIMER
        '
        '
        'btnEDITDPS
        '
        Me.btnEDITDPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEDITDPS.Enabled = False
        Me.btnEDITDPS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEDITDPS.ForeColor = System.Drawing.Color.Black
        Me.btnEDITDPS.Location = New System.Drawing.Point(497, 269)
        Me.btnEDITDPS.Name = "btnEDITDPS"
        Me.btnEDITDPS.Size = New System.Drawing.Size(75, 23)
        Me.btnEDITDPS.TabIndex = 175
        Me.btnEDITDPS.Text = "Edit Dp's..."
        Me.ToolTip1.SetToolTip(Me.btnEDITDPS, "Edit VDS dewpoints." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NOTE: This is " &
        "a software edit only, it does not change" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the actua" &
        "l VDS dewpoints.")
        Me.btnEDITDPS.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Galvedor Application Software"
        '
        'comboCOMMPORT
        '
        Me.comboCOMMPORT.BackColor = System.Drawing.Color.White
        Me.comboCOMMPORT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboCOMMPORT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCOMMPORT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboCOMMPORT.FormattingEnabled = True
        Me.comboCOMMPORT.Items.AddRange(New Object() {"Busy looking for serial ports..."})
        Me.comboCOMMPORT.Location = New System.Drawing.Point(0, 20)
        Me.comboCOMMPORT.MaxDropDownItems = 100
        Me.comboCOMMPORT.Name = "comboCOMMPORT"
        Me.comboCOMMPORT.Size = New System.Drawing.Size(269, 23)
        Me.comboCOMMPORT.TabIndex = 177
        Me.comboCOMMPORT.Tag = "serial"
        Me.ToolTip1.SetToolTip(Me.comboCOMMPORT, "List of communication ports available on Windows host.")
        '
        'btnCONNECT
        '
        Me.btnCONNECT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCONNECT.ForeColor = System.Drawing.Color.Black
        Me.btnCONNECT.Location = New System.Drawing.Point(306, 19)
        Me.btnCONNECT.Name = "btnCONNECT"
        Me.btnCONNECT.Size = New System.Drawing.Size(87, 25)
        Me.btnCONNECT.TabIndex = 180
        Me.btnCONNECT.Text = "Connect..."
        Me.ToolTip1.SetToolTip(Me.btnCONNECT, "Connect the humidity generator.")
        Me.btnCONNECT.UseVisualStyleBackColor = True
        '
        'btnMANUAL
        '
        Me.btnMANUAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMANUAL.Enabled = False
        Me.btnMANUAL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMANUAL.ForeColor = System.Drawing.Color.Black
        Me.btnMANUAL.Location = New System.Drawing.Point(497, 298)
        Me.btnMANUAL.Name = "btnMANUAL"
        Me.btnMANUAL.Size = New System.Drawing.Size(75, 23)
        Me.btnMANUAL.TabIndex = 187
        Me.btnMANUAL.Text = "Manual..."
        Me.ToolTip1.SetToolTip(Me.btnMANUAL, "Set humidity manually")
        Me.btnMANUAL.UseVisualStyleBackColor = True
        '
        'btnREFRESHPORTS
        '
        Me.btnREFRESHPORTS.BackColor = System.Drawing.SystemColors.Control
        Me.btnREFRESHPORTS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnREFRESHPORTS.ForeColor = System.Drawing.Color.Black
        Me.btnREFRESHPORTS.Image = CType(resources.GetObject("btnREFRESHPORTS.Image"), System.Drawing.Image)
        Me.btnREFRESHPORTS.Location = New System.Drawing.Point(276, 19)
        Me.btnREFRESHPORTS.Margin = New System.Windows.Forms.Padding(3, 3, 3, 14)
        Me.btnREFRESHPORTS.Name = "btnREFRESHPORTS"
        Me.btnREFRESHPORTS.Size = New System.Drawing.Size(24, 25)
        Me.btnREFRESHPORTS.TabIndex = 178
        Me.btnREFRESHPORTS.Tag = "serial"
        Me.btnREFRESHPORTS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnREFRESHPORTS, "Refresh communication ports.")
        Me.btnREFRESHPORTS.UseVisualStyleBackColor = True
        '
        'HelpProvider
        '
        Me.HelpProvider.HelpNamespace = ""
        '
        'lblSERIAL
        '
        Me.lblSERIAL.AutoSize = True
        Me.lblSERIAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSERIAL.Location = New System.Drawing.Point(-3, 0)
        Me.lblSERIAL.Name = "lblSERIAL"
        Me.lblSERIAL.Size = New System.Drawing.Size(70, 15)
        Me.lblSERIAL.TabIndex = 179
        Me.lblSERIAL.Text = "Serial ports"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 15)
        Me.Label5.TabIndex = 181
        Me.Label5.Text = "Profile"
        '
        'panelPORTS
        '
        Me.panelPORTS.Controls.Add(Me.picTICK)
        Me.panelPORTS.Controls.Add(Me.lblSERIAL)
        Me.panelPORTS.Controls.Add(Me.comboCOMMPORT)
        Me.panelPORTS.Controls.Add(Me.btnCONNECT)
        Me.panelPORTS.Controls.Add(Me.btnREFRESHPORTS)
        Me.panelPORTS.Location = New System.Drawing.Point(14, 103)
        Me.panelPORTS.Name = "panelPORTS"
        Me.panelPORTS.Size = New System.Drawing.Size(443, 63)
        Me.panelPORTS.TabIndex = 182
        '
        'picTICK
        '
        Me.picTICK.Image = My.Resources.Resources.tick_in_circle
        Me.picTICK.Location = New System.Drawing.Point(401, 25)
        Me.picTICK.Name = "picTICK"
        Me.picTICK.Size = New System.Drawing.Size(16, 16)
        Me.picTICK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTICK.TabIndex = 181
        Me.picTICK.TabStop = False
        Me.picTICK.Visible = False
        '
        'txtSP
        '
        Me.txtSP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSP.Location = New System.Drawing.Point(497, 100)
        Me.txtSP.Name = "txtSP"
        Me.txtSP.Size = New System.Drawing.Size(44, 23)
        Me.txtSP.TabIndex = 183
        Me.txtSP.Visible = False
        '
        'txtT
        '
        Me.txtT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtT.Location = New System.Drawing.Point(497, 132)
        Me.txtT.Name = "txtT"
        Me.txtT.Size = New System.Drawing.Size(44, 23)
        Me.txtT.TabIndex = 184
        Me.txtT.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(549, 103)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 15)
        Me.Label1.TabIndex = 185
        Me.Label1.Text = "Sp"
        Me.Label1.Visible = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(549, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 15)
        Me.Label6.TabIndex = 186
        Me.Label6.Text = "T"
        Me.Label6.Visible = False
        '
        'tmrTEMPSETTLED
        '
        Me.tmrTEMPSETTLED.Interval = 500
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblTITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(584, 78)
        Me.Panel1.TabIndex = 150
        '
        'lblTITLE
        '
        Me.lblTITLE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTITLE.BackColor = System.Drawing.Color.Transparent
        Me.lblTITLE.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.White
        Me.lblTITLE.Location = New System.Drawing.Point(0, 0)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(569, 76)
        Me.lblTITLE.TabIndex = 46
        Me.lblTITLE.Text = "Humidity Profiling"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWARN
        '
        Me.lblWARN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWARN.AutoSize = True
        Me.lblWARN.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWARN.ForeColor = System.Drawing.Color.DarkRed
        Me.lblWARN.Location = New System.Drawing.Point(11, 481)
        Me.lblWARN.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblWARN.Name = "lblWARN"
        Me.lblWARN.Size = New System.Drawing.Size(79, 15)
        Me.lblWARN.TabIndex = 188
        Me.lblWARN.Text = "IMPORTANT:"
        '
        'lblWARNMSG
        '
        Me.lblWARNMSG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWARNMSG.AutoEllipsis = True
        Me.lblWARNMSG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWARNMSG.ForeColor = System.Drawing.Color.DimGray
        Me.lblWARNMSG.Location = New System.Drawing.Point(11, 496)
        Me.lblWARNMSG.Name = "lblWARNMSG"
        Me.lblWARNMSG.Size = New System.Drawing.Size(480, 71)
        Me.lblWARNMSG.TabIndex = 189
        Me.lblWARNMSG.Text = resources.GetString("lblWARNMSG.Text")
        '
        'frmPROFILING
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(584, 592)
        Me.Controls.Add(Me.lblWARNMSG)
        Me.Controls.Add(Me.lblWARN)
        Me.Controls.Add(Me.btnMANUAL)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtT)
        Me.Controls.Add(Me.txtSP)
        Me.Controls.Add(Me.panelPORTS)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnEDITDPS)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDELROW)
        Me.Controls.Add(Me.btnADDROW)
        Me.Controls.Add(Me.gridPROFILE)
        Me.Controls.Add(Me.btnPAUSE)
        Me.Controls.Add(Me.btnSTOP)
        Me.Controls.Add(Me.btnSTART)
        Me.Controls.Add(Me.btnHELP)
        Me.Controls.Add(Me.btnSAVE)
        Me.Controls.Add(Me.btnLOAD)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 630)
        Me.Name = "frmPROFILING"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Galvedor Application Software"
        CType(Me.gridPROFILE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.panelPORTS.ResumeLayout(False)
        Me.panelPORTS.PerformLayout()
        CType(Me.picTICK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblTITLE As Label
    Friend WithEvents btnHELP As Button
    Friend WithEvents btnSAVE As Button
    Friend WithEvents btnLOAD As Button
    Friend WithEvents btnSTOP As Button
    Friend WithEvents btnSTART As Button
    Friend WithEvents btnPAUSE As Button
    Friend WithEvents gridPROFILE As DataGridView
    Friend WithEvents btnDELROW As Button
    Friend WithEvents btnADDROW As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LoadFile As OpenFileDialog
    Friend WithEvents saveFile As SaveFileDialog
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents statusLABEL As ToolStripStatusLabel
    Friend WithEvents lblFILE As ToolStripStatusLabel
    Friend WithEvents tmrTIMER As Timer
    Friend WithEvents btnEDITDPS As Button
    Friend WithEvents ToolTip1 As ToolTip
    Public WithEvents HelpProvider As HelpProvider
    Friend WithEvents Index As DataGridViewTextBoxColumn
    Friend WithEvents Humidity As DataGridViewComboBoxColumn
    Friend WithEvents Temperature As DataGridViewTextBoxColumn
    Friend WithEvents Duration As DataGridViewTextBoxColumn
    Friend WithEvents btnREFRESHPORTS As Button
    Friend WithEvents comboCOMMPORT As ComboBox
    Friend WithEvents lblSERIAL As Label
    Friend WithEvents btnCONNECT As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents panelPORTS As Panel
    Friend WithEvents picTICK As PictureBox
    Friend WithEvents statusEUROTHERM As ToolStripStatusLabel
    Friend WithEvents txtSP As TextBox
    Friend WithEvents txtT As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents tmrTEMPSETTLED As Timer
    Friend WithEvents btnMANUAL As Button
    Friend WithEvents lblWARN As Label
    Friend WithEvents lblWARNMSG As Label
End Class
