''' <summary>
''' The ? → About window: title, version, copyright and description of the program, and OK.
''' </summary>
Public NotInheritable Class AboutBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelTitre As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelTitre = New System.Windows.Forms.Label
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.LabelCopyright = New System.Windows.Forms.Label
        Me.LabelDescription = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LabelTitre.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTitre.SetBounds(12, 12, 360, 24)
        Me.LabelVersion.SetBounds(12, 44, 360, 20)
        Me.LabelCopyright.SetBounds(12, 68, 360, 20)
        Me.LabelDescription.SetBounds(12, 96, 360, 48)
        Me.OKButton.SetBounds(297, 152, 75, 26)
        Me.OKButton.Text = "OK"
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.OKButton
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(384, 190)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LabelTitre, Me.LabelVersion, Me.LabelCopyright, Me.LabelDescription, Me.OKButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "AboutBox"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The window's title and labels are filled in when the form loads, from the program's assembly
    ''' information, so they are not fixed in the designer.
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("À propos de {0}", My.Application.Info.Title)
        LabelTitre.Text = My.Application.Info.Title
        LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' The DialogResult set on OKButton already closes the form when it is shown with
        ' ShowDialog; this Close also covers a form opened with Show.
        Me.Close()
    End Sub
End Class
