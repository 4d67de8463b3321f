' Mail merge tab: source file, header text, label template; labels, letters and envelopes through
' the word-processor stand-in (its merged text goes to a fusion-*.txt file in the temp folder).
<Collection("Magister")>
Public Class MergeTests
    <Fact>
    Public Sub Source_entete_et_modele_sont_retenus()
        Appli.Neuf()
        Dim source = Path.Combine(Appli.Docs(), "clients.csv")
        ' The source file holds only a header row.
        File.WriteAllText(source, "NOM;adresse;cp;ville;" & vbCrLf)
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Ui.Reponses.Enqueue(source)
                   ' Button2 opens the file dialog, which is answered with the queued source path.
                   Ui.Cliquer(f.Button2)
                   Assert.Equal(source, f.fichiertxt.Text)
                   f.txtentete.Text = "Objet : notre offre"
                   ' btnsauve stores the header text; the template index is set after it.
                   Ui.Cliquer(f.btnsauve)
                   f.listavery.SelectedIndex = 2
               End Sub)
        ' A second window is opened without Neuf, so the source, the header and the template index
        ' must come back from what was stored.
        Dim g = Appli.Ouvrir()
        Ui.Run(Sub()
                   Ui.Montrer(g.fichiertxt)
                   Assert.Equal(source, g.fichiertxt.Text)
                   Assert.Equal("Objet : notre offre", g.txtentete.Text)
                   Assert.Equal(2, g.listavery.SelectedIndex)
               End Sub)
    End Sub

    ' Searches the directory, exports the results to CSV or text (the default source of the
    ' merge), then clicks the merge button and gives the merged text, or "" when none was written.
    Private Function Fusionner(ByVal licence As Boolean, ByVal bouton As Func(Of Magister.Form1, Button), Optional ByVal source As String = "source.csv") As String
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        ' Snapshot of the fusion files already in the temp folder, so that only the file this
        ' merge writes is read.
        Dim avant = Directory.GetFiles(Path.GetTempPath(), "fusion-*.txt")
        Ui.Run(Sub()
                   ' Plombiers and Menuisiers in department 75 match Dupont (75008) and Durand
                   ' (75011), while Petit Plomb (13001) stays out.
                   Cocher(f.CategoryList, "Plombiers", "Menuisiers")
                   Cocher(f.LVdept, "75")
                   Ui.Cliquer(f.Button6)
                   ' The export always runs with the licence, so the source holds every row; the
                   ' licence is then set to the value under test before the merge click.
                   Magister.DatabaseHelper.licence = True
                   Ui.Reponses.Enqueue(Path.Combine(Appli.Docs(), source))
                   ' The extension of source decides between the CSV export button and the text
                   ' export button.
                   Ui.Cliquer(If(source.EndsWith(".csv"), f.Button16, f.Button21))
                   Magister.DatabaseHelper.licence = licence
                   Ui.Montrer(f.txtentete)
                   f.txtentete.Text = "Objet : notre offre"
                   ' Template 0 is the one that Etiquettes expects to be named "Avery L7160".
                   f.listavery.SelectedIndex = 0
                   Ui.Cliquer(bouton(f))
               End Sub)
        ' SingleOrDefault gives Nothing when no new file was written and throws when more than one
        ' was.
        Dim nouveau = Directory.GetFiles(Path.GetTempPath(), "fusion-*.txt").Except(avant).SingleOrDefault()
        Return If(nouveau Is Nothing, "", File.ReadAllText(nouveau))
    End Function

    <Fact>
    Public Sub Etiquettes()
        Dim texte = Fusionner(True, Function(f) f.Button4)
        Assert.StartsWith("Étiquettes : Avery L7160", texte)
        ' Line endings are normalised to CRLF, with CR CR LF collapsed, so the address block can
        ' be compared: name, street, then postal code, two spaces and city.
        Assert.Contains("Dupont Plomberie" & vbCrLf & "12 rue de Rivoli" & vbCrLf & "75008  Paris", texte.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Assert.Contains("Durand Bois", texte)
    End Sub

    <Fact>
    Public Sub Etiquettes_d_une_source_texte_arretees()
        ' A text source stops the labels with a message: no file is written and no row is added to
        ' errors.
        Assert.Equal("", Fusionner(True, Function(f) f.Button4, "source.txt"))
        Assert.Equal("format en cours de construction (txt)", Ui.Dernier())
        Assert.Empty(Db.Lignes("SELECT proc FROM errors"))
    End Sub

    <Fact>
    Public Sub Lettres()
        Dim texte = Fusionner(True, Function(f) f.Button15)
        Assert.Contains("Objet : notre offre", texte)
        Assert.Contains("Dupont Plomberie", texte)
        Assert.Contains("Durand Bois", texte)
        ' Letters must carry today's date in dd/MM/yyyy form.
        Assert.Contains(Date.Today.ToString("dd/MM/yyyy"), texte)
    End Sub

    <Fact>
    Public Sub Enveloppes()
        Dim texte = Fusionner(True, Function(f) f.Button17)
        Assert.Contains("75011  Paris", texte)
        Assert.Contains("Dupont Plomberie", texte)
    End Sub

    <Fact>
    Public Sub Sans_licence_pas_de_fusion()
        ' Without the licence no merged file appears, and the activation message is shown.
        Assert.Equal("", Fusionner(False, Function(f) f.Button15))
        Assert.Equal("Activez la licence", Ui.Dernier())
        Assert.Empty(Db.Lignes("SELECT proc FROM errors"))
    End Sub

    <Fact>
    Public Sub Sans_source_ni_modele()
        ' With nothing chosen, letters and envelopes ask for a source, and labels with no template
        ' selected ask for the template.
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Ui.Cliquer(f.Button15)
                   Assert.Equal("Choisissez un fichier source", Ui.Dernier())
                   Ui.Cliquer(f.Button17)
                   Assert.Equal("Choisissez un fichier source", Ui.Dernier())
                   f.listavery.SelectedIndex = -1
                   Ui.Cliquer(f.Button4)
                   Assert.Equal("Choisissez un modèle", Ui.Dernier())
               End Sub)
    End Sub
End Class
