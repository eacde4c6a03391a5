<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLOGGING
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFILE = New System.Windows.Forms.TextBox()
        Me.btnBROWSE = New System.Windows.Forms.Button()
        Me.btnSTART = New System.Windows.Forms.Button()
        Me.btnSTOP = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSTATUS = New System.Windows.Forms.Label()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.dlgSAVE = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblTITLE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(460, 56)
        Me.Panel1.TabIndex = 10
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Transparent
        Me.lblTITLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTITLE.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.White
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.TabIndex = 0
        Me.lblTITLE.Text = "Logging"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(460, 7)
        Me.Label2.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(12, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 15)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Log file"
        '
        'txtFILE
        '
        Me.txtFILE.Location = New System.Drawing.Point(15, 96)
        Me.txtFILE.Name = "txtFILE"
        Me.txtFILE.ReadOnly = True
        Me.txtFILE.Size = New System.Drawing.Size(337, 23)
        Me.txtFILE.TabIndex = 4
        '
        'btnBROWSE
        '
        Me.btnBROWSE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBROWSE.Location = New System.Drawing.Point(358, 94)
        Me.btnBROWSE.Name = "btnBROWSE"
        Me.btnBROWSE.Size = New System.Drawing.Size(87, 27)
        Me.btnBROWSE.TabIndex = 0
        Me.btnBROWSE.Text = "Browse..."
        Me.btnBROWSE.UseVisualStyleBackColor = True
        '
        'btnSTART
        '
        Me.btnSTART.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSTART.Location = New System.Drawing.Point(15, 134)
        Me.btnSTART.Name = "btnSTART"
        Me.btnSTART.Size = New System.Drawing.Size(87, 27)
        Me.btnSTART.TabIndex = 1
        Me.btnSTART.Text = "Start"
        Me.btnSTART.UseVisualStyleBackColor = True
        '
        'btnSTOP
        '
        Me.btnSTOP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSTOP.Enabled = False
        Me.btnSTOP.Location = New System.Drawing.Point(108, 134)
        Me.btnSTOP.Name = "btnSTOP"
        Me.btnSTOP.Size = New System.Drawing.Size(87, 27)
        Me.btnSTOP.TabIndex = 2
        Me.btnSTOP.Text = "Stop"
        Me.btnSTOP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(12, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 15)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Status:"
        '
        'lblSTATUS
        '
        Me.lblSTATUS.AutoSize = True
        Me.lblSTATUS.ForeColor = System.Drawing.Color.DarkRed
        Me.lblSTATUS.Location = New System.Drawing.Point(58, 190)
        Me.lblSTATUS.Name = "lblSTATUS"
        Me.lblSTATUS.Size = New System.Drawing.Size(82, 15)
        Me.lblSTATUS.TabIndex = 14
        Me.lblSTATUS.Text = "NOT LOGGING"
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCLOSE.Location = New System.Drawing.Point(358, 184)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(87, 27)
        Me.btnCLOSE.TabIndex = 3
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'dlgSAVE
        '
        Me.dlgSAVE.DefaultExt = "txt"
        Me.dlgSAVE.Filter = "Tab separated text (*.txt)|*.txt|All files (*.*)|*.*"
        Me.dlgSAVE.OverwritePrompt = False
        Me.dlgSAVE.Title = "Log file (new lines are added to its end)"
        '
        'frmLOGGING
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCLOSE
        Me.ClientSize = New System.Drawing.Size(460, 225)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.lblSTATUS)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSTOP)
        Me.Controls.Add(Me.btnSTART)
        Me.Controls.Add(Me.btnBROWSE)
        Me.Controls.Add(Me.txtFILE)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLOGGING"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Logging"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblTITLE As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtFILE As TextBox
    Friend WithEvents btnBROWSE As Button
    Friend WithEvents btnSTART As Button
    Friend WithEvents btnSTOP As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents lblSTATUS As Label
    Friend WithEvents btnCLOSE As Button
    Friend WithEvents dlgSAVE As SaveFileDialog
End Class
