Public NotInheritable Class SplashScreen2

    Private Sub SplashScreen2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Définissez le titre de l'étiquette comme le titre de l'application.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ' Si le titre de l'application n'est pas défini, utilisez le nom de l'assemblage.
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        ' Formatez la version pour l'affichage dans le formulaire.
        Version.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString)

        ' Définissez le texte du copyright de l'étiquette comme le copyright du ressemblage.
        Copyright.Text = My.Application.Info.Copyright

    End Sub

    Private Sub MainLayoutPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainLayoutPanel.Paint

    End Sub
End Class
