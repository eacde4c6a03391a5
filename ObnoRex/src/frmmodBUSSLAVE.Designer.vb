<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmmodBUSSLAVE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmodBUSSLAVE))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.BackGroundSlave = New System.ComponentModel.BackgroundWorker()
        Me.btnDISCONNECTSLAVE = New System.Windows.Forms.Button()
        Me.btnCONNECTSLAVE = New System.Windows.Forms.Button()
        Me.comboSTOPBITS = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.comboDATABITS = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.comboPARITY = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.comboBAUD = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSLAVENODE = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPORTSLAVE = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.radUPDATEUSERDEFINEDREGS = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtREG3000 = New System.Windows.Forms.TextBox()
        Me.txtREG3001 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnAPPLY = New System.Windows.Forms.Button()
        Me.statusMASTERREQUEST = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LED = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MasterMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrFLASHLED = New System.Windows.Forms.Timer(Me.components)
        Me.radUPDATEMAINREGS = New System.Windows.Forms.RadioButton()
        Me.lblUPDATEMAINREGS = New System.Windows.Forms.Label()
        Me.chkREADREGS = New System.Windows.Forms.CheckBox()
        Me.tmrFLASHAPPLED = New System.Windows.Forms.Timer(Me.components)
        Me.picMAINACQUISITION = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnHELP_SLAVE = New System.Windows.Forms.Button()
        Me.tmrCHECKSLAVESTOPPED = New System.Windows.Forms.Timer(Me.components)
        Me.modBUSSLAVE = New AxMBSLAVEV7Lib.AxMbSlaveV7()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.statusMASTERREQUEST.SuspendLayout()
        CType(Me.picMAINACQUISITION, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.modBUSSLAVE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(569, 7)
        Me.Label2.TabIndex = 147
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCLOSE.ForeColor = System.Drawing.Color.Black
        Me.btnCLOSE.Location = New System.Drawing.Point(482, 458)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(75, 23)
        Me.btnCLOSE.TabIndex = 164
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'BackGroundSlave
        '
        Me.BackGroundSlave.WorkerReportsProgress = True
        Me.BackGroundSlave.WorkerSupportsCancellation = True
        '
        'btnDISCONNECTSLAVE
        '
        Me.btnDISCONNECTSLAVE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDISCONNECTSLAVE.Location = New System.Drawing.Point(482, 149)
        Me.btnDISCONNECTSLAVE.Name = "btnDISCONNECTSLAVE"
        Me.btnDISCONNECTSLAVE.Size = New System.Drawing.Size(75, 23)
        Me.btnDISCONNECTSLAVE.TabIndex = 171
        Me.btnDISCONNECTSLAVE.Tag = "slave"
        Me.btnDISCONNECTSLAVE.Text = "Disconnect"
        Me.btnDISCONNECTSLAVE.UseVisualStyleBackColor = True
        '
        'btnCONNECTSLAVE
        '
        Me.btnCONNECTSLAVE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCONNECTSLAVE.Location = New System.Drawing.Point(482, 124)
        Me.btnCONNECTSLAVE.Name = "btnCONNECTSLAVE"
        Me.btnCONNECTSLAVE.Size = New System.Drawing.Size(75, 23)
        Me.btnCONNECTSLAVE.TabIndex = 169
        Me.btnCONNECTSLAVE.Tag = "slave"
        Me.btnCONNECTSLAVE.Text = "Connect"
        Me.btnCONNECTSLAVE.UseVisualStyleBackColor = True
        '
        'comboSTOPBITS
        '
        Me.comboSTOPBITS.BackColor = System.Drawing.Color.White
        Me.comboSTOPBITS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSTOPBITS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboSTOPBITS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboSTOPBITS.FormattingEnabled = True
        Me.comboSTOPBITS.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.comboSTOPBITS.Location = New System.Drawing.Point(357, 149)
        Me.comboSTOPBITS.MaxDropDownItems = 100
        Me.comboSTOPBITS.Name = "comboSTOPBITS"
        Me.comboSTOPBITS.Size = New System.Drawing.Size(103, 23)
        Me.comboSTOPBITS.TabIndex = 180
        Me.comboSTOPBITS.Tag = "slave"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.DimGray
        Me.Label16.Location = New System.Drawing.Point(288, 152)
        Me.Label16.Margin = New System.Windows.Forms.Padding(3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 15)
        Me.Label16.TabIndex = 179
        Me.Label16.Tag = "slave"
        Me.Label16.Text = "Stop bits"
        '
        'comboDATABITS
        '
        Me.comboDATABITS.BackColor = System.Drawing.Color.White
        Me.comboDATABITS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDATABITS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboDATABITS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboDATABITS.FormattingEnabled = True
        Me.comboDATABITS.Items.AddRange(New Object() {"7", "8"})
        Me.comboDATABITS.Location = New System.Drawing.Point(172, 149)
        Me.comboDATABITS.MaxDropDownItems = 100
        Me.comboDATABITS.Name = "comboDATABITS"
        Me.comboDATABITS.Size = New System.Drawing.Size(103, 23)
        Me.comboDATABITS.TabIndex = 178
        Me.comboDATABITS.Tag = "slave"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.DimGray
        Me.Label15.Location = New System.Drawing.Point(105, 152)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 15)
        Me.Label15.TabIndex = 177
        Me.Label15.Tag = "slave"
        Me.Label15.Text = "Data bits"
        '
        'comboPARITY
        '
        Me.comboPARITY.BackColor = System.Drawing.Color.White
        Me.comboPARITY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboPARITY.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboPARITY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboPARITY.FormattingEnabled = True
        Me.comboPARITY.Items.AddRange(New Object() {"None", "Odd", "Even"})
        Me.comboPARITY.Location = New System.Drawing.Point(357, 124)
        Me.comboPARITY.MaxDropDownItems = 100
        Me.comboPARITY.Name = "comboPARITY"
        Me.comboPARITY.Size = New System.Drawing.Size(103, 23)
        Me.comboPARITY.TabIndex = 176
        Me.comboPARITY.Tag = "slave"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.DimGray
        Me.Label14.Location = New System.Drawing.Point(305, 127)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 15)
        Me.Label14.TabIndex = 175
        Me.Label14.Tag = "slave"
        Me.Label14.Text = "Parity"
        '
        'comboBAUD
        '
        Me.comboBAUD.BackColor = System.Drawing.Color.White
        Me.comboBAUD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBAUD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBAUD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboBAUD.FormattingEnabled = True
        Me.comboBAUD.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200"})
        Me.comboBAUD.Location = New System.Drawing.Point(172, 124)
        Me.comboBAUD.MaxDropDownItems = 100
        Me.comboBAUD.Name = "comboBAUD"
        Me.comboBAUD.Size = New System.Drawing.Size(103, 23)
        Me.comboBAUD.TabIndex = 174
        Me.comboBAUD.Tag = "slave"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DimGray
        Me.Label8.Location = New System.Drawing.Point(125, 127)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 15)
        Me.Label8.TabIndex = 173
        Me.Label8.Tag = "slave"
        Me.Label8.Text = "Baud"
        '
        'txtSLAVENODE
        '
        Me.txtSLAVENODE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSLAVENODE.Location = New System.Drawing.Point(63, 149)
        Me.txtSLAVENODE.Name = "txtSLAVENODE"
        Me.txtSLAVENODE.Size = New System.Drawing.Size(38, 23)
        Me.txtSLAVENODE.TabIndex = 172
        Me.txtSLAVENODE.Tag = "slave"
        Me.txtSLAVENODE.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(10, 152)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 15)
        Me.Label4.TabIndex = 170
        Me.Label4.Tag = "slave"
        Me.Label4.Text = "Node"
        '
        'txtPORTSLAVE
        '
        Me.txtPORTSLAVE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPORTSLAVE.Location = New System.Drawing.Point(63, 124)
        Me.txtPORTSLAVE.Name = "txtPORTSLAVE"
        Me.txtPORTSLAVE.Size = New System.Drawing.Size(38, 23)
        Me.txtPORTSLAVE.TabIndex = 168
        Me.txtPORTSLAVE.Tag = "slave"
        Me.txtPORTSLAVE.Text = "502"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DimGray
        Me.Label7.Location = New System.Drawing.Point(10, 127)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 15)
        Me.Label7.TabIndex = 167
        Me.Label7.Tag = "slave"
        Me.Label7.Text = "Port"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(10, 100)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 15)
        Me.Label9.TabIndex = 183
        Me.Label9.Text = "Slave Setup"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(10, 187)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 12, 3, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 15)
        Me.Label10.TabIndex = 184
        Me.Label10.Text = "Register Update Options"
        '
        'radUPDATEUSERDEFINEDREGS
        '
        Me.radUPDATEUSERDEFINEDREGS.AutoSize = True
        Me.radUPDATEUSERDEFINEDREGS.Enabled = False
        Me.radUPDATEUSERDEFINEDREGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radUPDATEUSERDEFINEDREGS.ForeColor = System.Drawing.Color.DimGray
        Me.radUPDATEUSERDEFINEDREGS.Location = New System.Drawing.Point(6, 22)
        Me.radUPDATEUSERDEFINEDREGS.Name = "radUPDATEUSERDEFINEDREGS"
        Me.radUPDATEUSERDEFINEDREGS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radUPDATEUSERDEFINEDREGS.Size = New System.Drawing.Size(193, 19)
        Me.radUPDATEUSERDEFINEDREGS.TabIndex = 185
        Me.radUPDATEUSERDEFINEDREGS.Text = "Update user-defined registers"
        Me.radUPDATEUSERDEFINEDREGS.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoEllipsis = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(6, 47)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(532, 55)
        Me.Label11.TabIndex = 186
        Me.Label11.Tag = "tcp"
        Me.Label11.Text = resources.GetString("Label11.Text")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.DimGray
        Me.Label12.Location = New System.Drawing.Point(6, 108)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(83, 15)
        Me.Label12.TabIndex = 187
        Me.Label12.Tag = "slave"
        Me.Label12.Text = "Register 3000:"
        '
        'txtREG3000
        '
        Me.txtREG3000.Enabled = False
        Me.txtREG3000.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREG3000.Location = New System.Drawing.Point(95, 105)
        Me.txtREG3000.Name = "txtREG3000"
        Me.txtREG3000.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtREG3000.Size = New System.Drawing.Size(54, 23)
        Me.txtREG3000.TabIndex = 188
        Me.txtREG3000.Tag = "slave"
        Me.txtREG3000.Text = "0"
        '
        'txtREG3001
        '
        Me.txtREG3001.Enabled = False
        Me.txtREG3001.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREG3001.Location = New System.Drawing.Point(244, 105)
        Me.txtREG3001.Name = "txtREG3001"
        Me.txtREG3001.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtREG3001.Size = New System.Drawing.Size(54, 23)
        Me.txtREG3001.TabIndex = 190
        Me.txtREG3001.Tag = "slave"
        Me.txtREG3001.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.DimGray
        Me.Label18.Location = New System.Drawing.Point(155, 108)
        Me.Label18.Margin = New System.Windows.Forms.Padding(3)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(83, 15)
        Me.Label18.TabIndex = 189
        Me.Label18.Tag = "slave"
        Me.Label18.Text = "Register 3001:"
        '
        'btnAPPLY
        '
        Me.btnAPPLY.Enabled = False
        Me.btnAPPLY.Location = New System.Drawing.Point(304, 105)
        Me.btnAPPLY.Name = "btnAPPLY"
        Me.btnAPPLY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAPPLY.Size = New System.Drawing.Size(75, 23)
        Me.btnAPPLY.TabIndex = 192
        Me.btnAPPLY.Tag = "slave"
        Me.btnAPPLY.Text = "Apply"
        Me.btnAPPLY.UseVisualStyleBackColor = True
        '
        'statusMASTERREQUEST
        '
        Me.statusMASTERREQUEST.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.statusMASTERREQUEST.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.LED, Me.MasterMsg, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4})
        Me.statusMASTERREQUEST.Location = New System.Drawing.Point(0, 484)
        Me.statusMASTERREQUEST.Name = "statusMASTERREQUEST"
        Me.statusMASTERREQUEST.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.statusMASTERREQUEST.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.statusMASTERREQUEST.Size = New System.Drawing.Size(569, 25)
        Me.statusMASTERREQUEST.SizingGrip = False
        Me.statusMASTERREQUEST.TabIndex = 193
        Me.statusMASTERREQUEST.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(132, 20)
        Me.ToolStripStatusLabel1.Text = "Last master transaction:"
        '
        'LED
        '
        Me.LED.Image = Global.ObnoRex.My.Resources.Resources.grey_circle
        Me.LED.Name = "LED"
        Me.LED.Size = New System.Drawing.Size(16, 20)
        '
        'MasterMsg
        '
        Me.MasterMsg.AutoSize = False
        Me.MasterMsg.ForeColor = System.Drawing.Color.Gray
        Me.MasterMsg.Name = "MasterMsg"
        Me.MasterMsg.Size = New System.Drawing.Size(230, 20)
        Me.MasterMsg.Text = "<none>"
        Me.MasterMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 20)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(0, 20)
        '
        'tmrFLASHLED
        '
        Me.tmrFLASHLED.Interval = 50
        '
        'radUPDATEMAINREGS
        '
        Me.radUPDATEMAINREGS.AutoSize = True
        Me.radUPDATEMAINREGS.Checked = True
        Me.radUPDATEMAINREGS.Enabled = False
        Me.radUPDATEMAINREGS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radUPDATEMAINREGS.ForeColor = System.Drawing.Color.DimGray
        Me.radUPDATEMAINREGS.Location = New System.Drawing.Point(6, 22)
        Me.radUPDATEMAINREGS.Name = "radUPDATEMAINREGS"
        Me.radUPDATEMAINREGS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.radUPDATEMAINREGS.Size = New System.Drawing.Size(231, 19)
        Me.radUPDATEMAINREGS.TabIndex = 194
        Me.radUPDATEMAINREGS.TabStop = True
        Me.radUPDATEMAINREGS.Text = "Update main registers for this device"
        Me.radUPDATEMAINREGS.UseVisualStyleBackColor = True
        '
        'lblUPDATEMAINREGS
        '
        Me.lblUPDATEMAINREGS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUPDATEMAINREGS.AutoEllipsis = True
        Me.lblUPDATEMAINREGS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUPDATEMAINREGS.ForeColor = System.Drawing.Color.Gray
        Me.lblUPDATEMAINREGS.Location = New System.Drawing.Point(6, 47)
        Me.lblUPDATEMAINREGS.Margin = New System.Windows.Forms.Padding(3)
        Me.lblUPDATEMAINREGS.Name = "lblUPDATEMAINREGS"
        Me.lblUPDATEMAINREGS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUPDATEMAINREGS.Size = New System.Drawing.Size(532, 24)
        Me.lblUPDATEMAINREGS.TabIndex = 195
        Me.lblUPDATEMAINREGS.Tag = "tcp"
        Me.lblUPDATEMAINREGS.Text = "Main registers are:"
        '
        'chkREADREGS
        '
        Me.chkREADREGS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkREADREGS.AutoSize = True
        Me.chkREADREGS.Enabled = False
        Me.chkREADREGS.ForeColor = System.Drawing.Color.DimGray
        Me.chkREADREGS.Location = New System.Drawing.Point(19, 447)
        Me.chkREADREGS.Name = "chkREADREGS"
        Me.chkREADREGS.Size = New System.Drawing.Size(203, 19)
        Me.chkREADREGS.TabIndex = 197
        Me.chkREADREGS.Text = "Continuously update the registers"
        Me.chkREADREGS.UseVisualStyleBackColor = True
        '
        'tmrFLASHAPPLED
        '
        Me.tmrFLASHAPPLED.Interval = 50
        '
        'picMAINACQUISITION
        '
        Me.picMAINACQUISITION.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picMAINACQUISITION.Image = Global.ObnoRex.My.Resources.Resources.grey_circle
        Me.picMAINACQUISITION.Location = New System.Drawing.Point(231, 447)
        Me.picMAINACQUISITION.Name = "picMAINACQUISITION"
        Me.picMAINACQUISITION.Size = New System.Drawing.Size(19, 18)
        Me.picMAINACQUISITION.TabIndex = 198
        Me.picMAINACQUISITION.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(569, 78)
        Me.Panel1.TabIndex = 146
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(0, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(341, 76)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Modbus Slave Console"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnHELP_SLAVE
        '
        Me.btnHELP_SLAVE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHELP_SLAVE.ForeColor = System.Drawing.Color.Black
        Me.btnHELP_SLAVE.Location = New System.Drawing.Point(401, 458)
        Me.btnHELP_SLAVE.Name = "btnHELP_SLAVE"
        Me.btnHELP_SLAVE.Size = New System.Drawing.Size(75, 23)
        Me.btnHELP_SLAVE.TabIndex = 199
        Me.btnHELP_SLAVE.Text = "Help"
        Me.btnHELP_SLAVE.UseVisualStyleBackColor = True
        '
        'modBUSSLAVE
        '
        Me.modBUSSLAVE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.modBUSSLAVE.Enabled = True
        Me.modBUSSLAVE.Location = New System.Drawing.Point(311, 88)
        Me.modBUSSLAVE.Name = "modBUSSLAVE"
        Me.modBUSSLAVE.OcxState = CType(resources.GetObject("modBUSSLAVE.OcxState"), System.Windows.Forms.AxHost.State)
        Me.modBUSSLAVE.Size = New System.Drawing.Size(246, 22)
        Me.modBUSSLAVE.TabIndex = 191
        Me.modBUSSLAVE.TabStop = False
        Me.modBUSSLAVE.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radUPDATEUSERDEFINEDREGS)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtREG3000)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.txtREG3001)
        Me.GroupBox1.Controls.Add(Me.btnAPPLY)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 208)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox1.Size = New System.Drawing.Size(544, 138)
        Me.GroupBox1.TabIndex = 200
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radUPDATEMAINREGS)
        Me.GroupBox2.Controls.Add(Me.lblUPDATEMAINREGS)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 352)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox2.Size = New System.Drawing.Size(544, 74)
        Me.GroupBox2.TabIndex = 201
        Me.GroupBox2.TabStop = False
        '
        'frmmodBUSSLAVE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(569, 509)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.modBUSSLAVE)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.btnHELP_SLAVE)
        Me.Controls.Add(Me.picMAINACQUISITION)
        Me.Controls.Add(Me.chkREADREGS)
        Me.Controls.Add(Me.statusMASTERREQUEST)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnDISCONNECTSLAVE)
        Me.Controls.Add(Me.btnCONNECTSLAVE)
        Me.Controls.Add(Me.comboSTOPBITS)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.comboDATABITS)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.comboPARITY)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.comboBAUD)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSLAVENODE)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPORTSLAVE)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 900)
        Me.MinimumSize = New System.Drawing.Size(493, 520)
        Me.Name = "frmmodBUSSLAVE"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "?"
        Me.statusMASTERREQUEST.ResumeLayout(False)
        Me.statusMASTERREQUEST.PerformLayout()
        CType(Me.picMAINACQUISITION, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.modBUSSLAVE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents BackGroundSlave As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnDISCONNECTSLAVE As Button
    Friend WithEvents btnCONNECTSLAVE As Button
    Friend WithEvents comboSTOPBITS As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents comboDATABITS As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents comboPARITY As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents comboBAUD As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtSLAVENODE As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtPORTSLAVE As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents radUPDATEUSERDEFINEDREGS As RadioButton
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txtREG3000 As TextBox
    Friend WithEvents txtREG3001 As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents modBUSSLAVE As AxMBSLAVEV7Lib.AxMbSlaveV7
    Friend WithEvents btnAPPLY As Button
    Friend WithEvents statusMASTERREQUEST As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents MasterMsg As ToolStripStatusLabel
    Friend WithEvents LED As ToolStripStatusLabel
    Friend WithEvents tmrFLASHLED As Timer
    Friend WithEvents radUPDATEMAINREGS As RadioButton
    Friend WithEvents lblUPDATEMAINREGS As Label
    Friend WithEvents chkREADREGS As CheckBox
    Friend WithEvents picMAINACQUISITION As PictureBox
    Friend WithEvents tmrFLASHAPPLED As Timer
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents btnHELP_SLAVE As Button
    Friend WithEvents tmrCHECKSLAVESTOPPED As Timer
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
End Class
