''' <summary>
''' Main window: the music structure (sections in grdStruktur, the bars of the current section in
''' grdTakte), the session file, going to a bar or a time, and the recording mode.
''' </summary>
Public Class frmTakeMon

    ''' <summary>
    ''' Label and pattern pairs shared by the open and save dialogs, so .tkm is offered first in
    ''' both.
    ''' </summary>
    Private Const DATEIFILTER As String = "TakeMon-Sitzung (*.tkm)|*.tkm|Alle Dateien (*.*)|*.*"

    ''' <summary>
    ''' What a session file holds.
    ''' </summary>
    Public Structure TakeMonDatei
        ''' <summary>
        ''' XmlSerializer writes and reads this structure whole in DateiSpeichern and DateiOeffnen,
        ''' so these two arrays are the entire session; any public field added here is saved and
        ''' loaded along with them.
        ''' </summary>
        Public Abschnitte() As AbschnittType
        Public Takes() As TakeType
    End Structure

    'Bereich, dessen Takte grdTakte zeigt
    Private iAnzeigeBer As Short

#Region "Start und Ende"

    Private Sub frmTakeMon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CReg.Start()
        ' End stops the application at once, before the remote settings, the window properties or
        ' the grids are set up.
        If CReg.DemoAbgelaufen() Then End
        Call FernsteuerungSets(1)
        Call GetUserFormPropertys(Me)
        ' Section 0 is out of range, so SetAktBereich keeps the current position and only builds
        ' both grids from tAbschnitt.
        Call SetAktBereich(0, 0)
        Call TitelZeigen()
    End Sub

    Private Sub frmTakeMon_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If CTM.ExitCancel() Then
            e.Cancel = True
            Exit Sub
        End If
        'Offene Fenster schließen: jedes speichert dabei seine Position
        For Each oForm As Form In New ArrayList(Application.OpenForms)
            If oForm IsNot Me Then oForm.Close()
        Next
        ' The devices are closed only after the other windows, so no window still uses a device
        ' while it is being closed.
        Call CloseAllDevs()
        Call SetUserFormPropertys(Me)
    End Sub

    Public Sub TitelZeigen()
        Dim sTitel As String = CReg.SOFTWARENAME
        ' For example, the title becomes the software name, " - song.tkm" and, while unsaved
        ' changes exist, " *".
        If tTM.DateiPfad <> "" Then sTitel = sTitel & " - " & IO.Path.GetFileName(tTM.DateiPfad)
        If tSys.DataChanged Then sTitel = sTitel & " *"
        Me.Text = sTitel
    End Sub

#End Region

#Region "Datei"

    Private Sub NeuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuToolStripMenuItem.Click
        If CTM.ExitCancel() Then Exit Sub
        ' Unchecking runs ToolStripButtonRec_CheckedChanged, which closes frmTakes and frmAufnahme
        ' and disables their menus before the data is cleared.
        ToolStripButtonRec.Checked = False
        ' Only element 0 remains; sections are used from index 1 up (the loops run from 1 to
        ' UBound), so an upper bound of 0 means no sections.
        ReDim tAbschnitt(0)
        ReDim tTake(0)
        tTM.AktBer = 0 : tTM.AktTakt = 0 : tTM.AktTake = 0 : tTM.StartBer = 0 : tTM.StartTakt = 0
        tTM.DateiPfad = ""
        ' The empty session is marked as saved, the same call that follows a successful save.
        tSys.DataSaved(True)
        Call SetAktBereich(0, 0)
    End Sub

    Private Sub OeffnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OeffnenToolStripMenuItem.Click
        If CTM.ExitCancel() Then Exit Sub
        Dim dlg As New OpenFileDialog
        dlg.Filter = DATEIFILTER
        ' Cancelling the dialog leaves the current session untouched.
        If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Call DateiOeffnen(dlg.FileName)
    End Sub

    Friend Sub DateiOeffnen(ByVal sDatei As String)
        Dim oDatei As TakeMonDatei
        Try
            Using oStream As New IO.FileStream(sDatei, IO.FileMode.Open, IO.FileAccess.Read)
                ' Deserialize returns an Object that is assigned to the structure directly; a
                ' missing file or XML of another shape throws and is caught below.
                oDatei = New Xml.Serialization.XmlSerializer(GetType(TakeMonDatei)).Deserialize(oStream)
            End Using
        Catch ex As Exception
            MsgBox("Die Datei kann nicht geöffnet werden:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Öffnen")
            Exit Sub
        End Try
        'Ein offenes Takes-Fenster zeigt die alten Takes: schließen
        ToolStripButtonRec.Checked = False
        ' The globals are replaced only after reading succeeded, so a failed open keeps the
        ' previous session.
        tAbschnitt = oDatei.Abschnitte
        tTake = oDatei.Takes
        Call CheckUbounds()
        ' AktBer and AktTakt are not reset here; SetAktBereich(1, 0) sets them to the first bar
        ' when the file has at least one section and otherwise keeps them.
        tTM.AktTake = 0 : tTM.StartBer = 0 : tTM.StartTakt = 0
        tTM.DateiPfad = sDatei
        tSys.DataSaved(True)
        Call SetAktBereich(1, 0)
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernToolStripMenuItem.Click
        ' Save: the dialog appears only when the session has no path yet.
        Call DateiSpeichern(tTM.DateiPfad, True, False)
    End Sub

    Private Sub SpeichernUnterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernUnterToolStripMenuItem.Click
        ' Save As: the dialog always appears, starting from the current path.
        Call DateiSpeichern(tTM.DateiPfad, False, False)
    End Sub

    ''' <summary>
    ''' A dialog asks for the file where the path is empty or bOhneDialog is False; bStill False
    ''' confirms the saving with a message.
    ''' </summary>
    Public Sub DateiSpeichern(ByVal sDatei As String, ByVal bOhneDialog As Boolean, ByVal bStill As Boolean)
        Dim oDatei As TakeMonDatei
        ' For example, Save in a new session (empty path) still opens the dialog, because sDatei
        ' is "".
        If sDatei = "" Or Not bOhneDialog Then
            Dim dlg As New SaveFileDialog
            dlg.Filter = DATEIFILTER
            dlg.FileName = sDatei
            If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            sDatei = dlg.FileName
        End If
        oDatei.Abschnitte = tAbschnitt
        oDatei.Takes = tTake
        Try
            ' FileMode.Create overwrites an existing file of that name.
            Using oStream As New IO.FileStream(sDatei, IO.FileMode.Create)
                Call New Xml.Serialization.XmlSerializer(GetType(TakeMonDatei)).Serialize(oStream, oDatei)
            End Using
        Catch ex As Exception
            MsgBox("Die Datei kann nicht gespeichert werden:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Speichern")
            Exit Sub
        End Try
        ' Path and saved state change only after the write succeeded; on failure the session keeps
        ' its old path.
        tTM.DateiPfad = sDatei
        tSys.DataSaved(True)
        If Not bStill Then MsgBox("Gespeichert: " & sDatei, MsgBoxStyle.Information, "Speichern")
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

#End Region

#Region "Musikstruktur"

    ''' <summary>
    ''' Sets the position (Ber 0 keeps it) and redraws both grids.
    ''' </summary>
    Public Sub SetAktBereich(ByVal Ber As Short, ByVal Takt As Short)
        ' Ber 0 or any section out of range leaves the position unchanged; Takt is clamped to the
        ' last bar, so Takt 7 in a section of four bars gives 3.
        If Ber >= 1 And Ber <= UBound(tAbschnitt) Then
            tTM.AktBer = Ber
            tTM.AktTakt = Math.Min(Takt, UBound(tAbschnitt(Ber).Takt))
        End If
        ' With the flag set, clearing and adding rows fires no grid handlers, so SelectionChanged
        ' cannot move AktBer and CellValueChanged cannot write cells back into tAbschnitt.
        tSys.NoControlEvents = True
        grdStruktur.Rows.Clear()
        For i As Integer = 1 To UBound(tAbschnitt)
            grdStruktur.Rows.Add()
            Call StrukturZeile(i)
        Next
        tSys.NoControlEvents = False
        ' MarkiereBereich rebuilds grdTakte only when the shown section differs, so resetting
        ' iAnzeigeBer to 0 forces a fresh bar list.
        iAnzeigeBer = 0
        Call MarkiereBereich(tTM.AktBer, tTM.AktTakt)
    End Sub

    Private Sub StrukturZeile(ByVal iBer As Integer)
        ' The previous flag is restored afterwards, so the method works both inside a rebuild that
        ' keeps events off and on its own.
        Dim bNoEvents As Boolean = tSys.NoControlEvents
        tSys.NoControlEvents = True
        With tAbschnitt(iBer)
            ' Row iBer - 1 shows section iBer: its name, first bar number, bar count (UBound + 1,
            ' so bars 0 to 3 show 4) and the signature and length of bar 0 as the section's
            ' values.
            grdStruktur.Rows(iBer - 1).SetValues(.Name, .Start, UBound(.Takt) + 1, .Takt(0).TaktArt, .Takt(0).Dauer(1), .Notiz)
        End With
        tSys.NoControlEvents = bNoEvents
    End Sub

    Private Sub ZeigeTakte(ByVal iBer As Short)
        tSys.NoControlEvents = True
        grdTakte.Rows.Clear()
        iAnzeigeBer = iBer
        If iBer >= 1 And iBer <= UBound(tAbschnitt) Then
            With tAbschnitt(iBer)
                For j As Integer = 0 To UBound(.Takt)
                    ' The first column is the bar number counted from the section's start: Start
                    ' 17 and j = 2 gives 19.
                    grdTakte.Rows.Add(.Start + j, .Takt(j).TaktArt, .Takt(j).Dauer(1))
                Next
            End With
        End If
        tSys.NoControlEvents = False
    End Sub

    ''' <summary>
    ''' Shows the section in grdStruktur and the bar in grdTakte.
    ''' </summary>
    Public Sub MarkiereBereich(ByVal Ber As Short, ByVal Takt As Short)
        ' An invalid section empties grdTakte and sets iAnzeigeBer to 0 through ZeigeTakte(0).
        If Ber < 1 Or Ber > UBound(tAbschnitt) Then
            Call ZeigeTakte(0)
            Exit Sub
        End If
        If iAnzeigeBer <> Ber Then Call ZeigeTakte(Ber)
        tSys.NoControlEvents = True
        ' CurrentCell is set only when another row is current, because setting it changes the
        ' selection; the flag keeps the SelectionChanged handlers out.
        If grdStruktur.CurrentRow Is Nothing OrElse grdStruktur.CurrentRow.Index <> Ber - 1 Then grdStruktur.CurrentCell = grdStruktur.Item(0, Ber - 1)
        ' A bar index outside the shown rows is ignored, and the grid keeps its current row.
        If Takt >= 0 And Takt < grdTakte.RowCount Then grdTakte.CurrentCell = grdTakte.Item(0, Takt)
        tSys.NoControlEvents = False
        Call AuswahlBerechnen(grdTakte)
    End Sub

    ''' <summary>
    ''' Count and summed length of the selected bars, at least the current one.
    ''' </summary>
    Private Sub AuswahlBerechnen(ByVal grd As DataGridView)
        tTM.SelAnz = 0
        tTM.SelZeit = 0
        For Each oZeile As DataGridViewRow In grd.SelectedRows
            If grd Is grdStruktur Then
                ' Row i stands for section i + 1, so only rows below UBound(tAbschnitt) have a
                ' section; with three sections rows 0 to 2 count and any further row is skipped.
                If oZeile.Index < UBound(tAbschnitt) Then
                    For Each oTakt As TaktType In tAbschnitt(oZeile.Index + 1).Takt
                        tTM.SelAnz += 1
                        tTM.SelZeit += oTakt.Dauer(1)
                    Next
                End If
            ElseIf iAnzeigeBer >= 1 Then
                tTM.SelAnz += 1
                tTM.SelZeit += tAbschnitt(iAnzeigeBer).Takt(oZeile.Index).Dauer(1)
            End If
        Next
        ' When nothing is selected, the totals fall back to the current bar alone, if the current
        ' section exists.
        If tTM.SelAnz = 0 And tTM.AktBer >= 1 And tTM.AktBer <= UBound(tAbschnitt) Then
            tTM.SelAnz = 1
            tTM.SelZeit = tAbschnitt(tTM.AktBer).Takt(tTM.AktTakt).Dauer(1)
        End If
    End Sub

    Private Sub grdStruktur_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdStruktur.SelectionChanged
        If tSys.NoControlEvents Or grdStruktur.CurrentRow Is Nothing Then Exit Sub
        Dim iBer As Short = grdStruktur.CurrentRow.Index + 1
        If iBer > UBound(tAbschnitt) Then Exit Sub
        ' Only moving to another section resets the bar to 0 and redraws grdTakte; a new selection
        ' within the same section only updates the totals.
        If iBer <> tTM.AktBer Then
            tTM.AktBer = iBer
            tTM.AktTakt = 0
            Call MarkiereBereich(tTM.AktBer, tTM.AktTakt)
        End If
        Call AuswahlBerechnen(grdStruktur)
    End Sub

    Private Sub grdTakte_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTakte.SelectionChanged
        ' iAnzeigeBer below 1 means grdTakte shows no section, so its row index names no bar.
        If tSys.NoControlEvents Or grdTakte.CurrentRow Is Nothing Or iAnzeigeBer < 1 Then Exit Sub
        tTM.AktBer = iAnzeigeBer
        tTM.AktTakt = grdTakte.CurrentRow.Index
        txtTakte.Text = GetTaktString(tTM.AktBer, tTM.AktTakt)
        ' Without the flag, txtZeit_TextChanged would run GeheZuZeit and move to the bar a second
        ' time.
        tSys.NoControlEvents = True
        txtZeit.Text = MSToZeit(GetTimeFromBeginning(tTM.AktBer, tTM.AktTakt), 0)
        tSys.NoControlEvents = False
        Call AuswahlBerechnen(grdTakte)
    End Sub

    Private Sub grdStruktur_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdStruktur.MouseDown
        tTM.MouseDownGrid = "grdStruktur"
    End Sub

    Private Sub grdTakte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdTakte.MouseDown
        tTM.MouseDownGrid = "grdTakte"
    End Sub

    Private Sub grdStruktur_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdStruktur.CellValueChanged
        ' Row index -1 is the header row.
        If tSys.NoControlEvents Or e.RowIndex < 0 Then Exit Sub
        Call StrukturAendern(e.RowIndex, e.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Takes an edited cell of grdStruktur into tAbschnitt.
    ''' </summary>
    Friend Sub StrukturAendern(ByVal iRow As Integer, ByVal iCol As Integer)
        Dim iBer As Short = iRow + 1
        Dim oWert As Object = grdStruktur.Item(iCol, iRow).Value
        Dim n As Integer

        With tAbschnitt(iBer)
            Select Case grdStruktur.Columns(iCol).Name
                Case "colName"
                    .Name = CStr(oWert)
                Case "colStart"
                    ' Val gives 0 for text that is not a number.
                    .Start = Val(oWert)
                Case "colTakte"
                    ' n is the old last bar, the template for any bars added below.
                    n = UBound(.Takt)
                    ' A count below 1 is ignored; a smaller count drops bars from the end. For 4
                    ' bars, entering 6 keeps bars 0 to 3 and fills 4 and 5 from bar 3, while
                    ' entering 2 keeps bars 0 and 1 and the loop does not run.
                    If Val(oWert) >= 1 Then ReDim Preserve .Takt(Val(oWert) - 1)
                    'Neue Takte wie der bisher letzte
                    For j As Integer = n + 1 To UBound(.Takt)
                        .Takt(j).TaktArt = .Takt(n).TaktArt
                        ' New elements of the structure array have no Dauer array, so each new bar
                        ' gets its own before its length is copied.
                        ReDim .Takt(j).Dauer(1)
                        .Takt(j).Dauer(1) = .Takt(n).Dauer(1)
                    Next
                Case "colTaktart"
                    For j As Integer = 0 To UBound(.Takt)
                        .Takt(j).TaktArt = CStr(oWert)
                    Next
                Case "colDauer"
                    ' A length of zero or below, or text that is not a number, leaves every bar as
                    ' it was.
                    If Val(oWert) > 0 Then
                        For j As Integer = 0 To UBound(.Takt)
                            .Takt(j).Dauer(1) = Val(oWert)
                        Next
                    End If
                Case "colNotiz"
                    .Notiz = CStr(oWert)
            End Select
        End With
        ' The row is redrawn from the data, so a rejected entry shows its old value again.
        Call StrukturZeile(iBer)
        ' Editing another section moves the position to bar 0 of that section; the clamp that
        ' follows covers a bar count that shrank below AktTakt.
        If tTM.AktBer <> iBer Then tTM.AktTakt = 0
        tTM.AktBer = iBer
        tTM.AktTakt = Math.Min(tTM.AktTakt, UBound(tAbschnitt(iBer).Takt))
        Call ZeigeTakte(iBer)
        Call AuswahlBerechnen(grdStruktur)
        tSys.DataSaved(False)
    End Sub

    Private Sub ToolStripButtonAbschnitt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAbschnitt.Click
        Call AbschnittAnfuegen(UBound(tAbschnitt) + 1)
        tSys.DataSaved(False)
        Call SetAktBereich(UBound(tAbschnitt), 0)
    End Sub

    ''' <summary>
    ''' New sections up to iBer, one bar like the last bar before them, numbered on from there.
    ''' </summary>
    Private Sub AbschnittAnfuegen(ByVal iBer As Short)
        ' iAlt is the old upper bound; only the sections from iAlt + 1 to iBer get defaults.
        Dim iAlt As Integer = UBound(tAbschnitt)
        ReDim Preserve tAbschnitt(iBer)
        For i As Integer = iAlt + 1 To iBer
            With tAbschnitt(i)
                ReDim .Takt(0)
                ReDim .Takt(0).Dauer(1)
                ' The first section starts at bar 1 with one 4/4 bar of length 2000; any later one
                ' takes its values from the section before it.
                .Start = 1
                .Takt(0).TaktArt = "4/4"
                .Takt(0).Dauer(1) = 2000
                If i > 1 Then
                    With tAbschnitt(i - 1)
                        ' The new section starts right after the previous one: Start 17 with four
                        ' bars (UBound 3) gives 21.
                        tAbschnitt(i).Start = .Start + UBound(.Takt) + 1
                        tAbschnitt(i).Takt(0).TaktArt = .Takt(UBound(.Takt)).TaktArt
                        tAbschnitt(i).Takt(0).Dauer(1) = .Takt(UBound(.Takt)).Dauer(1)
                    End With
                End If
            End With
        Next
    End Sub

    Private Sub grdTakte_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakte.CellValueChanged
        If tSys.NoControlEvents Or e.RowIndex < 0 Or iAnzeigeBer < 1 Then Exit Sub
        Dim oWert As Object = grdTakte.Item(e.ColumnIndex, e.RowIndex).Value
        ' The flag keeps the SetValues call below from re-entering this handler.
        tSys.NoControlEvents = True
        With tAbschnitt(iAnzeigeBer).Takt(e.RowIndex)
            If grdTakte.Columns(e.ColumnIndex).Name = "colTaktTaktart" Then .TaktArt = CStr(oWert)
            ' A length of zero or below is ignored; SetValues then rewrites all three cells from
            ' the data, which also undoes an edit of the bar number column.
            If grdTakte.Columns(e.ColumnIndex).Name = "colTaktDauer" And Val(oWert) > 0 Then .Dauer(1) = Val(oWert)
            grdTakte.Rows(e.RowIndex).SetValues(tAbschnitt(iAnzeigeBer).Start + e.RowIndex, .TaktArt, .Dauer(1))
        End With
        tSys.NoControlEvents = False
        ' The section row shows the values of bar 0, so it is redrawn after any bar edit.
        Call StrukturZeile(iAnzeigeBer)
        Call AuswahlBerechnen(grdTakte)
        tSys.DataSaved(False)
    End Sub

    Public Sub UpdateTaktLen(ByVal Modus As Short)
        ' Modus is not used; the whole structure is redrawn.
        Call SetAktBereich(0, 0)
    End Sub

    ''' <summary>
    ''' The selected bars of section Ber; Proz is the old length over the new one in percent.
    ''' </summary>
    Public Sub ZeitenNeuRelativ(ByVal Ber As Short, ByVal Proz As Integer, ByVal bStill As Boolean)
        ' A percentage of zero or below is ignored, which also keeps the division below from
        ' dividing by zero; for example, Proz 80 turns a length of 2000 into 2000 * 100 / 80 =
        ' 2500.
        If Proz <= 0 Then Exit Sub
        ' The selected rows of grdTakte are used as bar indexes into section Ber, so Ber has to be
        ' the section the grid shows.
        For Each oZeile As DataGridViewRow In grdTakte.SelectedRows
            With tAbschnitt(Ber).Takt(oZeile.Index)
                .Dauer(1) = .Dauer(1) * 100 / Proz
            End With
        Next
        tSys.DataSaved(False)
    End Sub

    Public Sub ZeitenNeuAbsolut(ByVal Ber As Short, ByVal Len As Integer, ByVal Taktart As String, ByVal bStill As Boolean)
        For Each oZeile As DataGridViewRow In grdTakte.SelectedRows
            Call TaktSetzen(tAbschnitt(Ber).Takt(oZeile.Index), Len, Taktart)
        Next
        tSys.DataSaved(False)
    End Sub

    ''' <summary>
    ''' All bars of the sections selected in grdStruktur.
    ''' </summary>
    Public Sub BereicheNeuRelativ(ByVal Proz As Integer)
        If Proz <= 0 Then Exit Sub
        For Each oZeile As DataGridViewRow In grdStruktur.SelectedRows
            ' Same rule as in AuswahlBerechnen: row i is section i + 1, and rows without a section
            ' are skipped.
            If oZeile.Index < UBound(tAbschnitt) Then
                For Each oTakt As TaktType In tAbschnitt(oZeile.Index + 1).Takt
                    ' oTakt is a copy of the structure, but Dauer is an array reference, so this
                    ' write reaches the bar's own array; a change to oTakt.TaktArt here would be
                    ' lost.
                    oTakt.Dauer(1) = oTakt.Dauer(1) * 100 / Proz
                Next
            End If
        Next
        tSys.DataSaved(False)
    End Sub

    Public Sub BereicheNeuAbsolut(ByVal Len As Integer, ByVal Taktart As String)
        For Each oZeile As DataGridViewRow In grdStruktur.SelectedRows
            If oZeile.Index < UBound(tAbschnitt) Then
                With tAbschnitt(oZeile.Index + 1)
                    For j As Integer = 0 To UBound(.Takt)
                        ' Passing .Takt(j) ByRef lets TaktSetzen change the array element itself
                        ' rather than a copy.
                        Call TaktSetzen(.Takt(j), Len, Taktart)
                    Next
                End With
            End If
        Next
        tSys.DataSaved(False)
    End Sub

    ''' <summary>
    ''' A Taktart that is no "n/m" (the metronome's " - ") keeps the bar's own.
    ''' </summary>
    Private Sub TaktSetzen(ByRef oTakt As TaktType, ByVal Len As Integer, ByVal Taktart As String)
        ' A length of zero or below keeps the bar's length.
        If Len > 0 Then oTakt.Dauer(1) = Len
        If Taktart.Contains("/") Then oTakt.TaktArt = Taktart
    End Sub

#End Region

#Region "Position und Zeiten"

    Private Sub txtTakte_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTakte.KeyDown
        If e.KeyCode = Keys.Return Then
            ' Suppressing the key press keeps the Return key from reaching the text box.
            e.SuppressKeyPress = True
            Call GeheZuTakt()
        End If
    End Sub

    Private Sub txtZeit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtZeit.KeyDown
        If e.KeyCode = Keys.Return Then
            e.SuppressKeyPress = True
            Call GeheZuZeit()
        End If
    End Sub

    ''' <summary>
    ''' The player writes the time into the box: go there as well.
    ''' </summary>
    Private Sub txtZeit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeit.TextChanged
        ' The box reacts only to text set while the user is not typing in it and no code has the
        ' events switched off; text typed by the user waits for Return.
        If Not tSys.NoControlEvents And Not txtZeit.Focused Then Call GeheZuZeit()
    End Sub

    ''' <summary>
    ''' Goes to the bar in txtTakte ("section-bar" or a count) and shows its time in txtZeit.
    ''' </summary>
    Friend Sub GeheZuTakt()
        Dim iBer, iTakt As Short
        ' A count below 1 leaves the position as it is.
        Dim iAnz As Short = GetTaktAnzFromBeginning(txtTakte.Text)
        If iAnz < 1 Then Exit Sub
        ' iBer and iTakt are filled through their ByRef parameters.
        GetBerAndTaktFromAnz(iAnz, iBer, iTakt)
        Call SetAktBereich(iBer, iTakt)
        ' The flag keeps txtZeit_TextChanged from moving to the bar a second time.
        tSys.NoControlEvents = True
        txtZeit.Text = MSToZeit(GetTimeFromBeginning(iBer, iTakt), 0)
        tSys.NoControlEvents = False
    End Sub

    ''' <summary>
    ''' Goes to the bar that plays at the time in txtZeit and shows it in txtTakte.
    ''' </summary>
    Friend Sub GeheZuZeit()
        Dim iBer, iTakt As Short
        ' With no sections there is no bar to go to.
        If UBound(tAbschnitt) < 1 Then Exit Sub
        ' The text becomes milliseconds, then a bar count, then section and bar.
        GetBerAndTaktFromAnz(GetAnzFromTime(ZeitToMS(txtZeit.Text, 0), 1), iBer, iTakt)
        Call SetAktBereich(iBer, iTakt)
        txtTakte.Text = GetTaktString(iBer, iTakt)
    End Sub

    Private Sub txtVonBis_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVon.TextChanged, txtBis.TextChanged
        Call ErrechneZeitDifferenz()
    End Sub

    Public Sub ErrechneZeitDifferenz()
        ' Bis minus Von; a Bis earlier than Von passes a negative value to MSToZeit.
        lblDifferenz.Text = MSToZeit(ZeitToMS(txtBis.Text, 0) - ZeitToMS(txtVon.Text, 0), 0)
    End Sub

#End Region

#Region "Fenster"

    Private Sub ToolStripButtonRec_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonRec.CheckedChanged
        If ToolStripButtonRec.Checked Then
            ' Setting Checked to False re-enters this handler, whose Else branch closes both
            ' windows and disables the menus before the Exit Sub below.
            If Not CTM.CheckIfMusikbereich() Then
                ToolStripButtonRec.Checked = False
                Exit Sub
            End If
            frmTakes.Show()
            frmAufnahme.Show()
        Else
            ' In VB, naming a default form instance creates it, so both forms are closed only when
            ' they are already open.
            If Application.OpenForms("frmTakes") IsNot Nothing Then frmTakes.Close()
            If Application.OpenForms("frmAufnahme") IsNot Nothing Then frmAufnahme.Close()
        End If
        BearbeitenToolStripMenuItem.Enabled = ToolStripButtonRec.Checked
        AufnahmeToolStripMenuItem.Enabled = ToolStripButtonRec.Checked
    End Sub

    Public Sub AbspielModusAnAus(ByVal AnAus As Short)
        ' 1 switches the mode on, and any other value switches it off.
        tTM.AbspielModus = (AnAus = 1)
        frmAufnahme.lblAbspielModus.Visible = tTM.AbspielModus
    End Sub

    ''' <summary>
    ''' True minimizes the main window, False restores it.
    ''' </summary>
    Public Sub SwitchView(ByVal bTakesGross As Boolean)
        If bTakesGross Then
            Me.WindowState = FormWindowState.Minimized
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Main window and takes window side by side (False) or one above the other (True), the takes
    ''' window at the left or top edge of the screen's working area.
    ''' </summary>
    Public Sub FensterOptimieren(ByVal bUntereinander As Boolean)
        Dim r As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.WindowState = FormWindowState.Normal
        frmTakes.WindowState = FormWindowState.Normal
        If bUntereinander Then
            ' Integer division puts an odd pixel in the main window: a working height of 1001
            ' gives the takes window 500 and the main window 501, starting 500 pixels down.
            frmTakes.SetBounds(r.Left, r.Top, r.Width, r.Height \ 2)
            Me.SetBounds(r.Left, r.Top + r.Height \ 2, r.Width, r.Height - r.Height \ 2)
        Else
            frmTakes.SetBounds(r.Left, r.Top, r.Width \ 2, r.Height)
            Me.SetBounds(r.Left + r.Width \ 2, r.Top, r.Width - r.Width \ 2, r.Height)
        End If
    End Sub

#End Region

#Region "Menü Bearbeiten, Aufnahme, Extras"

    Private Sub TakesUmbenennenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TakesUmbenennenToolStripMenuItem.Click
        Dim iAlt, iNeu As Short
        ' Cancel or an empty entry gives Val 0, which ends here.
        iAlt = Val(InputBox("Ab welchem Take soll umbenannt werden?", "Takes umbenennen"))
        If iAlt <= 0 Then Exit Sub
        iNeu = Val(InputBox("Neue Nummer für Take " & GetTakeFormat(iAlt, 3) & " (die folgenden Takes werden mit verschoben):", "Takes umbenennen"))
        ' A number of zero or below, or the same number, renames nothing.
        If iNeu <= 0 Or iNeu = iAlt Then Exit Sub
        frmTakes.TakeRenameAll(iAlt, iNeu)
        tSys.DataSaved(False)
        'Takes-Fenster mit den neuen Nummern neu aufbauen
        ToolStripButtonRec.Checked = False
        ' Switching the button off and on closes the takes window and opens it again, so it is
        ' rebuilt from the renamed takes.
        ToolStripButtonRec.Checked = True
    End Sub

    Private Sub TaketabelleKopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaketabelleKopierenToolStripMenuItem.Click
        frmTakes.TakesInZwischenspeicher()
    End Sub

    Private Sub Marke_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkeFrageToolStripMenuItem.Click, MarkeXToolStripMenuItem.Click, MarkePlusToolStripMenuItem.Click, MarkeMinusToolStripMenuItem.Click
        ' The menu item's text is the marker that frmTakes switches on or off.
        frmTakes.MarkTakeOnOff(CType(sender, ToolStripMenuItem).Text)
    End Sub

    Private Sub TaktanzahlNeuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaktanzahlNeuToolStripMenuItem.Click
        frmTakes.TaktAnzNeuBerechnen()
    End Sub

    Private Sub TaktanzahlAlleNeuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaktanzahlAlleNeuToolStripMenuItem.Click
        frmTakes.TaktAnzAlleNeuberechnen()
    End Sub

    Private Sub TakeanfangToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TakeanfangToolStripMenuItem.Click
        frmTakes.SetAktTakeNewStartOrEndTakt(True)
    End Sub

    Private Sub TakeendeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TakeendeToolStripMenuItem.Click
        frmTakes.SetAktTakeNewStartOrEndTakt(False)
    End Sub

    Private Sub ZeitEintragenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZeitEintragenToolStripMenuItem.Click
        frmTakes.ZeitEintragen()
    End Sub

    Private Sub NaechsterTaktToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NaechsterTaktToolStripMenuItem.Click
        frmAufnahme.GotoNextBar()
    End Sub

    Private Sub PauseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseToolStripMenuItem.Click
        frmAufnahme.PauseOnOff()
    End Sub

    Private Sub Bewertung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bewertung0ToolStripMenuItem.Click, Bewertung1ToolStripMenuItem.Click, Bewertung2ToolStripMenuItem.Click, Bewertung3ToolStripMenuItem.Click, Bewertung4ToolStripMenuItem.Click, Bewertung5ToolStripMenuItem.Click, Bewertung6ToolStripMenuItem.Click
        ' Val reads the leading number of the item's text as the rating; the takes window and the
        ' changed state follow.
        frmAufnahme.Schnellbewertung(Val(CType(sender, ToolStripMenuItem).Text))
        frmTakes.ZeigeBewertungen()
        tSys.DataSaved(False)
    End Sub

    Private Sub TaktTempoZeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaktTempoZeigenToolStripMenuItem.Click
        frmAufnahme.TaktTempoZeigen()
    End Sub

    Private Sub BereichAusrichtenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BereichAusrichtenToolStripMenuItem.Click
        frmAufnahme.BereichAusrichten()
    End Sub

    Private Sub ZeitmarkeSpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZeitmarkeSpeichernToolStripMenuItem.Click
        frmAufnahme.ZeitmarkeSpeichern()
    End Sub

    Private Sub AbspielenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbspielenToolStripMenuItem.Click
        frmAufnahme.AbspielenAnAus()
    End Sub

    Private Sub GeraeteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeraeteToolStripMenuItem.Click
        frmMidi.Show()
        ' Focus brings the window forward when it was only hidden, as frmMidi hides itself instead
        ' of closing.
        frmMidi.Focus()
    End Sub

    Private Sub FernsteuerungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FernsteuerungToolStripMenuItem.Click
        frmFernsteuerung.Show()
    End Sub

    Private Sub MetronomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetronomToolStripMenuItem.Click
        frmMetronom.Show()
    End Sub

    Private Sub PlayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayerToolStripMenuItem.Click
        frmPlayer.Show()
    End Sub

    Private Sub TakeInfosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TakeInfosToolStripMenuItem.Click
        If ToolStripButtonRec.Checked Then
            ' In recording mode the item rates the selected takes; otherwise it opens the take
            ' info window.
            frmTakes.BewertungFuerSelektion()
        Else
            frmTakeInfos.Show()
        End If
    End Sub

    Private Sub RegistrierungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegistrierungToolStripMenuItem.Click
        ' ShowDialog blocks the main window until the registration window is closed.
        FrmReg.ShowDialog()
    End Sub

#End Region

End Class
