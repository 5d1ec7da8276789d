''' <summary>
''' Shows the entries of the shared tTake array in a grid and lets the user add, edit, time-stamp
''' and soft-delete them. InsertTakeInfo is the one writer: the rating buttons, the New button,
''' Ctrl+Y and grid edits all go through it. After each change the grid is rebuilt from tTake by
''' Grid_Zeichnen, filtered by the types checked in lstType. The hidden ID column holds each row's
''' tTake index, which is how edits, time stamps and deletes find their entry again. Loading runs
''' InitBewertungen to wire up the seven rating buttons, restore their colours and build the grid;
''' closing hands the view back to frmTakeMon and frmTakes.
''' </summary>
Public Class frmTakeInfos
    Dim Grid_EditID As Byte
    Dim Grid_EditCol As Byte
    Dim Grid_EditRow As Byte
    Dim Grid_EditValue As String

    'Inserts or updates a take info entry in tTake
    Public Function InsertTakeInfo(ByVal iTakeNr As Short, ByVal Take As Short, ByVal Type As Short, ByVal TimePoint As Integer, ByVal Takt As Short, ByVal Takte As Short, ByVal Bewertung As Short, ByVal Notiz As String) As Short
        ' Result code: 0 when a new entry was appended, 5 when an existing rating was reused, 6
        ' when the given index was updated.
        Dim tTE As Integer = 0
        ' AufnahmeStart keeps one start time per device; device 0 is stored under 1.
        Dim Gerät As Short = frmMidi.GetGerNr
        If Gerät = 0 Then Gerät = 1
        Dim tUBound As Short = UBound(tTake)
        Dim s As Short

        ' An index past the end is treated like -1, so it takes the reuse-or-append path below.
        If iTakeNr > tUBound Then iTakeNr = -1


        If iTakeNr <= 0 Then
            ' Only a rating (Type TT_BEWERTUNG) is matched, ignoring the take number, and the last
            ' matching entry wins. Pressing the same rating button twice on the same bar reuses one
            ' entry instead of adding another.
            For s = 1 To tUBound
                If Type = TT_BEWERTUNG And tTake(s).Type = TT_BEWERTUNG And tTake(s).TaktStart = Takt And tTake(s).TaktAnz = Takte And tTake(s).Bewertung = Bewertung Then
                    iTakeNr = s
                    tTE = 5
                End If
            Next
            ' Only -1 appends. E.g. with UBound 12 a new entry becomes tTake(13), and its
            ' AufnahmeStart gets indices 0 to 2 so the device slots exist.
            If iTakeNr = -1 Then
                iTakeNr = UBound(tTake) + 1
                ReDim Preserve tTake(iTakeNr)
                ReDim tTake(iTakeNr).AufnahmeStart(2)
            End If
        Else
            If iTakeNr < 0 Or iTakeNr > tUBound Then Return 2
            tTE = 6
        End If

        ' Take and Type are always overwritten, but a zero or empty bar, length, rating, note or
        ' time leaves the stored value as it is, so clearing a grid cell does not clear the entry.
        tTake(iTakeNr).Take = Take
        tTake(iTakeNr).Type = Type
        If Takt > 0 Then tTake(iTakeNr).TaktStart = Takt
        If Takte > 0 Then tTake(iTakeNr).TaktAnz = Takte
        If Bewertung <> 0 Then tTake(iTakeNr).Bewertung = Bewertung
        If Notiz <> "" Then tTake(iTakeNr).Notiz = Notiz
        If TimePoint > 0 Then tTake(iTakeNr).AufnahmeStart(Gerät) = TimePoint

        Return tTE
    End Function


    Public Sub Grid_Zeichnen()
        Dim Gerät As Short = frmMidi.GetGerNr
        If Gerät = 0 Then Gerät = 1
        Try
            ' The grid is rebuilt from scratch on every call, with rows in tTake index order.
            grdTakeInfo.Rows.Clear()

            Dim s, tTTyp As Integer

            For s = 1 To UBound(tTake)
                tTTyp = tTake(s).Type
                ' Soft-deleted entries (Take -1 from cmdDel) and entries with neither a type nor a
                ' bar count are skipped. The lstType item index equals the type number, so
                ' unchecking item 3 hides every type-3 entry.
                If Not tTake(s).Take <= 0 And (tTTyp <> 0 Or tTake(s).TaktAnz <> 0) Then
                    If lstType.GetItemChecked(tTTyp) Then
                        Grid_NeueZeile(s, tTake(s).Take, tTTyp, tTake(s).AufnahmeStart(Gerät), tTake(s).TaktStart, tTake(s).TaktAnz, tTake(s).Bewertung, tTake(s).Notiz)
                    End If
                End If
            Next


            With grdTakeInfo
                ' Focuses the last row; with no rows at all, Rows(-1) throws and the empty Catch
                ' swallows it, as it does any other error in the rebuild.
                .CurrentCell = .Rows(.Rows.Count - 1).Cells("Take")

            End With
        Catch ex As Exception


        End Try
    End Sub

    Private Sub PrepareLastRow()
        On Error Resume Next
        Dim Row As Integer

        Call CheckUbounds()
        With grdTakeInfo
            Row = .RowCount - 1
            ' A still-empty last row gets defaults: the current take, a length of 1, and as ID the
            ' index the next appended entry will get. Errors are passed over by On Error Resume
            ' Next.
            If Val(.Item("Take", Row).Value) = 0 Then

                .Item("Take", Row).Value = GetTakeFromZeiger(tTM.AktTake)
                .Item("Type", Row).Value = ""
                .Item("Take", Row).ReadOnly = True
                .Item("ID", Row).Value = UBound(tTake) + 1
                .Item("Takt", Row).Value = ""
                .Item("Takte", Row).Value = "1"
                .Item("Bewertung", Row).Value = ""
                .Item("Notiz", Row).Value = ""
            End If
        End With
    End Sub

    Private Sub InitBewertungen()
        ' Handlers that test NoControlEvents, such as lstType_MouseUp, do nothing until the flag
        ' is cleared at the end of setup.
        tSys.NoControlEvents = True
        Dim Setting As Integer
        Dim Section As String
        Dim iKey As Short


        ' A window opened again has new buttons: the array then points at those of the closed one.
        If tTM.btnBewertung Is Nothing OrElse tTM.btnBewertung(1).IsDisposed Then
            ' Element 0 stays empty; the buttons sit at 1 to 7, matching the settings keys read
            ' below.
            ReDim tTM.btnBewertung(7)
            tTM.btnBewertung(1) = cmdBew1
            tTM.btnBewertung(2) = cmdBew2
            tTM.btnBewertung(3) = cmdBew3
            tTM.btnBewertung(4) = cmdBew4
            tTM.btnBewertung(5) = cmdBew5
            tTM.btnBewertung(6) = cmdBew6
            tTM.btnBewertung(7) = cmdBew7


            Section = "Takemon"

            For iKey = 1 To 7
                ' A colour is stored as an ARGB integer under keys 1 to 7; 0, which is also the
                ' default when nothing is stored, keeps the designer colour.
                Setting = Val(GetSetting(Section, "BewertungsButtons", iKey, "0"))
                If Not Setting = 0 Then
                    tTM.btnBewertung(iKey).BackColor = Color.FromArgb(Setting)
                End If
            Next
        End If
        ' Types 1 to 4 are shown by default each time the form loads.
        lstType.SetItemChecked(1, True)
        lstType.SetItemChecked(2, True)
        lstType.SetItemChecked(3, True)
        lstType.SetItemChecked(4, True)

        Call CheckUbounds()

        ' The columns must exist before Grid_Zeichnen adds rows. PrepareBewertungenGrid adds
        ' columns without removing any, so it is only run here during the one-time setup on Load.
        PrepareBewertungenGrid()
        Grid_Zeichnen()
        Call GetUserFormPropertys(Me)
        tSys.NoControlEvents = False
    End Sub

    Private Sub Grid_NeueZeile(ByVal ID As Short, ByVal Take As Short, ByVal Type As Short, ByVal TimePoint As Integer, ByVal TaktStart As Short, ByVal Takte As Short, ByVal Bewertung As Short, ByVal Notiz As String)
        Dim TakeRow() As String
        Dim sTake As String
        Dim sTimePoint As String
        Dim sBewertung As String
        Dim sTakt As String
        Dim sTakte As String
        Dim sType As String

        sTake = GetTakeFormat(Take, 3)
        sTimePoint = MSToZeit(TimePoint, 0)
        ' A time of 0 means no start time was set, so the cell is left blank.
        If TimePoint = 0 Then sTimePoint = ""
        sBewertung = Bewertung.ToString
        sTakt = GetTaktString(TaktStart)
        sTakte = GetDigit(Takte, 3)
        ' Type labels come from lstType, so its items must be indexed by type number.
        sType = lstType.Items(Type).ToString

        With grdTakeInfo

            ' The value order must match the column order in PrepareBewertungenGrid: ID, Take,
            ' Type, StartTime, Takt, Takte, Bewertung, Notiz.
            TakeRow = New String() {ID, sTake, sType, sTimePoint, sTakt, sTakte, sBewertung, Notiz}
            .Rows.Add(TakeRow)

        End With
    End Sub

    Private Sub PrepareBewertungenGrid()
        With grdTakeInfo
            .Rows.Clear()
            .Columns.Add("ID", "")
            .Columns.Add("Take", "Take")
            .Columns.Add("Type", "Type")
            .Columns.Add("StartTime", "Start")
            .Columns.Add("Takt", "Von")
            .Columns.Add("Takte", "Takte")
            .Columns.Add("Bewertung", "Bewertung")
            .Columns.Add("Notiz", "Notiz")

            .Columns("ID").Visible = False

            .Columns("Take").Width = 35
            .Columns("Type").Width = 60
            .Columns("StartTime").Width = 50
            .Columns("Takt").Width = 50
            .Columns("Takte").Width = 50
            .Columns("Bewertung").Width = 30
            .Columns("Notiz").Width = 2000
        End With

    End Sub


    Private Sub frmTakeInfos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Grid_Zeichnen()
    End Sub



    Private Sub frmTakeInfos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the window layout, then switches frmTakeMon back and refreshes and restores
        ' frmTakes.
        Call SetUserFormPropertys(Me)
        frmTakeMon.SwitchView(False)
        frmTakes.ZeigeBewertungen()
        frmTakes.WindowState = FormWindowState.Normal
    End Sub

    Private Sub frmTakeInfos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Y stamps the current play position into the selected row.
        If e.Control = True Then
            Select Case e.KeyCode
                Case Keys.Y
                    Call ZeitEintragen()
                    e.Handled = True
            End Select
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    
    Private Sub frmTakeInfos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call InitBewertungen()
        frmTakeMon.SwitchView(True)
    End Sub

    Private Sub Bewertung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBew1.Click, cmdBew2.Click, cmdBew3.Click, cmdBew4.Click, cmdBew5.Click, cmdBew6.Click, cmdBew7.Click
        Dim Section As String
        Dim iColor As Integer
        Dim bi As ColorDialog

        ' The rating value is the number shown on the clicked button.
        Dim Bew As Integer = Val(sender.text)
        Dim Takt As Short
        Dim Take As Short
        ' Ctrl+click recolours the button instead of rating. The colour is saved under key Bew+1,
        ' the same index InitBewertungen reads back into btnBewertung; e.g. button text 2 is
        ' stored under key 3.
        If Control.ModifierKeys = Keys.Control Then
            Section = "Takemon"
            bi = New ColorDialog
            If bi.ShowDialog = Windows.Forms.DialogResult.OK Then
                iColor = bi.Color.ToArgb
                tTM.btnBewertung(Bew + 1).BackColor = Color.FromArgb(iColor)
                SaveSetting(Section, "BewertungsButtons", Bew + 1, iColor)
            End If

            Exit Sub
        End If

        Takt = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)
        Take = tTM.AktTake
        ' When the current take is the last array index, the entry before it is used instead.
        If Take = UBound(tTake) Then Take = Take - 1
        ' Passing -1 lets InsertTakeInfo reuse a rating with the same bar, length and value, so
        ' pressing the same button twice on one bar leaves a single entry. A time of 0 leaves the
        ' start time unset.
        InsertTakeInfo(-1, tTake(Take).Take, TT_BEWERTUNG, 0, Takt, 1, Bew, "")
        Grid_Zeichnen()
    End Sub

    Private Sub Verlassen()
        ' Resets the rating range in tTM before closing.
        tTM.BewertungStart = 0
        tTM.BewertungAnz = 0
        Me.Close()
    End Sub


    ''' <summary>
    ''' Stamps the play position, or the record position when RecTime is set, as the start time of
    ''' the current row's entry for the device selected in frmMidi.
    ''' </summary>
    Private Sub ZeitEintragen(Optional ByVal RecTime As Boolean = False)
        Dim Gerät As Short = frmMidi.cboAuswahl.SelectedIndex
        Dim Zeile As Short
        Dim ID As Short
        Dim Zeitpunkt As Integer = frmMidi.GetPlayPos(-1)

        If Gerät < 1 Then Gerät = 1
        If RecTime Then
            Zeitpunkt = frmMidi.GetRecPos(-1)
        End If
        If grdTakeInfo.CurrentCell Is Nothing Then Exit Sub
        With grdTakeInfo.CurrentCell
            Zeile = .RowIndex
            ID = Val(grdTakeInfo.Item("ID", Zeile).Value)
        End With
        ' As in SaveZeile and cmdDel, a row without a valid tTake index is left alone.
        If ID < 1 Or ID > UBound(tTake) Then Exit Sub

        ' The direct assignment also stores a position of 0, which InsertTakeInfo would skip. The
        ' call after it rewrites the other fields with their own current values.
        tTake(ID).AufnahmeStart(Gerät) = Zeitpunkt

        Call InsertTakeInfo(ID, tTake(ID).Take, tTake(ID).Type, Zeitpunkt, tTake(ID).TaktStart, tTake(ID).TaktAnz, tTake(ID).Bewertung, tTake(ID).Notiz)


        ' Only this one cell is updated, without a rebuild, so the current cell stays where it is.
        grdTakeInfo.Item("StartTime", Zeile).Value = MSToZeit(Zeitpunkt, 0)
    End Sub

    ''' <summary>
    ''' Writes an edited grid row back to tTake at its hidden ID; a row without a valid ID, such as
    ''' an unsaved last row, is ignored.
    ''' </summary>
    Private Sub SaveZeile(ByVal iRow As Short)
        Dim ID As Short
        Dim TakNr As Short
        Dim iZeiger As Short
        Dim Type As Short
        Dim TaktAnz As Short
        Dim Takte As Short
        Dim Bewertung As Short
        Dim Zeitpunkt As Integer
        Dim Notiz As String
        Dim tTE As Short

        With grdTakeInfo
            ID = Val(.Item("ID", iRow).Value)
            If ID < 1 Or ID > UBound(tTake) Then Return

            TakNr = Val(grdTakeInfo.Item("Take", iRow).Value)
            iZeiger = GetZeigerFromTake(TakNr)
            ' The type stays TT_BEWERTUNG unless GetZeigerFromTake finds the take number, in which
            ' case the entry keeps its own type.
            Type = TT_BEWERTUNG
            If iZeiger > 0 Then Type = tTake(ID).Type
            ' The bar text shown in the Takt column is turned back into a bar count from the
            ' beginning.
            TaktAnz = GetTaktAnzFromBeginning(CStr(.Item("Takt", iRow).Value))
            Takte = Val(.Item("Takte", iRow).Value)
            Bewertung = Val(.Item("Bewertung", iRow).Value)
            Notiz = CStr(.Item("Notiz", iRow).Value)
            If Notiz Is Nothing Then Notiz = ""

            Zeitpunkt = ZeitToMS(CStr(.Item("StartTime", iRow).Value), 0)

            ' The row is saved only with a take of 0 or more, a start bar, and a length of at
            ' least 1. Otherwise the edit stays in the grid only until the next rebuild.
            If TakNr > -1 And TaktAnz > 0 And Takte > 0 Then
                tTE = InsertTakeInfo(ID, TakNr, Type, Zeitpunkt, TaktAnz, Takte, Bewertung, Notiz)

                If tTE = 0 Then
                    Grid_NeueZeile(UBound(tTake) + 1, GetTakeFromZeiger(TakNr), tTake(TakNr).Type, 0, 1, 1, 0, "")
                End If

            End If
        End With

    End Sub

    Private Sub grdTakeInfo_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakeInfo.CellEndEdit
        Dim iRow As Integer

        With grdTakeInfo
            iRow = .CurrentCell.RowIndex
            SaveZeile(iRow)
            tSys.DataSaved(False)
            ' The grid is rebuilt on the next timer tick, after this event has returned, rather
            ' than inside the edit event.
            tmrGridUpdate.Enabled = True
        End With
    End Sub

    Private Sub grdTakeInfo_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grdTakeInfo.RowsAdded

    End Sub

    Private Sub grdTakeInfo_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTakeInfo.CellContentClick

    End Sub


    Private Sub lstType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstType.Click

    End Sub

    Private Sub lstType_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstType.ItemCheck

    End Sub


    Private Sub lstType_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstType.MouseClick

    End Sub
    Private Sub lstType_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstType.MouseUp
        If tSys.NoControlEvents Then Exit Sub
        Grid_Zeichnen()
    End Sub

    Private Sub lstType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstType.SelectedIndexChanged

    End Sub

    Private Sub lstType_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstType.SelectedValueChanged

    End Sub

    Private Sub tmrGridUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGridUpdate.Tick
        ' The timer is disabled first, so each enable gives exactly one rebuild.
        tmrGridUpdate.Enabled = False
        Grid_Zeichnen()
    End Sub

    Private Sub cmdAlles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlles.Click
        Dim i As Short
        For i = 0 To lstType.Items.Count - 1
            lstType.SetItemChecked(i, True)
            Grid_Zeichnen()
        Next
    End Sub

    Private Sub cmdBewertungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBewertungen.Click
        Dim i As Short
        For i = 0 To lstType.Items.Count - 1
            lstType.SetItemChecked(i, False)
        Next
        ' Only the rating type stays visible.
        lstType.SetItemChecked(TT_BEWERTUNG, True)
        Grid_Zeichnen()
    End Sub

    Private Sub cmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeu.Click
        ' The type comes from the selected list item, not the checked ones. The entry starts at
        ' the current bar with a length of 1 and has no rating or time.
        Dim Type As Short = lstType.SelectedIndex
        Dim Takt As Short = GetTaktAnzFromBeginning(tTM.AktBer, tTM.AktTakt)

        If Type < 0 Then
            MsgBox("Bitte vorher in der Auswahlliste einen Typ gestlegen")
            Exit Sub
        End If
        InsertTakeInfo(-1, tTake(tTM.AktTake).Take, Type, 0, Takt, 1, 0, "")
        Grid_Zeichnen()
        tSys.DataSaved(False)
    End Sub

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim ID As Short
        Dim Row As Integer
        With grdTakeInfo
            Row = .CurrentCell.RowIndex
            ID = Val(.Item("ID", Row).Value)
            If ID < 1 Or ID > UBound(tTake) Then Exit Sub
            ' This is a soft delete: the array is not shrunk, so the IDs of the other rows stay
            ' valid, and Grid_Zeichnen hides entries with Take -1.
            tTake(ID).Take = -1
        End With
        Grid_Zeichnen()
        tSys.DataSaved(False)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
