<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmodBusEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmodBusEdit))
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.lblDESCRIPTION = New System.Windows.Forms.Label()
        Me.btnREAD = New System.Windows.Forms.Button()
        Me.btnWRITE = New System.Windows.Forms.Button()
        Me.txtREG = New System.Windows.Forms.TextBox()
        Me.txtVAL = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSTATUS = New System.Windows.Forms.Label()
        Me.groupSIGN = New System.Windows.Forms.GroupBox()
        Me.radbtnUnsigned = New System.Windows.Forms.RadioButton()
        Me.radbtnSigned = New System.Windows.Forms.RadioButton()
        Me.groupDIV = New System.Windows.Forms.GroupBox()
        Me.comboDIVIDE = New System.Windows.Forms.ComboBox()
        Me.groupBASE = New System.Windows.Forms.GroupBox()
        Me.radbtnHex = New System.Windows.Forms.RadioButton()
        Me.radbtnFloat = New System.Windows.Forms.RadioButton()
        Me.radbtn32Bit = New System.Windows.Forms.RadioButton()
        Me.radbtn16Bit = New System.Windows.Forms.RadioButton()
        Me.groupWORDORDER = New System.Windows.Forms.GroupBox()
        Me.radLOFIRST = New System.Windows.Forms.RadioButton()
        Me.radHIFIRST = New System.Windows.Forms.RadioButton()
        Me.groupFloatDPs = New System.Windows.Forms.GroupBox()
        Me.comboDPS = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.groupSIGN.SuspendLayout()
        Me.groupDIV.SuspendLayout()
        Me.groupBASE.SuspendLayout()
        Me.groupWORDORDER.SuspendLayout()
        Me.groupFloatDPs.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCLOSE.Location = New System.Drawing.Point(451, 300)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(87, 27)
        Me.btnCLOSE.TabIndex = 166
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(550, 7)
        Me.Label2.TabIndex = 164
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
        Me.Panel1.Size = New System.Drawing.Size(550, 78)
        Me.Panel1.TabIndex = 163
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
        Me.lblTITLE.Size = New System.Drawing.Size(535, 76)
        Me.lblTITLE.TabIndex = 46
        Me.lblTITLE.Text = "Modbus Utility"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDESCRIPTION
        '
        Me.lblDESCRIPTION.AutoSize = True
        Me.lblDESCRIPTION.Location = New System.Drawing.Point(12, 198)
        Me.lblDESCRIPTION.Name = "lblDESCRIPTION"
        Me.lblDESCRIPTION.Size = New System.Drawing.Size(94, 15)
        Me.lblDESCRIPTION.TabIndex = 168
        Me.lblDESCRIPTION.Text = "Register number"
        Me.lblDESCRIPTION.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnREAD
        '
        Me.btnREAD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnREAD.Location = New System.Drawing.Point(209, 193)
        Me.btnREAD.Name = "btnREAD"
        Me.btnREAD.Size = New System.Drawing.Size(87, 24)
        Me.btnREAD.TabIndex = 170
        Me.btnREAD.Text = "Read"
        Me.btnREAD.UseVisualStyleBackColor = True
        '
        'btnWRITE
        '
        Me.btnWRITE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnWRITE.Location = New System.Drawing.Point(209, 225)
        Me.btnWRITE.Name = "btnWRITE"
        Me.btnWRITE.Size = New System.Drawing.Size(87, 24)
        Me.btnWRITE.TabIndex = 172
        Me.btnWRITE.Text = "Write"
        Me.btnWRITE.UseVisualStyleBackColor = True
        '
        'txtREG
        '
        Me.txtREG.Location = New System.Drawing.Point(112, 194)
        Me.txtREG.MaxLength = 5
        Me.txtREG.Name = "txtREG"
        Me.txtREG.Size = New System.Drawing.Size(91, 23)
        Me.txtREG.TabIndex = 173
        '
        'txtVAL
        '
        Me.txtVAL.Location = New System.Drawing.Point(112, 226)
        Me.txtVAL.MaxLength = 5
        Me.txtVAL.Name = "txtVAL"
        Me.txtVAL.Size = New System.Drawing.Size(91, 23)
        Me.txtVAL.TabIndex = 174
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(69, 229)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 15)
        Me.Label1.TabIndex = 175
        Me.Label1.Text = "Value"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(12, 306)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 15)
        Me.Label3.TabIndex = 176
        Me.Label3.Text = "Status:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSTATUS
        '
        Me.lblSTATUS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSTATUS.AutoSize = True
        Me.lblSTATUS.Location = New System.Drawing.Point(58, 306)
        Me.lblSTATUS.Name = "lblSTATUS"
        Me.lblSTATUS.Size = New System.Drawing.Size(26, 15)
        Me.lblSTATUS.TabIndex = 177
        Me.lblSTATUS.Text = "Idle"
        '
        'groupSIGN
        '
        Me.groupSIGN.Controls.Add(Me.radbtnUnsigned)
        Me.groupSIGN.Controls.Add(Me.radbtnSigned)
        Me.groupSIGN.Location = New System.Drawing.Point(268, 102)
        Me.groupSIGN.Name = "groupSIGN"
        Me.groupSIGN.Size = New System.Drawing.Size(59, 76)
        Me.groupSIGN.TabIndex = 179
        Me.groupSIGN.TabStop = False
        Me.groupSIGN.Text = "Sign"
        '
        'radbtnUnsigned
        '
        Me.radbtnUnsigned.AutoSize = True
        Me.radbtnUnsigned.Checked = True
        Me.radbtnUnsigned.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radbtnUnsigned.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radbtnUnsigned.Location = New System.Drawing.Point(6, 22)
        Me.radbtnUnsigned.Name = "radbtnUnsigned"
        Me.radbtnUnsigned.Size = New System.Drawing.Size(32, 19)
        Me.radbtnUnsigned.TabIndex = 1
        Me.radbtnUnsigned.TabStop = True
        Me.radbtnUnsigned.Text = "U"
        Me.radbtnUnsigned.UseVisualStyleBackColor = True
        '
        'radbtnSigned
        '
        Me.radbtnSigned.AutoSize = True
        Me.radbtnSigned.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radbtnSigned.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radbtnSigned.Location = New System.Drawing.Point(6, 47)
        Me.radbtnSigned.Name = "radbtnSigned"
        Me.radbtnSigned.Size = New System.Drawing.Size(31, 19)
        Me.radbtnSigned.TabIndex = 0
        Me.radbtnSigned.Text = "S"
        Me.radbtnSigned.UseVisualStyleBackColor = True
        '
        'groupDIV
        '
        Me.groupDIV.Controls.Add(Me.comboDIVIDE)
        Me.groupDIV.Location = New System.Drawing.Point(333, 102)
        Me.groupDIV.Name = "groupDIV"
        Me.groupDIV.Size = New System.Drawing.Size(100, 76)
        Me.groupDIV.TabIndex = 180
        Me.groupDIV.TabStop = False
        Me.groupDIV.Text = "Scale"
        '
        'comboDIVIDE
        '
        Me.comboDIVIDE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comboDIVIDE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDIVIDE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.comboDIVIDE.FormattingEnabled = True
        Me.comboDIVIDE.Items.AddRange(New Object() {"1", "10", "100", "1000", "10000"})
        Me.comboDIVIDE.Location = New System.Drawing.Point(6, 21)
        Me.comboDIVIDE.Name = "comboDIVIDE"
        Me.comboDIVIDE.Size = New System.Drawing.Size(88, 23)
        Me.comboDIVIDE.TabIndex = 0
        '
        'groupBASE
        '
        Me.groupBASE.Controls.Add(Me.radbtnHex)
        Me.groupBASE.Controls.Add(Me.radbtnFloat)
        Me.groupBASE.Controls.Add(Me.radbtn32Bit)
        Me.groupBASE.Controls.Add(Me.radbtn16Bit)
        Me.groupBASE.Location = New System.Drawing.Point(12, 102)
        Me.groupBASE.Name = "groupBASE"
        Me.groupBASE.Size = New System.Drawing.Size(144, 76)
        Me.groupBASE.TabIndex = 181
        Me.groupBASE.TabStop = False
        Me.groupBASE.Text = "Base Type"
        '
        'radbtnHex
        '
        Me.radbtnHex.AutoSize = True
        Me.radbtnHex.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radbtnHex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radbtnHex.Location = New System.Drawing.Point(81, 47)
        Me.radbtnHex.Name = "radbtnHex"
        Me.radbtnHex.Size = New System.Drawing.Size(45, 19)
        Me.radbtnHex.TabIndex = 3
        Me.radbtnHex.Text = "Hex"
        Me.radbtnHex.UseVisualStyleBackColor = True
        '
        'radbtnFloat
        '
        Me.radbtnFloat.AutoSize = True
        Me.radbtnFloat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radbtnFloat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radbtnFloat.Location = New System.Drawing.Point(81, 22)
        Me.radbtnFloat.Name = "radbtnFloat"
        Me.radbtnFloat.Size = New System.Drawing.Size(50, 19)
        Me.radbtnFloat.TabIndex = 2
        Me.radbtnFloat.Text = "Float"
        Me.radbtnFloat.UseVisualStyleBackColor = True
        '
        'radbtn32Bit
        '
        Me.radbtn32Bit.AutoSize = True
        Me.radbtn32Bit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radbtn32Bit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radbtn32Bit.Location = New System.Drawing.Point(6, 47)
        Me.radbtn32Bit.Name = "radbtn32Bit"
        Me.radbtn32Bit.Size = New System.Drawing.Size(57, 19)
        Me.radbtn32Bit.TabIndex = 1
        Me.radbtn32Bit.Text = "32-bit"
        Me.radbtn32Bit.UseVisualStyleBackColor = True
        '
        'radbtn16Bit
        '
        Me.radbtn16Bit.AutoSize = True
        Me.radbtn16Bit.Checked = True
        Me.radbtn16Bit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radbtn16Bit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radbtn16Bit.Location = New System.Drawing.Point(6, 22)
        Me.radbtn16Bit.Name = "radbtn16Bit"
        Me.radbtn16Bit.Size = New System.Drawing.Size(57, 19)
        Me.radbtn16Bit.TabIndex = 0
        Me.radbtn16Bit.TabStop = True
        Me.radbtn16Bit.Text = "16-bit"
        Me.radbtn16Bit.UseVisualStyleBackColor = True
        '
        'groupWORDORDER
        '
        Me.groupWORDORDER.Controls.Add(Me.radLOFIRST)
        Me.groupWORDORDER.Controls.Add(Me.radHIFIRST)
        Me.groupWORDORDER.Enabled = False
        Me.groupWORDORDER.Location = New System.Drawing.Point(162, 102)
        Me.groupWORDORDER.Name = "groupWORDORDER"
        Me.groupWORDORDER.Size = New System.Drawing.Size(100, 76)
        Me.groupWORDORDER.TabIndex = 182
        Me.groupWORDORDER.TabStop = False
        Me.groupWORDORDER.Text = "Word Order"
        '
        'radLOFIRST
        '
        Me.radLOFIRST.AutoSize = True
        Me.radLOFIRST.Checked = True
        Me.radLOFIRST.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radLOFIRST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radLOFIRST.Location = New System.Drawing.Point(6, 22)
        Me.radLOFIRST.Name = "radLOFIRST"
        Me.radLOFIRST.Size = New System.Drawing.Size(69, 19)
        Me.radLOFIRST.TabIndex = 3
        Me.radLOFIRST.TabStop = True
        Me.radLOFIRST.Text = "Low first"
        Me.radLOFIRST.UseVisualStyleBackColor = True
        '
        'radHIFIRST
        '
        Me.radHIFIRST.AutoSize = True
        Me.radHIFIRST.Cursor = System.Windows.Forms.Cursors.Hand
        Me.radHIFIRST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radHIFIRST.Location = New System.Drawing.Point(6, 47)
        Me.radHIFIRST.Name = "radHIFIRST"
        Me.radHIFIRST.Size = New System.Drawing.Size(73, 19)
        Me.radHIFIRST.TabIndex = 2
        Me.radHIFIRST.Text = "High first"
        Me.radHIFIRST.UseVisualStyleBackColor = True
        '
        'groupFloatDPs
        '
        Me.groupFloatDPs.Controls.Add(Me.comboDPS)
        Me.groupFloatDPs.Enabled = False
        Me.groupFloatDPs.Location = New System.Drawing.Point(439, 102)
        Me.groupFloatDPs.Name = "groupFloatDPs"
        Me.groupFloatDPs.Size = New System.Drawing.Size(100, 76)
        Me.groupFloatDPs.TabIndex = 183
        Me.groupFloatDPs.TabStop = False
        Me.groupFloatDPs.Text = "Float Dec. Pnts"
        '
        'comboDPS
        '
        Me.comboDPS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comboDPS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.comboDPS.FormattingEnabled = True
        Me.comboDPS.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8"})
        Me.comboDPS.Location = New System.Drawing.Point(6, 21)
        Me.comboDPS.Name = "comboDPS"
        Me.comboDPS.Size = New System.Drawing.Size(88, 23)
        Me.comboDPS.TabIndex = 0
        '
        'frmmodBusEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(550, 339)
        Me.Controls.Add(Me.groupFloatDPs)
        Me.Controls.Add(Me.groupWORDORDER)
        Me.Controls.Add(Me.groupBASE)
        Me.Controls.Add(Me.groupDIV)
        Me.Controls.Add(Me.groupSIGN)
        Me.Controls.Add(Me.lblSTATUS)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtVAL)
        Me.Controls.Add(Me.txtREG)
        Me.Controls.Add(Me.btnWRITE)
        Me.Controls.Add(Me.btnREAD)
        Me.Controls.Add(Me.lblDESCRIPTION)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(931, 687)
        Me.MinimumSize = New System.Drawing.Size(353, 279)
        Me.Name = "frmmodBusEdit"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Panel1.ResumeLayout(False)
        Me.groupSIGN.ResumeLayout(False)
        Me.groupSIGN.PerformLayout()
        Me.groupDIV.ResumeLayout(False)
        Me.groupBASE.ResumeLayout(False)
        Me.groupBASE.PerformLayout()
        Me.groupWORDORDER.ResumeLayout(False)
        Me.groupWORDORDER.PerformLayout()
        Me.groupFloatDPs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblTITLE As Label
    Friend WithEvents lblDESCRIPTION As Label
    Public WithEvents btnREAD As Button
    Public WithEvents btnWRITE As Button
    Friend WithEvents txtREG As TextBox
    Friend WithEvents txtVAL As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblSTATUS As Label
    Friend WithEvents groupSIGN As GroupBox
    Friend WithEvents radbtnUnsigned As RadioButton
    Friend WithEvents radbtnSigned As RadioButton
    Friend WithEvents groupDIV As GroupBox
    Friend WithEvents comboDIVIDE As ComboBox
    Friend WithEvents groupBASE As GroupBox
    Friend WithEvents radbtnFloat As RadioButton
    Friend WithEvents radbtn32Bit As RadioButton
    Friend WithEvents radbtn16Bit As RadioButton
    Friend WithEvents radbtnHex As RadioButton
    Friend WithEvents groupWORDORDER As GroupBox
    Friend WithEvents radLOFIRST As RadioButton
    Friend WithEvents radHIFIRST As RadioButton
    Friend WithEvents groupFloatDPs As GroupBox
    Friend WithEvents comboDPS As ComboBox
End Class
