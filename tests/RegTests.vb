''' <summary>
''' Registration and the demo period at start.
''' </summary>
Public Class RegTests

    Public Sub New()
        ' Mono's settings do not read the tests' config file: point the client at the licence
        ' stand-in of run.sh, as src/app.config does for the program.
        TakeMon.My.MySettings.Default("TakeMon_RegService_RegService1") = "http://localhost:8731/RegService1.asmx"
        Try
            DeleteSetting("lorlenor", CReg.s_SWC(1))
        Catch
        End Try
    End Sub

    <Fact>
    Public Sub CodeWirdVomLizenzserverAbgelehnt()
        Dim frm As New FrmReg
        Assert.Equal("Der Registrierungscode wurde nicht angenommen.", frm.Freischalten("ABCD-1234"))
        Assert.Equal("", GetSetting("lorlenor", CReg.s_SWC(1), "csm", ""))
        Assert.StartsWith("Sie benutzen die Demoversion", CReg.VersionsAnalyse())
    End Sub

    <Fact>
    Public Sub KastenSchaltetDenDialogBeimStartAb()
        Dim frm As New FrmReg
        frm.chkNichtAnzeigen.Checked = True
        Assert.Equal("True", GetSetting("lorlenor", CReg.s_SWC(1), "nba"))
    End Sub

    <Fact>
    Public Sub ErsterStartBeginntDieDemozeit()
        Assert.Equal("Sie benutzen die Demoversion seit 0 Tagen.", CReg.VersionsAnalyse())
        Assert.NotEqual("", GetSetting("lorlenor", CReg.s_SWC(1), "dt", ""))
        Assert.False(CReg.DemoAbgelaufen(False, False))
    End Sub

    <Fact>
    Public Sub DemozeitLaeuftNach30TagenAb()
        SaveSetting("lorlenor", CReg.s_SWC(1), "dt", Now.AddDays(-31).ToString)
        Assert.Equal("Sie benutzen die Demoversion seit 31 Tagen (abgelaufen).", CReg.VersionsAnalyse())
        Assert.True(CReg.DemoAbgelaufen(False, False))
    End Sub

End Class
