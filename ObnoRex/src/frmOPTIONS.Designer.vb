<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOPTIONS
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
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.flowMENU = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.lblTITLE.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTITLE.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.White
        Me.lblTITLE.Location = New System.Drawing.Point(0, 0)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Padding = New System.Windows.Forms.Padding(12, 0, 0, 0)
        Me.lblTITLE.Size = New System.Drawing.Size(404, 56)
        Me.lblTITLE.TabIndex = 0
        Me.lblTITLE.Text = "Main options"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flowMENU
        '
        Me.flowMENU.AutoScroll = True
        Me.flowMENU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowMENU.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowMENU.Location = New System.Drawing.Point(0, 56)
        Me.flowMENU.Name = "flowMENU"
        Me.flowMENU.Padding = New System.Windows.Forms.Padding(12)
        Me.flowMENU.Size = New System.Drawing.Size(404, 424)
        Me.flowMENU.TabIndex = 1
        Me.flowMENU.WrapContents = False
        '
        'frmOPTIONS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(404, 480)
        Me.Controls.Add(Me.flowMENU)
        Me.Controls.Add(Me.lblTITLE)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmOPTIONS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents flowMENU As System.Windows.Forms.FlowLayoutPanel
End Class
