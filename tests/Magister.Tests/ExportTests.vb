' Export tab: CSV, text and spreadsheet files, and the 5-row limit without a licence.
<Collection("Magister")>
Public Class ExportTests
    ' Seven businesses in Paris, all found and checked.
    Private Function Sept() As Magister.Form1
        ' Starts a fresh session with one category and seven rows, all in department 75, each with
        ' a mail address and the default date.
        Appli.Neuf()
        Db.Exec("INSERT INTO cat (libelle) VALUES ('Plombiers')")
        For i As Integer = 1 To 7
            ' "7500" & i gives the postal codes 75001 to 75007, and "014500000" & i gives 10-digit
            ' phone numbers.
            Db.Fiche("Societe" & i, i & " rue Haute", "7500" & i, "Paris", "014500000" & i, "", "s" & i & "@x.fr", "", "Plombiers")
        Next
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   ' The category and the department are checked before the search click; the
                   ' tests below rely on all seven rows being in LVresults.
                   Cocher(f.CategoryList, "Plombiers")
                   Cocher(f.LVdept, "75")
                   Ui.Cliquer(f.Button6)
               End Sub)
        Return f
    End Function

    ''' <summary>
    ''' Queues the file path as the answer to the save dialog handled by Ui, clicks the export
    ''' button, then reads back what was written; if no file was written, ReadAllLines throws.
    ''' </summary>
    Private Function Exporter(f As Magister.Form1, bouton As Button, nom As String) As String()
        Dim fichier = Path.Combine(Appli.Docs(), nom)
        Ui.Run(Sub()
                   Ui.Reponses.Enqueue(fichier)
                   Ui.Cliquer(bouton)
               End Sub)
        Return File.ReadAllLines(fichier)
    End Function

    <Fact>
    Public Sub Export_csv_des_lignes_cochees()
        Dim f = Sept()
        Magister.DatabaseHelper.licence = True
        ' The seventh row is unchecked, so the CSV must hold the header plus six rows, which shows
        ' that only checked rows are exported.
        Ui.Run(Sub() f.LVresults.Items(6).Checked = False)
        Dim lignes = Exporter(f, f.Button16, "export.csv")
        Assert.Equal("NOM;adresse;cp;ville;tel;fax;mobile;mail;url;cat;", lignes(0))
        Assert.Equal(7, lignes.Length)
        Assert.Equal("Societe1;1 rue Haute;75001;Paris;0145000001;;;s1@x.fr;;Plombiers;", lignes(1))
        Assert.StartsWith("Fichier sauvé : ", Ui.Dernier())
        ' The path of the last export is expected to be kept in SessionState.fichier.
        Ui.Run(Sub() Assert.Equal(Path.Combine(Appli.Docs(), "export.csv"), Magister.SessionState.fichier))
    End Sub

    <Fact>
    Public Sub Export_texte_et_tableur()
        Dim f = Sept()
        Magister.DatabaseHelper.licence = True
        Dim texte = Exporter(f, f.Button21, "export.txt")
        ' Eight lines: the header plus all seven rows, since no row was unchecked.
        Assert.Equal(8, texte.Length)
        ' Only the first three tab-separated fields of the second data row are compared.
        Assert.Equal("Societe2" & vbTab & "2 rue Haute" & vbTab & "75002", String.Join(vbTab, texte(2).Split(vbTab(0)).Take(3)))
        Ui.Run(Sub() f.chkexcel.Checked = False)
        ' A cancelled save writes no workbook, not even over the last export.
        Ui.Run(Sub() Ui.Cliquer(f.Button14))
        Assert.Equal("Opération abandonnée.", Ui.Dernier())
        ' After the abandoned click, the earlier text export must be unchanged.
        Assert.Equal(texte, File.ReadAllLines(Path.Combine(Appli.Docs(), "export.txt")))
        Dim tableur = Exporter(f, f.Button14, "export.xlsx")
        Assert.Equal(8, tableur.Length)
        ' The workbook is read back as tab-separated text lines: the header first, then the seven
        ' rows in order.
        Assert.Equal("NOM", tableur(0).Split(vbTab(0))(0))
        Assert.Equal("Societe7", tableur(7).Split(vbTab(0))(0))
    End Sub

    <Theory>
    <InlineData("Button16", "limite.csv")>
    <InlineData("Button21", "limite.txt")>
    <InlineData("Button14", "limite.xlsx")>
    Public Sub Sans_licence_cinq_lignes_au_plus(bouton As String, nom As String)
        Dim f = Sept()
        ' InlineData can only pass constants, so the button is read through reflection from the
        ' form's private field "_" plus its name, the field behind a WithEvents member.
        Dim lignes = Exporter(f, CType(f.GetType.GetField("_" & bouton, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Button), nom)
        ' The licence is not set here, so there are six lines: the header plus five of the seven
        ' rows.
        Assert.Equal(6, lignes.Length)
        Assert.Equal("Limité à 5 enregistrements", Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Rien_a_exporter()
        ' No search is run, so the export has nothing selected.
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub() Ui.Cliquer(f.Button16))
        Assert.StartsWith("Vous n'avez rien sélectionné.", Ui.Dernier())
    End Sub
End Class
