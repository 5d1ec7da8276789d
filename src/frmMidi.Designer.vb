<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMidi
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboAuswahl = New System.Windows.Forms.ComboBox
        Me.cmdName = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboMidiIn = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboMidiOut = New System.Windows.Forms.ComboBox
        Me.chkRecCtrl = New System.Windows.Forms.CheckBox
        Me.chkMMC = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblPlayPos = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblRecPos = New System.Windows.Forms.Label
        Me.cmdFernsteuerung = New System.Windows.Forms.Button
        Me.tmrMidi = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Gerät"
        '
        'cboAuswahl
        '
        Me.cboAuswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuswahl.Items.AddRange(New Object() {"Player", "Gerät 1", "Gerät 2"})
        Me.cboAuswahl.Location = New System.Drawing.Point(90, 12)
        Me.cboAuswahl.Name = "cboAuswahl"
        Me.cboAuswahl.Size = New System.Drawing.Size(190, 21)
        Me.cboAuswahl.TabIndex = 0
        '
        'cmdName
        '
        Me.cmdName.Location = New System.Drawing.Point(286, 11)
        Me.cmdName.Name = "cmdName"
        Me.cmdName.Size = New System.Drawing.Size(30, 23)
        Me.cmdName.TabIndex = 1
        Me.cmdName.Text = "..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "MIDI In"
        '
        'cboMidiIn
        '
        Me.cboMidiIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMidiIn.Location = New System.Drawing.Point(90, 44)
        Me.cboMidiIn.Name = "cboMidiIn"
        Me.cboMidiIn.Size = New System.Drawing.Size(226, 21)
        Me.cboMidiIn.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "MIDI Out"
        '
        'cboMidiOut
        '
        Me.cboMidiOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMidiOut.Location = New System.Drawing.Point(90, 73)
        Me.cboMidiOut.Name = "cboMidiOut"
        Me.cboMidiOut.Size = New System.Drawing.Size(226, 21)
        Me.cboMidiOut.TabIndex = 3
        '
        'chkRecCtrl
        '
        Me.chkRecCtrl.AutoSize = True
        Me.chkRecCtrl.Location = New System.Drawing.Point(90, 102)
        Me.chkRecCtrl.Name = "chkRecCtrl"
        Me.chkRecCtrl.TabIndex = 4
        Me.chkRecCtrl.Text = "Aufnahme steuern"
        '
        'chkMMC
        '
        Me.chkMMC.AutoSize = True
        Me.chkMMC.Location = New System.Drawing.Point(90, 125)
        Me.chkMMC.Name = "chkMMC"
        Me.chkMMC.TabIndex = 5
        Me.chkMMC.Text = "MMC empfangen"
        '
        'Label4, lblStatus
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Status"
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(90, 156)
        Me.lblStatus.Name = "lblStatus"
        '
        'Label5, lblPlayPos
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 178)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Play-Position"
        Me.lblPlayPos.AutoSize = True
        Me.lblPlayPos.Location = New System.Drawing.Point(90, 178)
        Me.lblPlayPos.Name = "lblPlayPos"
        '
        'Label6, lblRecPos
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Rec-Position"
        Me.lblRecPos.AutoSize = True
        Me.lblRecPos.Location = New System.Drawing.Point(90, 200)
        Me.lblRecPos.Name = "lblRecPos"
        '
        'cmdFernsteuerung
        '
        Me.cmdFernsteuerung.Location = New System.Drawing.Point(196, 195)
        Me.cmdFernsteuerung.Name = "cmdFernsteuerung"
        Me.cmdFernsteuerung.Size = New System.Drawing.Size(120, 23)
        Me.cmdFernsteuerung.TabIndex = 6
        Me.cmdFernsteuerung.Text = "Fernsteuerung..."
        '
        'tmrMidi
        '
        Me.tmrMidi.Enabled = True
        Me.tmrMidi.Interval = 20
        '
        'frmMidi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 230)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboAuswahl)
        Me.Controls.Add(Me.cmdName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboMidiIn)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboMidiOut)
        Me.Controls.Add(Me.chkRecCtrl)
        Me.Controls.Add(Me.chkMMC)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblPlayPos)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblRecPos)
        Me.Controls.Add(Me.cmdFernsteuerung)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmMidi"
        Me.Text = "Geräte"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboAuswahl As System.Windows.Forms.ComboBox
    Friend WithEvents cmdName As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMidiIn As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboMidiOut As System.Windows.Forms.ComboBox
    Friend WithEvents chkRecCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkMMC As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPlayPos As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRecPos As System.Windows.Forms.Label
    Friend WithEvents cmdFernsteuerung As System.Windows.Forms.Button
    Friend WithEvents tmrMidi As System.Windows.Forms.Timer
End Class
