<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MenuItem
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayout = New System.Windows.Forms.TableLayoutPanel
        Me.MyButton = New System.Windows.Forms.Button
        Me.Label = New System.Windows.Forms.Label
        Me.TableLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayout
        '
        Me.TableLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TableLayout.ColumnCount = 2
        Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayout.Controls.Add(Me.MyButton, 0, 0)
        Me.TableLayout.Controls.Add(Me.Label, 1, 0)
        Me.TableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayout.Location = New System.Drawing.Point(0, 0)
        Me.TableLayout.Name = "TableLayout"
        Me.TableLayout.RowCount = 1
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayout.Size = New System.Drawing.Size(356, 58)
        Me.TableLayout.TabIndex = 0
        '
        'MyButton
        '
        Me.MyButton.AutoEllipsis = True
        Me.MyButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyButton.Location = New System.Drawing.Point(1, 1)
        Me.MyButton.Margin = New System.Windows.Forms.Padding(1)
        Me.MyButton.Name = "MyButton"
        Me.MyButton.Size = New System.Drawing.Size(180, 56)
        Me.MyButton.TabIndex = 0
        Me.MyButton.Text = "Button1"
        Me.MyButton.UseVisualStyleBackColor = True
        '
        'Label
        '
        Me.Label.AutoEllipsis = True
        Me.Label.BackColor = System.Drawing.Color.Transparent
        Me.Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.ForeColor = System.Drawing.Color.DimGray
        Me.Label.Location = New System.Drawing.Point(183, 1)
        Me.Label.Margin = New System.Windows.Forms.Padding(1)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(172, 56)
        Me.Label.TabIndex = 1
        Me.Label.Text = "In here we have to write a lot of text that describes something." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The question is, can it t" &
    "ake three or more lines here? Let's hope so."
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Controls.Add(Me.TableLayout)
        Me.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "MenuItem"
        Me.Size = New System.Drawing.Size(356, 58)
        Me.TableLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents MyButton As System.Windows.Forms.Button
    Public WithEvents Label As System.Windows.Forms.Label
    Public WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel

End Class
