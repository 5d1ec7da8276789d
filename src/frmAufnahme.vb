Option Explicit On
Imports VB = Microsoft.VisualBasic

''' <summary>
''' RecState values used here are -1 playback, 0 stop, 1 tape started, 2 music running, 3 paused
''' with music continuing.
''' </summary>
Public Class frmAufnahme
    Public DontMove As Boolean = False

    Private Sub frmAufnahme_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Formeinstellungen speichern
        CTM.SetUserFormPropertys(Me)
	End Sub
    Private Sub frmAufnahme_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
    End Sub
    ''' <summary>
    ''' The keys the tooltips name: Esc, F5 or Ctrl+Space, F6 or Space (in play mode Space plays and
    ''' stops), F9 the link at the pointer, cursor keys the bar, Ctrl+N realigns.
    ''' </summary>
    Public Sub frmAufnahme_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
		If KeyCode = Keys.F9 Then
			If lblZeiger.Top = lnkTaste0.Top Then KeyCode = Keys.Escape
			If lblZeiger.Top = lnkTaste1.Top Then KeyCode = Keys.F5
			If lblZeiger.Top = lnkTaste2.Top Then KeyCode = Keys.F6
		End If
		Select Case KeyCode
			Case Keys.Escape
				lnkTaste0_LinkClicked(lnkTaste0, Nothing)
			Case Keys.F5
				lnkTaste1_LinkClicked(lnkTaste1, Nothing)
			Case Keys.F6
				lnkTaste2_LinkClicked(lnkTaste2, Nothing)
			Case Keys.Space
				If e.Control Then
					lnkTaste1_LinkClicked(lnkTaste1, Nothing)
				ElseIf lblAbspielModus.Visible Then
					AbspielenAnAus()
				Else
					lnkTaste2_LinkClicked(lnkTaste2, Nothing)
				End If
			Case Keys.Left, Keys.Right
				NextTakt(tTM.AktBer, tTM.AktTakt, IIf(KeyCode = Keys.Left, -1, 1), 1, True)
				If tTM.RecState = 0 Then
					tTM.StartBer = tTM.AktBer
					tTM.StartTakt = tTM.AktTakt
				End If
				UpdateControls()
			Case Keys.N
				If Not e.Control Then Exit Sub
				TaktAusrichten()
			Case Else
				Exit Sub
		End Select
		e.Handled = True
		e.SuppressKeyPress = True
	End Sub

	Public Sub GotoNextBar()
		NextTakt(tTM.AktBer, tTM.AktTakt, 1, 1, True)
		SetBereichTakt()
	End Sub

	''' <summary>
	''' Parses "section-bar" with the bar in displayed numbering, minus the section's Start. For
	''' example, "2-17" with Start 12 gives index 5. Without a dash the bar index is 0. A
	''' non-numeric section makes CInt throw.
	''' </summary>
	Private Sub SetBereichTakt(ByVal sText As String)
		Dim vTmp() As String
		Dim Bereich As Integer = 1
		Dim Takt As Integer = 0
		vTmp = Split(sText, "-")
		Bereich = CInt(vTmp(0))
		If Bereich < 1 Or Bereich > UBound(tAbschnitt) Then Exit Sub
		If UBound(vTmp) = 1 Then Takt = CInt(Val(vTmp(1)) - tAbschnitt(Bereich).Start)
		If Takt < 0 Then Exit Sub
		SetBereichTakt(Bereich, Takt, True, True)
	End Sub
    ''' <summary>
    ''' -1 keeps the current section or bar. A bar beyond the section becomes 0, and an out-of-range
    ''' section changes nothing.
    ''' </summary>
    Public Sub SetBereichTakt(Optional ByVal Bereich As Int32 = -1, Optional ByVal Takt As Int32 = -1, Optional ByVal MitAktTakt As Boolean = True, Optional ByVal MitStartTakt As Boolean = False)
        'Die aktuellen Werte übernehmen
        If Bereich = -1 Then
            Bereich = tTM.AktBer
        End If
        If Takt = -1 Then
            Takt = tTM.AktTakt
        End If

        If Not (Bereich <= UBound(tAbschnitt) And Bereich >= 1) Then Exit Sub
        If Takt > UBound(tAbschnitt(Bereich).Takt) Then Takt = 0
        If MitAktTakt = True Then
            tTM.AktBer = Bereich
            tTM.AktTakt = Takt
        End If

        'Startposition festlegen?
        If MitStartTakt Then
            tTM.StartBer = Bereich
            tTM.StartTakt = Takt
        End If

        'Textboxen usw. updaten
        Call UpdateControls()
    End Sub
    ''' <summary>
    ''' Returns when no sections are loaded. The start box is not rewritten while it has focus, so
    ''' typed text survives.
    ''' </summary>
    Public Sub UpdateControls(Optional ByVal ForceStarttakt As Boolean = True)
        'Wichtig gegen Absturz beim Programmstart
        If UBound(tAbschnitt) < 1 Then Exit Sub

        If txtTaktStart.Focused = False Then txtTaktStart.Text = GetTaktString(tTM.StartBer, tTM.StartTakt)
		lblTakt.Text = GetTaktString(tTM.AktBer, tTM.AktTakt)
		lblBereich.Text = tAbschnitt(tTM.AktBer).Notiz
		lblTake.Text = CStr(tTake(tTM.AktTake).Take)
	End Sub


	''' <summary>
	''' Without a dash the number is a bar, searched in the current, then the next, then the
	''' previous section, falling back to section 1, bar 0. With a dash the section is matched by
	''' name ignoring case, otherwise read as a number. Bars above 0 have the section's Start
	''' subtracted.
	''' </summary>
	Public Sub SetBerAndTaktString(ByVal TaktString As String, Optional ByVal MitStart As Boolean = False, Optional ByVal Updaten As Boolean = False)
		Dim sTeile() As String
		Dim iBer As Int16 = 0
		Dim iTakt As Int16 = 0
		Dim i As Int16
		Dim sName As String

		sTeile = Split(TaktString, "-")
		If UBound(sTeile) = 0 Then
			iTakt = Val(sTeile(0)) 'Als Taktzahl interpretieren
			iBer = GetNextBereich(iTakt, 0) 'Im aktuellen Bereich suchen
			If iBer = 0 Then iBer = GetNextBereich(iTakt, 1) 'Im nächsten Bereich suchen
			If iBer = 0 Then iBer = GetNextBereich(iTakt, -1) 'Im letzten Bereich suchen
			If iBer = 0 Then 'nicht gefunden
				iBer = 1 : iTakt = 0
			End If
		Else
			sName = sTeile(0)
			'Bereiche durchsuchen
			For i = 1 To UBound(tAbschnitt)
				If LCase(tAbschnitt(i).Name) = LCase(sName) Then
					iBer = i : Exit For
				End If
			Next
			If iBer = 0 Then iBer = Val(sName)
			iTakt = Val(sTeile(1))
		End If

		If iBer > UBound(tAbschnitt) Then Exit Sub
		If iTakt > 0 Then iTakt = iTakt - tAbschnitt(iBer).Start

		'Zur Sicherheit
		SetBerAndTakt(iBer, iTakt, MitStart, Updaten)
	End Sub
	''' <summary>
	''' An invalid section falls back to the current one. A bar outside that section then becomes 0.
	''' </summary>
	Public Sub SetBerAndTakt(ByVal iBer As Int16, ByVal iTakt As Int16, Optional ByVal MitStart As Boolean = False, Optional ByVal Updaten As Boolean = False)
		If iBer < 1 Or iBer > UBound(tAbschnitt) Then iBer = tTM.AktBer
		If iTakt < 0 Or iTakt > UBound(tAbschnitt(iBer).Takt) Then iTakt = 0
		If MitStart Then
			tTM.StartBer = iBer
			tTM.StartTakt = iTakt
		End If
		tTM.AktBer = iBer
		tTM.AktTakt = iTakt
		If Updaten Then Call UpdateControls()

	End Sub

	Private Sub InitAufnahme()
		SetBereichTakt()
		Call AufnahmeAusgangsPos()
		lblStartZeit.Text = MSToZeit(frmMidi.GetRecPos(-1), 0)

		CTM.GetUserFormPropertys(Me)
	End Sub

	Private Sub frmAufnahme_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		WindowState = System.Windows.Forms.FormWindowState.Normal
		' The start is set to the current position because InitAufnahme resets to the start.
		tTM.StartBer = tTM.AktBer
		tTM.StartTakt = tTM.AktTakt
		InitAufnahme()
	End Sub
	Private Sub TakeUndo()
		If tTM.AktTake > 1 Then tTM.AktTake = tTM.AktTake - 1
		UpdateControls()
	End Sub
	''' <summary>
	''' Toggles between stop (0) and playback (-1), and does nothing while recording (1 to 3).
	''' Stopping returns to the start position.
	''' </summary>
	Public Sub AbspielenAnAus()
		'Wenn Aufnahme dann nicht!
		If tTM.RecState >= 1 Then Exit Sub

		If tTM.RecState = 0 Then 'jetz Aufnahmemodus wenn Stopmodus
			lblMusik.Visible = True
			frmMidi.SetGerStatus(2, -1, 2) 'Start
			tTM.RecState = -1
			Call TaktAusrichten()
			Call TaktCounterStart()
		ElseIf tTM.RecState = -1 Then 'jetz Stopmodus wenn Aufnahmemodus
			tmrTaktCounter.Enabled = False
            lblMusik.Visible = False
            frmMidi.SetGerStatus(0, -1, 2) 'Stop
			tTM.RecState = 0
			Call LeseZeichen(tTM.AktBer, tTM.AktTakt)
            Call AufnahmeAusgangsPos()
            'eine Zeile über dem Cursor sichtbar machen
            Call CMidi.SetPlayCursor(GetAktTimePosition(True), -1)
		End If
	End Sub

	''' <summary>
	''' Recording state machine for the three keys (Taste 0, 1, 2, matching lnkTaste0 to lnkTaste2).
	''' The old state and the key pick the new state. nstate stays -2 when a pair has no transition,
	''' and only 0 to 4 is passed to RecStateUpdate. In playback (RecState -1) all keys are ignored.
	''' </summary>
	Public Sub RecStateChange(ByVal Taste As Int16, Optional ByVal Source As Int16 = 2) '2=SCS
        'Ignorieren
        If tTM.RecState = -1 Then
            'Stopprogramm/Abspielen läuft
            Exit Sub
        End If

        'unnötig?
        tTM.IgnoreMidiInStop = False
		Static iLastCall As Int32 = 0

        'Modi: 
        '	0/-: Stop (Aufnahme gestoppt)
        '	1/Start: Aufnahme -> Band fängt an zu laufen, Musik startet aber noch nicht
        '	2/: "Aufnahme gestartet. Band läuft, Musik an" (Start)
        '	3/: Aufnahme pausiert (Band steht, Musik schweigt)
        'Takte zu Beginn eines Songs:
        '   1. Aufähmeknopf wird gedrückt
        '   -> PinkTaste & TaktStart wird updated, Musik noch auf Bereitschaft
        '   2. Taste oder SCS-Knopf wird gedrückt:
        '	-> Aufnahmezeit beginnt und Musik startet

        Dim OldState As Int16 = tTM.RecState
        'Nicht-existente States deaktivieren bzw. fangen
        Dim nstate As Int16 = -2

        Call frmMidi.UpdateControls(-1) 'Wichtig
		'Zur Sicherheit den Taktstart deaktivieren
        lblTake.Focus()

		Select Case OldState
			Case 0 'Stop-Modus
				Select Case Taste
					Case 0 'nix
					Case 1 'Band start/?

						'Hier auch die SCS-Startaufnahme-Taste beachten.
						'Die entsprechende Code-Funktion wird ausgeführt, was mit einem Wackler verbunden ist und dauert ca.
						'1,2 sec. Anschließend wir wie durch Zufall DIESELBE Taste abgefragt (die ja noch niedergedrückt ist).
						'Bei einer Aufnahme startet die Musik und die Zeit für Aufzeichnungen beginnt.
						'-> Prolem bei Aufnahmestart
						nstate = 1
                    Case 2 'Aufnahme starten
                        'nix
				End Select

			Case 1 'Start-Modus
				Select Case Taste
					' Taste 0 and Taste 1 both lead to state 0. RecStateUpdate tells them apart by
					' Taste.
					Case 0 'Aufnahme zurücknehmen
						nstate = 0
					Case 1 'Band pausieren
						nstate = 0
					Case 2 'Musik starten
						nstate = 2
				End Select

			Case 2 'Bandstart bis Musik unterbrochen
				Select Case Taste
					Case 0 'Bandstart zurücknehmen
						nstate = 1
						'Eigentlich nur wie "Takt wählen"
						GetBerAndTaktFromAnz(tTake(tTM.AktTake).TaktStart, tTM.AktBer, tTM.AktTakt)
					' Marks the current take as a false start and stays in state 1 on a new take
					' entry with the same take number and bar start (see AddFehlStart).
					Case 1 'Fehlstart -> Musik geht leiser weiter (der Musiker hat sich verspielt, da machst du einfach weiter)
						'Stop der Aufnahme, aber Aufnahme soll weitergehen!
						'Musik geht weiter
						'Aufnahme wird zurückgenommen (solte aber noch erkannt bleiben, wo Anfang vom neuen Take ist)
                        'Hier nochmals reseten
                        Call AddFehlStart()
                        nstate = 1
					' A second Taste 2 soon after the previous one keeps state 2 instead of
					' pausing. In that case the take's tape positions are shifted and the take
					' list is refreshed.
					Case 2 'Musik endet
                        'Bei der Aufnahme ist vor der Verzögerung beim Aufnahmestop ein erneutes Drücken vom Aufnahmeknopf möglich
                        nstate = 3

                        'Check doppelte Taste: < 1 sec
                        If (Timer() - iLastCall < 1000) Then
                            'Hier schon mal merken, dass ggf. die Musik nicht bei Aufnahme-Stop stoppen soll
                            Call frmMidi.ChangeAllRecPos(tTM.AktTake, -1000)
                            Call frmTakes.InsertTakes(tTM.AktTake)
                            nstate = 2
                            iLastCall = GetTime(-1)
                        End If
				End Select

			Case 3 'Aufnahme pausiert, Musik weiter
				Select Case Taste
					Case 0 'Musik geht doch weiter
						' Sets state 2 directly and returns without calling RecStateUpdate. No
						' take is added and no take length is recomputed.
						tTM.RecState = 2 'Vorher werten, weil sonst gleich wieder -flug und &flug
                        'Zeitdifferenzabgleich zwischen Take- und Musikzeit !!ggf erweitern: runde Zahlen bilden/einiges übernehmen 1:1
                        frmTakes.ErrechneAktuelleTaktPosition()
                        lblMusik.Visible = True
                        ' False keeps TimerStartZeit from the original start.
                        Call TaktCounterStart(False)
                        Exit Sub 'nix am Status ändern
					Case 1 'Band stoppen
						nstate = 0
					Case 2 'Musik startet wieder (neuer Take)
						nstate = 2
				End Select

		End Select

        'Wenn beliebig bandpos-Taste
        If Taste = 2 Then
            ' This is written after the Select, so the double-press check above still sees the
            ' time of the previous Taste 2.
            iLastCall = Timer()
        End If


        'Show Takeinfo, Update CMidi
        If nstate >= 0 And nstate <= 4 Then
            Call RecStateUpdate(nstate, Source, Taste)
        End If
    End Sub
    ''' <summary>
    ''' Applies a state chosen by RecStateChange. It relabels the links and the pointer, drives the
    ''' recorders that have RecCtrl set when Source is 2, and updates the take list. It does nothing
    ''' during playback.
    ''' </summary>
    Public Sub RecStateUpdate(ByVal NewRecState As Int16, ByVal Source As Int16, Optional ByVal Taste As Int16 = -1)
        Dim iGer As Int16
        Dim OldState As Int16

        If tTM.RecState = -1 Then
            'Stoppen ist OK
            Exit Sub
        End If

        'Set new tTM.RecState and labels
        OldState = tTM.RecState
        tTM.RecState = NewRecState
        lblAufnahme.Visible = False
        lblMusik.Visible = False


        Select Case NewRecState
            Case 0
                'Viele Taste neu belegen
                lnkTaste0.Text = ""
                lnkTaste1.Text = "Band starten"
                lblZeiger.Top = lnkTaste1.Top
                lnkTaste2.Text = ""
                lblBandPos.BackColor = Color.White
                If frmTakeMon.NachJedemTakeSpeichernToolStripMenuItem.Checked Then
                    Call frmTakeMon.DateiSpeichern(tTM.DateiPfad, True, True)
                End If
                If OldState > 0 Then
                    For iGer = 1 To UBound(CMidi.tGer)
                        If CMidi.tGer(iGer).RecCtrl And Source = 2 Then
                            ' Pausing the tape straight after the start (state 1, Taste 1) sends
                            ' status 4 to the recorders instead of 0.
                            If OldState = 1 And Taste = 1 Then
                                Call frmMidi.SetGerStatus(4, iGer, Source) 'RecState 1 nicht stoppen. Erst in 2 stoppen!
                            Else
                                Call frmMidi.SetGerStatus(0, iGer, Source)
                                If OldState = 1 And Taste = 0 Then
                                    ' Remote commands are sent only once, for device 1.
                                    If iGer = 1 Then Call frmMidi.Remote(7)
                                ElseIf OldState = 3 And Taste = 1 Then
                                    If iGer = 1 Then Call frmMidi.Remote(6)
                                End If
                            End If
                        End If
                    Next
                    'Takte kontrollieren
                    Call frmMidi.UpdateControls(-1)
                End If
                ' Exceptions from the take list are swallowed, so the state is already 0 even if
                ' AddTake fails.
                Try
                    If OldState = 3 Then
                        ' Stopping the tape from state 3 stores the paused take before the
                        ' position is reset.
                        Call frmTakes.AddTake()
                    End If
                    Call AufnahmeAusgangsPos() 'AktTake wird updated


                    Call frmTakes.ZeigeBewertungen()
                Catch ex As Exception
                    'Eventuell gibts noch keinen Take 1?
                End Try
            Case 1 'Start-Modus
                lblAufnahme.Visible = True
                lblBandPos.BackColor = Color.Red
                lnkTaste0.Text = "Bandstart zurücknehmen"
                lnkTaste1.Text = "Band pausieren"
                lnkTaste2.Text = "Musik startet"
                lblZeiger.Top = lnkTaste2.Top

                'ZuTakt
                Call MarkiereTaktStartText()

                'Takt soll 1 Takt "vor" Take schrittweise nach Bandzeit laufen. Nicht MuT-Zeiten
                tTM.AktTake = CTM.GetLastTakeZeiger()
                AufnahmeAusgangsPos()
                tTake(tTM.AktTake).TaktStart = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)
                ' Recorders get status 3 only when coming from stop. A return from state 2 via
                ' Taste 0 leaves them as they are.
                If OldState = 0 Then
                    For iGer = 1 To UBound(CMidi.tGer)
                        If CMidi.tGer(iGer).RecCtrl And Source = 2 Then
                            Call frmMidi.SetGerStatus(3, iGer, Source) 'RecState 1 nicht stoppen. Erst in 2 stoppen!
                        End If
                    Next
                    Call frmMidi.UpdateControls(-1)
                End If
                Call TaktChanged(tTM.AktBer, tTM.AktTakt, tTM.StartBer, tTM.StartTakt)

                'Noch ein Fensterchen öffnen?
                If frmMidi.cboAuswahl.SelectedIndex < 1 Then frmMidi.cboAuswahl.SelectedIndex = 1
            Case 2 'Bandstart bis Musik unterbrochen
                ' Music restarting from pause closes the paused take and opens a new one. OldState
                ' is then treated as 1, so the music-start block below runs.
                If OldState = 3 Then
                    '3-2: neuen Take aufzeichnen!
                    tTM.IgnoreMidiInStop = True
                    'Zuerst Musik stoppen und Zeitabweichung prüfen
                    Call frmMidi.Remote(8)
                    'Take anfügen und Taktstartzeit neu festlegen
                    Call frmTakes.AddTake()
                    Call AufnahmeAusgangsPos() 'AktTake wird updated

                    'SpeicherCheck
                    Call frmTakes.ZeigeBewertungen()

                    'RecState auf neuen Take
                    OldState = 1
                End If
                'Aufnahme läuft
                lblAufnahme.Visible = True
                lblMusik.Visible = True
                lnkTaste0.Text = "Musikstart zurücknehmen"
                lnkTaste1.Text = "Fehlstart"
                lnkTaste2.Text = "Musik endet"
                lblZeiger.Top = lnkTaste2.Top

                Call MarkiereTaktStartText()

                ' Only a real music start records positions. A repeated Taste 2 in state 2 arrives
                ' with OldState 2 and only relabels.
                If OldState = 1 Then
                    'Musikstart aufzeichnen. Alle Bandpositionen des aktuelle Takes laden, danach seine Taktzahl

                    Call frmMidi.SetAllRecPos(tTM.AktTake)
                    tTake(tTM.AktTake).TaktStart = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)

                    'Markieren
                    Call frmTakes.InsertTakes(tTM.AktTake)
                    Call AufnahmeAusgangsPos()

                    'Ausrichten
                    Call TaktAusrichten()

                    Call TaktChanged(tTM.AktBer, tTM.AktTakt, tTM.StartBer, tTM.StartTakt)
                    Call TaktCounterStart()
                End If
            Case 3 'Aufnahme pausiert, Musik weiter
                lblAufnahme.Visible = True
                lblMusik.Visible = False
                lnkTaste0.Text = "Musik geht doch weiter"
                lnkTaste1.Text = "Band stoppen"
                lblZeiger.Top = lnkTaste1.Top
                lnkTaste2.Text = "Musik startet wieder (neuer Take)"

                ' Only leaving running music closes the take. TaktAnz is the absolute bar count
                ' now minus TaktStart, e.g. started at 17 and now at 49 gives 32.
                If OldState = 2 Then
                    'Ende des Takes

                    tTake(tTM.AktTake).MusikDauer = frmMidi.GetRecDauer(0, 0)
                    'Berechnen: Takdauer zu Bandzeit
                    tTake(tTM.AktTake).TaktAnz = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt) - tTake(tTM.AktTake).TaktStart
                    'Update
                    Call frmTakes.InsertTakes(tTM.AktTake)

                    'BandPositionen Updaten, AktTake wird ebenfalls gesetzt
                    Call AufnahmeAusgangsPos()

                    ' Dataisaved
                    tSys.DataSaved(False)
                    Call TaktChanged(tTM.AktBer, tTM.AktTakt, tTM.StartBer, tTM.StartTakt)
                End If
        End Select

        'neue Birne
        lblDefault.Top = lblZeiger.Top - 12


    End Sub

    ''' <summary>
    ''' Marks the current entry as a false start (Type 1) covering its bars from TaktStart to the
    ''' current bar, both counted from the beginning, e.g. start 3 and current 7 gives 5. It then
    ''' appends a Type 0 entry with the same take number and TaktStart and makes that entry current.
    ''' </summary>
    Private Sub AddFehlStart()
        Dim UBTMP As Int16
        With tTake(tTM.AktTake)
            .Type = 1
            .TaktAnz = 1 + (GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt) - .TaktStart)
            .Notiz = "Fehlstart"
        End With
        UBTMP = UBound(tTake) + 1
        ReDim Preserve tTake(UBTMP)
        With tTake(UBTMP)
            .Type = 0 'Fehlstartende
            .Take = tTake(tTM.AktTake).Take
            .TaktStart = tTake(tTM.AktTake).TaktStart
        End With
        tTM.AktTake = UBTMP
        tTM.IgnoreMidiInStop = True
        Call frmMidi.Remote(9)
    End Sub
    ''' <summary>
    ''' Restarts the bar timer on the current bar's length. TimerUpdate False keeps TimerStartZeit,
    ''' as used when music resumes from pause. Dauer(1) must be at least 1, because a Windows Forms
    ''' Timer throws on an Interval below 1.
    ''' </summary>
    Public Sub TaktCounterStart(Optional ByVal TimerUpdate As Boolean = True)
        If TimerUpdate Then tTM.TimerStartZeit = Timer()
        frmTakeMon.MarkiereBereich(tTM.AktBer, tTM.AktTakt)
        frmTakes.MarkiereBereich(tTM.AktBer, tTM.AktTakt)
        ' Disabling first makes the new interval count from now.
        tmrTaktCounter.Enabled = False
        tmrTaktCounter.Interval = tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1)
        tmrTaktCounter.Enabled = True
    End Sub
    ''' <summary>
    ''' Advances one bar per tick while music runs (2) or in playback (-1), and switches the timer
    ''' off in any other state. At the last bar of the last section, or on a bar of length 0, it
    ''' stops advancing but leaves the timer enabled.
    ''' </summary>
    Private Sub TaktCounter2()
        If (tTM.RecState <> -1 And tTM.RecState <> 2) Then
            tmrTaktCounter.Enabled = False
            Exit Sub
        End If
        If tTM.AktBer = UBound(tAbschnitt) And tTM.AktTakt >= UBound(tAbschnitt(tTM.AktBer).Takt) Then Exit Sub
        'Falls die Taktlänge 0 ist, dann nicht 
        If tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1) = 0 Then Exit Sub

        'Stoppmodus? Keine Taktverschiebung, wenn eine Aufnahme gerade vorbeiläuft.
        Dim CurTaktStart As Int16
        CurTaktStart = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)
        ' In playback only bars inside the current take advance. For example, TaktStart 10 with
        ' TaktAnz 8 moves through bars 10 to 17.
        If tTM.RecState = -1 And CurTaktStart < tTake(tTM.AktTake).TaktStart Then Exit Sub
        If tTM.RecState = -1 And (CurTaktStart >= tTake(tTM.AktTake).TaktStart + tTake(tTM.AktTake).TaktAnz) Then Exit Sub
        Dim NextIntervall As Int32
        NextIntervall = NextTakt(tTM.AktBer, tTM.AktTakt, 1, 1, True)
        Call UpdateControls()
        ' A result of 0 or less from NextTakt keeps the previous interval.
        If NextIntervall > 0 Then tmrTaktCounter.Interval = NextIntervall

	End Sub
    ''' <summary>
    ''' AnAus -1 toggles, using lblPause's visibility as the state. Resuming moves one bar on and
    ''' realigns. Pausing sets DontMove, which nothing here clears.
    ''' </summary>
    Public Sub PauseOnOff(Optional ByVal AnAus As Int16 = -1)
        If AnAus = -1 Then
            AnAus = 1
            If lblPause.Visible = True Then AnAus = 0
        End If
        If AnAus = 0 Then
            lblPause.Visible = False
            NextTakt(tTM.AktBer, tTM.AktTakt, 1, 1, True)
            TaktAusrichten()
        Else
            lblPause.Visible = True
            DontMove = True
        End If
    End Sub
	''' <summary>
	''' Appends a one-bar rating entry (Type 2) at the current position, taking the take number from
	''' lblTake's text. AktTake does not change.
	''' </summary>
	Public Sub Schnellbewertung(ByVal iBew As Int16)
		Dim UBTMP As Int16
		UBTMP = UBound(tTake) + 1
		ReDim Preserve tTake(UBTMP)
        ReDim tTake(UBTMP).AufnahmeStart(2)
		With tTake(UBTMP)
			.Type = TT_BEWERTUNG
            .Take = Val(lblTake.Text)
            .TaktStart = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)
            .TaktAnz = 1
            .Bewertung = iBew
		End With

	End Sub
	Public Sub AufnahmeAusgangsPos()

		' Sections are used from index 1 on.
		If tTM.StartBer = 0 Then tTM.StartBer = 1 'Vom Start her erster Bereich, Fehler abfangen
		tTM.ZeitStapel = 0 'Zur Sicherheit

		'Start ist Anfang
        tTM.AktBer = tTM.StartBer
        tTM.AktTakt = tTM.StartTakt
        If frmTakeMon.TakesAutomatischScrollenToolStripMenuItem.Checked = True Then
            Call frmTakes.SetAktTaktAsFirstGridRow()
        End If

        'Starttakt wird updated und an Takes weitergegeben
        Call UpdateControls()

        'Cursor markieren
        Call frmTakeMon.MarkiereBereich(tTM.AktBer, tTM.AktTakt)
        Call frmTakes.MarkiereBereich(tTM.AktBer, tTM.AktTakt)


    End Sub

    ''' <summary>
    ''' Called once per beat, taking the gap since the previous call as a bar length. Gaps under 200
    ''' ms or over 15000 ms are not treated as beats. A kept gap, e.g. 2000 ms, is stored only for
    ''' the last bar of the last section.
    ''' </summary>
    Public Sub TaktTempoZeigen()
        Dim NewTime As Int32
        Dim newlen As Int32
        Static LastTime As Int32
        tTM.TakeTimeDynamicly = True

        'Zeiger steht auf Start der Frequemz von den Zeiten zwischen zwei Midibeats
        'Take --> blebt auf vorheriger ergebniszeitdifferenz (Samplezeit) stehen wie die Bandzeit
        NewTime = GetTime(-1)
        newlen = NewTime - LastTime
        LastTime = NewTime

        If newlen < 200 Or newlen > 15000 Then
            Call TaktChanged(0, 0, 0, 0)
        Else
            NextTakt(tTM.AktBer, tTM.AktTakt, 1, 1, True)

            'Nur setzen, wenn im letzten Take
            If tTM.AktBer = UBound(tAbschnitt) And tTM.AktTakt = UBound(tAbschnitt(tTM.AktBer).Takt) Then
                tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1) = newlen
                Call frmTakeMon.UpdateTaktLen(1)
            End If
        End If

        tTM.TakeTimeDynamicly = False

    End Sub
    ''' <summary>
    ''' If the bar timer is running, it is only restarted on the current bar's length. Otherwise
    ''' ZeitStapel becomes the time up to the end of the current bar (a bar starting at 12000 ms
    ''' with length 2000 gives 14000). That value goes to GetTime, then ZeitStapel advances one more
    ''' bar (16000). All exceptions are swallowed.
    ''' </summary>
    Public Sub TaktAusrichten()
        Try
            'Stoppen aber wenn Event beim Start die Zeit auf 0 esstzt
            If tmrTaktCounter.Enabled Then
                'Prevention, falls Label4 = 0 (1 nach Play) wäre die Zeit ja sonst weg vom Beginn (manuelles weiterschalten sollte aber normal den ersten Beat triggern)
                tmrTaktCounter.Enabled = False
                tmrTaktCounter.Interval = tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1)
                tmrTaktCounter.Enabled = True
                Exit Sub
            End If
            tTM.ZeitStapel = GetTimeFromBeginning(tTM.AktBer, tTM.AktTakt) + tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1)

            GetTime(tTM.ZeitStapel)
            tTM.ZeitStapel = tTM.ZeitStapel + tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1)
        Catch
            'Sonstige Fehler unterdrücken
        End Try
    End Sub
    Public Sub BereichAusrichten(Optional ByVal ZeitmarkeSetzen As Boolean = False)
        'Schauen wo man sich befindet und in die nächste schönere Bereichsposition
        'wechseln
        If tTM.AktTakt >= (UBound(tAbschnitt(tTM.AktBer).Takt) + 1) / 2 Then
            NextBereich(tTM.AktBer, tTM.AktTakt, 1, False)
        Else
            NextBereich(tTM.AktBer, tTM.AktTakt, 0, False)
        End If
        TaktAusrichten()
        'Aktuelle Zeit übernehmen

        If ZeitmarkeSetzen Then Call ZeitmarkeSpeichern(0)


    End Sub
    ''' <summary>
    ''' With music running (2) or in playback (-1), the mark goes to the next bar; otherwise it goes
    ''' to the current bar. A caller can pass RecState to override the live state, as
    ''' BereichAusrichten does with 0.
    ''' </summary>
    Public Sub ZeitmarkeSpeichern(Optional ByVal RecState As Int16 = -2)
        'RecState damit das nicht aus der falschen Takt- oder Musikzeit übernommen wird, wenn die Musik gerade losgeht und die 5 sec noch nicht hinter sich sind

        If RecState = -2 Then RecState = tTM.RecState
        If RecState = -1 Or RecState = 2 Then
            'Immer Zeit für den nächsten setzen. Wenn der Timer gerade auf dem nächsten beat ist, ist Verlust passiert => neu anfangen
            Call frmTakes.AddTakeInfo(3, tTake(tTM.AktTake).Take, GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt) + 1, 1, 0, True)
        Else
            Call frmTakes.AddTakeInfo(3, tTake(tTM.AktTake).Take, GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt), 1, 0, True)
        End If
    End Sub
    'Bedienung des Textfeldes "Aktueller Takt"
    Private Sub txtTaktStart_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTaktStart.KeyDown
    
    End Sub

	''' <summary>
	''' Return applies the typed absolute bar count to both the start and the current position; a
	''' count of 0 or less is ignored. Keys.Return and Keys.Space equal ASCII 13 and 32, so
	''' comparing them with the character works.
	''' </summary>
	Private Sub txtTaktStart_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTaktStart.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim iTmp As Int16

		If KeyAscii = Keys.Return Then
			iTmp = GetTaktAnzFromBeginning(txtTaktStart.Text)
			If iTmp > 0 Then
				GetBerAndTaktFromAnz(iTmp, tTM.StartBer, tTM.StartTakt)
				GetBerAndTaktFromAnz(iTmp, tTM.AktBer, tTM.AktTakt)
				Call UpdateControls()
				' The takes grid moves only while neither music nor playback is running.
				If Not (tTM.RecState = 2 Or tTM.RecState = -1) Then Call frmTakes.GotoPosition(iTmp, tTM.AktTake, True)
				Call frmTakes.UpdateTakeTaktStart()
				' Moving focus away lets UpdateControls rewrite the box again.
				lblTake.Focus()
			End If
		ElseIf KeyAscii = System.Windows.Forms.Keys.Space Then
			' Space is swallowed so it does not land in the text.
			eventArgs.Handled = True
		End If
	End Sub


	Private Sub txtTaktStart_MouseClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtTaktStart.MouseClick
		Call MarkiereTaktStartText()
	End Sub
	''' <summary>
	''' Mode 1 selects everything, 2 the part before the dash, and 3 the part after it. For "2-15"
	''' the dash is at 2, so mode 3 selects "15". Without a dash, mode 2 gets length -1, which On
	''' Error swallows.
	''' </summary>
	Private Sub MarkiereTaktStartText(Optional ByVal Modus As Int32 = 1) 'Bereich=1, Takt=2, Beides=3
		On Error Resume Next

		'Alles markieren
		Dim i As Int32
		With txtTaktStart
			' GotFocus restores full opacity and hides the inactive warning.
			.Focus() 'GotFocus auslösen
			i = VB.InStr(.Text, "-")
            Select Case Modus
                Case 1
                    .SelectionStart = 0
                    .SelectionLength = VB.Len(.Text)
                Case 2
                    .SelectionStart = 0
                    .SelectionLength = i - 1
                Case 3
                    .SelectionStart = i
                    .SelectionLength = VB.Len(.Text) - i
            End Select
		End With
	End Sub

    Private Sub lnkStartStop_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStartStop.LinkClicked
        RecStateChange(1, 2) 'SCS
    End Sub

    Private Sub lnkTakes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTakes.LinkClicked
        frmTakes.Show()
        frmTakes.Focus()
    End Sub

    Private Sub lblTakt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblTakt.Click
        Call MarkiereTaktStartText(3)
    End Sub

    Private Sub txtTaktStart_GotFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtTaktStart.GotFocus
        Me.Opacity = 1
        lblNichtAktiv.Visible = False
    End Sub

    ''' <summary>
    ''' Any move of focus away from the box, including lblTake.Focus in RecStateChange, dims the
    ''' window and shows the warning.
    ''' </summary>
    Private Sub txtTaktStart_LostFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtTaktStart.LostFocus
        Me.Opacity = 0.5
        lblNichtAktiv.Visible = True
    End Sub

    Private Sub lnkTaste0_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaste0.LinkClicked
        RecStateChange(0, 2) 'SCS
        txtTaktStart.Focus() 'Wichtig reset
        Call Allgemein.Warte(500) 'ms
        txtTaktStart.Focus()
    End Sub

    Private Sub lnkTaste1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaste1.LinkClicked
        RecStateChange(1, 2) 'SCS
        txtTaktStart.Focus() 'Wichtig reset
        Call Allgemein.Warte(500) 'ms
        txtTaktStart.Focus()
    End Sub

	Private Sub lnkTaste2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaste2.LinkClicked
		RecStateChange(2, 2) 'SCS
		txtTaktStart.Focus() 'Wichtig reset
		Call Allgemein.Warte(500) 'ms
		txtTaktStart.Focus()
	End Sub

    Private Sub frmAufnahme_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Me.Opacity = 1
        lblNichtAktiv.Visible = False
    End Sub

    Private Sub frmAufnahme_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
    End Sub

    Private Sub frmAufnahme_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
    End Sub

    Private Sub lblTake_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblTake.Click
	End Sub

	'Einstellen von Take/Bewertung
	Private Sub lblTake_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lblTake.DoubleClick
		Dim j As Int16
		' Cancel or non-numeric input gives 0 and leaves the take unchanged. A number past 32767
		' throws.
		j = Val(InputBox("Takewahl", "Bitte den aktuellen Take eingeben!", CStr(tTake(tTM.AktTake).Take)))
		If j > 0 Then
			tTake(tTM.AktTake).Take = j
		End If
		UpdateControls()

    End Sub



	Private Sub txtTaktStart_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTaktStart.TextChanged

    End Sub

	''' <summary>
	''' Runs every 1000 ms, and any exception leaves the last shown position. A SelectedIndex of -1
	''' is passed on unchanged.
	''' </summary>
	Private Sub tmrBandPosUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrBandPosUpdate.Tick
		Dim CSel As Int16
		Try
			CSel = frmMidi.cboAuswahl.SelectedIndex
			lblBandPos.Text = MSToZeit(frmMidi.GetRecPos(CSel), 0)
        Catch
        End Try
    End Sub

	Private Sub tmrTaktCounter_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrTaktCounter.Tick
		TaktCounter2()
	End Sub

End Class
