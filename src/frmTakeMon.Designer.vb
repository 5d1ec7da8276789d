<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTakeMon
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OeffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SpeichernUnterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakesUmbenennenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaketabelleKopierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakeMarkierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MarkeFrageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MarkeXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MarkePlusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MarkeMinusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaktanzahlNeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaktanzahlAlleNeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakeanfangToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakeendeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZeitEintragenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AufnahmeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NaechsterTaktToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PauseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SchnellbewertungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Bewertung6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaktTempoZeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BereichAusrichtenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZeitmarkeSpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbspielenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GeraeteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FernsteuerungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MetronomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakeInfosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.NachJedemTakeSpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakeBandpositionskontrolleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakesAutomatischScrollenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.RegistrierungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonRec = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonAbschnitt = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.grdStruktur = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStart = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTakte = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTaktart = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDauer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNotiz = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdTakte = New System.Windows.Forms.DataGridView
        Me.colTakt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTaktTaktart = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTaktDauer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pnlPosition = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTakte = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtZeit = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtVon = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtBis = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblDifferenz = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.grdStruktur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTakte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPosition.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.BearbeitenToolStripMenuItem, Me.AufnahmeToolStripMenuItem, Me.ExtrasToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(560, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuToolStripMenuItem, Me.OeffnenToolStripMenuItem, Me.SpeichernToolStripMenuItem, Me.SpeichernUnterToolStripMenuItem, Me.ToolStripSeparator1, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Text = "&Datei"
        Me.NeuToolStripMenuItem.Name = "NeuToolStripMenuItem"
        Me.NeuToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NeuToolStripMenuItem.Text = "&Neu"
        Me.OeffnenToolStripMenuItem.Name = "OeffnenToolStripMenuItem"
        Me.OeffnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OeffnenToolStripMenuItem.Text = "Ö&ffnen..."
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SpeichernToolStripMenuItem.Text = "&Speichern"
        Me.SpeichernUnterToolStripMenuItem.Name = "SpeichernUnterToolStripMenuItem"
        Me.SpeichernUnterToolStripMenuItem.Text = "Speichern &unter..."
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Text = "&Beenden"
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TakesUmbenennenToolStripMenuItem, Me.TaketabelleKopierenToolStripMenuItem, Me.TakeMarkierenToolStripMenuItem, Me.TaktanzahlNeuToolStripMenuItem, Me.TaktanzahlAlleNeuToolStripMenuItem, Me.TakeanfangToolStripMenuItem, Me.TakeendeToolStripMenuItem, Me.ZeitEintragenToolStripMenuItem})
        Me.BearbeitenToolStripMenuItem.Enabled = False
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        Me.BearbeitenToolStripMenuItem.Text = "&Bearbeiten"
        Me.TakesUmbenennenToolStripMenuItem.Name = "TakesUmbenennenToolStripMenuItem"
        Me.TakesUmbenennenToolStripMenuItem.Text = "Takes umbenennen..."
        Me.TaketabelleKopierenToolStripMenuItem.Name = "TaketabelleKopierenToolStripMenuItem"
        Me.TaketabelleKopierenToolStripMenuItem.Text = "Taketabelle in den Zwischenspeicher"
        Me.TakeMarkierenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkeFrageToolStripMenuItem, Me.MarkeXToolStripMenuItem, Me.MarkePlusToolStripMenuItem, Me.MarkeMinusToolStripMenuItem})
        Me.TakeMarkierenToolStripMenuItem.Name = "TakeMarkierenToolStripMenuItem"
        Me.TakeMarkierenToolStripMenuItem.Text = "Take markieren an/aus"
        Me.MarkeFrageToolStripMenuItem.Name = "MarkeFrageToolStripMenuItem"
        Me.MarkeFrageToolStripMenuItem.Text = "?"
        Me.MarkeXToolStripMenuItem.Name = "MarkeXToolStripMenuItem"
        Me.MarkeXToolStripMenuItem.Text = "x"
        Me.MarkePlusToolStripMenuItem.Name = "MarkePlusToolStripMenuItem"
        Me.MarkePlusToolStripMenuItem.Text = "+"
        Me.MarkeMinusToolStripMenuItem.Name = "MarkeMinusToolStripMenuItem"
        Me.MarkeMinusToolStripMenuItem.Text = "-"
        Me.TaktanzahlNeuToolStripMenuItem.Name = "TaktanzahlNeuToolStripMenuItem"
        Me.TaktanzahlNeuToolStripMenuItem.Text = "Taktanzahl des Takes neu berechnen"
        Me.TaktanzahlAlleNeuToolStripMenuItem.Name = "TaktanzahlAlleNeuToolStripMenuItem"
        Me.TaktanzahlAlleNeuToolStripMenuItem.Text = "Taktanzahl aller Takes neu berechnen"
        Me.TakeanfangToolStripMenuItem.Name = "TakeanfangToolStripMenuItem"
        Me.TakeanfangToolStripMenuItem.Text = "Markierten Takt als Takeanfang"
        Me.TakeendeToolStripMenuItem.Name = "TakeendeToolStripMenuItem"
        Me.TakeendeToolStripMenuItem.Text = "Markierten Takt als Takeende"
        Me.ZeitEintragenToolStripMenuItem.Name = "ZeitEintragenToolStripMenuItem"
        Me.ZeitEintragenToolStripMenuItem.Text = "Bandposition eintragen"
        '
        'AufnahmeToolStripMenuItem
        '
        Me.AufnahmeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NaechsterTaktToolStripMenuItem, Me.PauseToolStripMenuItem, Me.SchnellbewertungToolStripMenuItem, Me.TaktTempoZeigenToolStripMenuItem, Me.BereichAusrichtenToolStripMenuItem, Me.ZeitmarkeSpeichernToolStripMenuItem, Me.AbspielenToolStripMenuItem})
        Me.AufnahmeToolStripMenuItem.Enabled = False
        Me.AufnahmeToolStripMenuItem.Name = "AufnahmeToolStripMenuItem"
        Me.AufnahmeToolStripMenuItem.Text = "&Aufnahme"
        Me.NaechsterTaktToolStripMenuItem.Name = "NaechsterTaktToolStripMenuItem"
        Me.NaechsterTaktToolStripMenuItem.Text = "Nächster Takt"
        Me.PauseToolStripMenuItem.Name = "PauseToolStripMenuItem"
        Me.PauseToolStripMenuItem.Text = "Pause an/aus"
        Me.SchnellbewertungToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Bewertung0ToolStripMenuItem, Me.Bewertung1ToolStripMenuItem, Me.Bewertung2ToolStripMenuItem, Me.Bewertung3ToolStripMenuItem, Me.Bewertung4ToolStripMenuItem, Me.Bewertung5ToolStripMenuItem, Me.Bewertung6ToolStripMenuItem})
        Me.SchnellbewertungToolStripMenuItem.Name = "SchnellbewertungToolStripMenuItem"
        Me.SchnellbewertungToolStripMenuItem.Text = "Schnellbewertung"
        Me.Bewertung0ToolStripMenuItem.Name = "Bewertung0ToolStripMenuItem"
        Me.Bewertung0ToolStripMenuItem.Text = "0"
        Me.Bewertung1ToolStripMenuItem.Name = "Bewertung1ToolStripMenuItem"
        Me.Bewertung1ToolStripMenuItem.Text = "1"
        Me.Bewertung2ToolStripMenuItem.Name = "Bewertung2ToolStripMenuItem"
        Me.Bewertung2ToolStripMenuItem.Text = "2"
        Me.Bewertung3ToolStripMenuItem.Name = "Bewertung3ToolStripMenuItem"
        Me.Bewertung3ToolStripMenuItem.Text = "3"
        Me.Bewertung4ToolStripMenuItem.Name = "Bewertung4ToolStripMenuItem"
        Me.Bewertung4ToolStripMenuItem.Text = "4"
        Me.Bewertung5ToolStripMenuItem.Name = "Bewertung5ToolStripMenuItem"
        Me.Bewertung5ToolStripMenuItem.Text = "5"
        Me.Bewertung6ToolStripMenuItem.Name = "Bewertung6ToolStripMenuItem"
        Me.Bewertung6ToolStripMenuItem.Text = "6"
        Me.TaktTempoZeigenToolStripMenuItem.Name = "TaktTempoZeigenToolStripMenuItem"
        Me.TaktTempoZeigenToolStripMenuItem.Text = "Taktschlag (Tempo zeigen)"
        Me.BereichAusrichtenToolStripMenuItem.Name = "BereichAusrichtenToolStripMenuItem"
        Me.BereichAusrichtenToolStripMenuItem.Text = "Bereich ausrichten"
        Me.ZeitmarkeSpeichernToolStripMenuItem.Name = "ZeitmarkeSpeichernToolStripMenuItem"
        Me.ZeitmarkeSpeichernToolStripMenuItem.Text = "Zeitmarke speichern"
        Me.AbspielenToolStripMenuItem.Name = "AbspielenToolStripMenuItem"
        Me.AbspielenToolStripMenuItem.Text = "Abspielen an/aus"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeraeteToolStripMenuItem, Me.FernsteuerungToolStripMenuItem, Me.MetronomToolStripMenuItem, Me.PlayerToolStripMenuItem, Me.TakeInfosToolStripMenuItem, Me.ToolStripSeparator2, Me.NachJedemTakeSpeichernToolStripMenuItem, Me.TakeBandpositionskontrolleToolStripMenuItem, Me.TakesAutomatischScrollenToolStripMenuItem, Me.ToolStripSeparator3, Me.RegistrierungToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Text = "E&xtras"
        Me.GeraeteToolStripMenuItem.Name = "GeraeteToolStripMenuItem"
        Me.GeraeteToolStripMenuItem.Text = "Geräte..."
        Me.FernsteuerungToolStripMenuItem.Name = "FernsteuerungToolStripMenuItem"
        Me.FernsteuerungToolStripMenuItem.Text = "Fernsteuerung..."
        Me.MetronomToolStripMenuItem.Name = "MetronomToolStripMenuItem"
        Me.MetronomToolStripMenuItem.Text = "Metronom..."
        Me.PlayerToolStripMenuItem.Name = "PlayerToolStripMenuItem"
        Me.PlayerToolStripMenuItem.Text = "Player..."
        Me.TakeInfosToolStripMenuItem.Name = "TakeInfosToolStripMenuItem"
        Me.TakeInfosToolStripMenuItem.Text = "Take-Infos..."
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.NachJedemTakeSpeichernToolStripMenuItem.CheckOnClick = True
        Me.NachJedemTakeSpeichernToolStripMenuItem.Name = "NachJedemTakeSpeichernToolStripMenuItem"
        Me.NachJedemTakeSpeichernToolStripMenuItem.Text = "Nach jedem Take speichern"
        Me.TakeBandpositionskontrolleToolStripMenuItem.Checked = True
        Me.TakeBandpositionskontrolleToolStripMenuItem.CheckOnClick = True
        Me.TakeBandpositionskontrolleToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TakeBandpositionskontrolleToolStripMenuItem.Name = "TakeBandpositionskontrolleToolStripMenuItem"
        Me.TakeBandpositionskontrolleToolStripMenuItem.Text = "Takes Bandpositionskontrolle"
        Me.TakesAutomatischScrollenToolStripMenuItem.Checked = True
        Me.TakesAutomatischScrollenToolStripMenuItem.CheckOnClick = True
        Me.TakesAutomatischScrollenToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TakesAutomatischScrollenToolStripMenuItem.Name = "TakesAutomatischScrollenToolStripMenuItem"
        Me.TakesAutomatischScrollenToolStripMenuItem.Text = "Takes automatisch scrollen"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.RegistrierungToolStripMenuItem.Name = "RegistrierungToolStripMenuItem"
        Me.RegistrierungToolStripMenuItem.Text = "Registrierung..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonAbschnitt, Me.ToolStripButtonRec})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(560, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'ToolStripButtonRec
        '
        Me.ToolStripButtonRec.CheckOnClick = True
        Me.ToolStripButtonRec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonRec.ForeColor = System.Drawing.Color.DarkRed
        Me.ToolStripButtonRec.Name = "ToolStripButtonRec"
        Me.ToolStripButtonRec.Text = "Aufnahmemodus"
        Me.ToolStripButtonRec.ToolTipText = "Aufnahmemodus an/aus (Fenster 'Takes' und 'Position & Status')"
        '
        'ToolStripButtonAbschnitt
        '
        Me.ToolStripButtonAbschnitt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonAbschnitt.Name = "ToolStripButtonAbschnitt"
        Me.ToolStripButtonAbschnitt.Text = "Abschnitt hinzufügen"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 418)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(560, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdStruktur
        '
        Me.grdStruktur.AllowUserToAddRows = False
        Me.grdStruktur.AllowUserToDeleteRows = False
        Me.grdStruktur.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colStart, Me.colTakte, Me.colTaktart, Me.colDauer, Me.colNotiz})
        Me.grdStruktur.Dock = System.Windows.Forms.DockStyle.Top
        Me.grdStruktur.Location = New System.Drawing.Point(0, 49)
        Me.grdStruktur.Name = "grdStruktur"
        Me.grdStruktur.RowHeadersWidth = 20
        Me.grdStruktur.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdStruktur.Size = New System.Drawing.Size(560, 170)
        Me.grdStruktur.TabIndex = 2
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colStart.HeaderText = "Start"
        Me.colStart.Name = "colStart"
        Me.colStart.Width = 50
        Me.colTakte.HeaderText = "Takte"
        Me.colTakte.Name = "colTakte"
        Me.colTakte.Width = 50
        Me.colTaktart.HeaderText = "Taktart"
        Me.colTaktart.Name = "colTaktart"
        Me.colTaktart.Width = 60
        Me.colDauer.HeaderText = "Dauer (ms)"
        Me.colDauer.Name = "colDauer"
        Me.colDauer.Width = 80
        Me.colNotiz.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colNotiz.HeaderText = "Notiz"
        Me.colNotiz.Name = "colNotiz"
        '
        'grdTakte
        '
        Me.grdTakte.AllowUserToAddRows = False
        Me.grdTakte.AllowUserToDeleteRows = False
        Me.grdTakte.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTakt, Me.colTaktTaktart, Me.colTaktDauer})
        Me.grdTakte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTakte.Location = New System.Drawing.Point(0, 219)
        Me.grdTakte.Name = "grdTakte"
        Me.grdTakte.RowHeadersWidth = 20
        Me.grdTakte.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdTakte.Size = New System.Drawing.Size(560, 159)
        Me.grdTakte.TabIndex = 3
        Me.colTakt.HeaderText = "Takt"
        Me.colTakt.Name = "colTakt"
        Me.colTakt.ReadOnly = True
        Me.colTakt.Width = 60
        Me.colTaktTaktart.HeaderText = "Taktart"
        Me.colTaktTaktart.Name = "colTaktTaktart"
        Me.colTaktTaktart.Width = 60
        Me.colTaktDauer.HeaderText = "Dauer (ms)"
        Me.colTaktDauer.Name = "colTaktDauer"
        Me.colTaktDauer.Width = 80
        '
        'pnlPosition
        '
        Me.pnlPosition.Controls.Add(Me.Label1)
        Me.pnlPosition.Controls.Add(Me.txtTakte)
        Me.pnlPosition.Controls.Add(Me.Label2)
        Me.pnlPosition.Controls.Add(Me.txtZeit)
        Me.pnlPosition.Controls.Add(Me.Label3)
        Me.pnlPosition.Controls.Add(Me.txtVon)
        Me.pnlPosition.Controls.Add(Me.Label4)
        Me.pnlPosition.Controls.Add(Me.txtBis)
        Me.pnlPosition.Controls.Add(Me.Label5)
        Me.pnlPosition.Controls.Add(Me.lblDifferenz)
        Me.pnlPosition.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPosition.Location = New System.Drawing.Point(0, 378)
        Me.pnlPosition.Name = "pnlPosition"
        Me.pnlPosition.Size = New System.Drawing.Size(560, 40)
        Me.pnlPosition.TabIndex = 4
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Takt"
        Me.txtTakte.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTakte.Location = New System.Drawing.Point(40, 10)
        Me.txtTakte.Name = "txtTakte"
        Me.txtTakte.Size = New System.Drawing.Size(70, 20)
        Me.txtTakte.TabIndex = 0
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(120, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Zeit"
        Me.txtZeit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtZeit.Location = New System.Drawing.Point(150, 10)
        Me.txtZeit.Name = "txtZeit"
        Me.txtZeit.Size = New System.Drawing.Size(70, 20)
        Me.txtZeit.TabIndex = 1
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(240, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Von"
        Me.txtVon.Location = New System.Drawing.Point(270, 10)
        Me.txtVon.Name = "txtVon"
        Me.txtVon.Size = New System.Drawing.Size(70, 20)
        Me.txtVon.TabIndex = 2
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(346, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Bis"
        Me.txtBis.Location = New System.Drawing.Point(372, 10)
        Me.txtBis.Name = "txtBis"
        Me.txtBis.Size = New System.Drawing.Size(70, 20)
        Me.txtBis.TabIndex = 3
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(448, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "="
        Me.lblDifferenz.AutoSize = True
        Me.lblDifferenz.Location = New System.Drawing.Point(466, 13)
        Me.lblDifferenz.Name = "lblDifferenz"
        '
        'frmTakeMon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 440)
        Me.Controls.Add(Me.grdTakte)
        Me.Controls.Add(Me.grdStruktur)
        Me.Controls.Add(Me.pnlPosition)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTakeMon"
        Me.Text = "TakeMon"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.grdStruktur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTakte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPosition.ResumeLayout(False)
        Me.pnlPosition.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OeffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernUnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakesUmbenennenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaketabelleKopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeMarkierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkeFrageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkeXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkePlusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkeMinusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaktanzahlNeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaktanzahlAlleNeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeanfangToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeendeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZeitEintragenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AufnahmeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NaechsterTaktToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PauseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchnellbewertungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bewertung6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaktTempoZeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BereichAusrichtenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZeitmarkeSpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbspielenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeraeteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FernsteuerungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MetronomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeInfosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NachJedemTakeSpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeBandpositionskontrolleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakesAutomatischScrollenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegistrierungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonRec As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAbschnitt As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grdStruktur As System.Windows.Forms.DataGridView
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTakte As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTaktart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDauer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNotiz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdTakte As System.Windows.Forms.DataGridView
    Friend WithEvents colTakt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTaktTaktart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTaktDauer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlPosition As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTakte As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtZeit As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtVon As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBis As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDifferenz As System.Windows.Forms.Label
End Class
