<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.LbTC9 = New System.Windows.Forms.Label
        Me.LBTS9 = New System.Windows.Forms.Label
        Me.LBMode = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(128, 36)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Check"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LbTC9
        '
        Me.LbTC9.AutoSize = True
        Me.LbTC9.Location = New System.Drawing.Point(13, 69)
        Me.LbTC9.Name = "LbTC9"
        Me.LbTC9.Size = New System.Drawing.Size(30, 13)
        Me.LbTC9.TabIndex = 1
        Me.LbTC9.Text = "TC9:"
        '
        'LBTS9
        '
        Me.LBTS9.AutoSize = True
        Me.LBTS9.Location = New System.Drawing.Point(13, 99)
        Me.LBTS9.Name = "LBTS9"
        Me.LBTS9.Size = New System.Drawing.Size(30, 13)
        Me.LBTS9.TabIndex = 2
        Me.LBTS9.Text = "TS9:"
        '
        'LBMode
        '
        Me.LBMode.AutoSize = True
        Me.LBMode.Location = New System.Drawing.Point(212, 21)
        Me.LBMode.Name = "LBMode"
        Me.LBMode.Size = New System.Drawing.Size(66, 13)
        Me.LBMode.TabIndex = 3
        Me.LBMode.Text = "Client Mode:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 149)
        Me.Controls.Add(Me.LBMode)
        Me.Controls.Add(Me.LBTS9)
        Me.Controls.Add(Me.LbTC9)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form1"
        Me.Text = "Check TS9/TC9 Licenses"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LbTC9 As System.Windows.Forms.Label
    Friend WithEvents LBTS9 As System.Windows.Forms.Label
    Friend WithEvents LBMode As System.Windows.Forms.Label

End Class
