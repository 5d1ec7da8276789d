''' <summary>
''' Devices window: the player (0) and the recorders tGer(1) and tGer(2) with their MIDI ports,
''' status and tape positions. Status 0 stop, 1 pause, 2 play, 3 record, 4 record pause. The
''' positions of device 0 are kept in slot 1, as everywhere else.
''' </summary>
Public Class frmMidi

    'MMC-Kommandos für Status 0 bis 4
    Private ReadOnly sMMC() As String = {"01", "09", "02", "06", "08"}
    Private ReadOnly sStatus() As String = {"Stopp", "Pause", "Play", "Record", "Record Pause"}
    Private bNoEvents As Boolean
    Private iTicks As Integer

    Public Sub New()
        InitializeComponent()
        For n As Integer = 1 To UBound(tGer)
            If tGer(n).Beschreibung = "" Then tGer(n).Beschreibung = cboAuswahl.Items(n)
            cboAuswahl.Items(n) = tGer(n).Beschreibung
        Next
        CMidi.ListInDevs(cboMidiIn)
        CMidi.ListOutDevs(cboMidiOut)
    End Sub

    Private Sub frmMidi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If cboAuswahl.SelectedIndex < 0 Then cboAuswahl.SelectedIndex = 1
        Call GetUserFormPropertys(Me)
    End Sub

    Private Sub frmMidi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SetUserFormPropertys(Me)
        'Nur verstecken: der Timer holt die MIDI-Daten der offenen Geräte weiter ab
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Public Function GetGerNr() As Short
        If cboAuswahl.SelectedIndex < 0 Then Return 0
        Return cboAuswahl.SelectedIndex
    End Function

    Public Function GetAudioPfad() As String
        Return CTM.ChangeEndung(tTM.DateiPfad, ".wav")
    End Function

    Private Function Slot(ByVal GerNr As Short) As Short
        If GerNr = -1 Then GerNr = GetGerNr()
        If GerNr < 1 Then Return 1
        Return GerNr
    End Function

#Region "Status und Positionen"

    ''' <summary>
    ''' Stores the status with the running times and, unless the device reported it itself
    ''' (Source 3), sends it: MMC and the controller message to a device with MIDI Out, the keys
    ''' to a '#' software, play and stop to the player. GerNr -1 is the selected device.
    ''' </summary>
    Public Sub SetGerStatus(ByVal Status As Short, ByVal GerNr As Short, ByVal Source As Short)
        If GerNr = -1 Then GerNr = GetGerNr()
        Dim dJetzt As Double = Timer()
        With tGer(Slot(GerNr))
            If .Status = 2 Then .PlayTime += dJetzt - .PlayChanged
            If .Status = 3 Then .RecTime += dJetzt - .RecChanged
            .PlayChanged = dJetzt
            .RecChanged = dJetzt
            .Status = Status
        End With
        If Source <> 3 Then
            If GerNr = 0 Then
                If Status = 2 Then CTM.PlayDatei(GetPlayPos(0))
                If Status = 0 And Application.OpenForms("frmPlayer") IsNot Nothing Then frmPlayer.AxPlayer.Ctlcontrols.stop()
            Else
                If tGer(GerNr).OutHandle <> 0 Then
                    MidiSend(GerNr, "F0 7F 7F 06 " & sMMC(Status) & " F7")
                    MidiSend(GerNr, tTM.sControllerMsg(Status))
                End If
                Call TastenSenden(tGer(GerNr).Beschreibung, tTM.sTastenMsg(Status))
            End If
        End If
        Call UpdateControls(GerNr)
    End Sub

    ''' <summary>
    ''' Event n of frmFernsteuerung's list for the selected device: controller message and keys.
    ''' </summary>
    Public Sub Remote(ByVal n As Short)
        Dim GerNr As Short = GetGerNr()
        If GerNr < 1 Then Exit Sub
        If tGer(GerNr).OutHandle <> 0 Then MidiSend(GerNr, tTM.sControllerMsg(n))
        Call TastenSenden(tGer(GerNr).Beschreibung, tTM.sTastenMsg(n))
    End Sub

    ''' <summary>
    ''' Keys to the recording software marked with '#', as frmFernsteuerung sends them.
    ''' </summary>
    Private Sub TastenSenden(ByVal sApp As String, ByVal sTasten As String)
        If Not sApp.StartsWith("#") Or sTasten = "" Then Exit Sub
        Dim iID As Integer = Process.GetCurrentProcess.Id
        If CallApp(sApp) Then
            SendKeys.SendWait(sTasten)
            Call Warte(tTM.iWarteZeit)
            CallApp("#" & iID)
        End If
    End Sub

    Public Sub SetPlayPos(ByVal ms As Integer, ByVal GerNr As Short, ByVal Source As Short)
        With tGer(Slot(GerNr))
            .PlayTime = ms
            .PlayChanged = Timer()
        End With
    End Sub

    Public Function GetPlayPos(ByVal GerNr As Short) As Integer
        If GerNr = -1 Then GerNr = GetGerNr()
        If GerNr = 0 And tTM.MediaPlayerOn Then Return frmPlayer.GetPlayPos()
        With tGer(Slot(GerNr))
            If .Status = 2 Then Return .PlayTime + (Timer() - .PlayChanged)
            Return .PlayTime
        End With
    End Function

    Public Function GetRecPos(ByVal GerNr As Short) As Integer
        With tGer(Slot(GerNr))
            If .Status = 3 Then Return .RecTime + (Timer() - .RecChanged)
            Return .RecTime
        End With
    End Function

    Public Function GetAllPlayPos() As Integer()
        Dim iPos(UBound(tGer)) As Integer
        For n As Short = 0 To UBound(tGer)
            iPos(n) = GetPlayPos(n)
        Next
        Return iPos
    End Function

    Public Function GetAllRecPos() As Integer()
        Dim iPos(UBound(tGer)) As Integer
        For n As Short = 0 To UBound(tGer)
            iPos(n) = GetRecPos(n)
        Next
        Return iPos
    End Function

    Public Sub SetAllRecPos(ByVal iTake As Short)
        tTake(iTake).AufnahmeStart = GetAllRecPos()
    End Sub

    Public Sub ChangeAllRecPos(ByVal iTake As Short, ByVal ms As Integer)
        Call CheckUbounds()
        For n As Integer = 0 To UBound(tTake(iTake).AufnahmeStart)
            tTake(iTake).AufnahmeStart(n) += ms
        Next
    End Sub

    ''' <summary>
    ''' Record position minus the take's start; 0, 0 is the selected device and the current take.
    ''' </summary>
    Public Function GetRecDauer(ByVal GerNr As Short, ByVal iTake As Short) As Integer
        If GerNr = 0 Then GerNr = GetGerNr()
        If iTake = 0 Then iTake = tTM.AktTake
        Call CheckUbounds()
        Return GetRecPos(GerNr) - tTake(iTake).AufnahmeStart(Slot(GerNr))
    End Function

    ''' <summary>
    ''' Shows the selected device; -1 or its number.
    ''' </summary>
    Public Sub UpdateControls(ByVal GerNr As Short)
        Dim n As Short = GetGerNr()
        If GerNr <> -1 And GerNr <> n Then Exit Sub
        bNoEvents = True
        cboMidiIn.Enabled = n >= 1
        cboMidiOut.Enabled = n >= 1
        chkRecCtrl.Enabled = n >= 1
        chkMMC.Enabled = n >= 1
        cmdName.Enabled = n >= 1
        If n >= 1 Then
            cboMidiIn.SelectedIndex = Math.Min(tGer(n).InDev, cboMidiIn.Items.Count - 1)
            cboMidiOut.SelectedIndex = Math.Min(tGer(n).OutDev, cboMidiOut.Items.Count - 1)
            chkRecCtrl.Checked = tGer(n).RecCtrl
            chkMMC.Checked = CMidi.MMCRecive(n)
        End If
        lblStatus.Text = sStatus(tGer(Slot(n)).Status)
        lblPlayPos.Text = MSToZeit(GetPlayPos(n), 0)
        lblRecPos.Text = MSToZeit(GetRecPos(n), 0)
        bNoEvents = False
    End Sub

