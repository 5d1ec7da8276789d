''' <summary>
''' What the main window does: building the music structure, the session file, going to a bar
''' or a time.
''' </summary>
Public Class TakeMonTests

    ''' <summary>
    ''' This is the program's default form instance, shared with the other tests, so each test sets
    ''' up the module data it needs.
    ''' </summary>
    Private ReadOnly frm As frmTakeMon = My.MyProject.Forms.frmTakeMon

    <Fact>
    Public Sub StrukturAufbauenUndZeiten()
        ' Starting from no sections, the button adds a row; four bars of 1500 ms make the
        ' selection 6000 ms.
        ReDim tAbschnitt(0)
        frm.ToolStripButtonAbschnitt.PerformClick()
        frm.grdStruktur.Item("colName", 0).Value = "Intro"
        frm.grdStruktur.Item("colTakte", 0).Value = "4"
        frm.grdStruktur.Item("colDauer", 0).Value = "1500"
        Assert.Equal(6000, tTM.SelZeit)
        frm.ToolStripButtonAbschnitt.PerformClick()
        frm.grdStruktur.Item("colTaktart", 1).Value = "3/4"

        Assert.Equal(2, UBound(tAbschnitt))
        Assert.Equal(3, UBound(tAbschnitt(1).Takt))
        ' The second section starts after the first one's four bars (1 + 4), and its bar is 1500
        ' ms long too.
        Assert.Equal(5S, tAbschnitt(2).Start)
        Assert.Equal("3/4", tAbschnitt(2).Takt(0).TaktArt)
        Assert.Equal(1500, tAbschnitt(2).Takt(0).Dauer(1))
        Assert.Equal(6000, GetTimeFromBeginning(2, 0))
        Assert.Equal(1, frm.grdTakte.RowCount)
        ' The trailing asterisk marks unsaved changes.
        Assert.EndsWith("*", frm.Text)

        frm.SetAktBereich(1, 0)
        ' Lengthening bar 1-2 to 3000 ms moves section 2 to 1500 + 1500 + 3000 + 1500 = 7500.
        frm.grdTakte.Item("colTaktDauer", 2).Value = "3000"
        Assert.Equal(7500, GetTimeFromBeginning(2, 0))
        Assert.Equal("3000", CStr(frm.grdTakte.Item("colTaktDauer", 2).Value))
    End Sub

    <Fact>
    Public Sub DateiSpeichernUndWiederOeffnen()
        Dim sDatei As String = IO.Path.Combine(IO.Path.GetTempPath(), "takemon-test.tkm")
        TestDaten.Struktur()
        tTake = {Nothing, TestDaten.Take(1, 0, 2, 3), TestDaten.Take(1, 2, 3, 1, 5)}
        tTake(1).AufnahmeStart(1) = 61000
        tTake(1).Notiz = "x"
        ' The data is marked as changed, so the save has to clear that state.
        tSys.DataSaved(False)

        frm.DateiSpeichern(sDatei, True, True)
        Assert.False(tSys.DataChanged)
        ' Emptying the arrays makes each value checked below come from the file that is read back.
        ReDim tAbschnitt(0)
        ReDim tTake(0)
        frm.DateiOeffnen(sDatei)

        Assert.Equal(sDatei, tTM.DateiPfad)
        Assert.Equal("Intro", tAbschnitt(1).Name)
        Assert.Equal(10S, tAbschnitt(2).Start)
        Assert.Equal(2000, tAbschnitt(2).Takt(2).Dauer(1))
        Assert.Equal(2, UBound(tTake))
        Assert.Equal(61000, tTake(1).AufnahmeStart(1))
        Assert.Equal("x", tTake(1).Notiz)
        Assert.Equal(5S, tTake(2).Bewertung)
        ' Slot 0 of the takes gets its three positions back as well.
        Assert.Equal(2, UBound(tTake(0).AufnahmeStart))
        Assert.Equal(2, frm.grdStruktur.RowCount)
        Assert.Equal("TakeMon - takemon-test.tkm", frm.Text)
    End Sub

    <Fact>
    Public Sub ZuTaktUndZuZeitGehen()
        TestDaten.Struktur()
        frm.SetAktBereich(0, 0)
        ' Lower case still finds Intro; bar index 2 starts after two 1000 ms bars, hence 0:00:02.
        frm.txtTakte.Text = "intro-3"
        frm.GeheZuTakt()
        Assert.Equal({1S, 2S}, {tTM.AktBer, tTM.AktTakt})
        Assert.Equal("0:00:02", frm.txtZeit.Text)
        Assert.Equal(2, frm.grdTakte.CurrentRow.Index)

        ' 7000 ms falls in bar 2-1, which spans 6000 to 8000 ms.
        frm.txtZeit.Text = "0:00:07"
        Assert.Equal({2S, 1S}, {tTM.AktBer, tTM.AktTakt})
        Assert.Equal("2-11", frm.txtTakte.Text)

        frm.txtVon.Text = "1:10"
        frm.txtBis.Text = "0:03:05"
        ' 1:10 is read as 70 s, so the difference is 185 - 70 = 115 s.
        Assert.Equal("0:01:55", frm.lblDifferenz.Text)
    End Sub

    <Fact>
    Public Sub BeendenSchliesstDieFensterMitIhrenPositionen()
        Dim frmG As frmMidi = My.MyProject.Forms.frmMidi
        frmG.Show()
        frmG.Left = 321
        ' Closing the main window saves the open devices window's Left under the program's
        ' settings.
        tSys.DataSaved(True)
        ' The main window is not shown here (its start asks for the registration): a handle
        ' lets Close run its FormClosing.
        Dim h As IntPtr = frm.Handle
        frm.Close()
        Assert.Equal("321", GetSetting("Takemon", frmG.Name, "Left"))
    End Sub

End Class
