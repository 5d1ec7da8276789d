''' <summary>
''' Shows the takes of a recording session in a grid and keeps the grid in step with the global take
''' array tTake and the shared position state in tTM. The first six columns hold each take's number,
''' start, stop, duration, first bar and last bar. Every later column stands for one bar, so bar N
''' counted from the beginning sits in column N + 5. Edits and clicks in the grid write back into
''' tTake and move the shared position, and InsertTakes, ZeitenTakeToGrid and ZeigeBewertungen then
''' redraw rows from tTake. Takes are addressed both by their displayed number and by their index in
''' tTake, and GetZeigerFromTake and GetGridRow convert between the two.
''' </summary>
Public Class frmTakes
#Region "Control Subs"
#Region "Windows/Form Betrachtung"
    Private Sub frmTakes_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
    End Sub
    Private Sub frmTakes_MaximizedBoundsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximizedBoundsChanged
    End Sub
    Private Sub frmTakes_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
    End Sub
    ''' <summary>
    ''' Shows the take and bar under the mouse in the title, with the bar taken as column minus 5.
    ''' The empty Catch absorbs pointer positions such as header cells, where the row index is -1.
    ''' </summary>
    Private Sub grdTakes_CellMouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdTakes.CellMouseMove
        Try
            Dim Take As Short = Val(grdTakes.Item(0, e.RowIndex).Value)
            Dim Takt As Short = e.ColumnIndex - 5
            Me.Text = "Takes (" & GetTakeFormat(Take, 3) & " - " & GetTaktString(Takt) & ")"
        Catch

        End Try
    End Sub
    Private Sub grdTakes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdTakes.KeyPress
        If e.KeyChar = " " Then e.Handled = True
    End Sub
    Private Sub grdTakes_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdTakes.KeyUp
    End Sub
    Private Sub grdTakes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdTakes.KeyDown
        e.Handled = True
    End Sub
    Private Sub frmTakes_MaximumSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximumSizeChanged
    End Sub
    ''' <summary>
    ''' Tells the monitor window on every resize whether this form is now maximized.
    ''' </summary>
    Private Sub frmTakes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        frmTakeMon.SwitchView(Me.WindowState = FormWindowState.Maximized)
    End Sub
    Private Sub grdTakes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTakes.GotFocus
    End Sub
    ''' <summary>
    ''' Only a left edge more than 10 pixels away from zero changes the layout. At -25
    ''' FensterOptimieren(False) runs, at 40 FensterOptimieren(True) runs, and anywhere from -10 to
    ''' 10 nothing happens.
    ''' </summary>
    Private Sub frmTakes_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Me.Left < -10 Then frmTakeMon.FensterOptimieren(False) Else If Me.Left > 10 Then frmTakeMon.FensterOptimieren(True)
    End Sub
    ''' <summary>
    ''' Undocks the form as soon as the user starts resizing, so docking does not override the new
    ''' size.
    ''' </summary>
    Private Sub frmTakes_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        Me.Dock = DockStyle.None
    End Sub
    Private Sub frmTakes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
    End Sub
    Private Sub frmTakes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    End Sub
#End Region
#Region "Ein-/Ausgaben Grid"
    ''' <summary>
    ''' Only the six fixed columns (0 to 5) can be edited; bar columns are display only and change
    ''' through clicks, ratings and redraws.
    ''' </summary>
    Private Sub grdTakes_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdTakes.CellBeginEdit
        If e.ColumnIndex > 5 Then e.Cancel = True
    End Sub

    Private Sub grdTakes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakes.CellClick

    End Sub

    ''' <summary>
    ''' Clicking a cell makes that row's take current and, on a bar cell, moves the shared position
    ''' and the start section and bar to that bar. A row whose take number is unknown is ignored.
    ''' </summary>
    Private Sub grdTakes_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakes.CellContentClick
        Dim Take As Short = Val(grdTakes.Item("Take", grdTakes.CurrentCell.RowIndex).Value)
        Dim Zeiger As Short = GetZeigerFromTake(Take)
        If Zeiger < 0 Then Exit Sub
        tTM.AktTake = Zeiger
        ' Column 6 is bar 1, so the fixed columns give 0 or a negative value, and there only the
        ' current take changes.
        Dim Takt As Short = grdTakes.CurrentCell.ColumnIndex - 5
        If Takt > 0 Then
            ' Because the third argument is Boolean, this resolves to the two-number overload,
            ' which splits the absolute bar count into section and bar.
            GotoPosition(Takt, Zeiger, False)
            tTM.StartBer = tTM.AktBer
            tTM.StartTakt = tTM.AktTakt
            frmAufnahme.UpdateControls(True)
            ' Holding Ctrl and Alt together while clicking also starts playback at the time
            ' position of the chosen bar.
            If Control.ModifierKeys = (Keys.Control Or Keys.Alt) Then PlayFromPosition(GetAktTimePosition(True))
        End If
    End Sub

    Private Sub grdTakes_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakes.CellContentDoubleClick

    End Sub
    ''' <summary>
    ''' Unlike a single click, a double click moves only section, bar and start position and leaves
    ''' the current take unchanged.
    ''' </summary>
    Private Sub grdTakes_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakes.CellDoubleClick
        Dim Takt As Short = grdTakes.CurrentCell.ColumnIndex - 5
        GetBerAndTaktFromAnz(Takt, tTM.AktBer, tTM.AktTakt)
        tTM.StartBer = tTM.AktBer
        tTM.StartTakt = tTM.AktTakt
        frmAufnahme.UpdateControls(True)
    End Sub
    ''' <summary>
    ''' Each mouse press allows multi-selection again, because MarkiereBereich turns it off while
    ''' following the position.
    ''' </summary>
    Private Sub grdTakes_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdTakes.CellMouseDown
        ' Massenweise Auswahl ermöglichen
        With grdTakes
            .MultiSelect = True
        End With
    End Sub
    ''' <summary>
    ''' Writes an edited fixed cell back into its take and redraws the row. An error, such as an
    ''' unparsable time, ends the handler before the redraw, so the cell keeps the typed text.
    ''' </summary>
    Private Sub grdTakes_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakes.CellEndEdit
        Dim iCell, iRow As Short
        ' Device index from the MIDI form's selection. Both 0 and -1 fall back to device 1, and
        ' this index picks the AufnahmeStart slot that all times here refer to.
        Dim iGer As Short = frmMidi.cboAuswahl.SelectedIndex
        If iGer < 1 Then iGer = 1
        Try
            With grdTakes.CurrentCell
                iCell = .ColumnIndex
                iRow = .RowIndex
                Dim iTake As Short = GetZeigerFromTake(Val(grdTakes.Item(0, iRow).Value))
                ' An edited Take cell holds the new number already, so its take is the current one.
                If iCell = 0 Then iTake = tTM.AktTake
                Dim Text As String = .Value
                With tTake(iTake)
                    Select Case iCell
                        Case 0
                            iTake = tTM.AktTake
                            ' TakeRename returns the old number whenever it rejects the new one,
                            ' so the cell always ends up holding a formatted number that tTake
                            ' really uses.
                            grdTakes.CurrentCell.Value = GetTakeFormat(TakeRename(tTake(iTake).Take, Val(Text)), 3)
                            Me.Focus()
                        Case 1
                            ' A typed start time goes through SetStartzeit, so later entries can
                            ' be shifted by the same amount.
                            Dim Zeit As Integer = ZeitToMS(Text, 0)
                            SetStartzeit(iTake, Zeit, iGer)
                        Case 2
                            ' The Stop cell holds an absolute time, so the duration is stop minus
                            ' this device's start. For example, start 60000 and stop 150000 give
                            ' 90000, and the bar count is then derived from that duration.
                            .MusikDauer = ZeitToMS(Text, 0) - .AufnahmeStart(iGer)
                            .TaktAnz = ErrechneTaktAnz(iTake)
                        ' An edit of Dauer is not stored; InsertTakes rewrites that cell from
                        ' MusikDauer when MusikDauer is positive.
                        Case 3
                        Case 4
                            .TaktStart = GetTaktAnzFromBeginning(Text)
                        Case 5
                            ' Bis is an absolute bar, so the count is Bis minus Von. Von 10 and
                            ' Bis 18 give TaktAnz 8, while a Bis at or before Von leaves the count
                            ' unchanged.
                            Dim i As Short = GetTaktAnzFromBeginning(Text) - .TaktStart
                            If i > 0 Then .TaktAnz = i
                    End Select
                    ' The row is redrawn from tTake and the project is marked unsaved after every
                    ' column, including Dauer.
                    InsertTakes(iTake)
                    tSys.DataSaved(False)
                End With
            End With
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The value 2 is DataGridViewColumnSortMode.Programmatic, so header clicks never reorder the
    ''' rows.
    ''' </summary>
    Private Sub grdTakes_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdTakes.ColumnHeaderMouseClick
        SetSortMode(2)
    End Sub
    Private Sub grdTakes_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdTakes.RowHeaderMouseClick
    End Sub
#End Region
#End Region
#Region "Form Subs"
    ''' <summary>
    ''' Builds all grid columns from the section table and then fills the rows from tTake. The grid
    ''' stays hidden while the columns are added.
    ''' </summary>
    Private Sub PrepareTakesGrid()
        Dim i, ii, j, iStart As Short

        Dim sRowHeaderStyle As New DataGridViewCellStyle
        With sRowHeaderStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            .ForeColor = Color.IndianRed
            .BackColor = Color.Ivory
        End With
        With grdTakes
            .EnableHeadersVisualStyles = False
            .Visible = False
            .RowTemplate.Height = 16
            .Rows.Clear()
            .Columns.Add("Take", "Take")
            .Columns.Add("Startzeit", "Start")
            .Columns.Add("Endzeit", "Stop")
            .Columns.Add("Dauer", "Dauer")
            .Columns.Add("Von", "Von")
            .Columns.Add("Bis", "Bis")
            .Columns("Startzeit").Width = 44
            .Columns("Endzeit").Width = 44
            .Columns("Startzeit").DefaultCellStyle.BackColor = frmTakeMon.txtTakte.BackColor
            .Columns("Endzeit").DefaultCellStyle.BackColor = frmTakeMon.txtTakte.BackColor
            .Columns("Dauer").Width = 44
            .Columns("Dauer").DefaultCellStyle.BackColor = frmTakeMon.txtZeit.BackColor
            .Columns("Von").Width = 50
            .Columns("Von").DefaultCellStyle.BackColor = frmTakeMon.txtTakte.BackColor
            .Columns("Bis").Width = 50
            .Columns("Bis").DefaultCellStyle.BackColor = frmTakeMon.txtTakte.BackColor
            .Columns("Take").Width = 35
            ' Freezing Bis keeps the six fixed columns in view while the bar columns scroll.
            .Columns("Bis").Frozen = True
            ' Adds one column per bar of each section, in section order from index 1 of
            ' tAbschnitt. DoEvents once per section keeps the window responsive during long
            ' builds.
            For i = 1 To UBound(tAbschnitt)
                System.Windows.Forms.Application.DoEvents()
                For j = 0 To UBound(tAbschnitt(i).Takt)
                    ii = .Columns.Add("", "")
                    .Columns(ii).Width = 10
                    iStart = tAbschnitt(i).Start + j
                    ' A section's first bar gets a wide column in the red-on-ivory header style.
                    ' Its header is the section name, or the bar number when the section is
                    ' unnamed.
                    If j = 0 Then
                        .Columns(ii).Width = 30
                        If tAbschnitt(i).Name = "" Then .Columns(ii).HeaderText = iStart.ToString Else .Columns(ii).HeaderText = tAbschnitt(i).Name
                        .Columns(ii).HeaderCell.Style = sRowHeaderStyle
                    Else
                        ' Every other bar whose number is divisible by 10 gets a labeled 25-pixel
                        ' column. For a section starting at bar 17 with six bars, bar 17 carries
                        ' the section header, bar 20 shows "20", and the rest stay 10 pixels wide
                        ' and blank.
                        If iStart / 10 = Int(iStart / 10) Then
                            .Columns(ii).Width = 25
                            .Columns(ii).HeaderText = iStart.ToString
                        End If
                    End If
                Next
            Next
            .Visible = True
            ' Takes already in memory (e.g. from an opened file) come first, so the new take's row
            ' stays last.
            Call CheckUbounds()
            ' Only normal takes (Type 0) that have a number get rows here. Rating entries are
            ' drawn afterwards by ZeigeBewertungen, so they sit on top of the green bar marks.
            For i = 1 To UBound(tTake)
                If tTake(i).Type = 0 And tTake(i).Take > 0 Then InsertTakes(i)
            Next
            Call ZeigeBewertungen()
            ' Appends the empty row for the next take as the last row.
            Call AddTake()
            .ShowCellToolTips = False
        End With

    End Sub
    ''' <summary>
    ''' Applies one DataGridViewColumnSortMode value to every column; the callers here pass 2,
    ''' Programmatic.
    ''' </summary>
    Sub SetSortMode(ByVal Modus As Short)
        For Each oSpalte As DataGridViewColumn In grdTakes.Columns
            oSpalte.SortMode = Modus
        Next
    End Sub
    ''' <summary>
    ''' Empties a row's bar cells, from column 6 onwards, and sets them back to white. The fixed
    ''' columns keep their values, and an out-of-range row does nothing.
    ''' </summary>
    Sub ClearRow(ByVal iRow As Short)
        If iRow < 0 Or iRow >= grdTakes.RowCount Then Exit Sub
        Dim iColumn As Short
        For iColumn = 6 To grdTakes.ColumnCount - 1
            grdTakes.Item(iColumn, iRow).Style.BackColor = Color.White
            grdTakes.Item(iColumn, iRow).Value = ""
        Next
    End Sub
    ''' <summary>
    ''' Colors and labels iAnz consecutive bar cells starting at bar iVon, which is column iVon + 5;
    ''' iVon 3 with iAnz 4 covers columns 8 to 11. iFarbe -1 keeps the color, Zeichen "nix" keeps
    ''' the text, and a negative row means the current take's row.
    ''' </summary>
    Public Sub TakteColor(ByVal iRow As Short, ByVal iVon As Short, Optional ByVal iAnz As Short = 1, Optional ByVal iFarbe As Integer = -1, Optional ByVal Zeichen As String = "x")
        ' Cells beyond the last column raise errors that are skipped, so a range running past the
        ' end is simply cut off.
        On Error Resume Next
        If iVon < 1 Then Exit Sub
        If iRow < 0 Then
            iRow = GetRowFromTake(tTake(tTM.AktTake).Take)
            If iRow < 0 Then Exit Sub
        End If
        Dim iColumn, iRun As Short
        iColumn = 5
        For iRun = iVon + iColumn To iVon + iColumn + (iAnz - 1)
            If iFarbe <> -1 Then grdTakes.Item(iRun, iRow).Style.BackColor = Color.FromArgb(iFarbe)
            If Zeichen <> "nix" Then grdTakes.Item(iRun, iRow).Value = Zeichen
        Next iRun
    End Sub
    ''' <summary>
    ''' Selects the cell of the current take at the given section and bar, and deselects the column
    ''' marked on the previous call.
    ''' </summary>
    Public Sub MarkiereBereich(ByVal Ber As Short, ByVal Takt As Short)
        On Error Resume Next
        ' Declared Static, so the last marked column survives between calls; 0 means no column has
        ' been marked yet.
        Static iOldCol As Integer
        Dim iRow As Short = GetRowFromTake(tTake(tTM.AktTake).Take)
        Dim CurrCol As Integer = GetTaktAnzFromBeginning(Ber, Takt) + 5
        With grdTakes
            .MultiSelect = False
            If iOldCol <> 0 And Not iOldCol = CurrCol Then grdTakes.Columns(iOldCol).Selected = False
            If CurrCol < 1 Or CurrCol > grdTakes.Columns.Count Then Exit Sub
            .Item(CurrCol, iRow).Selected = True
            If frmTakeMon.TakesAutomatischScrollenToolStripMenuItem.Checked Then
                ' When the column five bars ahead is out of view, the grid scrolls so the current
                ' bar sits 25 columns in. At column 100, for example, the first shown column
                ' becomes 75.
                If Not .Columns(CurrCol + 5).Displayed Then .FirstDisplayedScrollingColumnIndex = CurrCol - 25
            End If
        End With
        iOldCol = CurrCol
    End Sub
