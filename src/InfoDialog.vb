''' <summary>
''' Small dialog that shows the running version and opens the web page or a new mail message when a
''' link is clicked.
''' </summary>
Public Class InfoDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub WebLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebLink.LinkClicked
        ' Process.Start passes the address to the shell, which opens it in the default browser.
        Process.Start("http://www.puzzle-vendor.example/puzzle/")
    End Sub

    Private Sub MailLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles MailLink.LinkClicked
        ' The mailto scheme makes the shell open the default mail program with a new message.
        Process.Start("mailto:info@puzzle-vendor.example")
    End Sub

    Private Sub InfoDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ProductVersion is read from the assembly's version attributes, so the label follows the
        ' built version.
        Me.VersionsLabel.Text = "Version " & Application.ProductVersion
    End Sub

End Class
