''' <summary>
''' A metronome form that clicks and lights beat lamps at a pace taken from a bar length in
''' milliseconds and a time signature. The user can edit that length as milliseconds, beats per
''' minute, percent of a reference length, or total time over the selected bars. Every edit funnels
''' into NeueZeit, which checks the range, syncs all text boxes behind the shared
''' tSys.NoControlEvents guard, and sets tTM.ZeitChanged to 2 so the next tmrBeat tick realigns the
''' timer. NextBeat counts bars for the recording sequence in AufnahmeHandling, which steps through
''' count-in phases and drives frmAufnahme.
''' </summary>
Public Class frmMetronom
    ''' <summary>
    ''' The three beat lamps, filled in Load: index 0 lights for the first beat of a bar, 1 for odd
    ''' beats and 2 for even beats after the first.
    ''' </summary>
    Dim lblLED(2) As Label
    Dim oSound1 As New System.Media.SoundPlayer(Application.StartupPath & "\Data\t1.wav")
    Dim oSound2 As New System.Media.SoundPlayer(Application.StartupPath & "\Data\t2.wav")
    Dim iProz As Int16
    ''' <summary>
    ''' Beats per bar and note value, 2/4 until TaktArtErmitteln overwrites them.
    ''' </summary>
    Dim iTaktZaehler As Int16 = 2
    Dim iTaktNenner As Int16 = 4
    ''' <summary>
    ''' iTaktZeit is the reference bar length that percentages are measured against; iNeuZeit is the
    ''' length actually applied to the timer.
    ''' </summary>
    Dim iTaktZeit As Int32 = 1000
    Dim iNeuZeit As Int32 = 1000
    ''' <summary>
    ''' Recording phase from 0 to 4; while it is 1 the clicks sound even with chkSound off.
    ''' </summary>
    Dim iAufnahmeMod As Int16 = 0
    ''' <summary>
    ''' Bars left before NextBeat starts the next recording phase; only values above 0 are counted
    ''' down.
    ''' </summary>
    Dim iTaktCountDown As Int32 = 0
    Private Sub LEDclear()
        For l As Integer = 0 To 2
            lblLED(l).Visible = False
        Next
    End Sub
    ''' <summary>
    ''' Play errors are swallowed, so a missing wav file leaves the lamps running silently.
    ''' </summary>
    Private Sub Sound(ByVal Sound As System.Media.SoundPlayer)
        Try
            Sound.Play()
        Catch eEx As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the stored length of the given bar (current section and bar by default). ZeitChanged
    ''' goes back to 0 because ShowTakt has already realigned the timer, so the next tick plays a
    ''' beat instead of realigning again.
    ''' </summary>
    Public Sub BeatForce(Optional ByVal Ber As Int16 = 0, Optional ByVal Takt As Int16 = -1)
        Call ShowTakt(1, Ber, Takt)
        tTM.ZeitChanged = 0
    End Sub
    Private Sub NextBeat(Optional ByVal StartBeat As Boolean = False)
        ' Static, so the beat position within the bar survives between ticks; StartBeat puts it
        ' back on the downbeat.
        Static n As Int16
        If StartBeat Then n = 0
        If n >= iTaktZaehler Then
            ' At the end of a bar, a countdown that reaches 0 moves to the next recording phase.
            If iTaktCountDown > 0 Then
                iTaktCountDown -= 1
                If iTaktCountDown = 0 Then AufnahmeHandling()
            End If
            If tTM.RecMetrRemote = 2 And tTM.RecState = 2 Then frmAufnahme.GotoNextBar()
            ' In recording state 2 or -1 the sub returns before n is reset, so every later tick
            ' comes back into this branch and the lamps keep their last state.
            If tTM.RecState = 2 Or tTM.RecState = -1 Then Exit Sub
            n = 0
        End If
        Call LEDclear()
        If n = 0 Then
            If chkSound.Checked Or iAufnahmeMod = 1 Then Sound(oSound1)
            lblLED(0).Visible = True
        Else
            If chkSound.Checked Or iAufnahmeMod = 1 Then Sound(oSound2)
            ' Tests n for evenness. In 4/4, n = 0, 1, 2, 3 lights lamps 0, 1, 2, 1, and only n = 0
            ' plays t1.
            If Int(n / 2) = n / 2 Then
                lblLED(2).Visible = True
            Else
                lblLED(1).Visible = True
            End If
        End If
        n += 1
    End Sub
    Private Sub TimerAusrichten()
        ' Stops the timer, plays the downbeat at once, then sets the tick to bar length divided by
        ' beats, e.g. 2000 ms in 4/4 gives 500 ms. Re-enabling restarts the countdown, so the next
        ' beat falls one interval after that downbeat.
        tmrBeat.Enabled = False
        Call NextBeat(True)
        tmrBeat.Interval = iNeuZeit / iTaktZaehler
        tmrBeat.Enabled = True
    End Sub
    ''' <summary>
    ''' Modus above 0 reads Dauer(Modus) and the time signature of the bar in tAbschnitt. Modus 0
    ''' spreads the selected time over the selected bars, e.g. 12000 ms over 6 bars gives 2000 ms.
    ''' Errors are skipped line by line.
    ''' </summary>
    Private Sub ShowTakt(Optional ByVal Modus As Integer = 1, Optional ByVal Ber As Int16 = 0, Optional ByVal Takt As Int32 = -1)
        On Error Resume Next
        If Ber = 0 Then Ber = tTM.AktBer
        If Takt = -1 Then Takt = tTM.AktTakt
        If Ber < 1 Then Exit Sub
        If Modus > 0 Then
            With tAbschnitt(Ber)
                iTaktZeit = .Takt(Takt).Dauer(Modus)
                iNeuZeit = iTaktZeit
                TaktArtErmitteln(.Takt(Takt).TaktArt, iTaktZaehler, iTaktNenner)
                ' When the text changes, this fires cboTaktart_TextChanged, which parses it again
                ' before NeueZeit below applies iTaktZeit.
                cboTaktart.Text = iTaktZaehler.ToString & "/" & iTaktNenner.ToString
            End With
        Else
            If tTM.SelAnz = 0 Then Exit Sub
            ' Averaged mode keeps the time signature that is already set.
            iTaktZeit = (tTM.SelZeit / tTM.SelAnz)
        End If
        Call NeueZeit(iTaktZeit)
        Call TimerAusrichten()
    End Sub
    ''' <summary>
    ''' Tap tempo on Ctrl+D. The first tap stops the beat and starts timing. Each later tap treats
    ''' the measured time d as spread over m - 1 gaps, e.g. 1500 ms over 4 taps gives 500 ms, which
    ''' is 120 BPM, while t and z track the slowest and fastest values.
    ''' </summary>
    Private Sub BeatDynamisch(Optional ByVal Beenden As Boolean = False)
        Static m As Integer
        Static u As Integer
        Static t As Integer
        Static z As Integer
        If Beenden Then
            ' Applies the last measured tempo; NeuesMetrum ignores it unless it lies between 30
            ' and 300.
            Call NeuesMetrum(u)
            m = 0
            Call TimerAusrichten()
            lblInfo.Text = ""
        Else
            m += 1
            Call NextBeat()
            Dim d As Integer
            Dim s As String
            If m = 1 Then
                tmrBeat.Enabled = False
                d = GetTime(0)
                ' Starting t at 9999 lets the first measured value replace it.
                t = 9999
                z = 0
                s = "..."
            Else
                d = GetTime(-1)
                u = GetMetrumFromMS(d / (m - 1))
                If u < t Then t = u
                If u > z Then z = u
                s = "Schläge: " & m.ToString & vbCrLf & "Metrum: " & u.ToString & vbCrLf & "Min: " & t.ToString & vbCrLf & "Max: " & z.ToString & vbCrLf
                ' Restarted on every tap with twice the average gap; if no tap arrives in that
                ' time, its tick ends the measurement.
                tmrBeatEnde.Enabled = False
                tmrBeatEnde.Interval = (d / (m - 1)) * 2
                tmrBeatEnde.Enabled = True
            End If
            lblInfo.Text = "Tempo zeigen:" & vbCrLf & vbCrLf & s
        End If
    End Sub
    Private Sub NeueZeit(ByVal NeuZeit As Int32)
        ' The guard stops the text box updates below from re-entering through their TextChanged
        ' handlers.
        If tSys.NoControlEvents Then Exit Sub
        If NeuZeit < 100 Or NeuZeit > 30000 Then
            Exit Sub
        End If
        iNeuZeit = NeuZeit
        ' A longer bar means a slower tempo and a lower percent, e.g. reference 2000 ms and new
        ' 2500 ms gives 80.
        Dim TP As Integer = (iTaktZeit / NeuZeit) * 100
        tSys.NoControlEvents = True
        txtTaktLen.Text = NeuZeit.ToString
        txtProz.Text = TP.ToString
        txtMetrum.Text = GetMetrum(NeuZeit, iTaktZaehler, iTaktNenner)
        ' Total time for the selection is the bar length times the number of selected bars.
        txtZeit.Text = FullZeit(MStoKurzZeit(NeuZeit * tTM.SelAnz))
        tSys.NoControlEvents = False
        ' Tells tmrBeat_Tick to realign on its next tick so the new length starts with a downbeat.
        tTM.ZeitChanged = 2
        chkRelativ.Checked = False
    End Sub
    Private Sub NeuesMetrum(ByVal NeuMetrum As Int32)
        If NeuMetrum < 30 Or NeuMetrum > 300 Then
            Exit Sub
        End If
        ' 60000/x is its own inverse, so GetMetrumFromMS also turns BPM into beat length: 120 BPM
        ' gives 500 ms, times 4 beats is 2000 ms.
        Call NeueZeit(GetMetrumFromMS(NeuMetrum) * iTaktZaehler)
        chkRelativ.Checked = False
    End Sub
    Private Sub NeueProz(ByVal NeuProz As Int32)
        ' Percent is accepted from 10 to 900; the new length is reference × 100 / percent, e.g.
        ' 2000 ms at 80 gives 2500 ms.
        If NeuProz < 10 Or NeuProz > 900 Then
            Exit Sub
        End If
        Call NeueZeit((iTaktZeit * 100) / NeuProz)
        chkRelativ.Checked = True
    End Sub
    Private Sub NeueTaktart(ByVal sTaktArt As String)
        ' Keeps the typed bar length, so the BPM shown changes with the number of beats.
        Call TaktArtErmitteln(sTaktArt, iTaktZaehler, iTaktNenner)
        Call NeueZeit(Val(txtTaktLen.Text))
        chkRelativ.Checked = False
    End Sub
    Private Sub InitMetronom()
        Call GetUserFormPropertys(Me)
        cboBandStart.SelectedIndex = 0
        BeatForce()
    End Sub
    Private Function GetMetrum(ByVal TaktMS As Int32, ByVal Zaehler As Int16, ByVal Nenner As Int16) As String
        ' Beat length is bar length over beats, e.g. 2000 ms over 4 gives 500 ms, which is 120
        ' BPM.
        Return GetMetrumFromMS(TaktMS / Zaehler).ToString
    End Function
    Private Function GetMetrumFromMS(ByVal ms As Int32) As Int32
        Return (1000 / ms) * 60
    End Function
    Private Function GetMsFromMetrum(ByVal Metrum As Int32) As Int32
        Return (60 / Metrum) * 1000
    End Function
    Private Sub frmMetronom_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Paint sets this back to 1 when the form is shown again.
        tTM.RecMetrRemote = 0
        Call SetUserFormPropertys(Me)
    End Sub
    Private Sub frmMetronom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.B                     '- BEAT
                    Call NextBeat()
                Case Keys.A                     '- Auto-Align
                    Call TimerAusrichten()
                Case Keys.N                     '- Nächster
                    Call BeatForce()
                Case Keys.D                     '- Dynamisch
                    Call BeatDynamisch()
                ' Changing the text applies the new value through its TextChanged handler; with
                ' Alt the percent changes instead of the BPM.
                Case Keys.Add                   '- Metrum-Plus
                    If e.Alt Then
                        txtProz.Text = Val(txtProz.Text) + 1
                    Else
                        txtMetrum.Text = Val(txtMetrum.Text) + 1
                    End If
                    e.Handled = True
                Case Keys.Subtract              '- Metrum-Minus
                    If e.Alt Then
                        txtProz.Text = Val(txtProz.Text) - 1
                    Else
                        txtMetrum.Text = Val(txtMetrum.Text) - 1
                    End If
                    e.Handled = True
                Case Keys.P                     '- Metrum in Timer übernehmen & Pause
                    ' Applies the typed BPM, then toggles the beat on or off.
                    Call NeuesMetrum(Val(txtMetrum.Text))
                    If tmrBeat.Enabled Then
                        tmrBeat.Enabled = False
                    Else
                        tmrBeat.Enabled = True
                    End If
                Case Keys.T                     '- SoundOnOff
                    If chkSound.Checked = True Then
                        chkSound.Checked = False
                    Else
                        chkSound.Checked = True
                    End If
            End Select
        End If
    End Sub
    Private Sub frmMetronom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = " " Then
            e.Handled = True
            ' With the recording control on (see cboBandStart), Space runs its next step, as the
            ' checklist in Hinweise asks.
            If cboBandStart.SelectedIndex > 0 Then Call AufnahmeHandling()
        End If
    End Sub
    ''' <summary>
    ''' Each call moves one phase forward and phase 4 wraps to 0. Calls come from Space and from
    ''' NextBeat when a countdown ends. Phase 1 counts out loud; phase 2 clicks only if chkSound is
    ''' on. A txtLeise of 0 arms no countdown, so phase 3 must then come from Space.
    ''' </summary>
    Public Sub AufnahmeHandling()
        If Not AufnahmeCheck() Then
            Exit Sub
        End If
        iAufnahmeMod += 1
        Select Case iAufnahmeMod
            Case 1  '-- ersten Takt laut abzählen
                iTaktCountDown = Val(txtLaut.Text) + 1
                ' Band start mode 1 starts recording at the loud count-in, mode 2 at the quiet
                ' one.
                If cboBandStart.SelectedIndex = 1 And tTM.RecState = 0 Then frmAufnahme.RecStateChange(1, 2)
            Case 2  '-- zweiten Takt leise abzählen
                iTaktCountDown = Val(txtLeise.Text)
                If cboBandStart.SelectedIndex = 2 And tTM.RecState = 0 Then frmAufnahme.RecStateChange(1, 2)
            Case 3  '-- dritter Takt lautlos starten
                Call LEDclear()
                If tTM.RecState = 1 Then
                    frmAufnahme.RecStateChange(2, 2)
                End If
            Case 4  '-- Nächste Takte lautlos auzählen
                If tTM.RecState = 2 Then
                    frmAufnahme.RecStateChange(2, 2)
                End If
                ' Modes 1 and 2 wait a second and, in state 3, start recording again.
                If cboBandStart.SelectedIndex < 3 Then
                    Warte(1000)
                    If tTM.RecState = 3 Then
                        frmAufnahme.RecStateChange(1, 2)
                    End If
                End If
                iAufnahmeMod = 0
        End Select
    End Sub
    Private Sub frmMetronom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The lamps must be set before InitMetronom, because BeatForce reaches LEDclear through
        ' TimerAusrichten and NextBeat.
        lblLED(0) = lblBeat1
        lblLED(1) = lblBeat2
        lblLED(2) = lblBeat3
        Call InitMetronom()
        ' Checking the box fires its CheckedChanged handler, which switches to the averaged
        ' length.
        If tTM.SelAnz > 1 Then chkDurchschnitt.Checked = True
    End Sub
    Private Sub tmrBeat_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrBeat.Tick
        If tTM.ZeitChanged = 2 Then
            tmrBeat.Enabled = False
            tTM.ZeitChanged = 1
            Call TimerAusrichten()
        Else
            Call NextBeat()
        End If
    End Sub
    Private Sub tmrBeatEnde_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrBeatEnde.Tick
        tmrBeatEnde.Enabled = False
        Call BeatDynamisch(True)
    End Sub
    Private Sub txtTaktLen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTaktLen.TextChanged
        ' Val gives 0 for text that is not a number, and the range check in NeueZeit then ignores
        ' it.
        Call NeueZeit(Val(txtTaktLen.Text))
    End Sub
    Private Sub txtMetrum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMetrum.TextChanged
        Call NeuesMetrum(Val(txtMetrum.Text))
    End Sub
    Private Sub txtProz_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProz.TextChanged
        Call NeueProz(Val(txtProz.Text))
    End Sub
    Private Sub cboTaktart_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaktart.TextChanged
        tTM.TaktartChanged = 1
        Call NeueTaktart(cboTaktart.Text)
    End Sub
    Private Sub chkDurchschnitt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDurchschnitt.CheckedChanged
        ' Switches between the average over the selection and the stored length of the current
        ' bar.
        If chkDurchschnitt.Checked Then
            Call ShowTakt(0)
        Else
            Call ShowTakt(1)
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            With frmTakeMon
                ' Averaged mode hands the new timing to frmTakeMon, bar by bar from the current
                ' structure row (index plus one) or for whole sections. The choice depends on
                ' which grid last took a mouse-down and on relative or absolute mode.
                If chkDurchschnitt.Checked Then
                    If tTM.MouseDownGrid = "grdTakte" Then
                        If chkRelativ.Checked Then
                            Call .ZeitenNeuRelativ(frmTakeMon.grdStruktur.CurrentRow.Index + 1, Val(txtProz.Text), False)
                        Else
                            Call .ZeitenNeuAbsolut(frmTakeMon.grdStruktur.CurrentRow.Index + 1, Val(txtTaktLen.Text), cboTaktart.Text, False)
                        End If
                    Else
                        If chkRelativ.Checked Then
                            Call .BereicheNeuRelativ(Val(txtProz.Text))
                        Else
                            Call .BereicheNeuAbsolut(Val(txtTaktLen.Text), cboTaktart.Text)
                        End If
                    End If
                Else
                    ' Without averaging, only the current bar's Dauer(1) and time signature are
                    ' written.
                    tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1) = Val(txtTaktLen.Text)
                    tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).TaktArt = cboTaktart.Text
                End If
                Call .SetAktBereich(0, 0)
            End With
        Catch eEx As Exception
            ' Any failure is reported here and the form stays open.
            MsgBox(eEx.Message, MsgBoxStyle.Critical, "Timing nicht übernommen")
        End Try
    End Sub
    Private Sub txtZeit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeit.Leave
        ' The entered total is spread over the selected bars, e.g. 20000 ms over 10 bars gives
        ' 2000 ms per bar.
        Dim sFullZeit As String = FullZeit(txtZeit.Text)
        Dim LenMS As Long = ZeitToMS(sFullZeit, 0)
        ' Without a selection there are no bars to share the time.
        If tTM.SelAnz = 0 Then Exit Sub
        Call NeueZeit(LenMS / tTM.SelAnz)
        ' Set after NeueZeit, which clears it.
        chkRelativ.Checked = True
    End Sub
    Private Sub frmMetronom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Only 0 is changed, so the values 2 and 3 set elsewhere are kept.
        If tTM.RecMetrRemote = 0 Then tTM.RecMetrRemote = 1
    End Sub
    Private Function AufnahmeCheck() As Boolean
        Dim iFunktion As Int16 = cboBandStart.SelectedIndex
        Dim Software As String = frmMidi.cboAuswahl.Text
        ' Automatic recording requires frmTakes to be visible.
        If Not frmTakes.Visible Then
            MsgBox("Bitte zuerst in den Aufnahmemodus wechseln (Mikrophon-Symbol) und einen Starttakt für die Aufnahme festlegen!", MsgBoxStyle.Information, "Automatische Aufnahme kann nicht gestartet werden")
            Return False
        End If
        ' Band start modes 1 and 2 with no output handle on tGer(1) or tGer(2) need a window name
        ' starting with "#".
        If (iFunktion = 1 Or iFunktion = 2) AndAlso (tGer(1).OutHandle = 0 And tGer(2).OutHandle = 0) Then
            If Not Software.StartsWith("#") Then
                MsgBox("Achtung:" & vbCrLf & "Es wurde die automatische Bandsteuerung aktiviert, jedoch weder Aufnahmegerät noch Aufnahmesoftware angegeben. Falls Sie keine Midi-Steuerung verwenden müssen Sie als Gerät '#' gefolgt vom Namen angeben, der von der geöffneten Aufnahme-Software unten in der Taskleiste angezeigt wird. Dies erledigen Sie mit der '...'-Schaltfläche im Gerätefenster.", MsgBoxStyle.Information, "Band kann nicht automatisch starten")
                Return False
            Else
                Dim iMyID As Int32 = Process.GetCurrentProcess.Id
                If CallApp(Software) Then
                    Warte(200)
                    ' After the recording software is activated, focus goes back to this process
                    ' so keys keep reaching the form.
                    AppActivate(iMyID)
                Else
                    MsgBox("Die Aufnahmesoftware " & Software & " wurde nicht gefunden. Sie muß den gleichen Text enthalten, der von der Software in der Taskleiste unten angezeigt wird.", MsgBoxStyle.Information, "Automatische Aufnahme kann nicht gestartet werden")
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    Private Sub Hinweise()
        Dim sInfo As String = "Checkliste :" & vbCrLf & vbCrLf & _
            "-Taketabelle da?" & vbCrLf & _
            "-Starttakt klar?" & vbCrLf & _
            "-Software aktiv?" & vbCrLf & _
            "-RecPos stimmt?" & vbCrLf & vbCrLf & _
            "Dann Leertaste drücken!"
        lblInfo.Text = sInfo
    End Sub
    Private Sub cboBandStart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBandStart.SelectedIndexChanged
        If cboBandStart.SelectedIndex = 0 Then
            fraAufnahme.Enabled = False
        Else
            fraAufnahme.Enabled = True
            ' Any mode other than 0 enables the recording frame, sets RecMetrRemote to 3 and shows
            ' the checklist.
            tTM.RecMetrRemote = 3
            Call Hinweise()
        End If
    End Sub
End Class
