''' <summary>
''' Help window of the mailing tab (Button20): what each setting of the tab is for.
''' </summary>
Public Class aide2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read-only box filling the whole window, holding the fixed help text.
    ''' </summary>
    Friend WithEvents txtaide As System.Windows.Forms.TextBox

    ''' <summary>
    ''' All layout and text are set by InitializeComponent at construction.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.txtaide = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.txtaide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtaide.Multiline = True
        Me.txtaide.ReadOnly = True
        Me.txtaide.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtaide.Text = "Serveur smtp : le serveur d'envoi de votre fournisseur d'accès (choisissez-le dans la liste ou tapez-le)." & vbCrLf & vbCrLf &
            "Expéditeur : votre adresse mail ; elle sert aussi d'identifiant auprès du serveur, avec votre mot de passe." & vbCrLf & vbCrLf &
            "Port : 25 en général, 587 pour un serveur sécurisé." & vbCrLf & vbCrLf &
            "Secondes : le temps d'attente entre deux mails (curseur), pour ne pas être pris pour un spammeur." & vbCrLf & vbCrLf &
            "Jours : cochez la case pour ne pas écrire de nouveau, avant ce nombre de jours, à une adresse déjà servie." & vbCrLf & vbCrLf &
            "Champs : {NOM}, {ville}... dans le sujet ou le message sont remplacés par la valeur de cette colonne pour chaque destinataire (bouton d'insertion de champ)." & vbCrLf & vbCrLf &
            "Mode HTML : le message est envoyé comme une page HTML, dont l'aperçu s'affiche sous le message."
        Me.ClientSize = New System.Drawing.Size(460, 340)
        Me.Controls.Add(Me.txtaide)
        Me.Name = "aide2"
        Me.Text = "Aide : mailing"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
