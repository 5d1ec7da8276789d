''' <summary>
''' Registration: the version in use, the hardware code, and a registration code that the
''' licence server checks (RegService.RegService1.SetCSM).
''' </summary>
Public Class FrmReg

    Private Sub FrmReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = CReg.VersionsAnalyse()
        txtHardwareCode.Text = CReg.GetHardwareCode()
        ' The flag is saved as the text of a Boolean (see chkNichtAnzeigen_CheckedChanged), so
        ' only the exact string "True" reads back as checked; a missing setting gives an empty
        ' string and leaves the box unchecked.
        chkNichtAnzeigen.Checked = (GetSetting("lorlenor", CReg.s_SWC(1), "nba") = "True")
    End Sub

    Private Sub cmdFreischalten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFreischalten.Click
        If Trim(txtCode.Text) = "" Then
            MsgBox("Bitte zuerst den Registrierungscode eingeben.", MsgBoxStyle.Information, "Registrierung")
            Exit Sub
        End If
        ' Freischalten always returns a message, for success and for refusal alike; the version
        ' label is read again afterwards so that a successful activation shows at once.
        MsgBox(Freischalten(Trim(txtCode.Text)), MsgBoxStyle.Information, "Registrierung")
        lblVersion.Text = CReg.VersionsAnalyse()
    End Sub

    ''' <summary>
    ''' Sends the code with the hardware code; only a status above 0 stores the answer.
    ''' </summary>
    Friend Function Freischalten(ByVal sCode As String) As String
        Dim sOut(1) As String
        Dim iStatus As Short
        Try
            ' sOut has two slots, 0 and 1, which are the two values stored below; an exception
            ' from the service call becomes the refusal message instead of reaching the caller.
            iStatus = New RegService.RegService1().SetCSM(sOut, sCode, CReg.GetHardwareCode(), True)
        Catch ex As Exception
            Return "Der Registrierungscode wurde nicht angenommen:" & vbCrLf & ex.Message
        End Try
        ' A status of 0 or below returns before either setting is written, so an earlier
        ' activation stays as it was.
        If iStatus < 1 Then Return "Der Registrierungscode wurde nicht angenommen."
        SaveSetting("lorlenor", CReg.s_SWC(1), "csm", sOut(0))
        SaveSetting("lorlenor", CReg.s_SWC(1), "swc", sOut(1))
        Return "Die Software wurde freigeschaltet."
    End Function

    Private Sub chkNichtAnzeigen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNichtAnzeigen.CheckedChanged
        SaveSetting("lorlenor", CReg.s_SWC(1), "nba", chkNichtAnzeigen.Checked.ToString)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
