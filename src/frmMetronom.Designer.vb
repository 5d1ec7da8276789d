<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMetronom
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMetronom))
        Me.txtMetrum = New System.Windows.Forms.TextBox()
        Me.cboNote = New System.Windows.Forms.ComboBox()
        Me.cboTaktart = New System.Windows.Forms.ComboBox()
        Me.fraSettings = New System.Windows.Forms.GroupBox()
        Me.txtZeit = New System.Windows.Forms.TextBox()
        Me.chkDurchschnitt = New System.Windows.Forms.CheckBox()
        Me.txtProz = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTaktLen = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblBeat1 = New System.Windows.Forms.Label()
        Me.lblBeat2 = New System.Windows.Forms.Label()
        Me.lblBeat3 = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraInfo = New System.Windows.Forms.GroupBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.chkSound = New System.Windows.Forms.CheckBox()
        Me.tmrBeat = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBeatEnde = New System.Windows.Forms.Timer(Me.components)
        Me.chkRelativ = New System.Windows.Forms.CheckBox()
        Me.fraAufnahme = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLeise = New System.Windows.Forms.TextBox()
        Me.txtLaut = New System.Windows.Forms.TextBox()
        Me.cboBandStart = New System.Windows.Forms.ComboBox()
        Me.fraSettings.SuspendLayout()
        Me.fraInfo.SuspendLayout()
        Me.fraAufnahme.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMetrum
        '
        Me.txtMetrum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMetrum.Location = New System.Drawing.Point(17, 16)
        Me.txtMetrum.Name = "txtMetrum"
        Me.txtMetrum.Size = New System.Drawing.Size(40, 26)
        Me.txtMetrum.TabIndex = 13
        Me.txtMetrum.Text = "120"
        '
        'cboNote
        '
        Me.cboNote.Font = New System.Drawing.Font("Rhythms", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNote.FormattingEnabled = True
        Me.cboNote.Items.AddRange(New Object() {"", "s", "s.", "e", "e.", "q", "q.", "h", "h.", "w", "w."})
        Me.cboNote.Location = New System.Drawing.Point(369, 21)
        Me.cboNote.Name = "cboNote"
        Me.cboNote.Size = New System.Drawing.Size(36, 36)
        Me.cboNote.TabIndex = 11
        Me.cboNote.Text = "w"
        Me.cboNote.Visible = False
        '
        'cboTaktart
        '
        Me.cboTaktart.FormattingEnabled = True
        Me.cboTaktart.Items.AddRange(New Object() {" - ", "2/4", "3/4", "4/4", "6/8"})
        Me.cboTaktart.Location = New System.Drawing.Point(130, 9)
        Me.cboTaktart.Name = "cboTaktart"
        Me.cboTaktart.Size = New System.Drawing.Size(49, 21)
        Me.cboTaktart.TabIndex = 14
        '
        'fraSettings
        '
        Me.fraSettings.Controls.Add(Me.txtZeit)
        Me.fraSettings.Controls.Add(Me.chkDurchschnitt)
        Me.fraSettings.Controls.Add(Me.txtProz)
        Me.fraSettings.Controls.Add(Me.Label1)
        Me.fraSettings.Controls.Add(Me.txtTaktLen)
        Me.fraSettings.Controls.Add(Me.cboTaktart)
        Me.fraSettings.Controls.Add(Me.txtMetrum)
        Me.fraSettings.Controls.Add(Me.Label7)
        Me.fraSettings.Location = New System.Drawing.Point(18, 12)
        Me.fraSettings.Name = "fraSettings"
        Me.fraSettings.Size = New System.Drawing.Size(216, 76)
        Me.fraSettings.TabIndex = 16
        Me.fraSettings.TabStop = False
        '
        'txtZeit
        '
        Me.txtZeit.Location = New System.Drawing.Point(129, 53)
        Me.txtZeit.Name = "txtZeit"
        Me.txtZeit.Size = New System.Drawing.Size(54, 20)
        Me.txtZeit.TabIndex = 21
        '
        'chkDurchschnitt
        '
        Me.chkDurchschnitt.AutoSize = True
        Me.chkDurchschnitt.Location = New System.Drawing.Point(6, 56)
        Me.chkDurchschnitt.Name = "chkDurchschnitt"
        Me.chkDurchschnitt.Size = New System.Drawing.Size(66, 17)
        Me.chkDurchschnitt.TabIndex = 20
        Me.chkDurchschnitt.Text = "Auswahl"
        Me.chkDurchschnitt.UseVisualStyleBackColor = True
        '
        'txtProz
        '
        Me.txtProz.Location = New System.Drawing.Point(75, 21)
        Me.txtProz.Name = "txtProz"
        Me.txtProz.Size = New System.Drawing.Size(27, 20)
        Me.txtProz.TabIndex = 18
        Me.txtProz.Text = "100"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(182, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "ms"
        '
        'txtTaktLen
        '
        Me.txtTaktLen.Location = New System.Drawing.Point(129, 30)
        Me.txtTaktLen.Name = "txtTaktLen"
        Me.txtTaktLen.Size = New System.Drawing.Size(50, 20)
        Me.txtTaktLen.TabIndex = 16
        Me.txtTaktLen.Text = "1000"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(99, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "%"
        '
        'lblBeat1
        '
        Me.lblBeat1.BackColor = System.Drawing.Color.Olive
        Me.lblBeat1.Location = New System.Drawing.Point(15, 95)
        Me.lblBeat1.Name = "lblBeat1"
        Me.lblBeat1.Size = New System.Drawing.Size(132, 85)
        Me.lblBeat1.TabIndex = 17
        Me.lblBeat1.Visible = False
        '
        'lblBeat2
        '
        Me.lblBeat2.BackColor = System.Drawing.Color.Olive
        Me.lblBeat2.Location = New System.Drawing.Point(102, 95)
        Me.lblBeat2.Name = "lblBeat2"
        Me.lblBeat2.Size = New System.Drawing.Size(132, 55)
        Me.lblBeat2.TabIndex = 18
        Me.lblBeat2.Visible = False
        '
        'lblBeat3
        '
        Me.lblBeat3.BackColor = System.Drawing.Color.Olive
        Me.lblBeat3.Location = New System.Drawing.Point(102, 125)
        Me.lblBeat3.Name = "lblBeat3"
        Me.lblBeat3.Size = New System.Drawing.Size(132, 55)
        Me.lblBeat3.TabIndex = 19
        Me.lblBeat3.Visible = False
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(245, 198)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(105, 28)
        Me.cmdOk.TabIndex = 20
        Me.cmdOk.Text = "Übernehmen"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(245, 232)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(105, 28)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Schliessen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'fraInfo
        '
        Me.fraInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.fraInfo.Controls.Add(Me.lblInfo)
        Me.fraInfo.Location = New System.Drawing.Point(245, 12)
        Me.fraInfo.Name = "fraInfo"
        Me.fraInfo.Size = New System.Drawing.Size(103, 159)
        Me.fraInfo.TabIndex = 22
        Me.fraInfo.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblInfo.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo.Location = New System.Drawing.Point(6, 16)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(89, 123)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = " Strg+" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'P' &Pause" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'T' &Ton " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'D' &Dynamisch" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "+/- Metrum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(+Alt für Prozent)"
        '
        'chkSound
        '
        Me.chkSound.AutoSize = True
        Me.chkSound.Location = New System.Drawing.Point(24, 183)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.Size = New System.Drawing.Size(57, 17)
        Me.chkSound.TabIndex = 23
        Me.chkSound.Text = "Sound"
        Me.chkSound.UseVisualStyleBackColor = True
        '
        'tmrBeatEnde
        '
        Me.tmrBeatEnde.Interval = 3000
        '
        'chkRelativ
        '
        Me.chkRelativ.AutoSize = True
        Me.chkRelativ.Location = New System.Drawing.Point(243, 173)
        Me.chkRelativ.Name = "chkRelativ"
        Me.chkRelativ.Size = New System.Drawing.Size(59, 17)
        Me.chkRelativ.TabIndex = 24
        Me.chkRelativ.Text = "Relativ"
        Me.chkRelativ.UseVisualStyleBackColor = True
        '
        'fraAufnahme
        '
        Me.fraAufnahme.Controls.Add(Me.Label3)
        Me.fraAufnahme.Controls.Add(Me.Label2)
        Me.fraAufnahme.Controls.Add(Me.txtLeise)
        Me.fraAufnahme.Controls.Add(Me.txtLaut)
        Me.fraAufnahme.Enabled = False
        Me.fraAufnahme.Location = New System.Drawing.Point(96, 204)
        Me.fraAufnahme.Name = "fraAufnahme"
        Me.fraAufnahme.Size = New System.Drawing.Size(138, 56)
        Me.fraAufnahme.TabIndex = 26
        Me.fraAufnahme.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "2. leise vorzählen: "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "1. laut vorzählen: "
        '
        'txtLeise
        '
        Me.txtLeise.Location = New System.Drawing.Point(103, 29)
        Me.txtLeise.Name = "txtLeise"
        Me.txtLeise.Size = New System.Drawing.Size(24, 20)
        Me.txtLeise.TabIndex = 1
        Me.txtLeise.Text = "2"
        '
        'txtLaut
        '
        Me.txtLaut.Location = New System.Drawing.Point(103, 9)
        Me.txtLaut.Name = "txtLaut"
        Me.txtLaut.Size = New System.Drawing.Size(24, 20)
        Me.txtLaut.TabIndex = 0
        Me.txtLaut.Text = "2"
        '
        'cboBandStart
        '
        Me.cboBandStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBandStart.FormattingEnabled = True
        Me.cboBandStart.Items.AddRange(New Object() {"Aufnahmekontrolle aus", "Bandstart vor 1.", "Bandstart vor 2.", "ohne Bandstart"})
        Me.cboBandStart.Location = New System.Drawing.Point(96, 181)
        Me.cboBandStart.Name = "cboBandStart"
        Me.cboBandStart.Size = New System.Drawing.Size(138, 21)
        Me.cboBandStart.TabIndex = 27
        '
        'frmMetronom
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(357, 265)
        Me.Controls.Add(Me.cboBandStart)
        Me.Controls.Add(Me.fraAufnahme)
        Me.Controls.Add(Me.chkSound)
        Me.Controls.Add(Me.fraInfo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cboNote)
        Me.Controls.Add(Me.lblBeat3)
        Me.Controls.Add(Me.lblBeat2)
        Me.Controls.Add(Me.lblBeat1)
        Me.Controls.Add(Me.fraSettings)
        Me.Controls.Add(Me.chkRelativ)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMetronom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Metronom"
        Me.TopMost = True
        Me.fraSettings.ResumeLayout(False)
        Me.fraSettings.PerformLayout()
        Me.fraInfo.ResumeLayout(False)
        Me.fraAufnahme.ResumeLayout(False)
        Me.fraAufnahme.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtMetrum As System.Windows.Forms.TextBox
    Friend WithEvents cboNote As System.Windows.Forms.ComboBox
    Friend WithEvents cboTaktart As System.Windows.Forms.ComboBox
    Friend WithEvents fraSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTaktLen As System.Windows.Forms.TextBox
    Friend WithEvents lblBeat1 As System.Windows.Forms.Label
    Friend WithEvents lblBeat2 As System.Windows.Forms.Label
    Friend WithEvents lblBeat3 As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents fraInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents chkSound As System.Windows.Forms.CheckBox
    Friend WithEvents txtProz As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkDurchschnitt As System.Windows.Forms.CheckBox
    Friend WithEvents tmrBeat As System.Windows.Forms.Timer
    Friend WithEvents tmrBeatEnde As System.Windows.Forms.Timer
    Friend WithEvents txtZeit As System.Windows.Forms.TextBox
    Friend WithEvents chkRelativ As System.Windows.Forms.CheckBox
    Friend WithEvents fraAufnahme As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLeise As System.Windows.Forms.TextBox
    Friend WithEvents txtLaut As System.Windows.Forms.TextBox
    Friend WithEvents cboBandStart As System.Windows.Forms.ComboBox
End Class
