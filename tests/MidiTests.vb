''' <summary>
''' The devices window: status and tape positions, positions stored into a take, MIDI time code
''' over the loopback devices of stubs/winapi.
''' </summary>
Public Class MidiTests

    Private ReadOnly frm As frmMidi = My.MyProject.Forms.frmMidi

    Public Sub New()
        TestDaten.Struktur()
        CTM.FernsteuerungSets(1)
        For n As Short = 0 To UBound(tGer)
            tGer(n).Status = 0 : tGer(n).PlayTime = 0 : tGer(n).RecTime = 0
        Next
    End Sub

    <Fact>
    Public Sub StatusBewegtBandpositionen()
        frm.SetGerStatus(3, 2, 3)
        Threading.Thread.Sleep(300)
        Assert.InRange(frm.GetRecPos(2), 250, 2000)
        frm.SetGerStatus(0, 2, 3)
        Dim iRec As Integer = frm.GetRecPos(2)
        Threading.Thread.Sleep(100)
        Assert.Equal(iRec, frm.GetRecPos(2))
        Assert.Equal(0, frm.GetPlayPos(2))

        ' Device 0 (the player) keeps its positions in slot 1.
        frm.SetPlayPos(5000, 0, 1)
        Assert.Equal(5000, frm.GetPlayPos(1))
        frm.SetGerStatus(2, 1, 3)
        Threading.Thread.Sleep(200)
        Assert.InRange(frm.GetPlayPos(1), 5150, 7000)
        frm.SetGerStatus(0, 1, 3)
    End Sub

    <Fact>
    Public Sub PositionenImTake()
        tTake = {Nothing, TestDaten.Take(1, 0, 1, 0)}
        tTM.AktTake = 1
        frm.cboAuswahl.SelectedIndex = 2
        tGer(1).RecTime = 10000
        tGer(2).RecTime = 20000
        frm.SetAllRecPos(1)
        Assert.Equal({10000, 10000, 20000}, tTake(1).AufnahmeStart)
        frm.ChangeAllRecPos(1, -1000)
        Assert.Equal({9000, 9000, 19000}, tTake(1).AufnahmeStart)
        tGer(2).RecTime = 50000
        Assert.Equal(31000, frm.GetRecDauer(0, 0))
    End Sub

    <Fact>
    Public Sub MidiTimeCodeUeberDieLoopback()
        frm.cboAuswahl.SelectedIndex = 1
        frm.cboMidiIn.SelectedIndex = 1
        frm.cboMidiOut.SelectedIndex = 1
        ' Opening an open device again reopens it.
        Assert.True(CMidi.midiInOpen(1))
        Assert.True(CMidi.MIDIOutOpen(1))
        Assert.NotEqual(0, tGer(1).InHandle)
        Assert.NotEqual(0, tGer(1).OutHandle)

        ' 1:02:03, frame 12 as quarter frames (piece 7 carries the frame rate bits too).
        Dim sViertel() As String = {"0C", "10", "23", "30", "42", "50", "61", "72"}
        For i As Integer = 1 To 8
            For Each s As String In sViertel
                MidiSend(1, "F1 " & s & " 00")
            Next
        Next
        MidiSend(1, "F1 0C 00")
        frm.MidiAbholen()
        Assert.Equal(3723480, frm.GetPlayPos(1))

        frm.cboMidiIn.SelectedIndex = 0
        frm.cboMidiOut.SelectedIndex = 0
        Assert.Equal(0, tGer(1).InHandle)
        MidiSend(1, "F1 0C 00")
        Assert.Equal(0, qMM.Count)

        ' A device that is not there stays closed, after a message.
        tGer(2).OutDev = 2
        Dim t As Timer = TestDaten.MeldungenSchliessen()
        Assert.False(CMidi.MIDIOutOpen(2))
        t.Stop()
        Assert.Equal(0, tGer(2).OutHandle)
    End Sub

End Class
