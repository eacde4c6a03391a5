<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWINTECH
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWINTECH))
        Me.modBUSTCP = New AxMBMASTERV7Lib.AxMbMasterV7()
        Me.modBUSTCPSLAVE = New AxMBSLAVEV7Lib.AxMbSlaveV7()
        CType(Me.modBUSTCP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.modBUSTCPSLAVE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'modBUSTCP
        '
        Me.modBUSTCP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.modBUSTCP.Enabled = True
        Me.modBUSTCP.Location = New System.Drawing.Point(12, 12)
        Me.modBUSTCP.Name = "modBUSTCP"
        Me.modBUSTCP.OcxState = CType(resources.GetObject("modBUSTCP.OcxState"), System.Windows.Forms.AxHost.State)
        Me.modBUSTCP.Size = New System.Drawing.Size(282, 25)
        Me.modBUSTCP.TabIndex = 0
        Me.modBUSTCP.Visible = False
        '
        'modBUSTCPSLAVE
        '
        Me.modBUSTCPSLAVE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.modBUSTCPSLAVE.Enabled = True
        Me.modBUSTCPSLAVE.Location = New System.Drawing.Point(12, 43)
        Me.modBUSTCPSLAVE.Name = "modBUSTCPSLAVE"
        Me.modBUSTCPSLAVE.OcxState = CType(resources.GetObject("modBUSTCPSLAVE.OcxState"), System.Windows.Forms.AxHost.State)
        Me.modBUSTCPSLAVE.Size = New System.Drawing.Size(282, 25)
        Me.modBUSTCPSLAVE.TabIndex = 1
        Me.modBUSTCPSLAVE.Visible = False
        '
        'frmWINTECH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(306, 167)
        Me.ControlBox = False
        Me.Controls.Add(Me.modBUSTCPSLAVE)
        Me.Controls.Add(Me.modBUSTCP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmWINTECH"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modbus TCP and slave features"
        CType(Me.modBUSTCP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.modBUSTCPSLAVE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents modBUSTCPSLAVE As AxMBSLAVEV7Lib.AxMbSlaveV7
    Friend WithEvents modBUSTCP As AxMBMASTERV7Lib.AxMbMasterV7
End Class
