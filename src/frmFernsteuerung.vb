Public Class frmFernsteuerung
    ' #######################################################################################################
    '  Fernsteuerung
    '  Festlegung der Kommandos, welche an die Geräte gesendet werden sollen
    ' #######################################################################################################

    Private Sub frmFernsteuerung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Defaultwerte einstellen
        cboEvent.SelectedIndex = 0
    End Sub

    'Achtung! Diese Prozedur muss deaktiviert werden, wenn im Designer gearbeitet wird. Sonst gibt's 
    'einen wirren, nicht abfangbaren Loop !!!!!!!!!!!!!!!!!!!!!!!!!!!!
    Private Sub cboEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEvent.SelectedIndexChanged
        'Beim Konfigurieren des Systems: Werte-Anzeige beim Ändern des Ereignisses
        Dim i As Int16 = cboEvent.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected. The blank list entry at index 5 still
        ' reads its own array slot.
        If i >= 0 Then
            'Werte lesen
            txtMidi.Text = tTM.sControllerMsg(i)
            txtTasten.Text = tTM.sTastenMsg(i)
        End If
    End Sub

    Private NoEvents As Boolean
    Private Sub txtTasten_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTasten.TextChanged
        'Erkennen, ob Textbox leer ist; dann Wert konvertieren:
        '" " in (Leertaste) (Direktimport-Problem)
        If NoEvents Then Exit Sub
        ' Setting Text raises TextChanged again, so NoEvents stops the handler from re-entering
        ' itself. A lone space would be invisible, so it is shown as "(Leertaste)".
        If txtTasten.Text = " " Then
            NoEvents = True
            txtTasten.Text = "(Leertaste)"
            NoEvents = False
        End If
    End Sub

    Private Sub cmdTastenSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTastenSend.Click
        'Tasten-Steuerbefehle an das aktive Fenster schicken
        'Tastensenden geht | nur | auf einem gestarteten Programm.
        'So ist sichergestellt, dass der Benutzer nicht Ausversehen seuinen geliebten Bildschirmschoner löscht!
        'Für TakeMon muss die zu verwendende Anwendung mit "#" gekennzeichnet sein.
        Dim s As String = frmMidi.cboAuswahl.Text
        ' SendKeys goes to the foreground window, so only an entry marked with '#' is accepted as
        ' a target.
        If Not s.StartsWith("#") Then
            MsgBox("Achtung:" & vbCrLf & "Die Anwendung, auf welcher die Tasten 'gedrückt' werden sollen müssen Sie als 'Gerät' mit '#' gefolgt vom Namen angeben, der von der geöffneten Aufnahme-Software unten in der Taskleiste angezeigt wird. Dies erledigen Sie mit der '...'-Schaltfläche im Gerätefenster.", MsgBoxStyle.Information, "Tasten können nicht gesendet werden")
            Exit Sub
        End If
        'Das TakeMon-Fenster wieder aktivieren
        Dim iID As Integer
        ' The process Id is passed back to CallApp to bring this program to the front again.
        iID = Process.GetCurrentProcess.Id
        If CallApp(s) Then
            'Fenster aktiv: Tasten senden ("(Leertaste)" steht für " ", wie in cmdOK_Click)
            Windows.Forms.SendKeys.SendWait(IIf(txtTasten.Text = "(Leertaste)", " ", txtTasten.Text))

            ' The pause comes between sending the keys and switching focus back. Its length is
            ' taken from txtWarten when settings are saved.
            Call Warte(tTM.iWarteZeit)
            'Das TakeMon-Fenster wieder aktivieren
            CallApp("#" & iID)
        Else
            'Geöffnetes Programm nicht gefunden!
            MsgBox("Die Aufnahmesoftware " & s & "wurde nicht gefunden. Sie muß den gleichen Text enthalten, der von der Software in der Taskleiste unten angezeigt wird.", MsgBoxStyle.Information, "Tasten können nicht gesendet werden")
        End If
    End Sub

    Private Sub cmdMidiSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMidiSend.Click
        'MMC-Steurbefehle an den Midi-Out-Port senden
        Try
            Dim i As Int16 = frmMidi.cboAuswahl.SelectedIndex
            ' Index 0 and -1 (no selection) are both rejected, so only entries from 1 upward count
            ' as devices.
            If i < 1 Then
                MsgBox("Kein Gerät ausgewählt")
            Else
                If tGer(i).OutHandle = 0 Then
                    MsgBox("Für das ausgewählte Gerät wurde kein Midi-Out-Port festgelegt.", MsgBoxStyle.Information)
                Else
                    MidiSend(i, txtMidi.Text)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Midi-Befehl nicht gesendet")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        'Alle Steuer-Befehle auf den Default zurück setzen.
        Dim iRV As Integer = MsgBox("Wollen Sie für alle Ereignisse den Originalzustand wiederherstellen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Alle Werte zurücksetzen")
        If iRV = MsgBoxResult.Yes Then
            Call FernsteuerungSets(0)
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Wichtig: das Ereignis-Textfeld wird prim[r im Designer festgelegt und da da wenig variert.....
        'Wichtig: da in Textbox keine Streuerzeichen eingegeben werden könen wird Display = " " an Systembefehl
        '" " übergeben. Wich: Hier muß es so übersetzt werden, daß KEYWORD # " " auftaucht....
        'Also: Leertaste eintippen, dann weiß jeder, daß " " gemeint ist............!!!!
        Dim i As Int16 = cboEvent.SelectedIndex
        'Werte sichern
        If i >= 0 Then
            ' Only the selected event is written back. Switching events in cboEvent reloads both
            ' text boxes, so unsaved edits to the previous event are lost.
            tTM.sControllerMsg(i) = txtMidi.Text
            'Übersetzen in " ", wenn "(Leertaste)"
            tTM.sTastenMsg(i) = txtTasten.Text
            ' This undoes the "(Leertaste)" display from txtTasten_TextChanged, so the stored
            ' sequence is a real space that SendKeys can type.
            If tTM.sTastenMsg(i) = "(Leertaste)" Then
                tTM.sTastenMsg(i) = " "
            End If
            ' Val reads leading digits and ignores the rest, e.g. "150ms" gives 150. Non-numeric
            ' text such as "abc" gives 0.
            tTM.iWarteZeit = Val(txtWarten.Text)
            'Sichern
            Call FernsteuerungSets(2)
        End If
    End Sub

End Class
