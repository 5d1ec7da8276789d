<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlayer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlayer))
        Me.DirectorySearcher1 = New System.DirectoryServices.DirectorySearcher
        Me.AxPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.AktuelleZeitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZurMusikstrukturToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZurDifferenzzeitVonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZurDifferenzzeit2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.AlsTakeanfangToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlsTakeendeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.AxPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DirectorySearcher1
        '
        Me.DirectorySearcher1.ClientTimeout = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerPageTimeLimit = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerTimeLimit = System.TimeSpan.Parse("-00:00:01")
        '
        'AxPlayer
        '
        Me.AxPlayer.AllowDrop = True
        Me.AxPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxPlayer.Enabled = True
        Me.AxPlayer.Location = New System.Drawing.Point(0, 24)
        Me.AxPlayer.Name = "AxPlayer"
        Me.AxPlayer.OcxState = CType(resources.GetObject("AxPlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxPlayer.Size = New System.Drawing.Size(304, 156)
        Me.AxPlayer.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AktuelleZeitToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(304, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'AktuelleZeitToolStripMenuItem
        '
        Me.AktuelleZeitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZurMusikstrukturToolStripMenuItem, Me.ZurDifferenzzeitVonToolStripMenuItem, Me.ZurDifferenzzeit2ToolStripMenuItem, Me.ToolStripMenuItem1, Me.AlsTakeanfangToolStripMenuItem, Me.AlsTakeendeToolStripMenuItem})
        Me.AktuelleZeitToolStripMenuItem.Name = "AktuelleZeitToolStripMenuItem"
        Me.AktuelleZeitToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.AktuelleZeitToolStripMenuItem.Text = "Aktuelle Zeit"
        '
        'ZurMusikstrukturToolStripMenuItem
        '
        Me.ZurMusikstrukturToolStripMenuItem.Name = "ZurMusikstrukturToolStripMenuItem"
        Me.ZurMusikstrukturToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ZurMusikstrukturToolStripMenuItem.Text = "Zur Musikstruktur Zeit"
        '
        'ZurDifferenzzeitVonToolStripMenuItem
        '
        Me.ZurDifferenzzeitVonToolStripMenuItem.Name = "ZurDifferenzzeitVonToolStripMenuItem"
        Me.ZurDifferenzzeitVonToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ZurDifferenzzeitVonToolStripMenuItem.Text = "Zur Differenzzeit 1"
        '
        'ZurDifferenzzeit2ToolStripMenuItem
        '
        Me.ZurDifferenzzeit2ToolStripMenuItem.Name = "ZurDifferenzzeit2ToolStripMenuItem"
        Me.ZurDifferenzzeit2ToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ZurDifferenzzeit2ToolStripMenuItem.Text = "Zur Differenzzeit 2"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(175, 6)
        '
        'AlsTakeanfangToolStripMenuItem
        '
        Me.AlsTakeanfangToolStripMenuItem.Name = "AlsTakeanfangToolStripMenuItem"
        Me.AlsTakeanfangToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.AlsTakeanfangToolStripMenuItem.Text = "Als Take-Anfang"
        '
        'AlsTakeendeToolStripMenuItem
        '
        Me.AlsTakeendeToolStripMenuItem.Name = "AlsTakeendeToolStripMenuItem"
        Me.AlsTakeendeToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.AlsTakeendeToolStripMenuItem.Text = "Als Take-Ende"
        '
        'frmPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 180)
        Me.Controls.Add(Me.AxPlayer)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmPlayer"
        Me.Text = "Player"
        CType(Me.AxPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DirectorySearcher1 As System.DirectoryServices.DirectorySearcher
    Friend WithEvents AxPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents AktuelleZeitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZurMusikstrukturToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlsTakeanfangToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlsTakeendeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZurDifferenzzeitVonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZurDifferenzzeit2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
