<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTakeInfos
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager( _
            GetType(frmTakeInfos))
        Me.grdTakeInfo = New System.Windows.Forms.DataGridView
        Me.grbBewertung = New System.Windows.Forms.GroupBox
        Me.cmdBew7 = New System.Windows.Forms.Button
        Me.cmdBew6 = New System.Windows.Forms.Button
        Me.cmdBew5 = New System.Windows.Forms.Button
        Me.cmdBew4 = New System.Windows.Forms.Button
        Me.cmdBew3 = New System.Windows.Forms.Button
        Me.cmdBew2 = New System.Windows.Forms.Button
        Me.cmdBew1 = New System.Windows.Forms.Button
        Me.lstType = New System.Windows.Forms.CheckedListBox
        Me.tmrGridUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.grbAnzeige = New System.Windows.Forms.GroupBox
        Me.cmdAlles = New System.Windows.Forms.Button
        Me.cmdBewertungen = New System.Windows.Forms.Button
        Me.grpTyp = New System.Windows.Forms.GroupBox
        Me.cmdNeu = New System.Windows.Forms.Button
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        CType(Me.grdTakeInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBewertung.SuspendLayout()
        Me.grbAnzeige.SuspendLayout()
        Me.grpTyp.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdTakeInfo
        '
        Me.grdTakeInfo.AllowUserToAddRows = False
        Me.grdTakeInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTakeInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTakeInfo.Location = New System.Drawing.Point(0, 0)
        Me.grdTakeInfo.Name = "grdTakeInfo"
        Me.grdTakeInfo.RowTemplate.Height = 16
        Me.grdTakeInfo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdTakeInfo.Size = New System.Drawing.Size(875, 255)
        Me.grdTakeInfo.TabIndex = 0
        '
        'grbBewertung
        '
        Me.grbBewertung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbBewertung.Controls.Add(Me.cmdBew7)
        Me.grbBewertung.Controls.Add(Me.cmdBew6)
        Me.grbBewertung.Controls.Add(Me.cmdBew5)
        Me.grbBewertung.Controls.Add(Me.cmdBew4)
        Me.grbBewertung.Controls.Add(Me.cmdBew3)
        Me.grbBewertung.Controls.Add(Me.cmdBew2)
        Me.grbBewertung.Controls.Add(Me.cmdBew1)
        Me.grbBewertung.Location = New System.Drawing.Point(477, 275)
        Me.grbBewertung.Name = "grbBewertung"
        Me.grbBewertung.Size = New System.Drawing.Size(307, 70)
        Me.grbBewertung.TabIndex = 1
        Me.grbBewertung.TabStop = False
        Me.grbBewertung.Text = "Bewertung"
        '
        'cmdBew7
        '
        Me.cmdBew7.BackColor = System.Drawing.Color.Gray
        Me.cmdBew7.Enabled = False
        Me.cmdBew7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew7.Location = New System.Drawing.Point(264, 25)
        Me.cmdBew7.Name = "cmdBew7"
        Me.cmdBew7.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew7.TabIndex = 6
        Me.cmdBew7.Tag = "30000"
        Me.cmdBew7.Text = "6"
        Me.cmdBew7.UseVisualStyleBackColor = False
        '
        'cmdBew6
        '
        Me.cmdBew6.BackColor = System.Drawing.Color.Red
        Me.cmdBew6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew6.Location = New System.Drawing.Point(221, 25)
        Me.cmdBew6.Name = "cmdBew6"
        Me.cmdBew6.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew6.TabIndex = 5
        Me.cmdBew6.Tag = "20000"
        Me.cmdBew6.Text = "5"
        Me.cmdBew6.UseVisualStyleBackColor = False
        '
        'cmdBew5
        '
        Me.cmdBew5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdBew5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew5.Location = New System.Drawing.Point(178, 25)
        Me.cmdBew5.Name = "cmdBew5"
        Me.cmdBew5.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew5.TabIndex = 4
        Me.cmdBew5.Tag = "10000"
        Me.cmdBew5.Text = "4"
        Me.cmdBew5.UseVisualStyleBackColor = False
        '
        'cmdBew4
        '
        Me.cmdBew4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew4.Location = New System.Drawing.Point(135, 25)
        Me.cmdBew4.Name = "cmdBew4"
        Me.cmdBew4.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew4.TabIndex = 3
        Me.cmdBew4.Text = "3"
        Me.cmdBew4.UseVisualStyleBackColor = True
        '
        'cmdBew3
        '
        Me.cmdBew3.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdBew3.BackColor = System.Drawing.Color.Lime
        Me.cmdBew3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew3.Location = New System.Drawing.Point(92, 25)
        Me.cmdBew3.Name = "cmdBew3"
        Me.cmdBew3.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew3.TabIndex = 2
        Me.cmdBew3.Tag = "-10000"
        Me.cmdBew3.Text = "2"
        Me.cmdBew3.UseVisualStyleBackColor = False
        '
        'cmdBew2
        '
        Me.cmdBew2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdBew2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew2.Location = New System.Drawing.Point(49, 25)
        Me.cmdBew2.Name = "cmdBew2"
        Me.cmdBew2.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew2.TabIndex = 1
        Me.cmdBew2.Tag = "-20000"
        Me.cmdBew2.Text = "1"
        Me.cmdBew2.UseVisualStyleBackColor = False
        '
        'cmdBew1
        '
        Me.cmdBew1.BackColor = System.Drawing.Color.Gray
        Me.cmdBew1.Enabled = False
        Me.cmdBew1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBew1.Location = New System.Drawing.Point(6, 25)
        Me.cmdBew1.Name = "cmdBew1"
        Me.cmdBew1.Size = New System.Drawing.Size(37, 34)
        Me.cmdBew1.TabIndex = 0
        Me.cmdBew1.Tag = "0"
        Me.cmdBew1.Text = "0"
        Me.cmdBew1.UseVisualStyleBackColor = False
        '
        'lstType
        '
        Me.lstType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstType.FormattingEnabled = True
        Me.lstType.Items.AddRange(New Object() {"Take", "Fehlstart", "Bewertung", "Position", "Sprungmarke", "Schnitt", "MIDI-Out"})
        Me.lstType.Location = New System.Drawing.Point(12, 266)
        Me.lstType.Name = "lstType"
        Me.lstType.Size = New System.Drawing.Size(118, 79)
        Me.lstType.TabIndex = 4
        '
        'tmrGridUpdate
        '
        '
        'grbAnzeige
        '
        Me.grbAnzeige.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grbAnzeige.Controls.Add(Me.cmdAlles)
        Me.grbAnzeige.Controls.Add(Me.cmdBewertungen)
        Me.grbAnzeige.Location = New System.Drawing.Point(140, 261)
        Me.grbAnzeige.Name = "grbAnzeige"
        Me.grbAnzeige.Size = New System.Drawing.Size(96, 84)
        Me.grbAnzeige.TabIndex = 5
        Me.grbAnzeige.TabStop = False
        Me.grbAnzeige.Text = "Typ-Anzeige"
        '
        'cmdAlles
        '
        Me.cmdAlles.Location = New System.Drawing.Point(6, 24)
        Me.cmdAlles.Name = "cmdAlles"
        Me.cmdAlles.Size = New System.Drawing.Size(84, 24)
        Me.cmdAlles.TabIndex = 1
        Me.cmdAlles.Text = "Alles"
        Me.cmdAlles.UseVisualStyleBackColor = True
        '
        'cmdBewertungen
        '
        Me.cmdBewertungen.Location = New System.Drawing.Point(6, 54)
        Me.cmdBewertungen.Name = "cmdBewertungen"
        Me.cmdBewertungen.Size = New System.Drawing.Size(84, 24)
        Me.cmdBewertungen.TabIndex = 0
        Me.cmdBewertungen.Text = "Bewertungen"
        Me.cmdBewertungen.UseVisualStyleBackColor = True
        '
        'grpTyp
        '
        Me.grpTyp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpTyp.Controls.Add(Me.cmdNeu)
        Me.grpTyp.Controls.Add(Me.cmdDel)
        Me.grpTyp.Location = New System.Drawing.Point(256, 261)
        Me.grpTyp.Name = "grpTyp"
        Me.grpTyp.Size = New System.Drawing.Size(96, 84)
        Me.grpTyp.TabIndex = 7
        Me.grpTyp.TabStop = False
        Me.grpTyp.Text = "Bearbeiten"
        '
        'cmdNeu
        '
        Me.cmdNeu.Location = New System.Drawing.Point(6, 24)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(84, 24)
        Me.cmdNeu.TabIndex = 1
        Me.cmdNeu.Text = "Neu"
        Me.cmdNeu.UseVisualStyleBackColor = True
        '
        'cmdDel
        '
        Me.cmdDel.Location = New System.Drawing.Point(6, 54)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(84, 24)
        Me.cmdDel.TabIndex = 0
        Me.cmdDel.Text = "Löschen"
        Me.cmdDel.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(797, 300)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(67, 45)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "Schliessen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmTakeInfos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(876, 357)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.grpTyp)
        Me.Controls.Add(Me.grbAnzeige)
        Me.Controls.Add(Me.lstType)
        Me.Controls.Add(Me.grbBewertung)
        Me.Controls.Add(Me.grdTakeInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmTakeInfos"
        Me.Text = "TakeInfos"
        CType(Me.grdTakeInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBewertung.ResumeLayout(False)
        Me.grbAnzeige.ResumeLayout(False)
        Me.grpTyp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdTakeInfo As System.Windows.Forms.DataGridView
    Friend WithEvents grbBewertung As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBew7 As System.Windows.Forms.Button
    Friend WithEvents cmdBew6 As System.Windows.Forms.Button
    Friend WithEvents cmdBew5 As System.Windows.Forms.Button
    Friend WithEvents cmdBew4 As System.Windows.Forms.Button
    Friend WithEvents cmdBew3 As System.Windows.Forms.Button
    Friend WithEvents cmdBew2 As System.Windows.Forms.Button
    Friend WithEvents cmdBew1 As System.Windows.Forms.Button
    Friend WithEvents lstType As System.Windows.Forms.CheckedListBox
    Friend WithEvents tmrGridUpdate As System.Windows.Forms.Timer
    Friend WithEvents grbAnzeige As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAlles As System.Windows.Forms.Button
    Friend WithEvents cmdBewertungen As System.Windows.Forms.Button
    Friend WithEvents grpTyp As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNeu As System.Windows.Forms.Button
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
