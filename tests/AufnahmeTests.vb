''' <summary>
''' The recording windows: the keys of "Position &amp; Status" and of the metronome, and the takes
''' table over loaded takes.
''' </summary>
Public Class AufnahmeTests
    Implements IDisposable

    ''' <summary>
    ''' The default form instance is shared by every test, as are tTake, tAbschnitt and tTM in
    ''' modTakeMon, so each test relies on the constructor to reset them.
    ''' </summary>
    Private ReadOnly frm As frmTakeMon = My.MyProject.Forms.frmTakeMon

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this setup runs again before every test.
    ''' </summary>
    Public Sub New()
        TestDaten.Struktur()
        CTM.FernsteuerungSets(1)
        frm.SetAktBereich(0, 0)
    End Sub

    ''' <summary>
    ''' Unchecking the record button closes the recording window (the first test asserts this), so
    ''' no test leaves it open for the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        frm.ToolStripButtonRec.Checked = False
    End Sub

    ''' <summary>
    ''' Calls the key handler directly with no sender, so the window does not need the focus.
    ''' </summary>
    Private Sub Taste(ByVal Key As Keys)
        My.MyProject.Forms.frmAufnahme.frmAufnahme_KeyDown(Nothing, New KeyEventArgs(Key))
    End Sub

    <Fact>
    Public Sub TastenSteuernDieAufnahmeWieIhreLinks()
        frm.ToolStripButtonRec.Checked = True
        Dim frmA As frmAufnahme = My.MyProject.Forms.frmAufnahme
        Assert.True(frmA.Visible)
        Assert.True(My.MyProject.Forms.frmTakes.Visible)

        Taste(Keys.Right)
        Taste(Keys.Right)
        ' From the first bar of section 1, two steps reach bar 2, and the start position moves
        ' along with the current one.
        Assert.Equal({1S, 2S, 1S, 2S}, {tTM.AktBer, tTM.AktTakt, tTM.StartBer, tTM.StartTakt})

        ' F5 and F9 both set RecState to 1, and Escape and Ctrl+Space each set it back to 0; F5
        ' also relabels the first key link.
        Taste(Keys.F5)
        Assert.Equal(1S, tTM.RecState)
        Assert.Equal("Band pausieren", frmA.lnkTaste1.Text)
        Taste(Keys.Escape)
        Assert.Equal(0S, tTM.RecState)
        Taste(Keys.F9)
        Assert.Equal(1S, tTM.RecState)
        Taste(Keys.Space Or Keys.Control)
        Assert.Equal(0S, tTM.RecState)

        frm.ToolStripButtonRec.Checked = False
        Assert.Null(Application.OpenForms("frmAufnahme"))
    End Sub

    <Fact>
    Public Sub LeertasteImMetronomStartetDasBandNurMitAufnahmekontrolle()
        frm.ToolStripButtonRec.Checked = True
        My.MyProject.Forms.frmMidi.cboAuswahl.SelectedIndex = 1
        tGer(1).OutDev = 1
        CMidi.MIDIOutOpen(1)
        Dim frmM As frmMetronom = My.MyProject.Forms.frmMetronom
        Dim Leertaste = Sub() TestDaten.Ereignis(frmM, "OnKeyPress", New KeyPressEventArgs(" "c))
        frmM.Show()
        ' Selecting 1 and then 0 makes the change to 0 fire even if 0 was already selected, so the
        ' first space press runs with tape start off.
        frmM.cboBandStart.SelectedIndex = 1
        frmM.cboBandStart.SelectedIndex = 0
        Leertaste()
        frmM.cboBandStart.SelectedIndex = 1

        ' With tape start now selected, a space press must set RecState to 1.
        Leertaste()
        Assert.Equal(1S, tTM.RecState)

        frmM.Close()
        CMidi.midiOutClose(1)
    End Sub

    <Fact>
    Public Sub ZeitImMetronomTeiltSichAufDieAuswahl()
        Dim frmM As frmMetronom = My.MyProject.Forms.frmMetronom
        frmM.Show()
        tTM.SelAnz = 2
        ' Five seconds spread over two selected bars gives 5000 / 2 = 2500 ms per bar.
        frmM.txtZeit.Text = "0:00:05"
        TestDaten.Ereignis(frmM.txtZeit, "OnLeave", EventArgs.Empty)
        Assert.Equal("2500", frmM.txtTaktLen.Text)

        ' Without a selection the time has no bars to go to.
        tTM.SelAnz = 0
        frmM.txtZeit.Text = "0:00:04"
        TestDaten.Ereignis(frmM.txtZeit, "OnLeave", EventArgs.Empty)
        Assert.Equal("2500", frmM.txtTaktLen.Text)
        frmM.Close()
    End Sub

    <Fact>
    Public Sub FehlstartZaehltDieTakteUeberDenAbschnitt()
        frm.ToolStripButtonRec.Checked = True
        Taste(Keys.F5)
        Taste(Keys.F6)
        For i As Integer = 1 To 5
            Taste(Keys.Right)
        Next
        Dim iTake As Short = tTM.AktTake
        ' The take covers the bar it started on plus the five bars passed, hence TaktAnz 6; F5
        ' followed by Escape must leave it with Type 1.
        Taste(Keys.F5)
        Taste(Keys.Escape)

        Assert.Equal(1S, tTake(iTake).Type)
        Assert.Equal(6S, tTake(iTake).TaktAnz)
    End Sub

    <Fact>
    Public Sub BewertungEinesMarkiertenTakesInSeinerZeile()
        frm.ToolStripButtonRec.Checked = True
        Dim grd As DataGridView = My.MyProject.Forms.frmTakes.grdTakes
        frm.MarkeXToolStripMenuItem.PerformClick()
        Assert.Equal("001x", grd.Item("Take", 0).Value)

        ' Grid columns sit 5 past the bar number (the loop in the last test uses the same offset),
        ' so rating 5 lands in the cell of bar 1, in the take's own row.
        frm.Bewertung5ToolStripMenuItem.PerformClick()
        Assert.Equal("5", grd.Item(1 + 5, 0).Value)
    End Sub

    <Fact>
    Public Sub TakeInDerTabelleUmbenennen()
        frm.ToolStripButtonRec.Checked = True
        Dim grd As DataGridView = My.MyProject.Forms.frmTakes.grdTakes
        grd.CurrentCell = grd.Item("Take", 0)
        grd.BeginEdit(True)
        ' The new number is stored in the take and shown back with three digits.
        grd.EditingControl.Text = "7"
        grd.EndEdit()
        Assert.Equal(7S, tTake(tTM.AktTake).Take)
        Assert.Equal("007", grd.Item("Take", 0).Value)

        ' Take-Infos' "Löschen" marks the take -1 and leaves its row: the row takes no tape position.
        tTake(tTM.AktTake).Take = -1
        frm.ZeitEintragenToolStripMenuItem.PerformClick()
        Assert.Equal("0:00:00", grd.Item("Startzeit", 0).Value)
    End Sub

    <Fact>
    Public Sub StrgYImPlayerTraegtDieBandpositionEin()
        Dim frmP As frmPlayer = My.MyProject.Forms.frmPlayer
        ' No takes window, so no cell to take the position.
        TestDaten.Ereignis(frmP, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Y))

        frm.ToolStripButtonRec.Checked = True
        Dim grd As DataGridView = My.MyProject.Forms.frmTakes.grdTakes
        grd.CurrentCell = grd.Item("Startzeit", 0)
        ' 61000 ms is 61 s, which reads as "0:01:01".
        My.MyProject.Forms.frmMidi.SetPlayPos(61000, 1, 1)
        TestDaten.Ereignis(frmP, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Y))
        Assert.Equal("0:01:01", grd.Item("Startzeit", 0).Value)
    End Sub

    <Fact>
    Public Sub TakeInfoNebenEinerBewertung()
        tTake = {Nothing, TestDaten.Take(1, 0, 1, 2)}
        frm.ToolStripButtonRec.Checked = True
        Dim frmI As frmTakeInfos = My.MyProject.Forms.frmTakeInfos
        frmI.Show()
        ' The list shows no entry yet, so Ctrl+Y has no row to write the position to.
        TestDaten.Ereignis(frmI, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Y))

        frm.Bewertung0ToolStripMenuItem.PerformClick()
        frmI.lstType.SelectedIndex = 3
        frmI.cmdNeu.PerformClick()
        ' The rating and the new Type 3 info are both appended to tTake: the rating (Type 2, value
        ' 0) at index 3, the info at index 4.
        Assert.Equal(4, UBound(tTake))
        Assert.Equal({2S, 0S}, {tTake(3).Type, tTake(3).Bewertung})
        Assert.Equal(3S, tTake(4).Type)
        frmI.Close()
    End Sub

    <Fact>
    Public Sub TaketabelleZeigtGeladeneTakes()
        tTake = {Nothing, TestDaten.Take(1, 0, 2, 2), TestDaten.Take(2, 0, 5, 1), TestDaten.Take(2, 2, 6, 1, 4)}
        tTake(1).Notiz = "x"
        tTake(2).AufnahmeStart(1) = 61000
        My.MyProject.Forms.frmMidi.cboAuswahl.SelectedIndex = 1
        frm.ToolStripButtonRec.Checked = True
        Dim grd As DataGridView = My.MyProject.Forms.frmTakes.grdTakes

        Assert.Equal(3, grd.RowCount)
        ' Take 1, whose note was set to "x" above, is the one shown with the x suffix.
        Assert.Equal({"001x", "002", "003"}, {grd.Item("Take", 0).Value, grd.Item("Take", 1).Value, grd.Item("Take", 2).Value})
        ' With entry 1 selected in the MIDI window, the second row shows AufnahmeStart(1), which
        ' is 61000 ms, as 0:01:01.
        Assert.Equal("0:01:01", grd.Item("Startzeit", 1).Value)
        ' "Von" uses the "section-displayed bar" form of GetTaktString.
        Assert.Equal("1-2", grd.Item("Von", 0).Value)
        For iTakt As Integer = 2 To 4
            ' Bar columns are at index bar + 5, and bars 2 to 4 of the first row must be green.
            Assert.Equal(Color.Green.ToArgb, grd.Item(iTakt + 5, 0).Style.BackColor.ToArgb)
        Next
        ' Bar 1 lies before the first take, so its cell stays empty.
        Assert.Equal("", CStr(grd.Item(1 + 5, 0).Value))
        ' The value 4 appears in the second row under bar 6.
        Assert.Equal("4", grd.Item(6 + 5, 1).Value)
    End Sub

End Class
