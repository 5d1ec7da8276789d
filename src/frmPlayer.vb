' Hosts an embedded media player whose current position feeds times into other forms. Load points
' the player at frmMidi's audio path, calls frmTakeMon.AbspielModusAnAus(1) and sets
' tTM.MediaPlayerOn to True; closing reverses both with mode 0 and False. The menu items read the
' player position in seconds, convert it to milliseconds and push it into frmTakeMon's time fields
' or the takes grid via frmTakes.ZeitImport. Key handling hands focus back to frmTakeMon after
' each key press.
Option Explicit On

Imports AxWMPLib
Imports System.Runtime.InteropServices
Public Class frmPlayer
    Private Sub frmPlayer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Form properties are saved before the shared state is reset. frmAufnahme.AbspielenAnAus is
    ''' only called when tTM.RecState is -1.
    ''' </summary>
    Private Sub frmPlayer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call CTM.SetUserFormPropertys(Me)

        If tTM.RecState = -1 Then
            frmAufnahme.AbspielenAnAus()
        End If
        frmTakeMon.AbspielModusAnAus(0)
        tTM.MediaPlayerOn = False
    End Sub

    Private Sub frmPlayer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.Control Then
            Select Case e.KeyCode
                Case Keys.Y
                    ' Ctrl+Y imports into the column of the takes grid's current cell; without
                    ' one nothing is imported.
                    If frmTakes.grdTakes.CurrentCell IsNot Nothing Then frmTakes.ZeitImport(frmTakes.grdTakes.CurrentCell.ColumnIndex)
            End Select
        End If

        ' Runs after every key press, handled or not.
        frmTakeMon.Focus()

    End Sub

    Private Sub frmPlayer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    End Sub


    Private Sub frmPlayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The audio is connected before the saved form properties are restored.
        ConnectMusic()

        Call CTM.GetUserFormPropertys(Me)

        frmTakeMon.AbspielModusAnAus(1)
        tTM.MediaPlayerOn = True
    End Sub

    ''' <summary>
    ''' An empty Datei falls back to frmMidi.GetAudioPfad. Any exception from reading the path or
    ''' setting the URL is shown in a message box and swallowed, so the previous URL stays in place.
    ''' </summary>
    Private Sub ConnectMusic(Optional ByVal Datei As String = "")

        Try
            If Datei = "" Then
                Datei = frmMidi.GetAudioPfad()
            End If

            Me.AxPlayer.URL = Datei
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' The position is set only after ConnectMusic has assigned the URL. The division is floating
    ''' point, so 1500 ms becomes 1.5 seconds.
    ''' </summary>
    Public Sub SetAudioFilePosition(ByVal ms As Integer, Optional ByVal Datei As String = "")

        If Datei = "" Then
            Datei = frmMidi.GetAudioPfad()
        End If

        Call ConnectMusic(Datei)

        Me.AxPlayer.Ctlcontrols.currentPosition = ms / 1000
    End Sub

    ''' <summary>
    ''' currentPosition is in seconds; multiplying by 1000 and rounding with CInt turns 12.3456 s
    ''' into 12346 ms.
    ''' </summary>
    Public Function GetPlayPos() As Integer

        Return CInt(Me.AxPlayer.Ctlcontrols.currentPosition * 1000) 'in MS zurückgeben

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub frmPlayer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Each repaint pulls the focus back to this form.
        Me.Focus()

    End Sub

    Private Sub AxPlayer_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles AxPlayer.PreviewKeyDown

        ' Space pressed inside the player control goes to frmAufnahme.AbspielenAnAus.
        Select Case e.KeyCode
            Case Keys.Space
                frmAufnahme.AbspielenAnAus()
        End Select

    End Sub


    Private Sub AxPlayer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxPlayer.Enter

    End Sub

    Private Sub ZurMusikstrukturToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZurMusikstrukturToolStripMenuItem.Click
        frmTakeMon.txtZeit.Text = MSToZeit(CLng(Me.AxPlayer.Ctlcontrols.currentPosition * 1000), 0)

    End Sub

    Private Sub AlsTakeanfangToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlsTakeanfangToolStripMenuItem.Click

        ' The first entry of cboAuswahl is selected before SetPlayPos receives the position in ms.
        ' ZeitImport then uses column 1 here and column 2 for the take end.
        frmMidi.cboAuswahl.SelectedIndex = 0
        frmMidi.SetPlayPos(CInt(Me.AxPlayer.Ctlcontrols.currentPosition * 1000), 0, 1)
        frmTakes.ZeitImport(1)


    End Sub

    Private Sub AlsTakeendeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlsTakeendeToolStripMenuItem.Click

        frmMidi.cboAuswahl.SelectedIndex = 0
        frmMidi.SetPlayPos(CInt(Me.AxPlayer.Ctlcontrols.currentPosition * 1000), 0, 1)

        frmTakes.ZeitImport(2)

    End Sub

    Private Sub ZurDifferenzzeitVonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZurDifferenzzeitVonToolStripMenuItem.Click
        frmTakeMon.txtVon.Text = MSToZeit(CLng(Me.AxPlayer.Ctlcontrols.currentPosition * 1000), 0)
        ' Setting the start field alone doesn't update the difference, so it is recomputed here,
        ' and again after the end field below.
        frmTakeMon.ErrechneZeitDifferenz()

    End Sub

    Private Sub ZurDifferenzzeit2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZurDifferenzzeit2ToolStripMenuItem.Click
        frmTakeMon.txtBis.Text = MSToZeit(CLng(Me.AxPlayer.Ctlcontrols.currentPosition * 1000), 0)
        frmTakeMon.ErrechneZeitDifferenz()

    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub MenuStrip1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MenuStrip1.KeyDown

    End Sub
End Class
