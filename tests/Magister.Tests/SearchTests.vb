' Search tab: categories and departments, postal codes, date, keyword, lists and saved selections.
<Collection("Magister")>
Public Class SearchTests
    <Fact>
    Public Sub Rubrique_et_departement_remplissent_les_resultats()
        Dim f As Magister.Form1 = Nothing
        ' The form is captured in f so its state can be checked after the search.
        Assert.Equal("Dupont", Chercher(Sub(x)
                                            f = x
                                            Cocher(x.CategoryList, "Plombiers")
                                            Cocher(x.LVdept, "75")
                                        End Sub))
        Ui.Run(Sub()
                   ' A successful search switches to the results tab.
                   Assert.Same(f.TabPage2, f.TabControl1.SelectedTab)
                   Assert.Equal("1 fiches", f.CountLabel.Text)
                   Assert.Equal("1/1", Compteurs(f))
                   ' A row has ten cells in this order: name, address, postal code, city, phone,
                   ' fax, an empty cell, mail, site and category.
                   Assert.Equal({"Dupont Plomberie", "12 rue de Rivoli", "75008", "Paris", "0145000001", "0145000002", "", "dupont@exemple.fr", "www.dupont.fr", "Plombiers"}, f.LVresults.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
               End Sub)
    End Sub

    <Theory>
    <InlineData("Plombiers", "75;13", False, "", "Dupont,Petit")>
    <InlineData("Plombiers;Menuisiers", "75", False, "", "Dupont,Durand")>
    <InlineData("", "75", False, "", "Dupont,Durand")>
    <InlineData("Plombiers", "tous", False, "", "Dupont,Petit")>
    <InlineData("Plombiers", "75;69", True, "boulangerie", "Dupont,Martin")>
    Public Sub Clause_des_rubriques_et_departements(rubriques As String, depts As String, connexes As Boolean, mot As String, attendu As String)
        ' No category means the all-categories toggle (Button5 reads AUCUN).
        Assert.Equal(attendu, Chercher(Sub(f)
                                           ' Worked rows: Plombiers in 75 and 13 gives the Paris
                                           ' and Marseille plumbers, and adding Menuisiers in 75
                                           ' brings Durand. With chkelargie on, the keyword
                                           ' "boulangerie" adds the Boulangeries category, so
                                           ' Martin in 69 joins Dupont.
                                           If rubriques = "" Then Ui.Cliquer(f.Button5) Else Cocher(f.CategoryList, rubriques.Split(";"c))
                                           ' "tous" checks every department in the list, so only
                                           ' the category limits the rows.
                                           If depts = "tous" Then Cocher(f.LVdept, f.LVdept.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()) Else Cocher(f.LVdept, depts.Split(";"c))
                                           f.chkelargie.Checked = connexes
                                           f.motcle.Text = mot
                                       End Sub))
    End Sub

    <Theory>
    <InlineData(True, False, False, "Dupont")>
    <InlineData(False, True, False, "Dupont,Durand")>
    <InlineData(False, False, True, "Dupont,Petit")>
    <InlineData(True, True, False, "Dupont,Durand")>
    <InlineData(True, False, True, "Dupont,Petit")>
    <InlineData(False, True, True, "Dupont,Durand,Petit")>
    <InlineData(True, True, True, "Dupont,Durand,Petit")>
    Public Sub Filtres_fax_mail_site(fax As Boolean, mail As Boolean, site As Boolean, attendu As String)
        ' Every category and every department: only the contact filter sorts the rows.
        Assert.Equal(attendu, Chercher(Sub(f)
                                           ' Martin never appears, so that record has no fax, mail
                                           ' or site.
                                           Cocher(f.CategoryList, "Plombiers", "Boulangeries", "Menuisiers")
                                           Cocher(f.LVdept, f.LVdept.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                                           ' Checked boxes combine by OR: fax alone gives Dupont,
                                           ' site alone gives Dupont and Petit, and both together
                                           ' give their union, Dupont and Petit.
                                           f.chkfax.Checked = fax
                                           f.chkmail.Checked = mail
                                           f.chkurl.Checked = site
                                       End Sub))
    End Sub

    <Fact>
    Public Sub Messages_sans_rubrique_sans_departement_ou_mot_cle_trop_court()
        ' The checks run in this order: keyword length, then category, then department, then
        ' whether any row exists. The last call checks nothing at all, yet it gets the
        ' keyword-length message.
        Chercher(Sub(f) Cocher(f.LVdept, "75"))
        Assert.Equal("Pas de rubrique cochée", Ui.Dernier())
        Chercher(Sub(f) Cocher(f.CategoryList, "Plombiers"))
        Assert.Equal("Pas de département coché", Ui.Dernier())
        Chercher(Sub(f)
                     Cocher(f.CategoryList, "Plombiers")
                     ' No Plombiers record lies in 69, so every check passes but no row is found.
                     Cocher(f.LVdept, "69")
                 End Sub)
        Assert.Equal("Pas de résultat", Ui.Dernier())
        Chercher(Sub(f)
                     f.chkelargie.Checked = True
                     f.motcle.Text = "pla"
                 End Sub)
        Assert.StartsWith("Longueur minimum du mot clé: 4", Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Codes_postaux_avec_Entree()
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   f.txtcprech.Text = "75008;13"
                   ' Enter in the postal-code box runs the search at once. The full code 75008
                   ' finds Dupont, and "13" finds the Marseille record.
                   Ui.Touche(f.txtcprech, Keys.Enter)
                   Assert.Equal("Dupont,Petit", Noms(f))
                   Assert.Equal("1/2", Compteurs(f))
                   ' A postal-code search leaves the department list unchecked.
                   Assert.Equal(0, f.LVdept.CheckedItems.Count)
                   Ui.Cliquer(f.Button24)
                   Assert.Contains("75008;441;56000", Ui.Dernier())
               End Sub)
    End Sub

    <Theory>
    <InlineData("", "75", "Dupont,Durand")>
    <InlineData("Plombiers", "75;13", "Dupont,Petit")>
    <InlineData("Plombiers", "75", "Dupont")>
    <InlineData("", "7", "Dupont,Durand")>
    Public Sub Clause_des_codes_postaux(rubriques As String, cps As String, attendu As String)
        ' A single character is no postal code: the department search runs (here on 75).
        Assert.Equal(attendu, Chercher(Sub(f)
                                           ' Categories still narrow a postal-code search:
                                           ' Plombiers with 75;13 gives Dupont and Petit, and with
                                           ' 75 alone only Dupont. Button5 lifts the category
                                           ' limit, so 75 brings in Durand too.
                                           If rubriques = "" Then Ui.Cliquer(f.Button5) Else Cocher(f.CategoryList, rubriques)
                                           If cps.Length = 1 Then Cocher(f.LVdept, "75")
                                           f.txtcprech.Text = cps
                                       End Sub))
    End Sub

    <Fact>
    Public Sub Recherche_en_echec_signalee_et_bouton_rendu()
        ' The table is out of reach during the department search, then the postal code search.
        For Each cps In {"", "75"}
            Dim f As Magister.Form1 = Nothing
            Try
                Chercher(Sub(x)
                             f = x
                             Cocher(x.CategoryList, "Plombiers")
                             Cocher(x.LVdept, "75")
                             x.txtcprech.Text = cps
                             ' The table is renamed during setup, so the search that follows fails
                             ' on a missing table.
                             Db.Exec("RENAME TABLE data TO data_hs")
                         End Sub)
            Finally
                ' Finally restores the table even when the search throws, so that later tests
                ' still find data.
                Db.Exec("RENAME TABLE data_hs TO data")
            End Try
            ' The reported failure names the missing table.
            Assert.Contains("data", Ui.Dernier())
            ' After the failure the search button is enabled again, and the shared connection is
            ' left closed.
            Ui.Run(Sub() Assert.True(f.Button6.Enabled))
            Assert.Equal("Closed", Magister.DatabaseHelper.conn.State.ToString())
        Next
    End Sub

    <Fact>
    Public Sub Plus_de_six_codes_postaux_sont_refuses()
        ' Seven codes are over the limit, and the refusal reuses the limit message of the category
        ' and department search.
        Chercher(Sub(f) f.txtcprech.Text = "75;92;93;94;95;77;78")
        Assert.Equal("limité à 10 rubriques et 5 départements", Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Recherche_par_date_toutes_les_fiches()
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   f.datepicker.Value = New Date(2026, 1, 1)
                   ' Radiotout searches every record from the chosen date, with no categories or
                   ' departments checked, and two records qualify.
                   f.Radiotout.Checked = True
                   Ui.Cliquer(f.Button31)
                   Assert.Equal("Dupont,Durand", Noms(f))
               End Sub)
    End Sub

    <Fact>
    Public Sub Recherche_par_date_avec_criteres_et_ses_messages()
        Assert.Equal("Dupont", Chercher(Sub(f)
                                            Cocher(f.CategoryList, "Plombiers")
                                            Cocher(f.LVdept, "75", "13")
                                            ' With a date typed, categories and departments still
                                            ' apply: of the two dated records, only the Plombiers
                                            ' one in 75 remains.
                                            f.txtdate.Text = "01/01/2026"
                                        End Sub))
        Chercher(Sub(f)
                     ' chkdataf cannot be combined with a date search, so only this message is
                     ' shown.
                     f.chkdataf.Checked = True
                     f.txtdate.Text = "01/01/2026"
                 End Sub)
        Assert.Equal("Données juridiques indisponibles pour les nouvelles fiches", Ui.Dernier())
        Appli.Neuf()
        Dim g = Appli.Ouvrir()
        ' Button31 with no date only asks for one.
        Ui.Run(Sub() Ui.Cliquer(g.Button31))
        Assert.Equal("Indiquez une date", Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Recherche_par_date_avec_un_departement_sans_rubrique()
        ' With this date the search needs no category, unlike the plain search, which stops at
        ' "Pas de rubrique cochée".
        Assert.Equal("Durand", Chercher(Sub(f)
                                            Cocher(f.LVdept, "75")
                                            f.txtdate.Text = "01/02/2026"
                                        End Sub))
    End Sub

    <Fact>
    Public Sub Mot_cle_coche_les_rubriques()
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   f.motcle.Text = "PLOMB"
                   ' The keyword is lowercased in the box, and every category containing it is
                   ' checked: "PLOMB" checks Plombiers only.
                   Ui.Touche(f.motcle, Keys.Enter)
                   Assert.Equal({"Plombiers"}, f.CategoryList.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.Equal("plomb", f.motcle.Text)
                   ' A keyword of a single character is refused with the message asserted below.
                   f.motcle.Text = "é"
                   Ui.Cliquer(f.Button1)
               End Sub)
        Assert.Equal("entrez un mot clé!", Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Decocher_tout_et_toutes_les_rubriques()
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Cocher(f.CategoryList, "Plombiers", "Menuisiers")
                   ' txtsel shows the number of checked categories.
                   Assert.Equal(" (2 sélectionnées)", f.txtsel.Text)
                   Ui.Cliquer(f.Button8)
                   Assert.Equal(0, f.CategoryList.CheckedItems.Count)
                   Cocher(f.CategoryList, "Plombiers")
                   ' Button5 toggles. On, it unchecks and disables the list and reads AUCUN; a
                   ' second click enables the list again and reads TOUS.
                   Ui.Cliquer(f.Button5)
                   Assert.Equal("AUCUN", f.Button5.Text)
                   Assert.Equal(0, f.CategoryList.CheckedItems.Count)
                   Assert.False(f.CategoryList.Enabled)
                   Ui.Cliquer(f.Button5)
                   Assert.Equal("TOUS", f.Button5.Text)
                   Assert.True(f.CategoryList.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub Tri_des_rubriques_par_clic_sur_l_entete()
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Dim ordre = Function() String.Join(",", f.CategoryList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Ui.Lever(f.CategoryList, "OnColumnClick", New ColumnClickEventArgs(0))
                   ' The first header click sorts the categories descending, and the second sorts
                   ' them ascending.
                   Assert.Equal("Plombiers,Menuisiers,Boulangeries", ordre())
                   Ui.Lever(f.CategoryList, "OnColumnClick", New ColumnClickEventArgs(0))
                   Assert.Equal("Boulangeries,Menuisiers,Plombiers", ordre())
                   ' A checked category comes first.
                   Cocher(f.CategoryList, "Plombiers")
                   Assert.Equal("Plombiers", f.CategoryList.Items(0).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Regions_cochent_leurs_departements()
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Cocher(f.LVREG, "Bretagne")
                   ' A region checks its departments, and Bretagne is item 4 of LVREG, so
                   ' unchecking that item unchecks all four.
                   Assert.Equal({"22", "29", "35", "56"}, f.LVdept.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   f.LVREG.Items(4).Checked = False
                   Assert.Equal(0, f.LVdept.CheckedItems.Count)
                   ' Button7 checks all 15 regions and reads "aucun"; a second click unchecks
                   ' every department.
                   Ui.Cliquer(f.Button7)
                   Assert.Equal("aucun", f.Button7.Text)
                   Assert.Equal(15, f.LVREG.CheckedItems.Count)
                   Ui.Cliquer(f.Button7)
                   Assert.Equal(0, f.LVdept.CheckedItems.Count)
                   Ui.Cliquer(f.Button5)
                   ' While all categories are on, Button7 refuses to act.
                   Ui.Cliquer(f.Button7)
               End Sub)
        Assert.Equal("Désactivez l'option toutes les rubriques", Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Selections_de_rubriques_sel()
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Dim fichier = Path.Combine(Appli.Docs(), "bois.sel")
        Ui.Run(Sub()
                   Cocher(f.CategoryList, "Menuisiers", "Boulangeries")
                   ' The chosen path names the selection: bois.sel appears as "bois" in Cmbrubs.
                   Ui.Reponses.Enqueue(fichier)
                   Ui.Cliquer(f.btnrub)
                   Assert.True(File.Exists(fichier))
                   Assert.Contains("bois", f.Cmbrubs.Items.Cast(Of String))
                   Ui.Cliquer(f.Button8)
                   ' Choosing a saved selection checks its categories again.
                   f.Cmbrubs.SelectedItem = "bois"
                   Assert.Equal({"Boulangeries", "Menuisiers"}, f.CategoryList.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
                   ' Button3 deletes the chosen selection's file, removes its entry and clears the
                   ' checks.
                   Ui.Cliquer(f.Button3)
                   Assert.False(File.Exists(fichier))
                   Assert.DoesNotContain("bois", f.Cmbrubs.Items.Cast(Of String))
                   Assert.Equal(0, f.CategoryList.CheckedItems.Count)
               End Sub)
        ' A saved selection is offered again at the next start.
        Ui.Run(Sub()
                   Cocher(f.CategoryList, "Plombiers")
                   Ui.Reponses.Enqueue(Path.Combine(Appli.Docs(), "eau.sel"))
                   Ui.Cliquer(f.btnrub)
               End Sub)
        ' The new form lists "eau" from the file saved just before.
        Dim g = Appli.Ouvrir()
        Ui.Run(Sub() Assert.Contains("eau", g.Cmbrubs.Items.Cast(Of String)))
    End Sub

    <Fact>
    Public Sub Selections_de_departements_sdp()
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Dim fichier = Path.Combine(Appli.Docs(), "ouest.sdp")
        Ui.Run(Sub()
                   Cocher(f.LVdept, "29", "56")
                   Ui.Reponses.Enqueue(fichier)
                   Ui.Cliquer(f.Btnenrdepts)
                   Assert.Contains("ouest", f.Cmbdepts.Items.Cast(Of String))
                   ' A typed name that is no saved selection deletes nothing.
                   f.Cmbdepts.Text = "nord"
                   Ui.Cliquer(f.Btnpoubdept)
                   Assert.Contains("ouest", f.Cmbdepts.Items.Cast(Of String))
                   Assert.True(File.Exists(fichier))
                   f.LVdept.Items(0).Checked = True
                   ' Choosing "ouest" replaces the current checks: item 0, checked just before, is
                   ' cleared, leaving 29 and 56.
                   f.Cmbdepts.SelectedItem = "ouest"
                   Assert.Equal({"29", "56"}, f.LVdept.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   ' Btnpoubdept removes the file, the list entry and the checks of the chosen
                   ' selection.
                   Ui.Cliquer(f.Btnpoubdept)
                   Assert.False(File.Exists(fichier))
                   Assert.Equal(0, f.Cmbdepts.Items.Count)
                   Assert.Equal(0, f.LVdept.CheckedItems.Count)
               End Sub)
    End Sub
End Class
