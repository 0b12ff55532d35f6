Imports Xunit

Public Class Form1Tests

    ''' <summary>
    ''' Shows the form and clicks Button1, so the labels hold the result of one check. The caller
    ''' disposes the returned form.
    ''' </summary>
    Private Shared Function PressCheck() As CheckT9Licenses.Form1
        Dim form As New CheckT9Licenses.Form1()
        form.Show()
        form.Button1.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub CheckShowsModeAndTheServersRefusal()
        ' With SDC_LICENSE unset, the mode label reads LUM, and with no reachable license server
        ' both product labels start with the refusal text.
        Environment.SetEnvironmentVariable("SDC_LICENSE", Nothing)
        Using form = PressCheck()
            Assert.Equal("Client Mode= LUM", form.LBMode.Text)
            Assert.StartsWith("TC9: No license servers were found", form.LbTC9.Text)
            Assert.StartsWith("TS9: No license servers were found", form.LBTS9.Text)
        End Using
        ' The variable's value shows directly in the mode label.
        Environment.SetEnvironmentVariable("SDC_LICENSE", "NODELOCK")
        Using form = PressCheck()
            Assert.Equal("Client Mode= NODELOCK", form.LBMode.Text)
        End Using
        Environment.SetEnvironmentVariable("SDC_LICENSE", Nothing)
    End Sub

    <Fact>
    Public Sub GetLumErrorMapsGrantedListedAndUnlistedCodes()
        Using form As New CheckT9Licenses.Form1()
            ' Code 0, a listed code and an unlisted negative code cover the three ways the lookup
            ' answers.
            Assert.Equal("License found", form.GetLumError(0))
            Assert.Equal("The requested license has expired.", form.GetLumError(1003))
            Assert.Equal("Unknown error.", form.GetLumError(-7))
        End Using
    End Sub
End Class
