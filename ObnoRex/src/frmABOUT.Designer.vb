<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmABOUT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmABOUT))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSOFTWAREVERSION = New System.Windows.Forms.Label()
        Me.lblSOFTWARENUMBER = New System.Windows.Forms.Label()
        Me.lblSOFTWARENAME = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblWEBlbl = New System.Windows.Forms.Label()
        Me.linkGALVEDOR = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.linkEMAIL = New System.Windows.Forms.LinkLabel()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.btnHELP_ABOUT = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 68)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(394, 6)
        Me.Label2.TabIndex = 151
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblSOFTWAREVERSION, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSOFTWARENUMBER, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSOFTWARENAME, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWEBlbl, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.linkGALVEDOR, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.linkEMAIL, 1, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 89)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(370, 112)
        Me.TableLayoutPanel1.TabIndex = 152
        '
        'lblSOFTWAREVERSION
        '
        Me.lblSOFTWAREVERSION.AutoEllipsis = True
        Me.lblSOFTWAREVERSION.AutoSize = True
        Me.lblSOFTWAREVERSION.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOFTWAREVERSION.ForeColor = System.Drawing.Color.DimGray
        Me.lblSOFTWAREVERSION.Location = New System.Drawing.Point(132, 36)
        Me.lblSOFTWAREVERSION.Name = "lblSOFTWAREVERSION"
        Me.lblSOFTWAREVERSION.Size = New System.Drawing.Size(87, 15)
        Me.lblSOFTWAREVERSION.TabIndex = 5
        Me.lblSOFTWAREVERSION.Text = "Software name"
        '
        'lblSOFTWARENUMBER
        '
        Me.lblSOFTWARENUMBER.AutoEllipsis = True
        Me.lblSOFTWARENUMBER.AutoSize = True
        Me.lblSOFTWARENUMBER.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOFTWARENUMBER.ForeColor = System.Drawing.Color.DimGray
        Me.lblSOFTWARENUMBER.Location = New System.Drawing.Point(132, 18)
        Me.lblSOFTWARENUMBER.Name = "lblSOFTWARENUMBER"
        Me.lblSOFTWARENUMBER.Size = New System.Drawing.Size(87, 15)
        Me.lblSOFTWARENUMBER.TabIndex = 4
        Me.lblSOFTWARENUMBER.Text = "Software name"
        '
        'lblSOFTWARENAME
        '
        Me.lblSOFTWARENAME.AutoEllipsis = True
        Me.lblSOFTWARENAME.AutoSize = True
        Me.lblSOFTWARENAME.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOFTWARENAME.ForeColor = System.Drawing.Color.DimGray
        Me.lblSOFTWARENAME.Location = New System.Drawing.Point(132, 0)
        Me.lblSOFTWARENAME.Name = "lblSOFTWARENAME"
        Me.lblSOFTWARENAME.Size = New System.Drawing.Size(87, 15)
        Me.lblSOFTWARENAME.TabIndex = 3
        Me.lblSOFTWARENAME.Text = "Software name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Software Name"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Software Number"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 15)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Version"
        '
        'lblWEBlbl
        '
        Me.lblWEBlbl.AutoSize = True
        Me.lblWEBlbl.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWEBlbl.ForeColor = System.Drawing.Color.Black
        Me.lblWEBlbl.Location = New System.Drawing.Point(3, 72)
        Me.lblWEBlbl.Name = "lblWEBlbl"
        Me.lblWEBlbl.Size = New System.Drawing.Size(92, 15)
        Me.lblWEBlbl.TabIndex = 6
        Me.lblWEBlbl.Text = "Galvedor Website"
        '
        'linkGALVEDOR
        '
        Me.linkGALVEDOR.AutoSize = True
        Me.linkGALVEDOR.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkGALVEDOR.LinkColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.linkGALVEDOR.Location = New System.Drawing.Point(132, 72)
        Me.linkGALVEDOR.Name = "linkGALVEDOR"
        Me.linkGALVEDOR.Size = New System.Drawing.Size(12, 15)
        Me.linkGALVEDOR.TabIndex = 7
        Me.linkGALVEDOR.TabStop = True
        Me.linkGALVEDOR.Text = "?"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 15)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "E-mail us"
        '
        'linkEMAIL
        '
        Me.linkEMAIL.AutoSize = True
        Me.linkEMAIL.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkEMAIL.LinkColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.linkEMAIL.Location = New System.Drawing.Point(132, 90)
        Me.linkEMAIL.Name = "linkEMAIL"
        Me.linkEMAIL.Size = New System.Drawing.Size(12, 15)
        Me.linkEMAIL.TabIndex = 10
        Me.linkEMAIL.TabStop = True
        Me.linkEMAIL.Text = "?"
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCLOSE.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCLOSE.ForeColor = System.Drawing.Color.Black
        Me.btnCLOSE.Location = New System.Drawing.Point(307, 223)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(75, 23)
        Me.btnCLOSE.TabIndex = 154
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'btnHELP_ABOUT
        '
        Me.btnHELP_ABOUT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHELP_ABOUT.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHELP_ABOUT.ForeColor = System.Drawing.Color.Black
        Me.btnHELP_ABOUT.Location = New System.Drawing.Point(226, 223)
        Me.btnHELP_ABOUT.Name = "btnHELP_ABOUT"
        Me.btnHELP_ABOUT.Size = New System.Drawing.Size(75, 23)
        Me.btnHELP_ABOUT.TabIndex = 162
        Me.btnHELP_ABOUT.Text = "Help"
        Me.btnHELP_ABOUT.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 68)
        Me.Panel1.TabIndex = 150
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(163, 66)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "About"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmABOUT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(394, 258)
        Me.Controls.Add(Me.btnHELP_ABOUT)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 340)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(350, 280)
        Me.Name = "frmABOUT"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents lblSOFTWAREVERSION As Label
    Friend WithEvents lblSOFTWARENUMBER As Label
    Friend WithEvents lblSOFTWARENAME As Label
    Friend WithEvents lblWEBlbl As Label
    Friend WithEvents linkGALVEDOR As LinkLabel
    Friend WithEvents Label7 As Label
    Friend WithEvents btnHELP_ABOUT As Button
    Friend WithEvents linkEMAIL As LinkLabel
End Class
