<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMQTT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMQTT))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.btnSTOPMQTT = New System.Windows.Forms.Button()
        Me.btnSTARTMQTT = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel = New System.Windows.Forms.Panel()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.radJson = New System.Windows.Forms.RadioButton()
        Me.radText = New System.Windows.Forms.RadioButton()
        Me.txtTOPIC = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ItemsList = New System.Windows.Forms.CheckedListBox()
        Me.btnUNTICKALL = New System.Windows.Forms.Button()
        Me.btnTICKALL = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.publishSeconds = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPORT = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBROKERHOSTNAME = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCLIENTID = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblSTATE = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel.SuspendLayout()
        CType(Me.publishSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(484, 7)
        Me.Label2.TabIndex = 149
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCLOSE.ForeColor = System.Drawing.Color.Black
        Me.btnCLOSE.Location = New System.Drawing.Point(397, 558)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(75, 23)
        Me.btnCLOSE.TabIndex = 207
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'btnSTOPMQTT
        '
        Me.btnSTOPMQTT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSTOPMQTT.BackColor = System.Drawing.SystemColors.Control
        Me.btnSTOPMQTT.Enabled = False
        Me.btnSTOPMQTT.ForeColor = System.Drawing.Color.Black
        Me.btnSTOPMQTT.Image = CType(resources.GetObject("btnSTOPMQTT.Image"), System.Drawing.Image)
        Me.btnSTOPMQTT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSTOPMQTT.Location = New System.Drawing.Point(93, 558)
        Me.btnSTOPMQTT.Name = "btnSTOPMQTT"
        Me.btnSTOPMQTT.Size = New System.Drawing.Size(75, 23)
        Me.btnSTOPMQTT.TabIndex = 214
        Me.btnSTOPMQTT.Tag = "log"
        Me.btnSTOPMQTT.Text = "STOP"
        Me.btnSTOPMQTT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnSTOPMQTT, "Stop publishing")
        Me.btnSTOPMQTT.UseVisualStyleBackColor = True
        '
        'btnSTARTMQTT
        '
        Me.btnSTARTMQTT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSTARTMQTT.BackColor = System.Drawing.SystemColors.Control
        Me.btnSTARTMQTT.ForeColor = System.Drawing.Color.Black
        Me.btnSTARTMQTT.Image = CType(resources.GetObject("btnSTARTMQTT.Image"), System.Drawing.Image)
        Me.btnSTARTMQTT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSTARTMQTT.Location = New System.Drawing.Point(12, 558)
        Me.btnSTARTMQTT.Name = "btnSTARTMQTT"
        Me.btnSTARTMQTT.Size = New System.Drawing.Size(75, 23)
        Me.btnSTARTMQTT.TabIndex = 213
        Me.btnSTARTMQTT.Tag = "log"
        Me.btnSTARTMQTT.Text = "START"
        Me.btnSTARTMQTT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnSTARTMQTT, "Start publishing")
        Me.btnSTARTMQTT.UseVisualStyleBackColor = True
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
        Me.Panel1.Size = New System.Drawing.Size(484, 78)
        Me.Panel1.TabIndex = 148
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(0, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(471, 76)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Mqtt TCP Client (publish) (BETA)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel
        '
        Me.Panel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel.Controls.Add(Me.txtPassword)
        Me.Panel.Controls.Add(Me.Label12)
        Me.Panel.Controls.Add(Me.txtUsername)
        Me.Panel.Controls.Add(Me.Label11)
        Me.Panel.Controls.Add(Me.Label10)
        Me.Panel.Controls.Add(Me.radJson)
        Me.Panel.Controls.Add(Me.radText)
        Me.Panel.Controls.Add(Me.txtTOPIC)
        Me.Panel.Controls.Add(Me.Label6)
        Me.Panel.Controls.Add(Me.ItemsList)
        Me.Panel.Controls.Add(Me.btnUNTICKALL)
        Me.Panel.Controls.Add(Me.btnTICKALL)
        Me.Panel.Controls.Add(Me.Label4)
        Me.Panel.Controls.Add(Me.publishSeconds)
        Me.Panel.Controls.Add(Me.Label5)
        Me.Panel.Controls.Add(Me.txtPORT)
        Me.Panel.Controls.Add(Me.Label3)
        Me.Panel.Controls.Add(Me.txtBROKERHOSTNAME)
        Me.Panel.Controls.Add(Me.Label1)
        Me.Panel.Controls.Add(Me.Label9)
        Me.Panel.Controls.Add(Me.txtCLIENTID)
        Me.Panel.Controls.Add(Me.Label7)
        Me.Panel.Location = New System.Drawing.Point(12, 102)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(460, 450)
        Me.Panel.TabIndex = 215
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(339, 78)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(55, 23)
        Me.txtPassword.TabIndex = 235
        Me.txtPassword.Tag = ""
        Me.ToolTip1.SetToolTip(Me.txtPassword, "Standard LAN port: 1883")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(276, 81)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 15)
        Me.Label12.TabIndex = 234
        Me.Label12.Tag = "slave"
        Me.Label12.Text = "Password"
        '
        'txtUsername
        '
        Me.txtUsername.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(110, 78)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(160, 23)
        Me.txtUsername.TabIndex = 233
        Me.txtUsername.Tag = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(3, 81)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 15)
        Me.Label11.TabIndex = 232
        Me.Label11.Tag = "slave"
        Me.Label11.Text = "Username"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(276, 111)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 15)
        Me.Label10.TabIndex = 231
        Me.Label10.Tag = "slave"
        Me.Label10.Text = "Publish format"
        '
        'radJson
        '
        Me.radJson.AutoSize = True
        Me.radJson.Location = New System.Drawing.Point(359, 132)
        Me.radJson.Name = "radJson"
        Me.radJson.Size = New System.Drawing.Size(49, 19)
        Me.radJson.TabIndex = 230
        Me.radJson.TabStop = True
        Me.radJson.Text = "Json"
        Me.ToolTip1.SetToolTip(Me.radJson, "Publish in Json format")
        Me.radJson.UseVisualStyleBackColor = True
        '
        'radText
        '
        Me.radText.AutoSize = True
        Me.radText.Location = New System.Drawing.Point(279, 132)
        Me.radText.Name = "radText"
        Me.radText.Size = New System.Drawing.Size(74, 19)
        Me.radText.TabIndex = 229
        Me.radText.TabStop = True
        Me.radText.Text = "Plain text"
        Me.ToolTip1.SetToolTip(Me.radText, "Publish in plain text format")
        Me.radText.UseVisualStyleBackColor = True
        '
        'txtTOPIC
        '
        Me.txtTOPIC.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTOPIC.Location = New System.Drawing.Point(110, 390)
        Me.txtTOPIC.Name = "txtTOPIC"
        Me.txtTOPIC.Size = New System.Drawing.Size(256, 23)
        Me.txtTOPIC.TabIndex = 228
        Me.txtTOPIC.Tag = ""
        Me.txtTOPIC.Text = "?"
        Me.ToolTip1.SetToolTip(Me.txtTOPIC, "Topic name")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(3, 393)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 15)
        Me.Label6.TabIndex = 227
        Me.Label6.Tag = "slave"
        Me.Label6.Text = "Topic"
        '
        'ItemsList
        '
        Me.ItemsList.CheckOnClick = True
        Me.ItemsList.FormattingEnabled = True
        Me.ItemsList.Location = New System.Drawing.Point(6, 132)
        Me.ItemsList.Name = "ItemsList"
        Me.ItemsList.ScrollAlwaysVisible = True
        Me.ItemsList.Size = New System.Drawing.Size(264, 184)
        Me.ItemsList.TabIndex = 221
        '
        'btnUNTICKALL
        '
        Me.btnUNTICKALL.ForeColor = System.Drawing.Color.Black
        Me.btnUNTICKALL.Location = New System.Drawing.Point(79, 313)
        Me.btnUNTICKALL.Name = "btnUNTICKALL"
        Me.btnUNTICKALL.Size = New System.Drawing.Size(75, 23)
        Me.btnUNTICKALL.TabIndex = 222
        Me.btnUNTICKALL.Text = "Untick all"
        Me.btnUNTICKALL.UseVisualStyleBackColor = True
        '
        'btnTICKALL
        '
        Me.btnTICKALL.ForeColor = System.Drawing.Color.Black
        Me.btnTICKALL.Location = New System.Drawing.Point(5, 313)
        Me.btnTICKALL.Name = "btnTICKALL"
        Me.btnTICKALL.Size = New System.Drawing.Size(75, 23)
        Me.btnTICKALL.TabIndex = 223
        Me.btnTICKALL.Text = "Tick all"
        Me.btnTICKALL.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 364)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 15)
        Me.Label4.TabIndex = 225
        Me.Label4.Tag = "slave"
        Me.Label4.Text = "Publish frequency (secs)"
        '
        'publishSeconds
        '
        Me.publishSeconds.Location = New System.Drawing.Point(144, 362)
        Me.publishSeconds.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.publishSeconds.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.publishSeconds.Name = "publishSeconds"
        Me.publishSeconds.Size = New System.Drawing.Size(65, 23)
        Me.publishSeconds.TabIndex = 224
        Me.publishSeconds.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 111)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 15)
        Me.Label5.TabIndex = 220
        Me.Label5.Tag = "slave"
        Me.Label5.Text = "Publish items"
        '
        'txtPORT
        '
        Me.txtPORT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPORT.Location = New System.Drawing.Point(339, 55)
        Me.txtPORT.Name = "txtPORT"
        Me.txtPORT.Size = New System.Drawing.Size(55, 23)
        Me.txtPORT.TabIndex = 219
        Me.txtPORT.Tag = ""
        Me.txtPORT.Text = "1883"
        Me.ToolTip1.SetToolTip(Me.txtPORT, "Standard LAN port: 1883")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(276, 58)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 15)
        Me.Label3.TabIndex = 218
        Me.Label3.Tag = "slave"
        Me.Label3.Text = "Port"
        '
        'txtBROKERHOSTNAME
        '
        Me.txtBROKERHOSTNAME.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBROKERHOSTNAME.Location = New System.Drawing.Point(110, 55)
        Me.txtBROKERHOSTNAME.Name = "txtBROKERHOSTNAME"
        Me.txtBROKERHOSTNAME.Size = New System.Drawing.Size(160, 23)
        Me.txtBROKERHOSTNAME.TabIndex = 217
        Me.txtBROKERHOSTNAME.Tag = ""
        Me.txtBROKERHOSTNAME.Text = "127.0.0.1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 58)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 15)
        Me.Label1.TabIndex = 216
        Me.Label1.Tag = "slave"
        Me.Label1.Text = "Broker name or IP"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(3, 0)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 0, 3, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 15)
        Me.Label9.TabIndex = 215
        Me.Label9.Text = "Mqtt setup"
        '
        'txtCLIENTID
        '
        Me.txtCLIENTID.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCLIENTID.Location = New System.Drawing.Point(61, 26)
        Me.txtCLIENTID.Name = "txtCLIENTID"
        Me.txtCLIENTID.ReadOnly = True
        Me.txtCLIENTID.Size = New System.Drawing.Size(209, 23)
        Me.txtCLIENTID.TabIndex = 214
        Me.txtCLIENTID.Tag = ""
        Me.txtCLIENTID.Text = "?"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 29)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 15)
        Me.Label7.TabIndex = 213
        Me.Label7.Tag = "slave"
        Me.Label7.Text = "Client ID"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DimGray
        Me.Label8.Location = New System.Drawing.Point(174, 562)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 15)
        Me.Label8.TabIndex = 226
        Me.Label8.Tag = "slave"
        Me.Label8.Text = "State:"
        '
        'lblSTATE
        '
        Me.lblSTATE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSTATE.AutoSize = True
        Me.lblSTATE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSTATE.ForeColor = System.Drawing.Color.Black
        Me.lblSTATE.Location = New System.Drawing.Point(217, 562)
        Me.lblSTATE.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblSTATE.Name = "lblSTATE"
        Me.lblSTATE.Size = New System.Drawing.Size(86, 15)
        Me.lblSTATE.TabIndex = 227
        Me.lblSTATE.Tag = "slave"
        Me.lblSTATE.Text = "Not connected"
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.ToolTip1.ForeColor = System.Drawing.Color.Black
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Galvedor Application Software"
        '
        'frmMQTT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(484, 593)
        Me.Controls.Add(Me.lblSTATE)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.btnSTOPMQTT)
        Me.Controls.Add(Me.btnSTARTMQTT)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 650)
        Me.MinimumSize = New System.Drawing.Size(500, 610)
        Me.Name = "frmMQTT"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMQTT"
        Me.ToolTip1.SetToolTip(Me, "Standard LAN port: 1883")
        Me.Panel1.ResumeLayout(False)
        Me.Panel.ResumeLayout(False)
        Me.Panel.PerformLayout()
        CType(Me.publishSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label13 As Label
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents btnSTOPMQTT As Button
    Friend WithEvents btnSTARTMQTT As Button
    Friend WithEvents Panel As Panel
    Friend WithEvents ItemsList As CheckedListBox
    Friend WithEvents btnUNTICKALL As Button
    Friend WithEvents btnTICKALL As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents publishSeconds As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents txtPORT As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtBROKERHOSTNAME As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtCLIENTID As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtTOPIC As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents lblSTATE As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents radJson As RadioButton
    Friend WithEvents radText As RadioButton
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txtUsername As TextBox
    Friend WithEvents Label11 As Label
End Class
