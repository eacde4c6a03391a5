<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTERMINAL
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
        Me.txtRX = New System.Windows.Forms.TextBox()
        Me.txtTX = New System.Windows.Forms.TextBox()
        Me.btnSEND = New System.Windows.Forms.Button()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.tmrREAD = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtRX
        '
        Me.txtRX.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRX.BackColor = System.Drawing.Color.White
        Me.txtRX.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRX.ForeColor = System.Drawing.Color.DimGray
        Me.txtRX.Location = New System.Drawing.Point(12, 12)
        Me.txtRX.Multiline = True
        Me.txtRX.Name = "txtRX"
        Me.txtRX.ReadOnly = True
        Me.txtRX.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRX.Size = New System.Drawing.Size(536, 280)
        Me.txtRX.TabIndex = 3
        '
        'txtTX
        '
        Me.txtTX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTX.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTX.Location = New System.Drawing.Point(12, 304)
        Me.txtTX.Name = "txtTX"
        Me.txtTX.Size = New System.Drawing.Size(350, 23)
        Me.txtTX.TabIndex = 0
        '
        'btnSEND
        '
        Me.btnSEND.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSEND.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSEND.Location = New System.Drawing.Point(368, 302)
        Me.btnSEND.Name = "btnSEND"
        Me.btnSEND.Size = New System.Drawing.Size(87, 27)
        Me.btnSEND.TabIndex = 1
        Me.btnSEND.Text = "Send"
        Me.btnSEND.UseVisualStyleBackColor = True
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCLOSE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCLOSE.Location = New System.Drawing.Point(461, 302)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(87, 27)
        Me.btnCLOSE.TabIndex = 2
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'tmrREAD
        '
        Me.tmrREAD.Enabled = True
        '
        'frmTERMINAL
        '
        Me.AcceptButton = Me.btnSEND
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCLOSE
        Me.ClientSize = New System.Drawing.Size(560, 340)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.btnSEND)
        Me.Controls.Add(Me.txtTX)
        Me.Controls.Add(Me.txtRX)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTERMINAL"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Terminal"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtRX As TextBox
    Friend WithEvents txtTX As TextBox
    Friend WithEvents btnSEND As Button
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents tmrREAD As Timer
End Class
