<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelpAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents fraBPAInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblBPAName As System.Windows.Forms.Label
    Friend WithEvents lblBPAConfig As System.Windows.Forms.Label
    Friend WithEvents lblBPADelivery As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.fraBPAInfo = New System.Windows.Forms.GroupBox()
        Me.lblBPAName = New System.Windows.Forms.Label()
        Me.lblBPAConfig = New System.Windows.Forms.Label()
        Me.lblBPADelivery = New System.Windows.Forms.Label()
        Me.fraBPAInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraBPAInfo
        '
        Me.fraBPAInfo.Controls.Add(Me.lblBPAName)
        Me.fraBPAInfo.Controls.Add(Me.lblBPAConfig)
        Me.fraBPAInfo.Controls.Add(Me.lblBPADelivery)
        Me.fraBPAInfo.Location = New System.Drawing.Point(12, 12)
        Me.fraBPAInfo.Name = "fraBPAInfo"
        Me.fraBPAInfo.Size = New System.Drawing.Size(360, 110)
        Me.fraBPAInfo.TabStop = False
        '
        'lblBPAName
        '
        Me.lblBPAName.Location = New System.Drawing.Point(12, 24)
        Me.lblBPAName.Name = "lblBPAName"
        Me.lblBPAName.Size = New System.Drawing.Size(336, 20)
        '
        'lblBPAConfig
        '
        Me.lblBPAConfig.Location = New System.Drawing.Point(12, 50)
        Me.lblBPAConfig.Name = "lblBPAConfig"
        Me.lblBPAConfig.Size = New System.Drawing.Size(336, 20)
        '
        'lblBPADelivery
        '
        Me.lblBPADelivery.Location = New System.Drawing.Point(12, 76)
        Me.lblBPADelivery.Name = "lblBPADelivery"
        Me.lblBPADelivery.Size = New System.Drawing.Size(336, 20)
        '
        'frmHelpAbout
        '
        Me.ClientSize = New System.Drawing.Size(384, 134)
        Me.Controls.Add(Me.fraBPAInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelpAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.fraBPAInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
