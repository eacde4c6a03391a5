<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMAIN_INTERACTIVE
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gridITEMS = New System.Windows.Forms.DataGridView()
        Me.colITEM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colREG = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVALUE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnREAD = New System.Windows.Forms.Button()
        Me.btnWRITE = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSTATUS = New System.Windows.Forms.Label()
        Me.btnCLOSE = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.gridITEMS, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'gridITEMS
        '
        Me.gridITEMS.AllowUserToAddRows = False
        Me.gridITEMS.AllowUserToDeleteRows = False
        Me.gridITEMS.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridITEMS.BackgroundColor = System.Drawing.Color.White
        Me.gridITEMS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colITEM, Me.colREG, Me.colVALUE})
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridITEMS.DefaultCellStyle = DataGridViewCellStyle1
        Me.gridITEMS.Location = New System.Drawing.Point(12, 75)
        Me.gridITEMS.MultiSelect = False
        Me.gridITEMS.Name = "gridITEMS"
        Me.gridITEMS.RowHeadersVisible = False
        Me.gridITEMS.Size = New System.Drawing.Size(436, 180)
        Me.gridITEMS.TabIndex = 0
        '
        'colITEM
        '
        Me.colITEM.FillWeight = 60.0!
        Me.colITEM.HeaderText = "Item"
        Me.colITEM.Name = "colITEM"
        Me.colITEM.ReadOnly = True
        Me.colITEM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colREG
        '
        Me.colREG.FillWeight = 20.0!
        Me.colREG.HeaderText = "Register"
        Me.colREG.Name = "colREG"
        Me.colREG.ReadOnly = True
        Me.colREG.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colVALUE
        '
        Me.colVALUE.FillWeight = 20.0!
        Me.colVALUE.HeaderText = "Value"
        Me.colVALUE.Name = "colVALUE"
        Me.colVALUE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btnREAD
        '
        Me.btnREAD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnREAD.Location = New System.Drawing.Point(12, 264)
        Me.btnREAD.Name = "btnREAD"
        Me.btnREAD.Size = New System.Drawing.Size(87, 27)
        Me.btnREAD.TabIndex = 1
        Me.btnREAD.Text = "Read"
        Me.btnREAD.UseVisualStyleBackColor = True
        '
        'btnWRITE
        '
        Me.btnWRITE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnWRITE.Location = New System.Drawing.Point(105, 264)
        Me.btnWRITE.Name = "btnWRITE"
        Me.btnWRITE.Size = New System.Drawing.Size(87, 27)
        Me.btnWRITE.TabIndex = 2
        Me.btnWRITE.Text = "Write"
        Me.btnWRITE.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(12, 310)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Status:"
        '
        'lblSTATUS
        '
        Me.lblSTATUS.AutoSize = True
        Me.lblSTATUS.Location = New System.Drawing.Point(58, 310)
        Me.lblSTATUS.Name = "lblSTATUS"
        Me.lblSTATUS.Size = New System.Drawing.Size(26, 15)
        Me.lblSTATUS.TabIndex = 13
        Me.lblSTATUS.Text = "Idle"
        '
        'btnCLOSE
        '
        Me.btnCLOSE.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCLOSE.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCLOSE.Location = New System.Drawing.Point(361, 304)
        Me.btnCLOSE.Name = "btnCLOSE"
        Me.btnCLOSE.Size = New System.Drawing.Size(87, 27)
        Me.btnCLOSE.TabIndex = 3
        Me.btnCLOSE.Text = "Close"
        Me.btnCLOSE.UseVisualStyleBackColor = True
        '
        'frmMAIN_INTERACTIVE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCLOSE
        Me.ClientSize = New System.Drawing.Size(460, 343)
        Me.Controls.Add(Me.btnCLOSE)
        Me.Controls.Add(Me.lblSTATUS)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnWRITE)
        Me.Controls.Add(Me.btnREAD)
        Me.Controls.Add(Me.gridITEMS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMAIN_INTERACTIVE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Panel1.ResumeLayout(False)
        CType(Me.gridITEMS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblTITLE As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents gridITEMS As DataGridView
    Friend WithEvents colITEM As DataGridViewTextBoxColumn
    Friend WithEvents colREG As DataGridViewTextBoxColumn
    Friend WithEvents colVALUE As DataGridViewTextBoxColumn
    Friend WithEvents btnREAD As Button
    Friend WithEvents btnWRITE As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents lblSTATUS As Label
    Friend WithEvents btnCLOSE As Button
End Class
