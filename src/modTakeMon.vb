''' <summary>
''' Data of the session that all windows share (music structure, takes, state) and the helpers
''' that count bars and convert times. Index 0 of tTake and tAbschnitt is not used: sections and
''' takes count from 1.
''' </summary>
Public Module modTakeMon

    Public Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As Long) As Integer
    Public Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpFrequency As Long) As Integer

    'Type ist der Index in frmTakeInfos.lstType
    Public Const TT_BEWERTUNG = 2

    Public Structure TakeType
        Public Take As Short
        Public [Type] As Short
        ''' <summary>Bar counted from the beginning, 1 is the first bar of section 1.</summary>
        Public TaktStart As Short
        Public TaktAnz As Short
        Public Bewertung As Short
        Public Notiz As String
        Public MusikDauer As Integer
        ''' <summary>One tape position (ms) per device slot.</summary>
        Public AufnahmeStart() As Integer
    End Structure

    Public Structure TaktType
        Public TaktArt As String
        ''' <summary>Dauer(1) is the bar length in ms.</summary>
        Public Dauer() As Integer
    End Structure

    Public Structure AbschnittType
        Public Name As String
        Public Notiz As String
        ''' <summary>Displayed number of the first bar.</summary>
        Public Start As Short
        Public Takt() As TaktType
    End Structure

    Public Structure TMType
        Public AktBer, AktTakt, AktTake, StartBer, StartTakt, RecState, RecMetrRemote, ZeitChanged, TaktartChanged, BewertungStart, BewertungAnz As Short
        Public SelAnz, SelZeit, ZeitStapel, iWarteZeit As Integer
        Public TimerStartZeit As Double
        Public DateiPfad, MouseDownGrid As String
        Public AbspielModus, IgnoreMidiInStop, MediaPlayerOn, TakeTimeDynamicly As Boolean
        Public btnBewertung() As Button
        Public sControllerMsg(), sTastenMsg() As String
    End Structure

    Public Structure SysType
        Public DataChanged, IsRunnung, NoControlEvents, TakesChanged As Boolean

        Public Sub DataSaved(ByVal bSaved As Boolean)
            DataChanged = Not bSaved
            frmTakeMon.TitelZeigen()
        End Sub
    End Structure

    Public tTake(0) As TakeType
    Public tAbschnitt(0) As AbschnittType
    Public tTM As TMType
    Public tSys As SysType

    Private dZeitOffset As Double

#Region "Takte zählen"

    ''' <summary>
    ''' Bars of all earlier sections + Takt + 1, so section 1, bar 0 gives 1.
    ''' </summary>
    Public Function GetTaktAnzFromBeginning(ByVal Ber As Integer, ByVal Takt As Integer) As Short
        Dim iAnz As Integer = Takt + 1
        For i As Integer = 1 To Math.Min(Ber, UBound(tAbschnitt) + 1) - 1
            iAnz += UBound(tAbschnitt(i).Takt) + 1
        Next
        Return iAnz
    End Function

    ''' <summary>
    ''' Reads "section-displayed bar" (section by name, else by number); text without a dash is a
    ''' count. 0 when the text names no existing bar.
    ''' </summary>
    Public Function GetTaktAnzFromBeginning(ByVal sText As String) As Short
        Dim sTeile() As String = Split(Trim(sText), "-")
        Dim iBer As Integer = 0
        Dim iTakt As Integer

        If UBound(sTeile) <> 1 Then Return Val(sTeile(0))

        For i As Integer = 1 To UBound(tAbschnitt)
            If sTeile(0) <> "" AndAlso LCase(tAbschnitt(i).Name) = LCase(sTeile(0)) Then iBer = i : Exit For
        Next
        If iBer = 0 Then iBer = Val(sTeile(0))
        If iBer < 1 Or iBer > UBound(tAbschnitt) Then Return 0
        iTakt = Val(sTeile(1)) - tAbschnitt(iBer).Start
        If iTakt < 0 Or iTakt > UBound(tAbschnitt(iBer).Takt) Then Return 0
        Return GetTaktAnzFromBeginning(iBer, iTakt)
    End Function

    ''' <summary>
    ''' Inverse of GetTaktAnzFromBeginning: a count below 1 gives the first bar, past the end the
    ''' last one. Without sections Ber and Takt stay as they are.
    ''' </summary>
    Public Sub GetBerAndTaktFromAnz(ByVal Anz As Integer, ByRef Ber As Short, ByRef Takt As Short)
        Dim iLetzter As Integer = UBound(tAbschnitt)
        If iLetzter < 1 Then Exit Sub
        If Anz < 1 Then Anz = 1
        For i As Integer = 1 To iLetzter
            Dim n As Integer = UBound(tAbschnitt(i).Takt) + 1
            If Anz <= n Or i = iLetzter Then
                Ber = i
                Takt = Math.Min(Anz, n) - 1
                Exit Sub
            End If
            Anz -= n
        Next
    End Sub

    Private Function AnzVorhanden(ByVal Anz As Integer) As Boolean
        Dim iLetzter As Integer = UBound(tAbschnitt)
        If iLetzter < 1 Or Anz < 1 Then Return False
        Return Anz <= GetTaktAnzFromBeginning(iLetzter, UBound(tAbschnitt(iLetzter).Takt))
    End Function

    ''' <summary>
    ''' "section number-displayed bar", "" for a bar that does not exist.
    ''' </summary>
    Public Function GetTaktString(ByVal Ber As Integer, ByVal Takt As Integer) As String
        If Ber < 1 Or Ber > UBound(tAbschnitt) Then Return ""
        If Takt < 0 Or Takt > UBound(tAbschnitt(Ber).Takt) Then Return ""
        Return Ber & "-" & (tAbschnitt(Ber).Start + Takt)
    End Function

    Public Function GetTaktString(ByVal Anz As Integer) As String
        Dim iBer, iTakt As Short
        If Not AnzVorhanden(Anz) Then Return ""
        GetBerAndTaktFromAnz(Anz, iBer, iTakt)
        Return GetTaktString(iBer, iTakt)
    End Function

    ''' <summary>
    ''' As GetTaktString, with the section's name where it has one; sLeer for a bar that does not
    ''' exist.
    ''' </summary>
    Public Function GetBerAndTaktString(ByVal Ber As Integer, ByVal Takt As Integer, ByVal sLeer As String) As String
        Dim sRet As String = GetTaktString(Ber, Takt)
        If sRet = "" Then Return sLeer
        If tAbschnitt(Ber).Name <> "" Then sRet = tAbschnitt(Ber).Name & "-" & (tAbschnitt(Ber).Start + Takt)
        Return sRet
    End Function

    Public Function GetBerAndTaktString(ByVal Anz As Integer) As String
        Dim iBer, iTakt As Short
        If Not AnzVorhanden(Anz) Then Return ""
        GetBerAndTaktFromAnz(Anz, iBer, iTakt)
        Return GetBerAndTaktString(iBer, iTakt, "")
    End Function

    ''' <summary>
    ''' Section + Richtung where that section exists and holds the displayed bar, else 0.
    ''' </summary>
    Public Function GetNextBereich(ByVal Takt As Integer, ByVal Richtung As Integer) As Short
        Dim iBer As Integer = tTM.AktBer + Richtung
        If iBer < 1 Or iBer > UBound(tAbschnitt) Then Return 0
        With tAbschnitt(iBer)
            If Takt >= .Start And Takt <= .Start + UBound(.Takt) Then Return iBer
        End With
        Return 0
    End Function