#End Region

#Region "Bedienung"

    Private Sub cboAuswahl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAuswahl.SelectedIndexChanged
        Call UpdateControls(-1)
    End Sub

    Private Sub cboMidiIn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMidiIn.SelectedIndexChanged
        Dim n As Short = GetGerNr()
        If bNoEvents Or n < 1 Then Exit Sub
        'Schließen setzt InDev auf "Aus", darum erst danach das neue Gerät eintragen
        CMidi.midiInClose(n)
        tGer(n).InDev = cboMidiIn.SelectedIndex
        If tGer(n).InDev > 0 Then
            If Not CMidi.midiInOpen(n) Then tGer(n).InDev = 0
        End If
        Call UpdateControls(n)
    End Sub

    Private Sub cboMidiOut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMidiOut.SelectedIndexChanged
        Dim n As Short = GetGerNr()
        If bNoEvents Or n < 1 Then Exit Sub
        CMidi.midiOutClose(n)
        tGer(n).OutDev = cboMidiOut.SelectedIndex
        If tGer(n).OutDev > 0 Then
            If Not CMidi.MIDIOutOpen(n) Then tGer(n).OutDev = 0
        End If
        Call UpdateControls(n)
    End Sub

    Private Sub chkRecCtrl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecCtrl.CheckedChanged
        Dim n As Short = GetGerNr()
        If bNoEvents Or n < 1 Then Exit Sub
        tGer(n).RecCtrl = chkRecCtrl.Checked
    End Sub

    Private Sub chkMMC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMMC.CheckedChanged
        Dim n As Short = GetGerNr()
        If bNoEvents Or n < 1 Then Exit Sub
        CMidi.MMCRecive(n) = chkMMC.Checked And tGer(n).InHandle <> 0
        Call UpdateControls(n)
    End Sub

    ''' <summary>
    ''' Marks the device as recording software: "#" and the name its window shows.
    ''' </summary>
    Private Sub cmdName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdName.Click
        Dim n As Short = GetGerNr()
        Dim sName As String = ""
        If n < 1 Then Exit Sub
        If tGer(n).Beschreibung.StartsWith("#") Then sName = Mid(tGer(n).Beschreibung, 2)
        sName = InputBox("Name der Aufnahme-Software, wie ihn die Taskleiste zeigt:", "Aufnahme-Software", sName)
        If sName = "" Then Exit Sub
        tGer(n).Beschreibung = "#" & sName
        cboAuswahl.Items(n) = tGer(n).Beschreibung
    End Sub

    Private Sub cmdFernsteuerung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFernsteuerung.Click
        frmFernsteuerung.Show()
    End Sub

    ''' <summary>
    ''' Hands what the MIDI callback queued to CMidi.Data_Rec2, on the window's thread.
    ''' </summary>
    Friend Sub MidiAbholen()
        Dim tMsg As CMidi.MidiMessageType
        Do While qMM.Count > 0
            tMsg = qMM.Dequeue()
            CMidi.Data_Rec2(tMsg.InHandle, tMsg.wMsg, tMsg.Instance, tMsg.Param1, tMsg.Param2)
        Loop
    End Sub

    Private Sub tmrMidi_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMidi.Tick
        Call MidiAbholen()
        iTicks += 1
        If iTicks Mod 25 = 0 And Me.Visible Then Call UpdateControls(-1)
    End Sub

#End Region

End Class
