''' <summary>
''' The shared helpers of the module: bars, their texts and times, positions, time texts, takes.
''' </summary>
Public Class ModulTests

    Public Sub New()
        TestDaten.Struktur()
    End Sub

    <Fact>
    Public Sub TakteZaehlenUeberAbschnitte()
        Dim iBer, iTakt As Short
        ' Bars are counted from 1 across sections: Intro holds four bars, so index 0 of section 2
        ' is bar 5 and index 2 is bar 7.
        Assert.Equal(1S, GetTaktAnzFromBeginning(1, 0))
        Assert.Equal(5S, GetTaktAnzFromBeginning(2, 0))
        Assert.Equal(7S, GetTaktAnzFromBeginning(2, 2))
        For iAnz As Integer = 1 To 7
            GetBerAndTaktFromAnz(iAnz, iBer, iTakt)
            Assert.Equal(CShort(iAnz), GetTaktAnzFromBeginning(iBer, iTakt))
        Next
        ' Counts outside 1 to 7 clamp to the first or the last bar.
        GetBerAndTaktFromAnz(0, iBer, iTakt)
        Assert.Equal({1S, 0S}, {iBer, iTakt})
        GetBerAndTaktFromAnz(99, iBer, iTakt)
        Assert.Equal({2S, 2S}, {iBer, iTakt})
        ' With no sections left, the previous results 2-2 are expected to stay.
        ReDim tAbschnitt(0)
        GetBerAndTaktFromAnz(3, iBer, iTakt)
        Assert.Equal({2S, 2S}, {iBer, iTakt})
    End Sub

    <Fact>
    Public Sub TaktTexteLesenSichZurueck()
        ' The text is the section number and Start plus bar index: Start 10 with index 1 gives
        ' 2-11.
        Assert.Equal("1-1", GetTaktString(1, 0))
        Assert.Equal("2-11", GetTaktString(2, 1))
        Assert.Equal("2-11", GetTaktString(6))
        Assert.Equal("", GetTaktString(8))
        Assert.Equal("", GetTaktString(2, 3))
        ' Here a section's name replaces its number, and a missing section returns the given
        ' default.
        Assert.Equal("Intro-3", GetBerAndTaktString(1, 2, "?"))
        Assert.Equal("2-12", GetBerAndTaktString(7))
        Assert.Equal("?", GetBerAndTaktString(3, 0, "?"))
        For iAnz As Short = 1 To 7
            Assert.Equal(iAnz, GetTaktAnzFromBeginning(GetTaktString(iAnz)))
            Assert.Equal(iAnz, GetTaktAnzFromBeginning(GetBerAndTaktString(iAnz)))
        Next
        ' Case is ignored and a bare number is taken as a count; bar 9 below Start 10, or an
        ' unknown section, yields 0.
        Assert.Equal(3S, GetTaktAnzFromBeginning("INTRO-3"))
        Assert.Equal(6S, GetTaktAnzFromBeginning("6"))
        Assert.Equal(0S, GetTaktAnzFromBeginning("2-9"))
        Assert.Equal(0S, GetTaktAnzFromBeginning("3-1"))
        Assert.Equal(0S, GetTaktAnzFromBeginning("Coda-1"))
    End Sub

    <Fact>
    Public Sub ZeitEinesTaktesUndTakteInEinerZeit()
        Assert.Equal(0, GetTimeFromBeginning(1, 0))
        ' Four 1000 ms bars plus one 2000 ms bar give 6000.
        Assert.Equal(6000, GetTimeFromBeginning(2, 1))
        Assert.Equal(1S, GetAnzFromTime(0, 1))
        ' The result counts the bars reached from the start bar: from bar 4, 2999 ms ends inside
        ' bar 5, giving 2; from bar 6 only two bars remain.
        Assert.Equal(4S, GetAnzFromTime(3999, 1))
        Assert.Equal(2S, GetAnzFromTime(2999, 4))
        Assert.Equal(2S, GetAnzFromTime(100000, 6))
        tTake = {Nothing, TestDaten.Take(1, 0, 2, 4)}
        ' The player (device 0) uses slot 1.
        My.MyProject.Forms.frmMidi.cboAuswahl.SelectedIndex = 0
        tTake(1).AufnahmeStart(1) = 60000
        tTM.AktTake = 1
        tTM.AktBer = 2 : tTM.AktTakt = 0
        ' Bar 2-0 lies 4000 ms into the song and the take starts at bar 2, at 1000 ms, so the tape
        ' position is 60000 + 4000 - 1000 = 63000.
        Assert.Equal(63000, GetAktTimePosition(True))
        Assert.Equal(4000, GetAktTimePosition(False))
        GetTime(5000)
        Assert.InRange(GetTime(-1), 5000.0, 5999.0)
    End Sub

    <Fact>
    Public Sub TaktUndBereichWechseln()
        Dim iBer As Short = 1, iTakt As Short = 3
        ' A step returns the length of the bar reached; at the last bar a forward step stays put
        ' and returns 0.
        Assert.Equal(2000, NextTakt(iBer, iTakt, 1, 1, False))
        Assert.Equal({2S, 0S}, {iBer, iTakt})
        Assert.Equal(1000, NextTakt(iBer, iTakt, -1, 1, False))
        Assert.Equal({1S, 3S}, {iBer, iTakt})
        iBer = 2 : iTakt = 2
        Assert.Equal(0, NextTakt(iBer, iTakt, 1, 1, False))
        Assert.Equal({2S, 2S}, {iBer, iTakt})
        NextBereich(iBer, iTakt, 1, False)
        Assert.Equal({2S, 0S}, {iBer, iTakt})
        NextBereich(iBer, iTakt, -1, False)
        Assert.Equal({1S, 0S}, {iBer, iTakt})
        tTM.AktBer = 1
        Assert.Equal(2S, GetNextBereich(11, 1))
        Assert.Equal(0S, GetNextBereich(5, 1))
        Assert.Equal(0S, GetNextBereich(1, -1))
    End Sub

    <Fact>
    Public Sub ZeitTexte()
        ' 3723480 ms is 1 h 2 min 3.48 s; the fraction is dropped.
        Assert.Equal("1:02:03", MSToZeit(3723480, 0))
        Assert.Equal("-0:00:05", MSToZeit(-5000, 0))
        Assert.Equal(3723000, ZeitToMS("1:02:03", 0))
        Assert.Equal(123000, ZeitToMS("2:03", 0))
        Assert.Equal(45000, ZeitToMS("45", 0))
        Assert.Equal("62:03", MStoKurzZeit(3723480))
        Assert.Equal("0:02:03", FullZeit("2:03"))
    End Sub

    <Fact>
    Public Sub TakeNachNummerFinden()
        tTake = {Nothing, TestDaten.Take(1, 0, 1, 2), TestDaten.Take(2, 2, 1, 1, 3), TestDaten.Take(2, 0, 3, 2)}
        ' Two entries carry take number 2; index 3, the one of type 0, is expected.
        Assert.Equal(3S, GetZeigerFromTake(2))
        Assert.Equal(3S, GetZeigerFromTake("002x"))
        Assert.Equal(-1S, GetZeigerFromTake(5))
        Assert.Equal(2S, GetTakeFromZeiger(3))
        Assert.Equal(0S, GetTakeFromZeiger(9))
        Assert.Equal("007", GetTakeFormat(7, 3))
        Dim iZaehler As Short = 4, iNenner As Short = 4
        ' A text without a fraction leaves the time signature unchanged.
        TaktArtErmitteln(" - ", iZaehler, iNenner)
        Assert.Equal({4S, 4S}, {iZaehler, iNenner})
        TaktArtErmitteln("6/8", iZaehler, iNenner)
        Assert.Equal({6S, 8S}, {iZaehler, iNenner})
    End Sub

End Class
