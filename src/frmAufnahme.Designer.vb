<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAufnahme
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblTakt As System.Windows.Forms.Label
	Friend WithEvents txtTaktStart As System.Windows.Forms.TextBox
	Friend WithEvents lblBereich As System.Windows.Forms.Label
	Friend WithEvents lblAufnahme As System.Windows.Forms.Label
	Friend WithEvents lblTake As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents lblStartZeit As System.Windows.Forms.Label
	Friend WithEvents lnkStartStop As System.Windows.Forms.LinkLabel
	Friend WithEvents tltTip As System.Windows.Forms.ToolTip
    Friend WithEvents lnkTakes As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMusik As System.Windows.Forms.Label
    Friend WithEvents lblNichtAktiv As System.Windows.Forms.Label
    Friend WithEvents lnkTaste0 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTaste2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTaste1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblZeiger As System.Windows.Forms.Label
    Friend WithEvents lblPause As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblDefault As System.Windows.Forms.Label
	Friend WithEvents lblBandPos As System.Windows.Forms.Label
    Friend WithEvents tmrBandPosUpdate As System.Windows.Forms.Timer
    Friend WithEvents tmrTaktCounter As System.Windows.Forms.Timer
    Friend WithEvents lblAbspielModus As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAufnahme))
        Me.lblTakt = New System.Windows.Forms.Label
        Me.txtTaktStart = New System.Windows.Forms.TextBox
        Me.lblBereich = New System.Windows.Forms.Label
        Me.lblAufnahme = New System.Windows.Forms.Label
        Me.lblTake = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblStartZeit = New System.Windows.Forms.Label
        Me.lnkStartStop = New System.Windows.Forms.LinkLabel
        Me.tltTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lnkTakes = New System.Windows.Forms.LinkLabel
        Me.lblMusik = New System.Windows.Forms.Label
        Me.lnkTaste0 = New System.Windows.Forms.LinkLabel
        Me.lnkTaste2 = New System.Windows.Forms.LinkLabel
        Me.lnkTaste1 = New System.Windows.Forms.LinkLabel
        Me.lblZeiger = New System.Windows.Forms.Label
        Me.lblPause = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblAbspielModus = New System.Windows.Forms.Label
        Me.lblNichtAktiv = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblDefault = New System.Windows.Forms.Label
        Me.lblBandPos = New System.Windows.Forms.Label
        Me.tmrBandPosUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTaktCounter = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblTakt
        '
        Me.lblTakt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTakt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTakt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTakt.Font = New System.Drawing.Font("Microsoft Sans Serif", 72.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTakt.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTakt.Location = New System.Drawing.Point(2, 162)
        Me.lblTakt.Name = "lblTakt"
        Me.lblTakt.Size = New System.Drawing.Size(388, 100)
        Me.lblTakt.TabIndex = 0
        Me.lblTakt.Tag = ""
        Me.lblTakt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tltTip.SetToolTip(Me.lblTakt, "Aktueller Takt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Cursor links und rechts)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dies ändert zur Stop-Zeit auch den Starttakt ")
        '
        'txtTaktStart
        '
        Me.txtTaktStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTaktStart.Location = New System.Drawing.Point(122, 16)
        Me.txtTaktStart.Name = "txtTaktStart"
        Me.txtTaktStart.Size = New System.Drawing.Size(80, 26)
        Me.txtTaktStart.TabIndex = 1
        Me.txtTaktStart.Text = "1-1"
        Me.tltTip.SetToolTip(Me.txtTaktStart, "Angabe des Starttaktes: Bereich-Takt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(auch m" & _
                "it Cursortasten änderbar)" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & _
                Global.Microsoft.VisualBasic.ChrW(10) & "Bei Änderung im Aufnahme-Modus kann mit 'Strg' + N die Spielzeit neu b" & _
                "erechnet werden." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'lblBereich
        '
        Me.lblBereich.AutoSize = True
        Me.lblBereich.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblBereich.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBereich.Location = New System.Drawing.Point(11, 134)
        Me.lblBereich.Name = "lblBereich"
        Me.lblBereich.Size = New System.Drawing.Size(21, 20)
        Me.lblBereich.TabIndex = 2
        Me.lblBereich.Text = "   "
        Me.tltTip.SetToolTip(Me.lblBereich, "Bereichsbezeichnung")
        '
        'lblAufnahme
        '
        Me.lblAufnahme.AutoSize = True
        Me.lblAufnahme.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAufnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAufnahme.ForeColor = System.Drawing.Color.White
        Me.lblAufnahme.Location = New System.Drawing.Point(6, 11)
        Me.lblAufnahme.Name = "lblAufnahme"
        Me.lblAufnahme.Size = New System.Drawing.Size(91, 20)
        Me.lblAufnahme.TabIndex = 4
        Me.lblAufnahme.Text = "Aufnahme"
        Me.tltTip.SetToolTip(Me.lblAufnahme, "Zeigt an, dass Aufnahme läuft." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(kann mit Leertaste be" & _
                "endet werden)")
        Me.lblAufnahme.Visible = False
        '
        'lblTake
        '
        Me.lblTake.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTake.BackColor = System.Drawing.Color.Navy
        Me.lblTake.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTake.Font = New System.Drawing.Font("Microsoft Sans Serif", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTake.ForeColor = System.Drawing.Color.White
        Me.lblTake.Location = New System.Drawing.Point(228, 16)
        Me.lblTake.Name = "lblTake"
        Me.lblTake.Size = New System.Drawing.Size(162, 108)
        Me.lblTake.TabIndex = 99
        Me.lblTake.Text = "1"
        Me.lblTake.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.tltTip.SetToolTip(Me.lblTake, "Aktueller Take" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(224, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Take"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(119, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Start bei"
        '
        'lblStartZeit
        '
        Me.lblStartZeit.AutoSize = True
        Me.lblStartZeit.Location = New System.Drawing.Point(12, 16)
        Me.lblStartZeit.Name = "lblStartZeit"
        Me.lblStartZeit.Size = New System.Drawing.Size(49, 13)
        Me.lblStartZeit.TabIndex = 13
        Me.lblStartZeit.Text = "00:00:00"
        Me.tltTip.SetToolTip(Me.lblStartZeit, "Startzeit des neuen Takes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dies" & _
                "e wird über Midi der externen Aufnahme-Anwendung entnommen.")
        Me.lblStartZeit.Visible = False
        '
        'lnkStartStop
        '
        Me.lnkStartStop.AutoSize = True
        Me.lnkStartStop.Location = New System.Drawing.Point(353, 326)
        Me.lnkStartStop.Name = "lnkStartStop"
        Me.lnkStartStop.Size = New System.Drawing.Size(29, 13)
        Me.lnkStartStop.TabIndex = 14
        Me.lnkStartStop.TabStop = True
        Me.lnkStartStop.Text = "Start"
        Me.tltTip.SetToolTip(Me.lnkStartStop, "Wechselt zwischen Aufnahme- und Stopmodus." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(gleiche " & _
                "Funktion wie Leertaste)")
        Me.lnkStartStop.Visible = False
        Me.tltTip.IsBalloon = True
        '
        'lnkTakes
        '
        Me.lnkTakes.AutoSize = True
        Me.lnkTakes.Location = New System.Drawing.Point(353, 362)
        Me.lnkTakes.Name = "lnkTakes"
        Me.lnkTakes.Size = New System.Drawing.Size(37, 13)
        Me.lnkTakes.TabIndex = 15
        Me.lnkTakes.TabStop = True
        Me.lnkTakes.Text = "Takes"
        Me.tltTip.SetToolTip(Me.lnkTakes, "Zum Fenster 'Takes'" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.lnkTakes.Visible = False
        '
        'lblMusik
        '
        Me.lblMusik.AutoSize = True
        Me.lblMusik.BackColor = System.Drawing.Color.Navy
        Me.lblMusik.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMusik.ForeColor = System.Drawing.Color.White
        Me.lblMusik.Location = New System.Drawing.Point(6, 42)
        Me.lblMusik.Name = "lblMusik"
        Me.lblMusik.Size = New System.Drawing.Size(111, 20)
        Me.lblMusik.TabIndex = 16
        Me.lblMusik.Text = "Musik läuft..."
        Me.tltTip.SetToolTip(Me.lblMusik, "Zeigt an, dass Aufnahme läuft." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(kann mit Leertaste be" & _
                "endet werden)")
        Me.lblMusik.Visible = False
        '
        'lnkTaste0
        '
        Me.lnkTaste0.AutoSize = True
        Me.lnkTaste0.Location = New System.Drawing.Point(33, 62)
        Me.lnkTaste0.Name = "lnkTaste0"
        Me.lnkTaste0.Size = New System.Drawing.Size(79, 13)
        Me.lnkTaste0.TabIndex = 18
        Me.lnkTaste0.TabStop = True
        Me.lnkTaste0.Text = "(Zurücknahme)"
        Me.tltTip.SetToolTip(Me.lnkTaste0, "Funktion ist auch mit Esc-Taste (Escape) aufrufbar")
        '
        'lnkTaste2
        '
        Me.lnkTaste2.AutoSize = True
        Me.lnkTaste2.Location = New System.Drawing.Point(33, 108)
        Me.lnkTaste2.Name = "lnkTaste2"
        Me.lnkTaste2.Size = New System.Drawing.Size(83, 13)
        Me.lnkTaste2.TabIndex = 19
        Me.lnkTaste2.TabStop = True
        Me.lnkTaste2.Text = "Musik start/stop"
        Me.tltTip.SetToolTip(Me.lnkTaste2, "Funktion ist auch mit F6 oder Leertaste aufrufbar")
        '
        'lnkTaste1
        '
        Me.lnkTaste1.AutoSize = True
        Me.lnkTaste1.Location = New System.Drawing.Point(33, 85)
        Me.lnkTaste1.Name = "lnkTaste1"
        Me.lnkTaste1.Size = New System.Drawing.Size(80, 13)
        Me.lnkTaste1.TabIndex = 20
        Me.lnkTaste1.TabStop = True
        Me.lnkTaste1.Text = "Band start/stop"
        Me.tltTip.SetToolTip(Me.lnkTaste1, "Funktion ist auch mit F5 oder 'STRG' und Leertaste aufrufbar")
        '
        'lblZeiger
        '
        Me.lblZeiger.Image = CType(resources.GetObject("lblZeiger.Image"), System.Drawing.Image)
        Me.lblZeiger.Location = New System.Drawing.Point(-1, 85)
        Me.lblZeiger.Name = "lblZeiger"
        Me.lblZeiger.Size = New System.Drawing.Size(34, 13)
        Me.lblZeiger.TabIndex = 21
        Me.tltTip.SetToolTip(Me.lblZeiger, "Jeweils erwartete Funktion auch mit F9 ausführbar")
        '
        'lblPause
        '
        Me.lblPause.AutoSize = True
        Me.lblPause.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPause.ForeColor = System.Drawing.Color.White
        Me.lblPause.Location = New System.Drawing.Point(150, 135)
        Me.lblPause.Name = "lblPause"
        Me.lblPause.Size = New System.Drawing.Size(59, 20)
        Me.lblPause.TabIndex = 22
        Me.lblPause.Text = "Pause"
        Me.tltTip.SetToolTip(Me.lblPause, "Zeigt an, dass Aufnahme läuft." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(kann mit Leertaste be" & _
                "endet werden)")
        Me.lblPause.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(195, 85)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "(F5)"
        Me.tltTip.SetToolTip(Me.Label7, "Auch STRG + Leertaste")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(195, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "(F6)"
        Me.tltTip.SetToolTip(Me.Label8, "Auch Leertaste")
        '
        'lblAbspielModus
        '
        Me.lblAbspielModus.AutoSize = True
        Me.lblAbspielModus.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAbspielModus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAbspielModus.ForeColor = System.Drawing.Color.White
        Me.lblAbspielModus.Location = New System.Drawing.Point(1, 3)
        Me.lblAbspielModus.Name = "lblAbspielModus"
        Me.lblAbspielModus.Size = New System.Drawing.Size(121, 20)
        Me.lblAbspielModus.TabIndex = 28
        Me.lblAbspielModus.Text = "Abspielmodus"
        Me.tltTip.SetToolTip(Me.lblAbspielModus, "Zeigt an, dass Aufnahme läuft." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(kann mit Leertaste be" & _
                "endet werden)")
        Me.lblAbspielModus.Visible = False
        '
        'lblNichtAktiv
        '
        Me.lblNichtAktiv.AutoSize = True
        Me.lblNichtAktiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNichtAktiv.ForeColor = System.Drawing.Color.Red
        Me.lblNichtAktiv.Location = New System.Drawing.Point(11, 321)
        Me.lblNichtAktiv.Name = "lblNichtAktiv"
        Me.lblNichtAktiv.Size = New System.Drawing.Size(186, 20)
        Me.lblNichtAktiv.TabIndex = 17
        Me.lblNichtAktiv.Text = "Fenster ist nicht aktiv!"
        Me.lblNichtAktiv.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(195, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "(Esc)"
        '
        'lblDefault
        '
        Me.lblDefault.AutoSize = True
        Me.lblDefault.Location = New System.Drawing.Point(2, 72)
        Me.lblDefault.Name = "lblDefault"
        Me.lblDefault.Size = New System.Drawing.Size(25, 13)
        Me.lblDefault.TabIndex = 26
        Me.lblDefault.Text = "(F9)"
        '
        'lblBandPos
        '
        Me.lblBandPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBandPos.AutoSize = True
        Me.lblBandPos.BackColor = System.Drawing.Color.White
        Me.lblBandPos.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBandPos.Location = New System.Drawing.Point(299, 134)
        Me.lblBandPos.Name = "lblBandPos"
        Me.lblBandPos.Size = New System.Drawing.Size(91, 25)
        Me.lblBandPos.TabIndex = 27
        Me.lblBandPos.Text = "0:00:00"
        '
        'tmrBandPosUpdate
        '
        Me.tmrBandPosUpdate.Enabled = True
        Me.tmrBandPosUpdate.Interval = 1000
        '
        'frmAufnahme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(395, 262)
        Me.Controls.Add(Me.lblAbspielModus)
        Me.Controls.Add(Me.lblBandPos)
        Me.Controls.Add(Me.lblDefault)
        Me.Controls.Add(Me.lblPause)
        Me.Controls.Add(Me.lblZeiger)
        Me.Controls.Add(Me.lnkTaste1)
        Me.Controls.Add(Me.lnkTaste2)
        Me.Controls.Add(Me.lnkTaste0)
        Me.Controls.Add(Me.lblNichtAktiv)
        Me.Controls.Add(Me.lblAufnahme)
        Me.Controls.Add(Me.lblMusik)
        Me.Controls.Add(Me.lblTakt)
        Me.Controls.Add(Me.lnkTakes)
        Me.Controls.Add(Me.lnkStartStop)
        Me.Controls.Add(Me.lblStartZeit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblTake)
        Me.Controls.Add(Me.lblBereich)
        Me.Controls.Add(Me.txtTaktStart)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAufnahme"
        Me.Text = "Position & Status"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
