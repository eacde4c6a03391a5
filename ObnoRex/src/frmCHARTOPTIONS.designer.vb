<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCHARTOPTIONS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCHARTOPTIONS))
        Me.chkXAUTOSCROLL = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnXJUMPFORWARD = New System.Windows.Forms.Button()
        Me.btnXJUMPBACK = New System.Windows.Forms.Button()
        Me.updownXJUMP = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.updownXSPAN = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkXAUTOSCALE = New System.Windows.Forms.CheckBox()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.groupYAXIS = New System.Windows.Forms.GroupBox()
        Me.txtYMIN = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtYMAX = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkYAUTOSCALE = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.mnuSERIES = New System.Windows.Forms.MenuStrip()
        Me.menuSERIES = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnZOOMOUT = New System.Windows.Forms.Button()
        Me.btnZOOMNORMAL = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.updownUPDATERATE = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnRESETCHART = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkSHOWMARKER = New System.Windows.Forms.CheckBox()
        Me.btnIMAGE = New System.Windows.Forms.Button()
        Me.btnFILE = New System.Windows.Forms.Button()
        Me.btnHELP_CHARTOPT = New System.Windows.Forms.Button()
        Me.comboLEGENDPOSITION = New System.Windows.Forms.ComboBox()
        Me.chkUSESETTINGS = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.updownXJUMP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updownXSPAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupYAXIS.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.mnuSERIES.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.updownUPDATERATE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkXAUTOSCROLL
        '
        Me.chkXAUTOSCROLL.AutoSize = True
        Me.chkXAUTOSCROLL.Checked = True
        Me.chkXAUTOSCROLL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkXAUTOSCROLL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkXAUTOSCROLL.Location = New System.Drawing.Point(6, 22)
        Me.chkXAUTOSCROLL.Name = "chkXAUTOSCROLL"
        Me.chkXAUTOSCROLL.Size = New System.Drawing.Size(85, 19)
        Me.chkXAUTOSCROLL.TabIndex = 95
        Me.chkXAUTOSCROLL.Text = "Auto-scroll"
        Me.ToolTip1.SetToolTip(Me.chkXAUTOSCROLL, "Auto-scroll the chart." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Check this to resume normal running of the chart.")
        Me.chkXAUTOSCROLL.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnXJUMPFORWARD)
        Me.GroupBox1.Controls.Add(Me.btnXJUMPBACK)
        Me.GroupBox1.Controls.Add(Me.updownXJUMP)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.updownXSPAN)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkXAUTOSCALE)
        Me.GroupBox1.Controls.Add(Me.chkXAUTOSCROLL)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(14, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(237, 140)
        Me.GroupBox1.TabIndex = 96
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "XAxis"
        '
        'btnXJUMPFORWARD
        '
        Me.btnXJUMPFORWARD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXJUMPFORWARD.Location = New System.Drawing.Point(190, 103)
        Me.btnXJUMPFORWARD.Name = "btnXJUMPFORWARD"
        Me.btnXJUMPFORWARD.Size = New System.Drawing.Size(29, 25)
        Me.btnXJUMPFORWARD.TabIndex = 102
        Me.btnXJUMPFORWARD.Text = ">"
        Me.ToolTip1.SetToolTip(Me.btnXJUMPFORWARD, "Shift XAxis forward.")
        Me.btnXJUMPFORWARD.UseVisualStyleBackColor = True
        '
        'btnXJUMPBACK
        '
        Me.btnXJUMPBACK.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXJUMPBACK.Location = New System.Drawing.Point(155, 103)
        Me.btnXJUMPBACK.Name = "btnXJUMPBACK"
        Me.btnXJUMPBACK.Size = New System.Drawing.Size(29, 25)
        Me.btnXJUMPBACK.TabIndex = 101
        Me.btnXJUMPBACK.Text = "<"
        Me.ToolTip1.SetToolTip(Me.btnXJUMPBACK, "Shift XAxis backward.")
        Me.btnXJUMPBACK.UseVisualStyleBackColor = True
        '
        'updownXJUMP
        '
        Me.updownXJUMP.BackColor = System.Drawing.Color.White
        Me.updownXJUMP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updownXJUMP.Location = New System.Drawing.Point(87, 104)
        Me.updownXJUMP.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.updownXJUMP.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updownXJUMP.Name = "updownXJUMP"
        Me.updownXJUMP.Size = New System.Drawing.Size(62, 23)
        Me.updownXJUMP.TabIndex = 100
        Me.ToolTip1.SetToolTip(Me.updownXJUMP, "Shift back and forth in time." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Choose the jump value and then click the < > button" &
        "s to navigate.")
        Me.updownXJUMP.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 107)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 15)
        Me.Label4.TabIndex = 99
        Me.Label4.Tag = "serial"
        Me.Label4.Text = "Shift (mins)"
        '
        'updownXSPAN
        '
        Me.updownXSPAN.BackColor = System.Drawing.Color.White
        Me.updownXSPAN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updownXSPAN.Location = New System.Drawing.Point(87, 75)
        Me.updownXSPAN.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updownXSPAN.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updownXSPAN.Name = "updownXSPAN"
        Me.updownXSPAN.Size = New System.Drawing.Size(62, 23)
        Me.updownXSPAN.TabIndex = 98
        Me.ToolTip1.SetToolTip(Me.updownXSPAN, "Adjust the chart XAxis span.")
        Me.updownXSPAN.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 77)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 15)
        Me.Label1.TabIndex = 97
        Me.Label1.Tag = "serial"
        Me.Label1.Text = "Span (mins)"
        '
        'chkXAUTOSCALE
        '
        Me.chkXAUTOSCALE.AutoSize = True
        Me.chkXAUTOSCALE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkXAUTOSCALE.Location = New System.Drawing.Point(6, 47)
        Me.chkXAUTOSCALE.Name = "chkXAUTOSCALE"
        Me.chkXAUTOSCALE.Size = New System.Drawing.Size(83, 19)
        Me.chkXAUTOSCALE.TabIndex = 96
        Me.chkXAUTOSCALE.Text = "Auto-scale"
        Me.ToolTip1.SetToolTip(Me.chkXAUTOSCALE, "Auto-scale the XAxis." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This scales the XAxis to show all data.")
        Me.chkXAUTOSCALE.UseVisualStyleBackColor = True
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCLOSE.ForeColor = System.Drawing.Color.Black
        Me.btnCLOSE.Location = New System.Drawing.Point(447, 447)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(75, 23)
        Me.btnCLOSE.TabIndex = 102
        Me.btnCLOSE.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.btnCLOSE, "Close the chart control window.")
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'groupYAXIS
        '
        Me.groupYAXIS.Controls.Add(Me.txtYMIN)
        Me.groupYAXIS.Controls.Add(Me.Label2)
        Me.groupYAXIS.Controls.Add(Me.txtYMAX)
        Me.groupYAXIS.Controls.Add(Me.Label3)
        Me.groupYAXIS.Controls.Add(Me.chkYAUTOSCALE)
        Me.groupYAXIS.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupYAXIS.Location = New System.Drawing.Point(14, 160)
        Me.groupYAXIS.Name = "groupYAXIS"
        Me.groupYAXIS.Size = New System.Drawing.Size(237, 124)
        Me.groupYAXIS.TabIndex = 103
        Me.groupYAXIS.TabStop = False
        Me.groupYAXIS.Text = "YAxis"
        '
        'txtYMIN
        '
        Me.txtYMIN.Enabled = False
        Me.txtYMIN.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYMIN.Location = New System.Drawing.Point(87, 76)
        Me.txtYMIN.Name = "txtYMIN"
        Me.txtYMIN.Size = New System.Drawing.Size(47, 23)
        Me.txtYMIN.TabIndex = 100
        Me.txtYMIN.Tag = "Yscale"
        Me.txtYMIN.Text = "-100"
        Me.ToolTip1.SetToolTip(Me.txtYMIN, "YAxis minimum value.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 79)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 15)
        Me.Label2.TabIndex = 99
        Me.Label2.Tag = "Yscale"
        Me.Label2.Text = "Minimum"
        '
        'txtYMAX
        '
        Me.txtYMAX.Enabled = False
        Me.txtYMAX.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYMAX.Location = New System.Drawing.Point(87, 47)
        Me.txtYMAX.Name = "txtYMAX"
        Me.txtYMAX.Size = New System.Drawing.Size(47, 23)
        Me.txtYMAX.TabIndex = 98
        Me.txtYMAX.Tag = "Yscale"
        Me.txtYMAX.Text = "100"
        Me.ToolTip1.SetToolTip(Me.txtYMAX, "YAxis maximum value.")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Enabled = False
        Me.Label3.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 50)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 15)
        Me.Label3.TabIndex = 97
        Me.Label3.Tag = "Yscale"
        Me.Label3.Text = "Maximum"
        '
        'chkYAUTOSCALE
        '
        Me.chkYAUTOSCALE.AutoSize = True
        Me.chkYAUTOSCALE.Checked = True
        Me.chkYAUTOSCALE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkYAUTOSCALE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkYAUTOSCALE.Location = New System.Drawing.Point(6, 22)
        Me.chkYAUTOSCALE.Name = "chkYAUTOSCALE"
        Me.chkYAUTOSCALE.Size = New System.Drawing.Size(83, 19)
        Me.chkYAUTOSCALE.TabIndex = 96
        Me.chkYAUTOSCALE.Text = "Auto-scale"
        Me.ToolTip1.SetToolTip(Me.chkYAUTOSCALE, "YAxis auto-scale option." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "When unchecked, you can enter the YAxis max. and min" &
        ". values manually.")
        Me.chkYAUTOSCALE.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.mnuSERIES)
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(14, 349)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(237, 53)
        Me.GroupBox3.TabIndex = 104
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Series"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 21)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 15)
        Me.Label5.TabIndex = 100
        Me.Label5.Tag = "serial"
        Me.Label5.Text = "Show/hide"
        '
        'mnuSERIES
        '
        Me.mnuSERIES.AutoSize = False
        Me.mnuSERIES.BackColor = System.Drawing.Color.Transparent
        Me.mnuSERIES.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuSERIES.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSERIES.GripMargin = New System.Windows.Forms.Padding(3)
        Me.mnuSERIES.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.mnuSERIES.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSERIES})
        Me.mnuSERIES.Location = New System.Drawing.Point(87, 15)
        Me.mnuSERIES.Margin = New System.Windows.Forms.Padding(3)
        Me.mnuSERIES.Name = "mnuSERIES"
        Me.mnuSERIES.Size = New System.Drawing.Size(131, 28)
        Me.mnuSERIES.Stretch = False
        Me.mnuSERIES.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.mnuSERIES, "Hide and show the various chart series.")
        '
        'menuSERIES
        '
        Me.menuSERIES.ForeColor = System.Drawing.Color.Black
        Me.menuSERIES.Name = "menuSERIES"
        Me.menuSERIES.Size = New System.Drawing.Size(90, 24)
        Me.menuSERIES.Text = "Choose series"
        Me.menuSERIES.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnZOOMOUT)
        Me.GroupBox4.Controls.Add(Me.btnZOOMNORMAL)
        Me.GroupBox4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(257, 14)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(237, 53)
        Me.GroupBox4.TabIndex = 105
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Zoom"
        '
        'btnZOOMOUT
        '
        Me.btnZOOMOUT.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnZOOMOUT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZOOMOUT.ForeColor = System.Drawing.Color.Black
        Me.btnZOOMOUT.Location = New System.Drawing.Point(83, 17)
        Me.btnZOOMOUT.Name = "btnZOOMOUT"
        Me.btnZOOMOUT.Size = New System.Drawing.Size(75, 23)
        Me.btnZOOMOUT.TabIndex = 107
        Me.btnZOOMOUT.Text = "Out"
        Me.ToolTip1.SetToolTip(Me.btnZOOMOUT, "Zoom out from the chart." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This follows the amount of times you zoomed in but in " &
        "reverse.")
        Me.btnZOOMOUT.UseVisualStyleBackColor = True
        '
        'btnZOOMNORMAL
        '
        Me.btnZOOMNORMAL.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnZOOMNORMAL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZOOMNORMAL.ForeColor = System.Drawing.Color.Black
        Me.btnZOOMNORMAL.Location = New System.Drawing.Point(6, 17)
        Me.btnZOOMNORMAL.Name = "btnZOOMNORMAL"
        Me.btnZOOMNORMAL.Size = New System.Drawing.Size(75, 23)
        Me.btnZOOMNORMAL.TabIndex = 106
        Me.btnZOOMNORMAL.Text = "Normal"
        Me.ToolTip1.SetToolTip(Me.btnZOOMNORMAL, "Zoom the chart back to normal from zoomed in.")
        Me.btnZOOMNORMAL.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.updownUPDATERATE)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.btnRESETCHART)
        Me.GroupBox5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(257, 290)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(237, 114)
        Me.GroupBox5.TabIndex = 106
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "General"
        '
        'updownUPDATERATE
        '
        Me.updownUPDATERATE.BackColor = System.Drawing.Color.White
        Me.updownUPDATERATE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updownUPDATERATE.Location = New System.Drawing.Point(125, 23)
        Me.updownUPDATERATE.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.updownUPDATERATE.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.updownUPDATERATE.Name = "updownUPDATERATE"
        Me.updownUPDATERATE.Size = New System.Drawing.Size(75, 23)
        Me.updownUPDATERATE.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.updownUPDATERATE, "Update rate of the chart in seconds.")
        Me.updownUPDATERATE.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(44, 63)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 14, 3, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 15)
        Me.Label7.TabIndex = 110
        Me.Label7.Tag = "serial"
        Me.Label7.Text = "Chart reset"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(3, 25)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 15)
        Me.Label6.TabIndex = 108
        Me.Label6.Tag = "serial"
        Me.Label6.Text = "Update rate (secs)"
        '
        'btnRESETCHART
        '
        Me.btnRESETCHART.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRESETCHART.BackColor = System.Drawing.Color.LightSalmon
        Me.btnRESETCHART.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRESETCHART.ForeColor = System.Drawing.Color.Black
        Me.btnRESETCHART.Location = New System.Drawing.Point(125, 59)
        Me.btnRESETCHART.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.btnRESETCHART.Name = "btnRESETCHART"
        Me.btnRESETCHART.Size = New System.Drawing.Size(75, 23)
        Me.btnRESETCHART.TabIndex = 107
        Me.btnRESETCHART.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.btnRESETCHART, "Reset (clear) the chart." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WARNING: All data will be cleared.")
        Me.btnRESETCHART.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Galvedor Application Software"
        '
        'chkSHOWMARKER
        '
        Me.chkSHOWMARKER.AutoSize = True
        Me.chkSHOWMARKER.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSHOWMARKER.Location = New System.Drawing.Point(6, 22)
        Me.chkSHOWMARKER.Name = "chkSHOWMARKER"
        Me.chkSHOWMARKER.Size = New System.Drawing.Size(96, 19)
        Me.chkSHOWMARKER.TabIndex = 97
        Me.chkSHOWMARKER.Text = "Show marker"
        Me.ToolTip1.SetToolTip(Me.chkSHOWMARKER, "Show chart marker." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Drag the marker left and right in the chart to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "see actual param" &
        "eter values over " &
        "time.")
        Me.chkSHOWMARKER.UseVisualStyleBackColor = True
        '
        'btnIMAGE
        '
        Me.btnIMAGE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIMAGE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIMAGE.ForeColor = System.Drawing.Color.Black
        Me.btnIMAGE.Location = New System.Drawing.Point(6, 27)
        Me.btnIMAGE.Name = "btnIMAGE"
        Me.btnIMAGE.Size = New System.Drawing.Size(98, 23)
        Me.btnIMAGE.TabIndex = 109
        Me.btnIMAGE.Text = "Save as image"
        Me.ToolTip1.SetToolTip(Me.btnIMAGE, "Save an image of the chart to disk.")
        Me.btnIMAGE.UseVisualStyleBackColor = True
        '
        'btnFILE
        '
        Me.btnFILE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFILE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFILE.ForeColor = System.Drawing.Color.Black
        Me.btnFILE.Location = New System.Drawing.Point(6, 56)
        Me.btnFILE.Name = "btnFILE"
        Me.btnFILE.Size = New System.Drawing.Size(98, 23)
        Me.btnFILE.TabIndex = 111
        Me.btnFILE.Text = "Save as file"
        Me.ToolTip1.SetToolTip(Me.btnFILE, "Save the internal chart data to a text file.")
        Me.btnFILE.UseVisualStyleBackColor = True
        '
        'btnHELP_CHARTOPT
        '
        Me.btnHELP_CHARTOPT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHELP_CHARTOPT.ForeColor = System.Drawing.Color.Black
        Me.btnHELP_CHARTOPT.Location = New System.Drawing.Point(366, 447)
        Me.btnHELP_CHARTOPT.Name = "btnHELP_CHARTOPT"
        Me.btnHELP_CHARTOPT.Size = New System.Drawing.Size(75, 23)
        Me.btnHELP_CHARTOPT.TabIndex = 161
        Me.btnHELP_CHARTOPT.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.btnHELP_CHARTOPT, "Show help for this window.")
        Me.btnHELP_CHARTOPT.UseVisualStyleBackColor = True
        '
        'comboLEGENDPOSITION
        '
        Me.comboLEGENDPOSITION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLEGENDPOSITION.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLEGENDPOSITION.FormattingEnabled = True
        Me.comboLEGENDPOSITION.Items.AddRange(New Object() {"Bottom", "Left", "Right"})
        Me.comboLEGENDPOSITION.Location = New System.Drawing.Point(6, 45)
        Me.comboLEGENDPOSITION.Name = "comboLEGENDPOSITION"
        Me.comboLEGENDPOSITION.Size = New System.Drawing.Size(147, 23)
        Me.comboLEGENDPOSITION.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.comboLEGENDPOSITION, "Position the legends either bottom, left or right.")
        '
        'chkUSESETTINGS
        '
        Me.chkUSESETTINGS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUSESETTINGS.AutoSize = True
        Me.chkUSESETTINGS.Checked = True
        Me.chkUSESETTINGS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUSESETTINGS.Location = New System.Drawing.Point(184, 450)
        Me.chkUSESETTINGS.Name = "chkUSESETTINGS"
        Me.chkUSESETTINGS.Size = New System.Drawing.Size(176, 19)
        Me.chkUSESETTINGS.TabIndex = 162
        Me.chkUSESETTINGS.Text = "Use these settings on launch"
        Me.ToolTip1.SetToolTip(Me.chkUSESETTINGS, "If ticked, the current chart settings will be saved and loaded on subsequent softw" &
        "are launches." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If un-ticked, default chart settings will be loaded on subsequent soft" &
        "ware launches.")
        Me.chkUSESETTINGS.UseVisualStyleBackColor = True
        Me.chkUSESETTINGS.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkSHOWMARKER)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(14, 290)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(237, 53)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Marker"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.comboLEGENDPOSITION)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(257, 73)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(237, 81)
        Me.GroupBox6.TabIndex = 108
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Legend"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(3, 24)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 15)
        Me.Label9.TabIndex = 108
        Me.Label9.Tag = "serial"
        Me.Label9.Text = "Position"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnFILE)
        Me.GroupBox7.Controls.Add(Me.btnIMAGE)
        Me.GroupBox7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(257, 160)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(237, 124)
        Me.GroupBox7.TabIndex = 109
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Save chart data"
        '
        'frmCHARTOPTIONS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(534, 482)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkUSESETTINGS)
        Me.Controls.Add(Me.btnHELP_CHARTOPT)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.groupYAXIS)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 600)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 498)
        Me.Name = "frmCHARTOPTIONS"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Chart Controls"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.updownXJUMP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updownXSPAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupYAXIS.ResumeLayout(False)
        Me.groupYAXIS.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.mnuSERIES.ResumeLayout(False)
        Me.mnuSERIES.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.updownUPDATERATE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkXAUTOSCROLL As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkXAUTOSCALE As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents updownXJUMP As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents updownXSPAN As NumericUpDown
    Friend WithEvents btnXJUMPFORWARD As Button
    Friend WithEvents btnXJUMPBACK As Button
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents groupYAXIS As GroupBox
    Friend WithEvents txtYMIN As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtYMAX As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents chkYAUTOSCALE As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label5 As Label
    Friend WithEvents mnuSERIES As MenuStrip
    Friend WithEvents menuSERIES As ToolStripMenuItem
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents btnZOOMOUT As Button
    Friend WithEvents btnZOOMNORMAL As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents btnRESETCHART As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents updownUPDATERATE As NumericUpDown
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkSHOWMARKER As CheckBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents comboLEGENDPOSITION As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents btnFILE As Button
    Friend WithEvents btnIMAGE As Button
    Friend WithEvents SaveDialog As SaveFileDialog
    Friend WithEvents btnHELP_CHARTOPT As Button
    Friend WithEvents chkUSESETTINGS As CheckBox
End Class
