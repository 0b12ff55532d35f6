''' <summary>
''' The Help About dialog that the Translator globals describe: its caption, frame and three labels
''' in the language of the SmarTeam session's user and in the configured system font.
''' </summary>
Public Class frmHelpAbout

    Public Sub New(ByVal Session As SmApplic.SmSession)
        InitializeComponent()
        SmSession = Session
    End Sub

    Private Sub frmHelpAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitDefaultsfrmHelpAbout()
        If GetLanguageID() Then InitTranslationsfrmHelpAbout()
        GetFont()

        Me.Font = New Font(FontName, Me.Font.Size)
        Me.Text = frmHelpAbout_Caption
        fraBPAInfo.Text = frmHelpAbout_Frame
        lblBPAName.Text = frmHelpAbout_Lbl_BPAName
        lblBPAConfig.Text = frmHelpAbout_Lbl_BPAConfig
        lblBPADelivery.Text = frmHelpAbout_Lbl_BPADelivery
    End Sub

End Class
