<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFernsteuerung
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFernsteuerung))
        Me.cboEvent = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMidi = New System.Windows.Forms.TextBox
        Me.cmdMidiSend = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTasten = New System.Windows.Forms.TextBox
        Me.cmdTastenSend = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtWarten = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboEvent
        '
        Me.cboEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEvent.FormattingEnabled = True
        Me.cboEvent.Items.AddRange(New Object() {"Gerät Stopp", "Gerät Pause", "Gerät Play", "Gerät Record", "Gerät Record Pause", "", "Take übernehmen", "Take verwerfen", "Neuer Take bei laufender Aufnahme", "Fehlstart"})
        Me.cboEvent.Location = New System.Drawing.Point(18, 35)
        Me.cboEvent.Name = "cboEvent"
        Me.cboEvent.Size = New System.Drawing.Size(184, 21)
        Me.cboEvent.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ereignis:"
        '
        'txtMidi
        '
        Me.txtMidi.Location = New System.Drawing.Point(6, 19)
        Me.txtMidi.Name = "txtMidi"
        Me.txtMidi.Size = New System.Drawing.Size(148, 20)
        Me.txtMidi.TabIndex = 2
        '
        'cmdMidiSend
        '
        Me.cmdMidiSend.Location = New System.Drawing.Point(207, 19)
        Me.cmdMidiSend.Name = "cmdMidiSend"
        Me.cmdMidiSend.Size = New System.Drawing.Size(83, 31)
        Me.cmdMidiSend.TabIndex = 4
        Me.cmdMidiSend.Text = "Senden"
        Me.cmdMidiSend.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtMidi)
        Me.GroupBox1.Controls.Add(Me.cmdMidiSend)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(299, 103)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Midi-Controller"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 39)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Das hier eingestellte Controller-Signal " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wird nach der MMC-Nachricht " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "über den MIDI-Out-Port gesendet."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtTasten)
        Me.GroupBox2.Controls.Add(Me.cmdTastenSend)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 198)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(299, 103)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tasten"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 52)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Die hier eingestellten Tasten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "werden auf einer im Gerätefenster " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mit '#' gekennzeichneten, offenen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Anwendung ""gedrückt""."
        '
        'txtTasten
        '
        Me.txtTasten.Location = New System.Drawing.Point(6, 19)
        Me.txtTasten.Name = "txtTasten"
        Me.txtTasten.Size = New System.Drawing.Size(148, 20)
        Me.txtTasten.TabIndex = 2
        '
        'cmdTastenSend
        '
        Me.cmdTastenSend.Location = New System.Drawing.Point(207, 19)
        Me.cmdTastenSend.Name = "cmdTastenSend"
        Me.cmdTastenSend.Size = New System.Drawing.Size(83, 31)
        Me.cmdTastenSend.TabIndex = 4
        Me.cmdTastenSend.Text = "Senden"
        Me.cmdTastenSend.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(119, 320)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 31)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "Übernehmen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtWarten
        '
        Me.txtWarten.Location = New System.Drawing.Point(232, 36)
        Me.txtWarten.Name = "txtWarten"
        Me.txtWarten.Size = New System.Drawing.Size(27, 20)
        Me.txtWarten.TabIndex = 10
        Me.txtWarten.Text = "100"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(231, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Warten:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(265, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "ms"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(222, 320)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(83, 32)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "Schliessen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(12, 320)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(83, 32)
        Me.cmdBack.TabIndex = 14
        Me.cmdBack.Text = "Zurücksetzen"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'frmFernsteuerung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(323, 369)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtWarten)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboEvent)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFernsteuerung"
        Me.Text = "Fernsteuerung"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboEvent As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMidi As System.Windows.Forms.TextBox
    Friend WithEvents cmdMidiSend As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTasten As System.Windows.Forms.TextBox
    Friend WithEvents cmdTastenSend As System.Windows.Forms.Button
    Friend WithEvents txtWarten As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
End Class
