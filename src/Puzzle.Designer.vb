Partial Class Puzzle
#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then If Not (components Is Nothing) Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub   'Dispose

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuePuzzle As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Beenden As System.Windows.Forms.MenuItem
    Friend WithEvents Loesen As System.Windows.Forms.MenuItem
    Friend WithEvents Mischen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDimension As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Info As System.Windows.Forms.MenuItem
    Friend WithEvents BildOeffnen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents BildEntfernen As System.Windows.Forms.MenuItem
    Friend WithEvents NummernEinblenden As System.Windows.Forms.MenuItem
    Friend WithEvents NummernDunkel As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Puzzle))
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuePuzzle = New System.Windows.Forms.MenuItem
        Me.Mischen = New System.Windows.Forms.MenuItem
        Me.Loesen = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.BildOeffnen = New System.Windows.Forms.MenuItem
        Me.BildEntfernen = New System.Windows.Forms.MenuItem
        Me.NummernDunkel = New System.Windows.Forms.MenuItem
        Me.NummernEinblenden = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Beenden = New System.Windows.Forms.MenuItem
        Me.MenuDimension = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.Info = New System.Windows.Forms.MenuItem
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuePuzzle, Me.MenuDimension, Me.MenuItem1})
        '
        'MenuePuzzle
        '
        Me.MenuePuzzle.Index = 0
        Me.MenuePuzzle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Mischen, Me.Loesen, Me.MenuItem4, Me.BildOeffnen, Me.BildEntfernen, Me.NummernDunkel, Me.NummernEinblenden, Me.MenuItem2, Me.Beenden})
        Me.MenuePuzzle.Text = "&Puzzle"
        '
        'Mischen
        '
        Me.Mischen.Index = 0
        Me.Mischen.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.Mischen.Text = "&Mischen"
        '
        'Loesen
        '
        Me.Loesen.Index = 1
        Me.Loesen.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.Loesen.Text = "&Lösen"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "-"
        '
        'BildOeffnen
        '
        Me.BildOeffnen.Index = 3
        Me.BildOeffnen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.BildOeffnen.Text = "Bild &öffnen..."
        '
        'BildEntfernen
        '
        Me.BildEntfernen.Enabled = False
        Me.BildEntfernen.Index = 4
        Me.BildEntfernen.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.BildEntfernen.Text = "Bild &entfernen"
        '
        'NummernDunkel
        '
        Me.NummernDunkel.Index = 5
        Me.NummernDunkel.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.NummernDunkel.Text = "Nummern &dunkel darstellen"
        '
        'NummernEinblenden
        '
        Me.NummernEinblenden.Checked = True
        Me.NummernEinblenden.Enabled = False
        Me.NummernEinblenden.Index = 6
        Me.NummernEinblenden.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.NummernEinblenden.Text = "&Nummern einblenden"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 7
        Me.MenuItem2.Text = "-"
        '
        'Beenden
        '
        Me.Beenden.Index = 8
        Me.Beenden.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.Beenden.Text = "&Beenden"
        '
        'MenuDimension
        '
        Me.MenuDimension.Index = 1
        Me.MenuDimension.Text = "&Dimension"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Info})
        Me.MenuItem1.Text = "&?"
        '
        'Info
        '
        Me.Info.Index = 0
        Me.Info.Text = "&Info..."
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 337)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(332, 22)
        Me.StatusBar.TabIndex = 0
        '
        'Puzzle
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(332, 359)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.StatusBar})
        Me.Cursor = System.Windows.Forms.Cursors.No
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu
        Me.Name = "Puzzle"
        Me.Text = "Puzzle"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