#End Region
#Region "Globale öffentliche Subs"
    Sub ZeitenGridToTake(ByVal iTake As Short, ByVal iRow As Short)
        If iTake > UBound(tTake) Or iRow > grdTakes.Rows.Count - 1 Then Exit Sub
    End Sub
    ''' <summary>
    ''' Writes start, stop and duration of a normal take into a given row, using the device chosen
    ''' on the MIDI form. Rating entries and out-of-range indexes are skipped.
    ''' </summary>
    Sub ZeitenTakeToGrid(ByVal iTake As Short, ByVal iRow As Short)
        If iTake > UBound(tTake) Or iRow > grdTakes.Rows.Count - 1 Or iRow < 0 Then Exit Sub
        If tTake(iTake).Type <> 0 Then Exit Sub
        Dim iStart, iLaenge, iEnde As Integer
        Dim iGer As Short = frmMidi.cboAuswahl.SelectedIndex
        If iGer < 1 Then iGer = 1
        With tTake(iTake)
            iStart = .AufnahmeStart(iGer)
            iLaenge = .MusikDauer
            iEnde = iStart + iLaenge
        End With
        With grdTakes
            .Item("Startzeit", iRow).Value = MSToZeit(iStart, 0)
            ' Stop and Dauer are written only for a positive duration, so a take without length
            ' keeps whatever those cells held before. Stop is start plus duration.
            If iLaenge > 0 Then .Item("Endzeit", iRow).Value = MSToZeit(iEnde, 0)
            If iLaenge > 0 Then .Item("Dauer", iRow).Value = MSToZeit(iLaenge, 0)
        End With
    End Sub
    ''' <summary>
    ''' Finds the take's row, and GetGridRow creates that row when it is missing.
    ''' </summary>
    Sub ZeitenTakeToGrid(ByVal iTake As Short)
        With grdTakes
            ZeitenTakeToGrid(iTake, GetGridRow(iTake))
        End With
    End Sub
    ''' <summary>
    ''' Rewrites the time cells of every entry. GetGridRow runs before the type test in the
    ''' two-argument overload, so an entry with Take 0 is numbered and given a row even when no
    ''' times are written.
    ''' </summary>
    Public Sub GridUpdateZeiten()
        Dim i As Short
        For i = 1 To UBound(tTake)
            ZeitenTakeToGrid(i)
        Next
    End Sub
    ''' <summary>
    ''' Draws one take's row: times, Von and Bis, then green bar marks from TaktStart over TaktAnz +
    ''' 1 cells. TaktStart 12 with TaktAnz 8 shows Bis 20 and marks bars 12 to 20.
    ''' </summary>
    Sub InsertTakes(ByVal iTake As Integer)
        Dim iRow As Integer, iColumn As Short = 0
        If UBound(tTake) < iTake Then Exit Sub
        With grdTakes
            iRow = GetGridRow(iTake)
            If iRow = -1 Then Exit Sub
            ZeitenTakeToGrid(iTake, iRow)
            If tTake(iTake).TaktStart > 0 Then .Item("Von", iRow).Value = GetTaktString(tTake(iTake).TaktStart)
            If tTake(iTake).TaktStart > 0 And tTake(iTake).TaktAnz > 0 Then
                .Item("Bis", iRow).Value = GetTaktString(tTake(iTake).TaktStart + tTake(iTake).TaktAnz)
                ' Clearing first removes old marks, including rating colors on this row, which
                ' stay away until ZeigeBewertungen runs again.
                Call ClearRow(iRow)
                Me.TakteColor(iRow, tTake(iTake).TaktStart, tTake(iTake).TaktAnz + 1, Color.Green.ToArgb)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Makes sure the last grid row is an empty row for a new take, then binds it to a tTake entry
    ''' numbered one above the highest take.
    ''' </summary>
    Sub AddTake()
        Dim iRowLastTake As Short = grdTakes.Rows.Count - 1
        ' When there are no rows, or the last row already carries a number, a row is added and the
        ' method starts over. The second pass finds the new empty row and stops.
        If iRowLastTake < 0 Then
            grdTakes.Rows.Add()
            AddTake()
            Exit Sub
        End If
        If Val(grdTakes.Item("Take", iRowLastTake).Value) <> 0 Then
            grdTakes.Rows.Add()
            AddTake()
            Exit Sub
        Else
            Dim iTake As Short = GetLastTake + 1
            Dim iTakeVorhanden As Short = UBound(tTake)
            ' Reuses the last tTake entry when it still has no number, and otherwise grows the
            ' array. Entry 0 is never used, because an array holding only entry 0 is grown to
            ' index 1.
            If iTakeVorhanden = 0 Or tTake(iTakeVorhanden).Take <> 0 Then
                iTakeVorhanden = iTakeVorhanden + 1
                ReDim Preserve tTake(iTakeVorhanden)
                ' A newly added entry gets start-time slots 0 to 2 for the devices.
                ReDim tTake(iTakeVorhanden).AufnahmeStart(2)
            End If
            With tTake(iTakeVorhanden)
                .Take = iTake
                grdTakes.Item("Take", iRowLastTake).Value = GetTakeFormat(iTake, 3)
                ' The new take starts at the current position and becomes the current take.
                .TaktStart = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)
                grdTakes.Item("Von", iRowLastTake).Value = GetBerAndTaktString(tTM.AktBer, tTM.AktTakt, "")
                tTM.AktTake = iTakeVorhanden
            End With
            grdTakes.FirstDisplayedScrollingRowIndex = grdTakes.RowCount - 1
        End If
    End Sub
    ''' <summary>
    ''' Returns the highest take number over entries from index 1 upwards, rating entries included,
    ''' or 0 when there are none.
    ''' </summary>
    Function GetLastTake() As Short
        Dim iMaxTake As Short = 0
        Dim i As Short
        For i = 1 To UBound(tTake)
            If tTake(i).Take > iMaxTake Then iMaxTake = tTake(i).Take
        Next
        Return iMaxTake
    End Function
    ''' <summary>
    ''' Searches the rows one by one for a displayed number. Val reads only the leading digits, so a
    ''' cell "012x" matches take 12. Returns -1 when no row has the number.
    ''' </summary>
    Function GetRowFromTake(ByVal iTake As Short) As Integer
        Dim iRow As Short = -1
        For i As Integer = 0 To grdTakes.Rows.Count - 1
            If Val(grdTakes.Item("Take", i).Value) = iTake Then
                iRow = i
                Exit For
            End If
        Next
        Return iRow
    End Function
    ''' <summary>
    ''' Maps a tTake index to its grid row, adding and labeling a row when none exists. It returns
    ''' -1 only for an index outside 1 to UBound.
    ''' </summary>
    Function GetGridRow(ByVal iTakePtr As Short) As Short
        Dim ii As Short = -1
        If iTakePtr < 1 Or iTakePtr > UBound(tTake) Then Return -1
        ' An unnumbered entry is given the next free number here, so this lookup can change tTake.
        If tTake(iTakePtr).Take = 0 Then tTake(iTakePtr).Take = GetLastTake() + 1
        Dim iTake As Short = tTake(iTakePtr).Take
        For i As Integer = 0 To grdTakes.Rows.Count - 1
            If Val(grdTakes.Item("Take", i).Value) = iTake Then
                ii = i
                Exit For
            End If
        Next
        If ii = -1 Then
            ii = grdTakes.Rows.Add
            Dim sTake As String = GetTakeFormat(iTake, 3)
            ' The first character of the note is appended to the number as a marker. Only one of
            ' the four tests can match, since each looks at that same first character.
            If tTake(iTakePtr).Notiz IsNot Nothing AndAlso tTake(iTakePtr).Notiz <> "" Then
                If tTake(iTakePtr).Notiz.StartsWith("?") Then sTake = sTake & "?"
                If tTake(iTakePtr).Notiz.StartsWith("x") Then sTake = sTake & "x"
                If tTake(iTakePtr).Notiz.StartsWith("+") Then sTake = sTake & "+"
                If tTake(iTakePtr).Notiz.StartsWith("-") Then sTake = sTake & "-"
            End If
            grdTakes.Item("Take", ii).Value = sTake
        End If
        Return ii
    End Function
    Function GetGridRow() As Short
        Return grdTakes.CurrentCell.RowIndex
    End Function
    ''' <summary>
    ''' Returns the displayed take number of the current row, not its index in tTake.
    ''' </summary>
    Private Function GetAktTake() As Short
        Dim iRow As Short = grdTakes.CurrentCell.RowIndex
        Return (Val(grdTakes.Item("Take", iRow).Value))
    End Function
    ''' <summary>
    ''' Sets the current row's start bar, or its length up to the bar under the cursor. With start
    ''' 10 and the cursor on bar 14 the length becomes 4, and a cursor at or before the start leaves
    ''' the length unchanged.
    ''' </summary>
    Public Sub SetAktTakeNewStartOrEndTakt(ByVal Beginning As Boolean)
        Dim iRow As Short = grdTakes.CurrentCell.RowIndex
        Dim iTake As Short = Val(grdTakes.Item("Take", iRow).Value)
        Dim iTakePtr As Short = GetZeigerFromTake(iTake)
        If iTakePtr < 0 Then Exit Sub
        Dim iTakt As Short = grdTakes.CurrentCell.ColumnIndex - 5
        ' Columns 0 to 4 give negative bars and are ignored.
        If iTakt < 0 Then Exit Sub
        If Beginning Then
            tTake(iTakePtr).TaktStart = iTakt
        Else
            Dim i As Short = iTakt - tTake(iTakePtr).TaktStart
            If i > 0 Then tTake(iTakePtr).TaktAnz = i
        End If
        InsertTakes(iTakePtr)
    End Sub
    ''' <summary>
    ''' Paints every rating entry (Type TT_BEWERTUNG) and every Type 1 entry over its take's row.
    ''' Ratings show their digit and Type 1 entries show "f", in the color of rating button Zensur +
    ''' 1.
    ''' </summary>
    Sub ZeigeBewertungen()
        On Error Resume Next
        Dim Zensur, iTyp As Short
        ' The rating buttons supply the colors, so when tTM.btnBewertung is still Nothing the info
        ' form is shown and closed once before the buttons are read.
        If tTM.btnBewertung Is Nothing Then frmTakeInfos.Show() : frmTakeInfos.Close()
        Dim sText As String
        Dim iRow As Integer
        For iRow = 1 To UBound(tTake)
            iTyp = tTake(iRow).Type
            If iTyp = TT_BEWERTUNG Or iTyp = 1 Then
                Zensur = tTake(iRow).Bewertung
                ' Only ratings 0 to 6 are drawn, which matches button indexes 1 to 7.
                If Zensur >= 0 And Zensur <= 6 Then
                    Select Case iTyp
                        Case 1 : sText = "f"
                        Case TT_BEWERTUNG : sText = Zensur.ToString
                        Case Else : sText = "x"
                    End Select
                    TakteColor(GetRowFromTake(tTake(iRow).Take), tTake(iRow).TaktStart, tTake(iRow).TaktAnz, tTM.btnBewertung(Zensur + 1).BackColor.ToArgb(), sText)
                End If
            End If
        Next
    End Sub
    Private Sub InitTakes()
        Call PrepareTakesGrid()
    End Sub
    Private Sub frmTakes_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlRemoved
    End Sub
    Private Sub frmTakes_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
    End Sub
    ''' <summary>
    ''' Refuses to close while tSys.IsRunnung is set. Otherwise it closes the recording form,
    ''' releases the record button and stores the form's settings through CTM.
    ''' </summary>
    Private Sub frmTakes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If tSys.IsRunnung Then e.Cancel = True : Exit Sub
        If Not e.Cancel Then
            frmAufnahme.Close()
            frmTakeMon.ToolStripButtonRec.Checked = False
            Call CTM.SetUserFormPropertys(Me)
        End If
    End Sub
    ''' <summary>
    ''' Widens the given bounds to cover all selected cells, turning columns into bars. Callers seed
    ''' the minimums with 1000 and the maximums with 0. Cells in columns 10 to 13 and rows 2 to 3
    ''' yield bars 5 to 8 and rows 2 to 3.
    ''' </summary>
    Private Sub GetBereichsMarkierung(ByRef x1 As Integer, ByRef x2 As Integer, ByRef y1 As Integer, ByRef y2 As Integer)
        Dim xx, yy As Integer
        Dim Zelle As DataGridViewCell
        With grdTakes
            For Each Zelle In .SelectedCells()
                xx = Zelle.ColumnIndex - 5
                yy = Zelle.RowIndex
                If x1 > xx Then x1 = xx
                If y1 > yy Then y1 = yy
                If x2 < xx Then x2 = xx
                If y2 < yy Then y2 = yy
            Next Zelle
        End With
    End Sub
    ''' <summary>
    ''' Rates the selected bar range. Zensur 0 opens the info form to choose a rating, while 1 to 6
    ''' appends a rating entry directly. Nothing happens while RecState is 2.
    ''' </summary>
    Sub BewertungFuerSelektion(Optional ByVal Zensur As Short = 0)
        If tTM.RecState = 2 Then Exit Sub
        Dim iTake As Short
        Dim iTakePtr As Short
        Dim iColS As Integer = 1000 : Dim iColE As Integer
        Dim iRowS As Integer = 1000 : Dim iRowE As Integer
        Call GetBereichsMarkierung(iColS, iColE, iRowS, iRowE)
        ' tTM.AktTake comes from the top selected row, while the new entry's take number comes
        ' from the current cell's row.
        iTake = Val(grdTakes.Item("Take", iRowS).Value)
        iTakePtr = GetZeigerFromTake(iTake)
        tTM.AktTake = iTakePtr
        tTM.BewertungStart = iColS
        ' Selecting bars 5 to 8, for example, gives start 5 and count 4.
        tTM.BewertungAnz = iColE - iColS + 1
        If Zensur = 0 Then
            frmTakeInfos.Show()
        Else
            Dim iAnzTakes As Short = UBound(tTake)
            ReDim Preserve tTake(iAnzTakes + 1)
            ' The start-time slots are sized to the device list in CMidi.tGer.
            ReDim tTake(iAnzTakes + 1).AufnahmeStart(UBound(CMidi.tGer))
            tTake(iAnzTakes + 1).Take = GetAktTake()
            tTake(iAnzTakes + 1).Type = TT_BEWERTUNG
            tTake(iAnzTakes + 1).TaktStart = tTM.BewertungStart
            tTake(iAnzTakes + 1).TaktAnz = tTM.BewertungAnz
            tTake(iAnzTakes + 1).Bewertung = Zensur
        End If
        ZeigeBewertungen()
        tSys.TakesChanged = True
        tSys.DataSaved(False)
    End Sub
    ''' <summary>
    ''' Appends an entry of any type and returns its index. With MitBandPosition, its start times
    ''' are the recorder positions while recording (RecState 2), or the play positions in states -1
    ''' and 0; other states leave them unset.
    ''' </summary>
    Function AddTakeInfo(ByVal Type As Short, ByVal Take As Short, ByVal TaktStart As Short, Optional ByVal TaktAnz As Short = 1, Optional ByVal Bewertung As Short = 0, Optional ByVal MitBandPosition As Boolean = True) As Short
        Dim iTakeIndex As Short = UBound(tTake) + 1
        ReDim Preserve tTake(iTakeIndex)
        With tTake(iTakeIndex)
            .Type = Type
            .Take = Take
            .TaktStart = TaktStart
            .TaktAnz = TaktAnz
            .Bewertung = Bewertung
            If MitBandPosition Then
                Select Case tTM.RecState
                    Case 2
                        .AufnahmeStart = frmMidi.GetAllRecPos()
                    Case -1, 0
                        .AufnahmeStart = frmMidi.GetAllPlayPos()
                End Select
            Else
                ReDim .AufnahmeStart(2)    ' Bei Sonderanweisungen Startzeit ohne Inhalt
            End If
        End With
        ZeigeBewertungen()
        tSys.TakesChanged = True
        Return iTakeIndex
    End Function
    ''' <summary>
    ''' Scrolls so the current bar's column comes first, but only when that column is out of view.
    ''' Errors, such as a bar beyond the last column, are ignored.
    ''' </summary>
    Sub SetAktTaktAsFirstGridRow()
        Try
            Dim iVis As Short = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt) + 5
            If Not grdTakes.Columns(iVis).Displayed() Then grdTakes.FirstDisplayedScrollingColumnIndex = iVis
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies tTM.StartBer and tTM.StartTakt as the current take's first bar in tTake, in the grid
    ''' and on the recording form. In states 2 and -1 the current bar is then recomputed from the
    ''' elapsed time.
    ''' </summary>
    Sub UpdateTakeTaktStart()
        Dim iRow As Short, sStr As String
        Dim iTNr As Short = tTM.AktTake
        With tTake(iTNr)
            .TaktStart = GetTaktAnzFromBeginning(tTM.StartBer, tTM.StartTakt)
            iRow = GetGridRow(iTNr)
            sStr = GetTaktString(tTM.StartBer, tTM.StartTakt)
            grdTakes.Item("Von", iRow).Value = sStr
            frmAufnahme.txtTaktStart.Text = sStr
            If tTM.RecState = 2 Or tTM.RecState = -1 Then Call ErrechneAktuelleTaktPosition()
        End With
    End Sub
    ''' <summary>
    ''' The current bar is the first bar plus the bars elapsed minus 1, so a count of 1 stays on the
    ''' first bar. Start 12 with a count of 3 gives bar 14, which is then split into section and
    ''' bar.
    ''' </summary>
    Sub ErrechneAktuelleTaktPosition()
        Dim iStart, iTakt As Short
        iStart = tTake(tTM.AktTake).TaktStart
        ' Timer() counts milliseconds since midnight, so tTM.TimerStartZeit must come from Timer()
        ' as well.
        iTakt = iStart + GetAnzFromTime(Timer() - tTM.TimerStartZeit, iStart) - 1
        Call GetBerAndTaktFromAnz(iTakt, tTM.AktBer, tTM.AktTakt)
    End Sub
    ''' <summary>
    ''' Takes the selected device's play position into the current row: iCol 1 sets the start, and
    ''' iCol 2 derives the duration and bar count. Afterwards the cursor jumps to the next cell to
    ''' fill.
    ''' </summary>
    Sub ZeitImport(Optional ByVal iCol As Short = 1)
        Try
            With grdTakes
                Dim iGer As Short = frmMidi.cboAuswahl.SelectedIndex
                If iGer < 1 Then iGer = 1
                Dim iRow As Short = .CurrentCell.RowIndex
                Dim iZeiger As Short = GetZeigerFromTake(grdTakes.Item(0, iRow).Value)
                If iZeiger < 0 Or iZeiger > UBound(tTake) Then Exit Sub
                ' Nothing is written when this entry has no start-time slot for the device.
                If iGer < 0 Or iGer > UBound(tTake(iZeiger).AufnahmeStart) Then Exit Sub
                Select Case iCol
                    Case 1
                        tTake(iZeiger).AufnahmeStart(iGer) = frmMidi.GetPlayPos(iGer)
                        ' A take without a first bar takes its first bar from the start position
                        ' in tTM.
                        If tTake(iZeiger).TaktStart = 0 Then tTake(iZeiger).TaktStart = GetTaktAnzFromBeginning(tTM.StartBer, tTM.StartTakt)
                        .Item("Von", iRow).Value = GetBerAndTaktString(tTake(iZeiger).TaktStart)
                        tSys.DataSaved(False)
                    Case 2
                        Dim i As Integer = (frmMidi.GetPlayPos(iGer) - tTake(iZeiger).AufnahmeStart(iGer))
                        ' A negative duration is rejected with a message; a zero duration is
                        ' warned about but still stored.
                        If i < 0 Then MsgBox("Die Musikdauer darf nicht negativ sein", MsgBoxStyle.Information, "Fehler") : Exit Sub
                        If i = 0 Then MsgBox("Die Musik hat keine Länge", MsgBoxStyle.Information, "Achtung")
                        tTake(iZeiger).MusikDauer = i
                        Dim Takt = GetTaktAnzFromBeginning(tTM.StartBer, tTM.StartTakt)
                        ' If the take starts at or after the start position, the bars are counted
                        ' from the duration. Otherwise the length runs up to the start position,
                        ' so TaktStart 10 with start position 25 gives 15.
                        If tTake(iZeiger).TaktStart >= Takt Then tTake(iZeiger).TaktAnz = ErrechneTaktAnz(iZeiger) Else tTake(iZeiger).TaktAnz = Takt - tTake(iZeiger).TaktStart
                        tSys.DataSaved(False)
                End Select
                InsertTakes(iZeiger)
                Select Case iCol
                    ' After a start, the cursor goes to Stop in the same row. After a stop, it
                    ' goes to Start in the next row, and a new take row is added first when this
                    ' was the last row, so start and stop can be entered in turn.
                    Case 1 : .CurrentCell = grdTakes.Item(2, iRow)
                    Case 2
                        If iRow = .RowCount - 1 Then
                            Call AddTake()
                            .CurrentCell = grdTakes.Item(1, iRow + 1)
                        Else
                            .CurrentCell = grdTakes.Item(1, iRow + 1)
                        End If
                        frmAufnahme.UpdateControls(True)
                End Select
            End With
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Copies the whole grid, with header texts, to the clipboard and tells the user it can be
    ''' pasted; the grid is left fully selected afterwards.
    ''' </summary>
    Public Sub TakesInZwischenspeicher()
        Try
            SetSortMode(2) : grdTakes.MultiSelect = True : grdTakes.SelectAll()
            grdTakes.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.SetDataObject(grdTakes.GetClipboardContent)
            MsgBox("Die Taketabelle befindet sich nun im Zwischenspeicher und kann mit 'Strg' + 'V' in der Zielanwendung (z.B.Tabellenkalkulation, Textverarbeitung,...) eingefügt werden.", MsgBoxStyle.Information, "Taketabelle kopieren")
        Catch
        End Try
    End Sub
