Partial Class InfoDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents WebLink As System.Windows.Forms.LinkLabel
    Friend WithEvents MailLink As System.Windows.Forms.LinkLabel
    Friend WithEvents VersionsLabel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InfoDialog))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.WebLink = New System.Windows.Forms.LinkLabel
        Me.MailLink = New System.Windows.Forms.LinkLabel
        Me.OKButton = New System.Windows.Forms.Button
        Me.VersionsLabel = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(66, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Demo .NET Puzzle"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(66, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "(c) 2003 Example Puzzle Vendor"
        '
        'WebLink
        '
        Me.WebLink.AutoSize = True
        Me.WebLink.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.WebLink.Location = New System.Drawing.Point(66, 101)
        Me.WebLink.Name = "WebLink"
        Me.WebLink.Size = New System.Drawing.Size(183, 18)
        Me.WebLink.TabIndex = 3
        Me.WebLink.TabStop = True
        Me.WebLink.Text = "http://www.puzzle-vendor.example/puzzle/"
        '
        'MailLink
        '
        Me.MailLink.AutoSize = True
        Me.MailLink.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MailLink.Location = New System.Drawing.Point(66, 120)
        Me.MailLink.Name = "MailLink"
        Me.MailLink.Size = New System.Drawing.Size(140, 18)
        Me.MailLink.TabIndex = 4
        Me.MailLink.TabStop = True
        Me.MailLink.Text = "info@puzzle-vendor.example"
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(264, 13)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(72, 25)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        '
        'VersionsLabel
        '
        Me.VersionsLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.VersionsLabel.Location = New System.Drawing.Point(66, 38)
        Me.VersionsLabel.Name = "VersionsLabel"
        Me.VersionsLabel.Size = New System.Drawing.Size(174, 18)
        Me.VersionsLabel.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 25)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'InfoDialog
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(343, 148)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.VersionsLabel)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.MailLink)
        Me.Controls.Add(Me.WebLink)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InfoDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Info"
        Me.ResumeLayout(False)

    End Sub

End Class
