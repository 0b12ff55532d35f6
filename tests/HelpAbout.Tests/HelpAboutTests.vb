Imports Xunit
Imports HelpAbout

Public Class HelpAboutTests

    ''' <summary>
    ''' Connects with the alias and password of the first database listed in the configuration, then
    ''' logs in with the name given as both user and password.
    ''' </summary>
    Private Shared Function Login(ByVal user As String) As SmApplic.SmSession
        Dim engine As New SmApplic.SmEngine()
        engine.Init("SmTeam32.ini")
        Dim session As SmApplic.SmSession = engine.CreateSession("", engine.ConfigurationName)
        session.OpenDatabaseConnection(engine.Databases(0).Alias, engine.Databases(0).Password, True)
        session.UserLogin(user, user)
        Return session
    End Function

    <Fact>
    Public Sub DialogShowsFrenchTextsInConfiguredFont()
        ' Pierre's settings give the French texts and the DejaVu Serif font that the asserts below
        ' expect.
        Using form As New frmHelpAbout(Login("pierre"))
            form.Show()
            Assert.Equal("A propos de ", form.Text)
            Assert.Equal("Informations BPA", form.fraBPAInfo.Text)
            Assert.Equal("Nom du BPA : ", form.lblBPAName.Text)
            Assert.Equal("Configuration : ", form.lblBPAConfig.Text)
            Assert.Equal("Livraison BPA 7 pour ", form.lblBPADelivery.Text)
            Assert.Equal("DejaVu Serif", form.Font.Name)
        End Using
    End Sub

    <Fact>
    Public Sub GetTranslationTriesFullThenBaseLanguageElseDefault()
        ' GetTranslation and GetLanguageID read the shared SmSession and LanguageId rather than a
        ' form, so the test sets those directly.
        SmSession = Login("hans")
        Dim frame As String = "frmHelpAbout.Frame"

        LanguageId = "fr"
        Assert.Equal("Informations BPA", GetTranslation(NM_NAMESPACE_CONTROLS, frame, NM_APPENDIX_CONTROLS, "BPA Information"))
        ' fr-CA finds the text through its base language fr, and the following assert shows that
        ' LanguageId is left cut down to fr afterwards.
        LanguageId = "fr-CA"
        Assert.Equal("Informations BPA", GetTranslation(NM_NAMESPACE_CONTROLS, frame, NM_APPENDIX_CONTROLS, "BPA Information"))
        Assert.Equal("fr", LanguageId)
        ' GetLanguageID reloads the id from the logged-in user hans, giving de-DE, and the lookup
        ' then returns the default text passed in.
        Assert.True(GetLanguageID())
        Assert.Equal("de-DE", LanguageId)
        Assert.Equal("BPA Information", GetTranslation(NM_NAMESPACE_CONTROLS, frame, NM_APPENDIX_CONTROLS, "BPA Information"))
        LanguageId = ""
        Assert.Equal("BPA Information", GetTranslation(NM_NAMESPACE_CONTROLS, frame, NM_APPENDIX_CONTROLS, "BPA Information"))
        ' A user with no language makes GetLanguageID return False.
        SmSession = Login("nolang")
        Assert.False(GetLanguageID())
    End Sub

    <Fact>
    Public Sub GetFontFallsBackWithoutConfiguredFont()
        SmSession = Login("nolang")
        Dim path As String = "$Admin\System Font\FontName"
        Dim configured As String = SmSession.Config.Value(path)
        ' With the font row deleted, GetFont must use its fallback. The Finally puts the old value
        ' back so other tests still find the configured font.
        SmSession.Db.Execute("DELETE FROM SM_CONFIG WHERE CONFIG_PATH = @p0", path)
        Try
            Assert.True(GetFont())
            Assert.Equal("MS Sans Serif", FontName)
        Finally
            SmSession.Db.Execute("INSERT INTO SM_CONFIG (CONFIG_PATH, CONFIG_VALUE) VALUES (@p0, @p1)", path, configured)
        End Try
    End Sub
End Class
