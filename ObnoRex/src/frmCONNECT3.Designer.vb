<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCONNECT3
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
        Dim listviewDEVICES_GROUP1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Cooled mirror", System.Windows.Forms.HorizontalAlignment.Left)
        Dim listviewDEVICES_GROUP2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("RH transmitter", System.Windows.Forms.HorizontalAlignment.Left)
        Dim listviewDEVICES_GROUP3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Dewpoint transmitter", System.Windows.Forms.HorizontalAlignment.Left)
        Dim listviewDEVICES_GROUP4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Miscellaneous", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCONNECT3))
        Me.listviewDEVICES = New System.Windows.Forms.ListView()
        Me.imageListDevices = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSELECTDEVICE = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.radSERIAL = New System.Windows.Forms.RadioButton()
        Me.radTCP = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.comboCOMMPORT = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIP1 = New System.Windows.Forms.TextBox()
        Me.txtIP2 = New System.Windows.Forms.TextBox()
        Me.txtIP3 = New System.Windows.Forms.TextBox()
        Me.txtIP4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPORT = New System.Windows.Forms.TextBox()
        Me.btnTEST = New System.Windows.Forms.Button()
        Me.txtADDRESS = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblTEST = New System.Windows.Forms.Label()
        Me.btnNEXT = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHELP_CONNECT = New System.Windows.Forms.Button()
        Me.optVDS = New System.Windows.Forms.RadioButton()
        Me.optDG4 = New System.Windows.Forms.RadioButton()
        Me.btnLAUNCHPROFILING = New System.Windows.Forms.Button()
        Me.optOPTICAL = New System.Windows.Forms.RadioButton()
        Me.btnABOUT = New System.Windows.Forms.Button()
        Me.btnREFRESHPORTS = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPCNAME = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.tmrGETVERSION = New System.Windows.Forms.Timer(Me.components)
        Me.backgroundGETPORTS = New System.ComponentModel.BackgroundWorker()
        Me.panelPROFILING = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tmrflashStart = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.xmlWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.picTICK = New System.Windows.Forms.PictureBox()
        Me.picCROSS = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblXMLUPDATES2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblUPDATES2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVERSIONS2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDOWNLOAD2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panelPROFILING.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picTICK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCROSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'listviewDEVICES
        '
        Me.listviewDEVICES.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.listviewDEVICES.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.listviewDEVICES.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.listviewDEVICES.BackColor = System.Drawing.Color.White
        Me.listviewDEVICES.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.listviewDEVICES.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listviewDEVICES.ForeColor = System.Drawing.Color.DimGray
        listviewDEVICES_GROUP1.Header = "Cooled mirror"
        listviewDEVICES_GROUP1.Name = "CooledMirror"
        listviewDEVICES_GROUP2.Header = "RH transmitter"
        listviewDEVICES_GROUP2.Name = "RHTransmitter"
        listviewDEVICES_GROUP3.Header = "Dewpoint transmitter"
        listviewDEVICES_GROUP3.Name = "DewpointTransmitter"
        listviewDEVICES_GROUP4.Header = "Miscellaneous"
        listviewDEVICES_GROUP4.Name = "Miscellaneous"
        Me.listviewDEVICES.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {listviewDEVICES_GROUP1, listviewDEVICES_GROUP2, listviewDEVICES_GROUP3, listviewDEVICES_GROUP4})
        Me.listviewDEVICES.HideSelection = False
        Me.listviewDEVICES.LargeImageList = Me.imageListDevices
        Me.listviewDEVICES.Location = New System.Drawing.Point(15, 117)
        Me.listviewDEVICES.Margin = New System.Windows.Forms.Padding(3, 3, 12, 3)
        Me.listviewDEVICES.MultiSelect = False
        Me.listviewDEVICES.Name = "listviewDEVICES"
        Me.listviewDEVICES.ShowGroups = False
        Me.listviewDEVICES.Size = New System.Drawing.Size(577, 432)
        Me.listviewDEVICES.TabIndex = 10
        Me.listviewDEVICES.UseCompatibleStateImageBehavior = False
        '
        'imageListDevices
        '
        Me.imageListDevices.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imageListDevices.ImageSize = New System.Drawing.Size(60, 60)
        Me.imageListDevices.TransparentColor = System.Drawing.Color.Lime
        '
        'lblSELECTDEVICE
        '
        Me.lblSELECTDEVICE.AutoEllipsis = True
        Me.lblSELECTDEVICE.AutoSize = True
        Me.lblSELECTDEVICE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSELECTDEVICE.ForeColor = System.Drawing.Color.Black
        Me.lblSELECTDEVICE.Location = New System.Drawing.Point(15, 89)
        Me.lblSELECTDEVICE.Margin = New System.Windows.Forms.Padding(3, 0, 0, 12)
        Me.lblSELECTDEVICE.Name = "lblSELECTDEVICE"
        Me.lblSELECTDEVICE.Size = New System.Drawing.Size(100, 15)
        Me.lblSELECTDEVICE.TabIndex = 82
        Me.lblSELECTDEVICE.Text = "SELECT A DEVICE"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(604, 89)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 15)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "COMMUNICATIONS"
        '
        'radSERIAL
        '
        Me.radSERIAL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radSERIAL.AutoSize = True
        Me.radSERIAL.Checked = True
        Me.radSERIAL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radSERIAL.ForeColor = System.Drawing.Color.DimGray
        Me.radSERIAL.Location = New System.Drawing.Point(607, 117)
        Me.radSERIAL.Margin = New System.Windows.Forms.Padding(3, 3, 3, 9)
        Me.radSERIAL.Name = "radSERIAL"
        Me.radSERIAL.Size = New System.Drawing.Size(96, 19)
        Me.radSERIAL.TabIndex = 84
        Me.radSERIAL.TabStop = True
        Me.radSERIAL.Tag = "serial"
        Me.radSERIAL.Text = "SERIAL PORT"
        Me.ToolTip1.SetToolTip(Me.radSERIAL, "Communications over a serial port.")
        Me.radSERIAL.UseVisualStyleBackColor = True
        '
        'radTCP
        '
        Me.radTCP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radTCP.AutoSize = True
        Me.radTCP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radTCP.ForeColor = System.Drawing.Color.DimGray
        Me.radTCP.Location = New System.Drawing.Point(606, 169)
        Me.radTCP.Margin = New System.Windows.Forms.Padding(3, 3, 3, 9)
        Me.radTCP.Name = "radTCP"
        Me.radTCP.Size = New System.Drawing.Size(62, 19)
        Me.radTCP.TabIndex = 85
        Me.radTCP.Tag = "tcp"
        Me.radTCP.Text = "TCP/IP"
        Me.ToolTip1.SetToolTip(Me.radTCP, "Communications over a LAN.")
        Me.radTCP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(805, 119)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 0, 3, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 86
        Me.Label3.Tag = "serial"
        Me.Label3.Text = "Ports"
        Me.Label3.Visible = False
        '
        'comboCOMMPORT
        '
        Me.comboCOMMPORT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboCOMMPORT.BackColor = System.Drawing.Color.White
        Me.comboCOMMPORT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboCOMMPORT.DropDownWidth = 100
        Me.comboCOMMPORT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboCOMMPORT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboCOMMPORT.FormattingEnabled = True
        Me.comboCOMMPORT.Items.AddRange(New Object() {"Busy looking for serial ports..."})
        Me.comboCOMMPORT.Location = New System.Drawing.Point(607, 140)
        Me.comboCOMMPORT.MaxDropDownItems = 100
        Me.comboCOMMPORT.Name = "comboCOMMPORT"
        Me.comboCOMMPORT.Size = New System.Drawing.Size(231, 23)
        Me.comboCOMMPORT.TabIndex = 87
        Me.comboCOMMPORT.Tag = "serial"
        Me.ToolTip1.SetToolTip(Me.comboCOMMPORT, "List of communication ports available on Windows host.")
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Enabled = False
        Me.Label4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(623, 194)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 15)
        Me.Label4.TabIndex = 88
        Me.Label4.Tag = "tcp"
        Me.Label4.Text = "IP address"
        '
        'txtIP1
        '
        Me.txtIP1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIP1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP1.Location = New System.Drawing.Point(688, 191)
        Me.txtIP1.Name = "txtIP1"
        Me.txtIP1.Size = New System.Drawing.Size(33, 23)
        Me.txtIP1.TabIndex = 89
        Me.txtIP1.Tag = "tcp"
        '
        'txtIP2
        '
        Me.txtIP2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIP2.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP2.Location = New System.Drawing.Point(727, 191)
        Me.txtIP2.Name = "txtIP2"
        Me.txtIP2.Size = New System.Drawing.Size(33, 23)
        Me.txtIP2.TabIndex = 90
        Me.txtIP2.Tag = "tcp"
        '
        'txtIP3
        '
        Me.txtIP3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIP3.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP3.Location = New System.Drawing.Point(766, 191)
        Me.txtIP3.Name = "txtIP3"
        Me.txtIP3.Size = New System.Drawing.Size(33, 23)
        Me.txtIP3.TabIndex = 91
        Me.txtIP3.Tag = "tcp"
        '
        'txtIP4
        '
        Me.txtIP4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIP4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP4.Location = New System.Drawing.Point(805, 191)
        Me.txtIP4.Name = "txtIP4"
        Me.txtIP4.Size = New System.Drawing.Size(33, 23)
        Me.txtIP4.TabIndex = 92
        Me.txtIP4.Tag = "tcp"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Enabled = False
        Me.Label5.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(623, 249)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 15)
        Me.Label5.TabIndex = 93
        Me.Label5.Tag = "tcp"
        Me.Label5.Text = "Port"
        '
        'txtPORT
        '
        Me.txtPORT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPORT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPORT.Location = New System.Drawing.Point(688, 247)
        Me.txtPORT.Margin = New System.Windows.Forms.Padding(3, 3, 3, 12)
        Me.txtPORT.Name = "txtPORT"
        Me.txtPORT.Size = New System.Drawing.Size(33, 23)
        Me.txtPORT.TabIndex = 94
        Me.txtPORT.Tag = "tcp"
        Me.txtPORT.Text = "502"
        Me.ToolTip1.SetToolTip(Me.txtPORT, "Modbus TCP master port")
        '
        'btnTEST
        '
        Me.btnTEST.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTEST.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTEST.Location = New System.Drawing.Point(607, 320)
        Me.btnTEST.Name = "btnTEST"
        Me.btnTEST.Size = New System.Drawing.Size(75, 23)
        Me.btnTEST.TabIndex = 95
        Me.btnTEST.Tag = ""
        Me.btnTEST.Text = "Connect..."
        Me.ToolTip1.SetToolTip(Me.btnTEST, "Test communications between software and chosen device.")
        Me.btnTEST.UseVisualStyleBackColor = True
        '
        'txtADDRESS
        '
        Me.txtADDRESS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtADDRESS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtADDRESS.Location = New System.Drawing.Point(688, 284)
        Me.txtADDRESS.MaxLength = 3
        Me.txtADDRESS.Name = "txtADDRESS"
        Me.txtADDRESS.Size = New System.Drawing.Size(33, 23)
        Me.txtADDRESS.TabIndex = 98
        Me.txtADDRESS.Tag = "serial"
        Me.txtADDRESS.Text = "1"
        Me.ToolTip1.SetToolTip(Me.txtADDRESS, "Modbus node or address (usually 1)")
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DimGray
        Me.Label7.Location = New System.Drawing.Point(604, 287)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 15)
        Me.Label7.TabIndex = 97
        Me.Label7.Text = "Modbus node"
        '
        'lblTEST
        '
        Me.lblTEST.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTEST.AutoEllipsis = True
        Me.lblTEST.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTEST.ForeColor = System.Drawing.Color.DimGray
        Me.lblTEST.Location = New System.Drawing.Point(607, 346)
        Me.lblTEST.Name = "lblTEST"
        Me.lblTEST.Size = New System.Drawing.Size(231, 43)
        Me.lblTEST.TabIndex = 100
        '
        'btnNEXT
        '
        Me.btnNEXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNEXT.Enabled = False
        Me.btnNEXT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNEXT.ForeColor = System.Drawing.Color.Black
        Me.btnNEXT.Location = New System.Drawing.Point(763, 320)
        Me.btnNEXT.Name = "btnNEXT"
        Me.btnNEXT.Size = New System.Drawing.Size(75, 23)
        Me.btnNEXT.TabIndex = 101
        Me.btnNEXT.Text = "Next >"
        Me.ToolTip1.SetToolTip(Me.btnNEXT, "Move onto main options page.")
        Me.btnNEXT.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Silver
        Me.Label9.Location = New System.Drawing.Point(719, 192)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 13)
        Me.Label9.TabIndex = 107
        Me.Label9.Tag = ""
        Me.Label9.Text = "."
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Silver
        Me.Label10.Location = New System.Drawing.Point(758, 192)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(10, 13)
        Me.Label10.TabIndex = 108
        Me.Label10.Tag = ""
        Me.Label10.Text = "."
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Silver
        Me.Label11.Location = New System.Drawing.Point(797, 192)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(10, 13)
        Me.Label11.TabIndex = 109
        Me.Label11.Tag = ""
        Me.Label11.Text = "."
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.LightGray
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label12.Location = New System.Drawing.Point(3, 71)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(852, 6)
        Me.Label12.TabIndex = 110
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipTitle = "Galvedor Application Software"
        '
        'btnHELP_CONNECT
        '
        Me.btnHELP_CONNECT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHELP_CONNECT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHELP_CONNECT.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider.SetHelpKeyword(Me.btnHELP_CONNECT, "")
        Me.HelpProvider.SetHelpString(Me.btnHELP_CONNECT, "")
        Me.btnHELP_CONNECT.Location = New System.Drawing.Point(782, 526)
        Me.btnHELP_CONNECT.Name = "btnHELP_CONNECT"
        Me.HelpProvider.SetShowHelp(Me.btnHELP_CONNECT, False)
        Me.btnHELP_CONNECT.Size = New System.Drawing.Size(56, 23)
        Me.btnHELP_CONNECT.TabIndex = 160
        Me.btnHELP_CONNECT.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.btnHELP_CONNECT, "Show help for this window.")
        Me.btnHELP_CONNECT.UseVisualStyleBackColor = True
        '
        'optVDS
        '
        Me.optVDS.AutoSize = True
        Me.optVDS.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVDS.ForeColor = System.Drawing.Color.DimGray
        Me.optVDS.Location = New System.Drawing.Point(65, 19)
        Me.optVDS.Margin = New System.Windows.Forms.Padding(1, 3, 3, 3)
        Me.optVDS.Name = "optVDS"
        Me.optVDS.Size = New System.Drawing.Size(49, 19)
        Me.optVDS.TabIndex = 0
        Me.optVDS.Text = "VDS"
        Me.ToolTip1.SetToolTip(Me.optVDS, "Choose VDS as the humidity generator.")
        Me.optVDS.UseVisualStyleBackColor = True
        '
        'optDG4
        '
        Me.optDG4.AutoSize = True
        Me.optDG4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDG4.ForeColor = System.Drawing.Color.DimGray
        Me.optDG4.Location = New System.Drawing.Point(118, 19)
        Me.optDG4.Margin = New System.Windows.Forms.Padding(1, 3, 3, 3)
        Me.optDG4.Name = "optDG4"
        Me.optDG4.Size = New System.Drawing.Size(54, 19)
        Me.optDG4.TabIndex = 1
        Me.optDG4.Text = "DG-4"
        Me.ToolTip1.SetToolTip(Me.optDG4, "Choose DG-4 as the humidity generator.")
        Me.optDG4.UseVisualStyleBackColor = True
        '
        'btnLAUNCHPROFILING
        '
        Me.btnLAUNCHPROFILING.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnLAUNCHPROFILING.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLAUNCHPROFILING.Location = New System.Drawing.Point(0, 40)
        Me.btnLAUNCHPROFILING.Name = "btnLAUNCHPROFILING"
        Me.btnLAUNCHPROFILING.Size = New System.Drawing.Size(75, 23)
        Me.btnLAUNCHPROFILING.TabIndex = 96
        Me.btnLAUNCHPROFILING.Tag = ""
        Me.btnLAUNCHPROFILING.Text = "Launch"
        Me.ToolTip1.SetToolTip(Me.btnLAUNCHPROFILING, "Launch the humidity profiling window.")
        Me.btnLAUNCHPROFILING.UseVisualStyleBackColor = True
        '
        'optOPTICAL
        '
        Me.optOPTICAL.AutoSize = True
        Me.optOPTICAL.Checked = True
        Me.optOPTICAL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOPTICAL.ForeColor = System.Drawing.Color.DimGray
        Me.optOPTICAL.Location = New System.Drawing.Point(0, 19)
        Me.optOPTICAL.Margin = New System.Windows.Forms.Padding(3, 3, 1, 3)
        Me.optOPTICAL.Name = "optOPTICAL"
        Me.optOPTICAL.Size = New System.Drawing.Size(63, 19)
        Me.optOPTICAL.TabIndex = 97
        Me.optOPTICAL.TabStop = True
        Me.optOPTICAL.Text = "Optical"
        Me.ToolTip1.SetToolTip(Me.optOPTICAL, "Choose Optical as the humidity generator.")
        Me.optOPTICAL.UseVisualStyleBackColor = True
        '
        'btnABOUT
        '
        Me.btnABOUT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnABOUT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnABOUT.ForeColor = System.Drawing.Color.Black
        Me.btnABOUT.Location = New System.Drawing.Point(720, 526)
        Me.btnABOUT.Name = "btnABOUT"
        Me.btnABOUT.Size = New System.Drawing.Size(56, 23)
        Me.btnABOUT.TabIndex = 171
        Me.btnABOUT.Text = "About"
        Me.ToolTip1.SetToolTip(Me.btnABOUT, "Show about information for this software.")
        Me.btnABOUT.UseVisualStyleBackColor = True
        '
        'btnREFRESHPORTS
        '
        Me.btnREFRESHPORTS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnREFRESHPORTS.BackColor = System.Drawing.SystemColors.Control
        Me.btnREFRESHPORTS.ForeColor = System.Drawing.Color.Black
        Me.btnREFRESHPORTS.Image = CType(resources.GetObject("btnREFRESHPORTS.Image"), System.Drawing.Image)
        Me.btnREFRESHPORTS.Location = New System.Drawing.Point(727, 114)
        Me.btnREFRESHPORTS.Margin = New System.Windows.Forms.Padding(3, 3, 3, 12)
        Me.btnREFRESHPORTS.Name = "btnREFRESHPORTS"
        Me.btnREFRESHPORTS.Size = New System.Drawing.Size(21, 23)
        Me.btnREFRESHPORTS.TabIndex = 159
        Me.btnREFRESHPORTS.Tag = "serial"
        Me.btnREFRESHPORTS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnREFRESHPORTS, "Refresh communication ports.")
        Me.btnREFRESHPORTS.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(623, 222)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 15)
        Me.Label1.TabIndex = 111
        Me.Label1.Tag = "tcp"
        Me.Label1.Text = "Name"
        '
        'txtPCNAME
        '
        Me.txtPCNAME.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPCNAME.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPCNAME.Location = New System.Drawing.Point(688, 219)
        Me.txtPCNAME.Name = "txtPCNAME"
        Me.txtPCNAME.Size = New System.Drawing.Size(150, 23)
        Me.txtPCNAME.TabIndex = 112
        Me.txtPCNAME.Tag = "tcp"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Location = New System.Drawing.Point(604, 209)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 0, 3, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 15)
        Me.Label6.TabIndex = 113
        Me.Label6.Tag = "tcp"
        Me.Label6.Text = "or"
        '
        'HelpProvider
        '
        Me.HelpProvider.HelpNamespace = "C:\GALVEDOR\PROJECTS\Universal Application Software\UniversalObnoRex\UniversalA" &
    "ppSoftware\bin\Debug\webhelp\index.html"
        '
        'WebBrowser
        '
        Me.WebBrowser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser.Location = New System.Drawing.Point(501, 11)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.ScriptErrorsSuppressed = True
        Me.WebBrowser.ScrollBarsEnabled = False
        Me.WebBrowser.Size = New System.Drawing.Size(68, 37)
        Me.WebBrowser.TabIndex = 163
        Me.WebBrowser.Url = New System.Uri("", System.UriKind.Relative)
        Me.WebBrowser.Visible = False
        Me.WebBrowser.WebBrowserShortcutsEnabled = False
        '
        'tmrGETVERSION
        '
        Me.tmrGETVERSION.Enabled = True
        Me.tmrGETVERSION.Interval = 2500
        '
        'backgroundGETPORTS
        '
        Me.backgroundGETPORTS.WorkerReportsProgress = True
        Me.backgroundGETPORTS.WorkerSupportsCancellation = True
        '
        'panelPROFILING
        '
        Me.panelPROFILING.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelPROFILING.Controls.Add(Me.Label14)
        Me.panelPROFILING.Controls.Add(Me.optOPTICAL)
        Me.panelPROFILING.Controls.Add(Me.btnLAUNCHPROFILING)
        Me.panelPROFILING.Controls.Add(Me.optDG4)
        Me.panelPROFILING.Controls.Add(Me.optVDS)
        Me.panelPROFILING.Location = New System.Drawing.Point(607, 392)
        Me.panelPROFILING.Name = "panelPROFILING"
        Me.panelPROFILING.Size = New System.Drawing.Size(231, 63)
        Me.panelPROFILING.TabIndex = 170
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(-3, 0)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(114, 15)
        Me.Label14.TabIndex = 169
        Me.Label14.Text = "HUMIDITY PROFILE"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.xmlWebBrowser)
        Me.Panel1.Controls.Add(Me.WebBrowser)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(852, 68)
        Me.Panel1.TabIndex = 81
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(0, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(292, 66)
        Me.Label13.TabIndex = 47
        Me.Label13.Text = "Device / Communications"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'xmlWebBrowser
        '
        Me.xmlWebBrowser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xmlWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.xmlWebBrowser.Location = New System.Drawing.Point(575, 11)
        Me.xmlWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.xmlWebBrowser.Name = "xmlWebBrowser"
        Me.xmlWebBrowser.ScriptErrorsSuppressed = True
        Me.xmlWebBrowser.ScrollBarsEnabled = False
        Me.xmlWebBrowser.Size = New System.Drawing.Size(73, 37)
        Me.xmlWebBrowser.TabIndex = 173
        Me.xmlWebBrowser.Url = New System.Uri("", System.UriKind.Relative)
        Me.xmlWebBrowser.Visible = False
        Me.xmlWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'picTICK
        '
        Me.picTICK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTICK.Image = My.Resources.Resources.tick_in_circle
        Me.picTICK.Location = New System.Drawing.Point(688, 323)
        Me.picTICK.Name = "picTICK"
        Me.picTICK.Size = New System.Drawing.Size(16, 16)
        Me.picTICK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTICK.TabIndex = 106
        Me.picTICK.TabStop = False
        Me.picTICK.Visible = False
        '
        'picCROSS
        '
        Me.picCROSS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picCROSS.Image = My.Resources.Resources.cross_red
        Me.picCROSS.Location = New System.Drawing.Point(688, 323)
        Me.picCROSS.Name = "picCROSS"
        Me.picCROSS.Size = New System.Drawing.Size(16, 16)
        Me.picCROSS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picCROSS.TabIndex = 105
        Me.picCROSS.TabStop = False
        Me.picCROSS.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.lblXMLUPDATES2, Me.lblUPDATES2, Me.lblVERSIONS2, Me.lblDOWNLOAD2})
        Me.StatusStrip1.Location = New System.Drawing.Point(3, 563)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(852, 22)
        Me.StatusStrip1.TabIndex = 176
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 3, 12, 2)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(123, 17)
        Me.ToolStripStatusLabel2.Text = "SOFTWARE UPDATES"
        '
        'lblXMLUPDATES2
        '
        Me.lblXMLUPDATES2.ForeColor = System.Drawing.Color.DimGray
        Me.lblXMLUPDATES2.Image = My.Resources.Resources.QuestionGrey
        Me.lblXMLUPDATES2.Name = "lblXMLUPDATES2"
        Me.lblXMLUPDATES2.Size = New System.Drawing.Size(179, 17)
        Me.lblXMLUPDATES2.Text = "Awaiting device connection..."
        '
        'lblUPDATES2
        '
        Me.lblUPDATES2.ForeColor = System.Drawing.Color.DimGray
        Me.lblUPDATES2.Image = My.Resources.Resources.loading_anim16x16
        Me.lblUPDATES2.Name = "lblUPDATES2"
        Me.lblUPDATES2.Size = New System.Drawing.Size(174, 17)
        Me.lblUPDATES2.Text = "Checking software updates..."
        '
        'lblVERSIONS2
        '
        Me.lblVERSIONS2.ForeColor = System.Drawing.Color.DimGray
        Me.lblVERSIONS2.Name = "lblVERSIONS2"
        Me.lblVERSIONS2.Size = New System.Drawing.Size(43, 17)
        Me.lblVERSIONS2.Text = "? and ?"
        Me.lblVERSIONS2.Visible = False
        '
        'lblDOWNLOAD2
        '
        Me.lblDOWNLOAD2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.lblDOWNLOAD2.IsLink = True
        Me.lblDOWNLOAD2.LinkColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.lblDOWNLOAD2.Name = "lblDOWNLOAD2"
        Me.lblDOWNLOAD2.Size = New System.Drawing.Size(192, 17)
        Me.lblDOWNLOAD2.Text = "Click here to open downloads page"
        Me.lblDOWNLOAD2.Visible = False
        '
        'frmCONNECT3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(858, 588)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnABOUT)
        Me.Controls.Add(Me.btnHELP_CONNECT)
        Me.Controls.Add(Me.panelPROFILING)
        Me.Controls.Add(Me.btnREFRESHPORTS)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPCNAME)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.btnNEXT)
        Me.Controls.Add(Me.lblTEST)
        Me.Controls.Add(Me.txtADDRESS)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnTEST)
        Me.Controls.Add(Me.txtPORT)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtIP4)
        Me.Controls.Add(Me.txtIP3)
        Me.Controls.Add(Me.txtIP2)
        Me.Controls.Add(Me.txtIP1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.comboCOMMPORT)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.radTCP)
        Me.Controls.Add(Me.radSERIAL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.listviewDEVICES)
        Me.Controls.Add(Me.lblSELECTDEVICE)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picTICK)
        Me.Controls.Add(Me.picCROSS)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 900)
        Me.MinimumSize = New System.Drawing.Size(400, 570)
        Me.Name = "frmCONNECT3"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "?"
        Me.panelPROFILING.ResumeLayout(False)
        Me.panelPROFILING.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.picTICK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCROSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents listviewDEVICES As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSELECTDEVICE As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radSERIAL As System.Windows.Forms.RadioButton
    Friend WithEvents radTCP As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtIP1 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPORT As System.Windows.Forms.TextBox
    Friend WithEvents btnTEST As System.Windows.Forms.Button
    Friend WithEvents txtADDRESS As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblTEST As System.Windows.Forms.Label
    Friend WithEvents btnNEXT As System.Windows.Forms.Button
    Friend WithEvents imageListDevices As System.Windows.Forms.ImageList
    Friend WithEvents picCROSS As System.Windows.Forms.PictureBox
    Friend WithEvents picTICK As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents txtPCNAME As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents btnREFRESHPORTS As Button
    Friend WithEvents btnHELP_CONNECT As Button
    Public WithEvents HelpProvider As HelpProvider
    Friend WithEvents WebBrowser As WebBrowser
    Friend WithEvents tmrGETVERSION As Timer
    Friend WithEvents backgroundGETPORTS As System.ComponentModel.BackgroundWorker
    Friend WithEvents panelPROFILING As Panel
    Friend WithEvents optDG4 As RadioButton
    Friend WithEvents optVDS As RadioButton
    Friend WithEvents btnLAUNCHPROFILING As Button
    Friend WithEvents optOPTICAL As RadioButton
    Public WithEvents comboCOMMPORT As ComboBox
    Friend WithEvents btnABOUT As Button
    Friend WithEvents tmrflashStart As Timer
    Friend WithEvents xmlWebBrowser As WebBrowser
    Friend WithEvents Label14 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents lblXMLUPDATES2 As ToolStripStatusLabel
    Friend WithEvents lblUPDATES2 As ToolStripStatusLabel
    Friend WithEvents lblVERSIONS2 As ToolStripStatusLabel
    Friend WithEvents lblDOWNLOAD2 As ToolStripStatusLabel
End Class
