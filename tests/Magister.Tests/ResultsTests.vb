' Results tab: checks, column filters, deletion, sorting, duplicates, map, import.
<Collection("Magister")>
Public Class ResultsTests
    ''' <summary>
    ''' This is the shared starting point: every category and the departments 75, 69 and 13 are
    ''' checked, and Button6 runs the search that fills four rows.
    ''' </summary>
    Private Function Resultats() As Magister.Form1
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Cocher(f.CategoryList, "Plombiers", "Boulangeries", "Menuisiers")
                   Cocher(f.LVdept, "75", "69", "13")
                   Ui.Cliquer(f.Button6)
               End Sub)
        Return f
    End Function

    Private Function Coches(ByVal f As Magister.Form1) As String
        ' Each checked row is keyed by the first word of its name and the keys are sorted, so
        ' "Durand Bois" counts as Durand.
        Return String.Join(",", f.LVresults.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text.Split(" "c)(0)).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub Cocher_decocher_inverser_filtrer_supprimer()
        Dim f = Resultats()
        Ui.Run(Sub()
                   Assert.Equal("Dupont,Durand,Martin,Petit", Coches(f))
                   ' Button9 unchecks every row, and the count label follows the number of checked
                   ' rows rather than the row total.
                   Ui.Cliquer(f.Button9)
                   Assert.Equal("", Coches(f))
                   Assert.Equal("0 fiches", f.CountLabel.Text)
                   Ui.Cliquer(f.Button10)
                   Assert.Equal("4 fiches", f.CountLabel.Text)
                   f.LVresults.Items(0).Checked = False
                   ' With row 0 unchecked and three rows checked, Button35 inverts every check,
                   ' which leaves only row 0 checked.
                   Ui.Cliquer(f.Button35)
                   Assert.Equal(1, f.LVresults.CheckedItems.Count)
                   ' Check or uncheck the rows whose column holds a text (here the city), once a
                   ' column is chosen.
                   Ui.Cliquer(f.Button9)
                   ' When no column is chosen, the button only shows this message and changes
                   ' nothing.
                   Ui.Cliquer(f.btncocher)
                   Assert.Equal("Choisissez une colonne", Ui.Dernier())
                   ' Column 3 holds the city, and the match ignores case: "paris" checks both
                   ' Paris rows.
                   f.cmbentete.SelectedIndex = 3
                   f.txtcontenant.Text = "paris"
                   Ui.Cliquer(f.btncocher)
                   Assert.Equal("Dupont,Durand", Coches(f))
                   f.txtcontenant.Text = "Durand"
                   ' Column 0 is the name column, so only the Durand row is unchecked and Dupont
                   ' stays checked.
                   f.cmbentete.SelectedIndex = 0
                   Ui.Cliquer(f.btndecocher)
                   Assert.Equal("Dupont", Coches(f))
                   ' btnsuppr removes the checked rows (here Dupont) and recounts the label from
                   ' the rows that are left.
                   Ui.Cliquer(f.btnsuppr)
                   Assert.Equal("Durand,Martin,Petit", Noms(f))
                   Assert.Equal("3 fiches", f.CountLabel.Text)
                   f.LVresults.Items(1).Selected = True
                   ' lblrepere shows the selected row's position counted from 1, over the row
                   ' count: index 1 of 3 gives "2 / 3".
                   Assert.Equal("2 / 3", f.lblrepere.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Tri_par_colonne_puis_inverse()
        Dim f = Resultats()
        Ui.Run(Sub()
                   Dim villes = Function() String.Join(",", f.LVresults.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
                   ' The first click on a column sorts it ascending, and a second click on the
                   ' same column reverses the order.
                   Ui.Lever(f.LVresults, "OnColumnClick", New ColumnClickEventArgs(3))
                   Assert.Equal("Lyon,Marseille,Paris,Paris", villes())
                   Ui.Lever(f.LVresults, "OnColumnClick", New ColumnClickEventArgs(3))
                   Assert.Equal("Paris,Paris,Marseille,Lyon", villes())
               End Sub)
    End Sub

    <Fact>
    Public Sub Nouvelle_recherche_apres_un_tri()
        Dim f = Resultats()
        Ui.Run(Sub()
                   ' By city, then by name (a new row holds its name before its cells).
                   For Each colonne In {3, 0}
                       ' A search run after a sort must still fill every cell. The rows are sorted
                       ' here in the test, so only their content is compared and not their order.
                       Ui.Lever(f.LVresults, "OnColumnClick", New ColumnClickEventArgs(colonne))
                       Ui.Cliquer(f.Button6)
                       Assert.Equal("Dupont Plomberie:Paris:Plombiers,Durand Bois:Paris:Menuisiers,Martin Pain:Lyon:Boulangeries,Petit Plomb:Marseille:Plombiers",
                                    String.Join(",", f.LVresults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & If(i.SubItems.Count > 9, i.SubItems(3).Text & ":" & i.SubItems(9).Text, "")).OrderBy(Function(s) s)))
                   Next
               End Sub)
    End Sub

    ' Alpha 1 rue A 75001 (tel 1, fax 9, mail, site), Alpha 1 rue A 75002 (tel 2, fax 9),
    ' Alpha 2 rue B 75001 (tel 1, mail), Beta 3 rue C 75003 (tel 4, site).
    <Theory>
    <InlineData("Radionomadr", False, 3)>
    <InlineData("RadioNomCp", False, 3)>
    <InlineData("Radiotel", False, 3)>
    <InlineData("Radiofax", False, 3)>
    <InlineData("Radiofax", True, 1)>
    <InlineData("Radiomail", False, 3)>
    <InlineData("Radiomail", True, 1)>
    <InlineData("RadioUrl", False, 3)>
    <InlineData("RadioUrl", True, 1)>
    Public Sub Doublons_par_critere(critere As String, videsComptent As Boolean, restent As Integer)
        ' Worked case for Radiofax: the two rows with fax 0100000009 merge, so 4 rows become 3.
        ' With chknuls checked, the two rows with an empty fax are dropped as well, which leaves
        ' 1. Mail and site follow the same pattern. Each of the first three criteria finds exactly
        ' one repeated pair in these rows.
        Appli.Neuf()
        Db.Exec("INSERT INTO cat (libelle) VALUES ('Plombiers')")
        Db.Fiche("Alpha", "1 rue A", "75001", "Paris", "0100000001", "0100000009", "a@x.fr", "a.fr", "Plombiers")
        Db.Fiche("Alpha", "1 rue A", "75002", "Paris", "0100000002", "0100000009", "", "", "Plombiers")
        Db.Fiche("Alpha", "2 rue B", "75001", "Paris", "0100000001", "", "a@x.fr", "", "Plombiers")
        Db.Fiche("Beta", "3 rue C", "75003", "Paris", "0100000004", "", "", "a.fr", "Plombiers")
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Cocher(f.CategoryList, "Plombiers")
                   Cocher(f.LVdept, "75")
                   Ui.Cliquer(f.Button6)
                   ' The radio buttons are reached through their non-public backing fields, whose
                   ' names are the control names with a leading underscore, by reflection.
                   CType(f.GetType.GetField("_" & critere, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), RadioButton).Checked = True
                   f.chknuls.Checked = videsComptent
                   Ui.Cliquer(f.Btndoubl)
                   Assert.Equal(restent, f.LVresults.Items.Count)
                   ' The count label is recomputed after the duplicates are removed.
                   Assert.Equal(restent & " fiches", f.CountLabel.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Clic_droit_geolocalise_et_ouvre_la_carte()
        Dim f = Resultats()
        Ui.Run(Sub()
                   Dim ligne = f.LVresults.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Dupont Plomberie")
                   ligne.Selected = True
                   ' A right-button mouse-up with a row selected geocodes that row's address and
                   ' shows the gps form.
                   Ui.Lever(f.LVresults, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                   Assert.True(Magister.My.MyProject.Forms.gps.Visible)
                   ' An address the geocoding service does not know adds nothing.
                   f.LVresults.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Durand Bois").Selected = True
                   Ui.Lever(f.LVresults, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
               End Sub)
        ' The stored street has no house number, unlike the record's "12 rue de Rivoli" that the
        ' search tests show.
        Assert.Equal({"rue de Rivoli|Paris|48.8606|2.3376"}, Db.Lignes("SELECT rue, ville, lat, longit FROM gps"))
    End Sub

    <Fact>
    Public Sub Import_d_un_fichier_csv_avec_licence_seulement()
        Appli.Neuf()
        Dim fichier = Path.Combine(Appli.Docs(), "import.csv")
        ' The file uses semicolons and a header row, and the header names the columns; only the
        ' two lines after it become rows.
        File.WriteAllLines(fichier, {"NOM;adresse;cp;ville", "Gamma;5 rue D;44000;Nantes", "Delta;6 rue E;35000;Rennes"})
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   ' Without a licence the import stops at this message, before any file is read.
                   Ui.Cliquer(f.btimport)
                   Assert.Equal("Non disponible en version d'essai", Ui.Dernier())
                   Magister.DatabaseHelper.licence = True
                   Ui.Reponses.Enqueue(fichier)
                   Ui.Cliquer(f.btimport)
                   Assert.Equal("Delta,Gamma", Noms(f))
                   ' Rows keep the order of the file: the first data line (Gamma, Nantes) is item
                   ' 0, with its city in column 3.
                   Assert.Equal("Nantes", f.LVresults.Items(0).SubItems(3).Text)
                   ' Short lines get a cell in every column.
                   Assert.All(f.LVresults.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal(f.LVresults.Columns.Count, i.SubItems.Count))
                   ' Imported rows arrive checked, so both count.
                   Assert.Equal(2, f.LVresults.CheckedItems.Count)
                   ' fichiertxt keeps the path of the imported file.
                   Assert.Equal(fichier, f.fichiertxt.Text)
               End Sub)
    End Sub
End Class