#End Region

#Region "Zeiten"

    ''' <summary>
    ''' Milliseconds since midnight.
    ''' </summary>
    Public Function Timer() As Double
        Return Now.TimeOfDay.TotalMilliseconds
    End Function

    ''' <summary>
    ''' Milliseconds on CMidi.GetMS: GetTime(0) restarts at 0, GetTime(ms) restarts so that now
    ''' reads ms, GetTime(-1) reads.
    ''' </summary>
    Public Function GetTime(ByVal ms As Double) As Double
        If ms < 0 Then Return CMidi.GetMS() + dZeitOffset
        CMidi.GetMS(True)
        dZeitOffset = ms
        Return ms
    End Function

    ''' <summary>
    ''' Sum of the lengths of all bars before that bar.
    ''' </summary>
    Public Function GetTimeFromBeginning(ByVal Ber As Integer, ByVal Takt As Integer) As Integer
        Dim iZeit As Integer = 0
        For i As Integer = 1 To Math.Min(Ber, UBound(tAbschnitt))
            Dim iBis As Integer = UBound(tAbschnitt(i).Takt)
            If i = Ber Then iBis = Takt - 1
            For j As Integer = 0 To iBis
                iZeit += tAbschnitt(i).Takt(j).Dauer(1)
            Next
        Next
        Return iZeit
    End Function

    ''' <summary>
    ''' From count StartAnz on: 1 + the number of whole bars that fit into ms, at most up to the
    ''' last bar.
    ''' </summary>
    Public Function GetAnzFromTime(ByVal ms As Double, ByVal StartAnz As Integer) As Short
        Dim iBer, iTakt As Short
        Dim iAnz As Integer = 1
        Dim dSumme As Double = 0
        If UBound(tAbschnitt) < 1 Then Return 1
        GetBerAndTaktFromAnz(StartAnz, iBer, iTakt)
        Do
            dSumme += tAbschnitt(iBer).Takt(iTakt).Dauer(1)
            If dSumme > ms Then Exit Do
            If NextTakt(iBer, iTakt, 1, 1, False) = 0 Then Exit Do
            iAnz += 1
        Loop
        Return iAnz
    End Function

    ''' <summary>
    ''' True: tape position of the current bar in the current take (its start on the selected
    ''' device plus the time from its first bar); False: time from the beginning.
    ''' </summary>
    Public Function GetAktTimePosition(ByVal bTake As Boolean) As Integer
        Dim iZeit As Integer = GetTimeFromBeginning(tTM.AktBer, tTM.AktTakt)
        Dim iBer, iTakt As Short
        If Not bTake Then Return iZeit
        Call CheckUbounds()
        Dim iGer As Integer = frmMidi.GetGerNr()
        If iGer < 1 Then iGer = 1
        GetBerAndTaktFromAnz(tTake(tTM.AktTake).TaktStart, iBer, iTakt)
        Return tTake(tTM.AktTake).AufnahmeStart(iGer) + iZeit - GetTimeFromBeginning(iBer, iTakt)
    End Function

    ''' <summary>
    ''' "h:mm:ss", e.g. 3723480 gives "1:02:03".
    ''' </summary>
    Public Function MSToZeit(ByVal ms As Long, ByVal Modus As Integer) As String
        If ms < 0 Then Return "-" & MSToZeit(-ms, Modus)
        Dim iSek As Long = ms \ 1000
        Return (iSek \ 3600) & ":" & Format((iSek \ 60) Mod 60, "00") & ":" & Format(iSek Mod 60, "00")
    End Function

    ''' <summary>
    ''' Reads "h:mm:ss"; fewer parts are seconds or minutes:seconds.
    ''' </summary>
    Public Function ZeitToMS(ByVal sZeit As String, ByVal Modus As Integer) As Integer
        Dim dSek As Double = 0
        For Each sTeil As String In Split(Trim(sZeit), ":")
            dSek = dSek * 60 + Val(sTeil)
        Next
        Return CInt(dSek * 1000)
    End Function

    ''' <summary>
    ''' "m:ss".
    ''' </summary>
    Public Function MStoKurzZeit(ByVal ms As Long) As String
        Dim iSek As Long = ms \ 1000
        Return (iSek \ 60) & ":" & Format(iSek Mod 60, "00")
    End Function

    ''' <summary>
    ''' Pads a short time to "h:mm:ss".
    ''' </summary>
    Public Function FullZeit(ByVal sZeit As String) As String
        Return MSToZeit(ZeitToMS(sZeit, 0), 0)
    End Function

#End Region

#Region "Position"

    ''' <summary>
    ''' Moves Anz bars across section borders and returns the new bar's Dauer(Modus), or 0 where
    ''' it could not move.
    ''' </summary>
    Public Function NextTakt(ByRef Ber As Short, ByRef Takt As Short, ByVal Anz As Integer, ByVal Modus As Integer, ByVal bMarkieren As Boolean) As Integer
        If Ber < 1 Or Ber > UBound(tAbschnitt) Then Return 0
        Dim iAnz As Integer = GetTaktAnzFromBeginning(Ber, Takt) + Anz
        If Not AnzVorhanden(iAnz) Then Return 0
        GetBerAndTaktFromAnz(iAnz, Ber, Takt)
        If bMarkieren Then Call TaktMarkieren(Ber, Takt)
        Return tAbschnitt(Ber).Takt(Takt).Dauer(Modus)
    End Function

    Public Sub NextBereich(ByRef Ber As Short, ByRef Takt As Short, ByVal Richtung As Integer, ByVal bMarkieren As Boolean)
        If UBound(tAbschnitt) < 1 Then Exit Sub
        Ber = Math.Max(1, Math.Min(UBound(tAbschnitt), Ber + Richtung))
        Takt = 0
        If bMarkieren Then Call TaktMarkieren(Ber, Takt)
    End Sub

    Private Sub TaktMarkieren(ByVal Ber As Short, ByVal Takt As Short)
        frmTakeMon.MarkiereBereich(Ber, Takt)
        frmTakes.MarkiereBereich(Ber, Takt)
    End Sub

    ''' <summary>
    ''' Marks the bar and realigns an open metronome; 0 stands for the current position.
    ''' </summary>
    Public Sub TaktChanged(ByVal AktBer As Short, ByVal AktTakt As Short, ByVal StartBer As Short, ByVal StartTakt As Short)
        If AktBer = 0 Then
            AktBer = tTM.AktBer
            AktTakt = tTM.AktTakt
        End If
        Call TaktMarkieren(AktBer, AktTakt)
        If Application.OpenForms("frmMetronom") IsNot Nothing Then frmMetronom.BeatForce(AktBer, AktTakt)
    End Sub

    ''' <summary>
    ''' Shows the notes of the take infos (Position, Sprungmarke, Schnitt, MIDI-Out) that start on
    ''' this bar in the main window's status line.
    ''' </summary>
    Public Sub LeseZeichen(ByVal Ber As Short, ByVal Takt As Short)
        Dim iAnz As Integer = GetTaktAnzFromBeginning(Ber, Takt)
        Dim sText As String = ""
        For i As Integer = 1 To UBound(tTake)
            With tTake(i)
                If .Type >= 3 And .Type <= 6 And .Take <> -1 And .TaktStart = iAnz And .Notiz <> "" Then
                    If sText <> "" Then sText = sText & "; "
                    sText = sText & .Notiz
                End If
            End With
        Next
        frmTakeMon.lblStatus.Text = sText
    End Sub

#End Region

#Region "Takes"

    Public Function GetDigit(ByVal n As Integer, ByVal Stellen As Integer) As String
        Return Format(n, New String("0"c, Stellen))
    End Function

    Public Function GetTakeFormat(ByVal Take As Integer, ByVal Stellen As Integer) As String
        Return GetDigit(Take, Stellen)
    End Function

    ''' <summary>
    ''' Index of the take (Type 0) with this number, -1 if there is none. A grid text such as
    ''' "007x" is read with Val.
    ''' </summary>
    Public Function GetZeigerFromTake(ByVal Take As Object) As Short
        Dim iTake As Integer = Val(Take)
        For i As Short = 1 To UBound(tTake)
            If tTake(i).Type = 0 And tTake(i).Take = iTake Then Return i
        Next
        Return -1
    End Function

    Public Function GetTakeFromZeiger(ByVal iZeiger As Integer) As Short
        If iZeiger < 0 Or iZeiger > UBound(tTake) Then Return 0
        Return tTake(iZeiger).Take
    End Function

    ''' <summary>
    ''' "6/8" gives 6 and 8; other text leaves both as they were.
    ''' </summary>
    Public Sub TaktArtErmitteln(ByVal sTaktArt As String, ByRef Zaehler As Short, ByRef Nenner As Short)
        Dim sTeile() As String = Split(sTaktArt, "/")
        If UBound(sTeile) <> 1 Then Exit Sub
        If Val(sTeile(0)) < 1 Or Val(sTeile(1)) < 1 Then Exit Sub
        Zaehler = Val(sTeile(0))
        Nenner = Val(sTeile(1))
    End Sub

    ''' <summary>
    ''' Allocates what is still Nothing, including the tape positions of entries that were
    ''' appended without them.
    ''' </summary>
    Public Sub CheckUbounds()
        If tTake Is Nothing Then ReDim tTake(0)
        If tAbschnitt Is Nothing Then ReDim tAbschnitt(0)
        For i As Integer = 0 To UBound(tTake)
            If tTake(i).AufnahmeStart Is Nothing Then ReDim tTake(i).AufnahmeStart(UBound(tGer))
        Next
    End Sub

#End Region

End Module
