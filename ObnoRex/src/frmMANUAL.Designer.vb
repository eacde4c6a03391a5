<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMANUAL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMANUAL))
        Me.comboHUM = New System.Windows.Forms.ComboBox()
        Me.btnSETHUM = New System.Windows.Forms.Button()
        Me.lblHUM = New System.Windows.Forms.Label()
        Me.lblT = New System.Windows.Forms.Label()
        Me.btnSETTEMP = New System.Windows.Forms.Button()
        Me.txtT = New System.Windows.Forms.TextBox()
        Me.txtHUM = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'comboHUM
        '
        Me.comboHUM.BackColor = System.Drawing.Color.White
        Me.comboHUM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHUM.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboHUM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.comboHUM.FormattingEnabled = True
        Me.comboHUM.Items.AddRange(New Object() {"Busy looking for serial ports..."})
        Me.comboHUM.Location = New System.Drawing.Point(14, 31)
        Me.comboHUM.MaxDropDownItems = 100
        Me.comboHUM.Name = "comboHUM"
        Me.comboHUM.Size = New System.Drawing.Size(128, 23)
        Me.comboHUM.TabIndex = 181
        Me.comboHUM.Tag = "serial"
        '
        'btnSETHUM
        '
        Me.btnSETHUM.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSETHUM.ForeColor = System.Drawing.Color.Black
        Me.btnSETHUM.Location = New System.Drawing.Point(148, 31)
        Me.btnSETHUM.Name = "btnSETHUM"
        Me.btnSETHUM.Size = New System.Drawing.Size(75, 23)
        Me.btnSETHUM.TabIndex = 182
        Me.btnSETHUM.Text = "Set..."
        Me.btnSETHUM.UseVisualStyleBackColor = True
        '
        'lblHUM
        '
        Me.lblHUM.AutoSize = True
        Me.lblHUM.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHUM.Location = New System.Drawing.Point(14, 13)
        Me.lblHUM.Name = "lblHUM"
        Me.lblHUM.Size = New System.Drawing.Size(58, 15)
        Me.lblHUM.TabIndex = 183
        Me.lblHUM.Text = "Humidity"
        '
        'lblT
        '
        Me.lblT.AutoSize = True
        Me.lblT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblT.Location = New System.Drawing.Point(14, 85)
        Me.lblT.Name = "lblT"
        Me.lblT.Size = New System.Drawing.Size(104, 15)
        Me.lblT.TabIndex = 186
        Me.lblT.Text = "Temperature (°C)"
        '
        'btnSETTEMP
        '
        Me.btnSETTEMP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSETTEMP.ForeColor = System.Drawing.Color.Black
        Me.btnSETTEMP.Location = New System.Drawing.Point(148, 103)
        Me.btnSETTEMP.Name = "btnSETTEMP"
        Me.btnSETTEMP.Size = New System.Drawing.Size(75, 23)
        Me.btnSETTEMP.TabIndex = 185
        Me.btnSETTEMP.Text = "Set..."
        Me.btnSETTEMP.UseVisualStyleBackColor = True
        '
        'txtT
        '
        Me.txtT.Location = New System.Drawing.Point(14, 103)
        Me.txtT.Name = "txtT"
        Me.txtT.Size = New System.Drawing.Size(125, 23)
        Me.txtT.TabIndex = 187
        Me.txtT.Visible = False
        '
        'txtHUM
        '
        Me.txtHUM.Location = New System.Drawing.Point(14, 31)
        Me.txtHUM.Name = "txtHUM"
        Me.txtHUM.Size = New System.Drawing.Size(125, 23)
        Me.txtHUM.TabIndex = 188
        Me.txtHUM.Visible = False
        '
        'frmMANUAL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(327, 202)
        Me.Controls.Add(Me.txtHUM)
        Me.Controls.Add(Me.txtT)
        Me.Controls.Add(Me.lblT)
        Me.Controls.Add(Me.btnSETTEMP)
        Me.Controls.Add(Me.lblHUM)
        Me.Controls.Add(Me.comboHUM)
        Me.Controls.Add(Me.btnSETHUM)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMANUAL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Galvedor Application Software"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents comboHUM As ComboBox
    Friend WithEvents btnSETHUM As Button
    Friend WithEvents lblHUM As Label
    Friend WithEvents lblT As Label
    Friend WithEvents btnSETTEMP As Button
    Friend WithEvents txtT As TextBox
    Friend WithEvents txtHUM As TextBox
End Class
