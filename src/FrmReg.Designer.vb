<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReg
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
        Me.lblVersion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtHardwareCode = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.cmdFreischalten = New System.Windows.Forms.Button
        Me.chkNichtAnzeigen = New System.Windows.Forms.CheckBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 12)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(356, 36)
        '
        'Label1, txtHardwareCode
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Hardwarecode"
        Me.txtHardwareCode.Location = New System.Drawing.Point(130, 56)
        Me.txtHardwareCode.Name = "txtHardwareCode"
        Me.txtHardwareCode.ReadOnly = True
        Me.txtHardwareCode.Size = New System.Drawing.Size(100, 20)
        Me.txtHardwareCode.TabStop = False
        '
        'Label2, txtCode
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Registrierungscode"
        Me.txtCode.Location = New System.Drawing.Point(130, 86)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(140, 20)
        Me.txtCode.TabIndex = 0
        '
        'cmdFreischalten
        '
        Me.cmdFreischalten.Location = New System.Drawing.Point(278, 84)
        Me.cmdFreischalten.Name = "cmdFreischalten"
        Me.cmdFreischalten.Size = New System.Drawing.Size(90, 23)
        Me.cmdFreischalten.TabIndex = 2
        Me.cmdFreischalten.Text = "Freischalten"
        '
        'chkNichtAnzeigen
        '
        Me.chkNichtAnzeigen.AutoSize = True
        Me.chkNichtAnzeigen.Location = New System.Drawing.Point(15, 124)
        Me.chkNichtAnzeigen.Name = "chkNichtAnzeigen"
        Me.chkNichtAnzeigen.TabIndex = 3
        Me.chkNichtAnzeigen.Text = "Beim Start nicht mehr anzeigen"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(278, 120)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(90, 23)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "Schließen"
        '
        'FrmReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(380, 156)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtHardwareCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.cmdFreischalten)
        Me.Controls.Add(Me.chkNichtAnzeigen)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TakeMon - Registrierung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHardwareCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdFreischalten As System.Windows.Forms.Button
    Friend WithEvents chkNichtAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
