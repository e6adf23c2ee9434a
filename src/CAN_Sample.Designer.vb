<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CAN_Sample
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CAN_Sample))
        Me.open_button = New System.Windows.Forms.Button()
        Me.close_button = New System.Windows.Forms.Button()
        Me.write_button = New System.Windows.Forms.Button()
        Me.read_button = New System.Windows.Forms.Button()
        Me.comport_lbl = New System.Windows.Forms.Label()
        Me.comport_fld = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'open_button
        '
        Me.open_button.Location = New System.Drawing.Point(243, 12)
        Me.open_button.Name = "open_button"
        Me.open_button.Size = New System.Drawing.Size(92, 36)
        Me.open_button.TabIndex = 0
        Me.open_button.Text = "Open"
        Me.open_button.UseVisualStyleBackColor = True
        '
        'close_button
        '
        Me.close_button.Location = New System.Drawing.Point(243, 138)
        Me.close_button.Name = "close_button"
        Me.close_button.Size = New System.Drawing.Size(92, 36)
        Me.close_button.TabIndex = 1
        Me.close_button.Text = "Close"
        Me.close_button.UseVisualStyleBackColor = True
        '
        'write_button
        '
        Me.write_button.Location = New System.Drawing.Point(243, 54)
        Me.write_button.Name = "write_button"
        Me.write_button.Size = New System.Drawing.Size(92, 36)
        Me.write_button.TabIndex = 3
        Me.write_button.Text = "Write"
        Me.write_button.UseVisualStyleBackColor = True
        '
        'read_button
        '
        Me.read_button.Location = New System.Drawing.Point(243, 96)
        Me.read_button.Name = "read_button"
        Me.read_button.Size = New System.Drawing.Size(92, 36)
        Me.read_button.TabIndex = 2
        Me.read_button.Text = "Read"
        Me.read_button.UseVisualStyleBackColor = True
        '
        'comport_lbl
        '
        Me.comport_lbl.AutoSize = True
        Me.comport_lbl.Location = New System.Drawing.Point(98, 64)
        Me.comport_lbl.Name = "comport_lbl"
        Me.comport_lbl.Size = New System.Drawing.Size(69, 17)
        Me.comport_lbl.TabIndex = 4
        Me.comport_lbl.Text = "COM Port"
        '
        'comport_fld
        '
        Me.comport_fld.Location = New System.Drawing.Point(101, 88)
        Me.comport_fld.Name = "comport_fld"
        Me.comport_fld.Size = New System.Drawing.Size(100, 22)
        Me.comport_fld.TabIndex = 5
        Me.comport_fld.Text = "COM3"
        '
        'CAN_Sample
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 203)
        Me.Controls.Add(Me.comport_fld)
        Me.Controls.Add(Me.comport_lbl)
        Me.Controls.Add(Me.write_button)
        Me.Controls.Add(Me.read_button)
        Me.Controls.Add(Me.close_button)
        Me.Controls.Add(Me.open_button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "GALBEVEL CAN VB.NET Sample"
        Me.Text = "GALBEVEL CAN VB.NET Sample"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents open_button As Button
    Friend WithEvents close_button As Button
    Friend WithEvents write_button As Button
    Friend WithEvents read_button As Button
    Friend WithEvents comport_lbl As Label
    Friend WithEvents comport_fld As TextBox
End Class