#End Region
#Region "Verwaltung Tastatur"
    ''' <summary>
    ''' Ctrl with a digit from 1 to 6, on the top row or the numpad, rates the selected bars with
    ''' that value.
    ''' </summary>
    Private Sub frmTakes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            Dim KeyCode As Short
            KeyCode = e.KeyCode
            Select Case KeyCode
                ' Numpad 1 to 6 are mapped onto digits 1 to 6, so both work with Ctrl.
                Case Keys.NumPad1 To Keys.NumPad6 : KeyCode = KeyCode - Keys.NumPad0 + Keys.D0
            End Select
            Select Case KeyCode
                Case Keys.D1 To Keys.D6 : Call BewertungFuerSelektion(KeyCode - Keys.D0)
            End Select
        End If
    End Sub
    Sub frmTakes_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    End Sub
#End Region
    ''' <summary>
    ''' Moves the shared position to a section, bar and take after checking each against its array;
    ''' the bar index runs from 0 within the section. It then refreshes the recording form, the
    ''' monitor and this grid.
    ''' </summary>
    Sub GotoPosition(ByVal Ber As Short, ByVal Takt As Short, ByVal Take As Short, Optional ByVal ForceStartTakt As Boolean = True, Optional ByVal SetPlayCursor As Boolean = True)
        If Ber < 1 Or Ber > UBound(tAbschnitt) Then Exit Sub
        If Takt < 0 Or Takt > UBound(tAbschnitt(Ber).Takt) Then Exit Sub
        If Take < 0 Or Take > UBound(tTake) Then Exit Sub
        tTM.AktBer = Ber
        tTM.AktTakt = Takt
        tTM.AktTake = Take
        frmAufnahme.UpdateControls(ForceStartTakt)
        frmTakeMon.MarkiereBereich(Ber, Takt)
        Call MarkiereBereich(Ber, Takt)
        ' The play cursor moves only when RecState is 0 or below, so recording leaves it where it
        ' is.
        If SetPlayCursor And tTM.RecState <= 0 Then CMidi.SetPlayCursor(GetAktTimePosition(True), -1)
    End Sub
    ''' <summary>
    ''' Converts an absolute bar count into section and bar. ForceStartTakt is not passed on: the
    ''' call always uses False and always moves the play cursor.
    ''' </summary>
    Sub GotoPosition(ByVal GesamtTakte As Short, ByVal Take As Short, Optional ByVal ForceStartTakt As Boolean = True)
        Dim Ber, Takt As Short
        GetBerAndTaktFromAnz(GesamtTakte, Ber, Takt)
        GotoPosition(Ber, Takt, Take, False, True)
    End Sub
    Private Sub frmTakes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call InitTakes()
    End Sub
    ''' <summary>
    ''' Starts playback on the selected device at the given time by setting the cursor, the play
    ''' position and then device status 2. The device index is used as selected, without the
    ''' fallback to 1.
    ''' </summary>
    Private Sub PlayFromPosition(ByVal Zeit As Integer)
        Dim iGer As Short = frmMidi.cboAuswahl.SelectedIndex
        CMidi.SetPlayCursor(Zeit, iGer)
        frmMidi.SetPlayPos(Zeit, iGer, 1)
        frmMidi.SetGerStatus(2, iGer, 0)
    End Sub
    ''' <summary>
    ''' Sets one device's start time for a take. When the position-control option is on and the user
    ''' agrees, every later entry in tTake is shifted by the same difference, so moving 60000 to
    ''' 62000 adds 2000 to each.
    ''' </summary>
    Private Sub SetStartzeit(ByVal iTake As Short, ByVal Zeit As Integer, ByVal iGer As Short)
        Dim iDiff As Integer
        Dim lVerschiebung As Boolean
        If iGer = 0 Then iGer = 1
        iDiff = Zeit - tTake(iTake).AufnahmeStart(iGer)
        lVerschiebung = frmTakeMon.TakeBandpositionskontrolleToolStripMenuItem.Checked
        tTake(iTake).AufnahmeStart(iGer) = Zeit
        ' The last entry, or an unchanged time, needs no shift and asks nothing.
        If iTake < UBound(tTake) And Not iDiff = 0 Then
            If lVerschiebung = True Then
                If MsgBox("Sollen alle nachfolgenden Startzeiten angepasst werden?" & vbCrLf & vbCrLf & "(Sie können diese Funktion im Menü 'Extras'/'Takes Bandpositionskontrolle' grundsätzlich abschalten.)", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Änderung der Startzeit") = MsgBoxResult.Yes Then
                    ' Later means later in the array, rating entries included, not higher take
                    ' numbers.
                    For i As Short = iTake + 1 To UBound(tTake)
                        tTake(i).AufnahmeStart(iGer) = tTake(i).AufnahmeStart(iGer) + iDiff
                    Next
                    Call GridUpdateZeiten()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts the bars covered by a take's duration as one less than GetAnzFromTime returns, when
    ''' that is above 1: 9 becomes 8, and 1 stays 1. A take without duration yields 0, and any error
    ''' also yields 0.
    ''' </summary>
    Function ErrechneTaktAnz(ByVal iTake As Short)
        Dim iTakt As Short = 0
        Try
            With tTake(iTake)
                If tTake(iTake).MusikDauer > 0 Then
                    ' A missing first bar is set to 1 on the take itself, not only for this
                    ' calculation.
                    If .TaktStart = 0 Then .TaktStart = 1
                    iTakt = GetAnzFromTime(.MusikDauer, .TaktStart)
                    If iTakt > 1 Then iTakt = iTakt - 1 '1 Takt zurück
                End If
            End With
        Catch ex As Exception
        End Try
        Return iTakt
    End Function
    ''' <summary>
    ''' Renames a take number in every entry carrying it, ratings included, and returns the number
    ''' now in use. 0, the same number, negatives and numbers already taken all return the old
    ''' number, the last two after a message.
    ''' </summary>
    Private Function TakeRename(ByVal iOldName As Short, ByVal iNewName As Short) As Short
        If iNewName = 0 Or iNewName = iOldName Then Return iOldName
        If iNewName <= 0 Then MsgBox("Ein Take ohne positiven Zahlenwert kann nicht übernommen werden.", MsgBoxStyle.Information, "Fehler") : Return iOldName
        Dim iTakePtr As Short
        For iTakePtr = 1 To UBound(tTake)
            If tTake(iTakePtr).Take = iNewName Then MsgBox("Dieser Take ist schon vorhanden." & vbCrLf & vbCrLf & "Sie haben über das Menü 'Bearbeiten' / 'Takes umbenennen' eine weitere Möglichkeit die Nummerierung ganzer Takebereiche zu verändern.", MsgBoxStyle.Information, "Fehler") : Return iOldName
        Next
        For iTakePtr = 1 To UBound(tTake)
            If tTake(iTakePtr).Take = iOldName Then tTake(iTakePtr).Take = iNewName
        Next
        Return iNewName
    End Function
    ''' <summary>
    ''' Shifts the take numbers from iOldName upwards by iNewName - iOldName. Moving up shifts all
    ''' those takes and lets CTM fill in and reorder them.
    ''' </summary>
    Public Sub TakeRenameAll(ByVal iOldName As Short, ByVal iNewName As Short)
        Dim iChangeOffset As Short = iNewName - iOldName
        Dim i, iTakePtr As Short
        iTakePtr = GetZeigerFromTake(iOldName)
        If iChangeOffset > 0 Then
            For i = 1 To UBound(tTake)
                If tTake(i).Take >= iOldName Then tTake(i).Take = tTake(i).Take + iChangeOffset
            Next
            CTM.TakesErgaenzen()
            Call CTM.TakesOrdnen()
        Else
            ' Moving down overwrites the range in between: going from 10 to 7 marks takes 7, 8 and
            ' 9 as -1 with no first bar, and renumbers 10 to 7 and 11 to 8. The warning appears
            ' only when the old take's index is above 1.
            If iTakePtr > 1 Then If MsgBox("Achtung:" & vbCrLf & "Mit dieser Aktion gehen die ursprünglichen Takes " & GetTakeFormat(iNewName, 3) & " bis " & GetTakeFormat(iOldName - 1, 3) & " verloren." & vbCrLf & vbCrLf & "Wollen Sie das?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
            For i = 1 To UBound(tTake)
                With tTake(i)
                    If .Take >= iNewName And .Take < iOldName Then .TaktStart = 0 : .Take = -1
                    If .Take >= iOldName Then .Take = .Take + iChangeOffset
                End With
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the play position, or the record position with RecTime, as the start (column 1) or
    ''' stop (column 2) of a row, by default the current cell's. Other columns only refresh the time
    ''' cells.
    ''' </summary>
    Public Sub ZeitEintragen(Optional ByVal RecTime As Boolean = False, Optional ByVal Col As Short = -1, Optional ByVal Row As Short = -1)
        Dim iCol As Short = Col, iRow As Short = Row, iGer As Short = frmMidi.cboAuswahl.SelectedIndex, iZeiger As Short
        If iGer < 1 Then iGer = 1
        Dim PosTime As Integer = frmMidi.GetPlayPos(-1)
        If RecTime Then PosTime = frmMidi.GetRecPos(-1)
        With grdTakes.CurrentCell
            If iCol = -1 Then iCol = .ColumnIndex
            If iRow = -1 Then iRow = .RowIndex
            iZeiger = GetZeigerFromTake(grdTakes.Item(0, iRow).Value)
        End With
        ' A row whose take is no longer known gets no time.
        If iZeiger < 0 Then Exit Sub
        Select Case iCol
            Case 1
                Call SetStartzeit(iZeiger, PosTime, iGer)
            Case 2
                ' A stop sets the duration to the position minus the device's start, and the bar
                ' count then follows from it.
                tTake(iZeiger).MusikDauer = PosTime - tTake(iZeiger).AufnahmeStart(iGer)
                tTake(iZeiger).TaktAnz = ErrechneTaktAnz(iZeiger)
        End Select
        ' Only the time cells are rewritten; the row's bar marks are not redrawn here.
        ZeitenTakeToGrid(iZeiger, iRow)
    End Sub
    ''' <summary>
    ''' Toggles a one-character marker at the front of the current take's note and shows it after
    ''' the number. Val ignores the marker when the number is read back.
    ''' </summary>
    Sub MarkTakeOnOff(ByVal sZeichen As String)
        Dim iTake As Short = Val(grdTakes.Item("Take", grdTakes.CurrentCell.RowIndex).Value)
        Dim iZeiger As Short = GetZeigerFromTake(iTake)
        If iZeiger < 0 Then Exit Sub
        If tTake(iZeiger).Notiz = Nothing Then tTake(iZeiger).Notiz = ""
        If tTake(iZeiger).Notiz.StartsWith(sZeichen) Then
            ' Removing the marker drops the first character, so note "?gut" with marker "?"
            ' becomes "gut".
            tTake(iZeiger).Notiz = Mid(tTake(iZeiger).Notiz, 2, Len(tTake(iZeiger).Notiz) - 1)
            grdTakes.Item("Take", grdTakes.CurrentCell.RowIndex).Value = GetTakeFormat(tTake(iZeiger).Take, 3)
        Else
            ' A different marker already at the front stays in the note, but the cell shows only
            ' the new one.
            tTake(iZeiger).Notiz = sZeichen & tTake(iZeiger).Notiz
            grdTakes.Item("Take", grdTakes.CurrentCell.RowIndex).Value = GetTakeFormat(tTake(iZeiger).Take, 3) & sZeichen
        End If
        tSys.DataSaved(False)
    End Sub
    ''' <summary>
    ''' Recomputes the bar count of the current row's take from its duration and redraws that row.
    ''' </summary>
    Sub TaktAnzNeuBerechnen()
        Try
            Dim iTake As Short = Val(grdTakes.Item("Take", grdTakes.CurrentCell.RowIndex).Value)
            Dim iZeiger As Short = GetZeigerFromTake(iTake)
            If iZeiger < 0 Then Exit Sub
            tTake(iZeiger).TaktAnz = ErrechneTaktAnz(iZeiger)
            InsertTakes(iZeiger)
            tSys.DataSaved(False)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the bar counts of all normal takes except those whose note starts with "x". A
    ''' missing or empty note counts as unmarked.
    ''' </summary>
    Sub TaktAnzAlleNeuberechnen()
        Try
            Dim i As Short
            For i = 1 To UBound(tTake)
                With tTake(i)
                    If tTake(i).Type = 0 Then
                        If tTake(i).Notiz = Nothing OrElse Not tTake(i).Notiz.StartsWith("x") Then
                            tTake(i).TaktAnz = ErrechneTaktAnz(i)
                            InsertTakes(i)
                        End If
                    End If
                End With
            Next
            tSys.DataSaved(False)
        Catch
        End Try
    End Sub
End Class
