' Start, licence, quit, default folder, language, about and help.
<Collection("Magister")>
Public Class SessionTests
    <Fact>
    Public Sub Le_demarrage_charge_les_listes_les_options_et_la_selection()
        Appli.Neuf()
        ' Of the four categories only three are listed, because "Code C12" is left out at load.
        Db.Exec("INSERT INTO cat (libelle) VALUES ('Plombiers'), ('Boulangeries'), ('Code C12'), ('Menuisiers')")
        ' The stats total feeds Label5, shown with a space as the thousands separator: 1234
        ' becomes "1 234".
        Db.Exec("UPDATE stats SET total = 1234, mails = 56, semaine = 7, jour = 8 WHERE id = 1")
        ' depts.txt and rubs.txt hold the checks that are restored at start.
        Appli.Ecrire("depts.txt", "75")
        Appli.Ecrire("rubs.txt", "Menuisiers")
        ' The saved mails option checks chkmail at start.
        SaveSetting("Magister", "Options", "mails", "True")
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Assert.EndsWith("Licence non activée...", f.Text)
                   Assert.Equal({"Boulangeries", "Menuisiers", "Plombiers"}, f.CategoryList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
                   ' The department list has 98 items and the region list 15.
                   Assert.Equal(98, f.LVdept.Items.Count)
                   Assert.Equal(15, f.LVREG.Items.Count)
                   Assert.Equal({"75"}, f.LVdept.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.Equal({"Menuisiers"}, f.CategoryList.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.True(f.chkmail.Checked)
                   Assert.Contains("1 234", f.Label5.Text)
               End Sub)
        ' Without a licence, the start itself shows a licence message.
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Licence non activée"))
    End Sub
    <Fact>
    Public Sub Activation_refuse_une_cle_inconnue_et_desactivation()
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   ' An unknown key is refused, yet it is still written as the first line of
                   ' licence.txt.
                   Ui.Reponses.Enqueue("CLE-INCONNUE-0001")
                   f.ActivationToolStripMenuItem.PerformClick()
                   Assert.Contains("Clé incorrecte. Achetez une clé!", Ui.Messages)
                   Assert.False(Magister.DatabaseHelper.licence)
                   Assert.Equal("CLE-INCONNUE-0001", File.ReadAllLines(Path.Combine(Appli.Docs(), "licence.txt"))(0))
                   Ui.Reponses.Enqueue("CLE-INCONNUE-0001")
                   ' Deactivation reports in a message and also changes the window title.
                   f.DesactivationToolStripMenuItem.PerformClick()
                   Assert.StartsWith(" Licence désactivée sur ce poste.", Ui.Dernier())
                   Assert.EndsWith("Licence désactivée", f.Text)
               End Sub)
        ' The next start reads the key and finds it nowhere: still no licence.
        Dim g = Appli.Ouvrir()
        Ui.Run(Sub()
                   Assert.False(Magister.DatabaseHelper.licence)
                   ' The key file exists but its key is not accepted, so verifkey and nofile are
                   ' both false.
                   Assert.False(Magister.DatabaseHelper.verifkey)
                   Assert.False(Magister.DatabaseHelper.nofile)
               End Sub)
    End Sub

    <Fact>
    Public Sub Controle_sans_fichier_avec_fichier_vide_ou_cle_inconnue()
        Appli.Neuf()
        Appli.Ouvrir()
        Ui.Run(Sub()
                   ' With no licence.txt, the start sets nofile and leaves licence off.
                   Assert.True(Magister.DatabaseHelper.nofile)
                   Assert.False(Magister.DatabaseHelper.licence)
                   File.WriteAllText(Path.Combine(Appli.Docs(), "licence.txt"), "")
                   Magister.DatabaseHelper.nofile = False
                   Magister.DatabaseHelper.licence = True
                   ' With an empty licence file, controle clears licence, and nofile stays false
                   ' because the file exists.
                   Magister.DatabaseHelper.controle()
                   Assert.False(Magister.DatabaseHelper.licence)
                   Assert.False(Magister.DatabaseHelper.nofile)
                   Appli.Ecrire("licence.txt", "AUTRE-CLE")
                   Magister.DatabaseHelper.licence = True
                   ' An unknown key likewise clears licence and leaves verifkey false.
                   Magister.DatabaseHelper.controle()
                   Assert.False(Magister.DatabaseHelper.licence)
                   Assert.False(Magister.DatabaseHelper.verifkey)
               End Sub)
    End Sub

    <Theory>
    <InlineData("fermer", "Plombiers", "29")>
    <InlineData("quitter", "", "")>
    Public Sub Quitter_sauve_les_reglages_et_les_selections(maniere As String, rubrique As String, dept As String)
        Appli.Neuf()
        Db.Exec("INSERT INTO cat (libelle) VALUES ('Plombiers'), ('Menuisiers')")
        ' The test assembly is started in a separate process by the same executable as this one,
        ' with the exit mode as its argument.
        Dim mono = Process.GetCurrentProcess().MainModule.FileName
        Dim info As New ProcessStartInfo(mono, """" & GetType(Programme).Assembly.Location & """ " & maniere) With {.UseShellExecute = False}
        Using p = Process.Start(info)
            ' The wait is bounded at 90000 ms, so a hanging exit fails the test.
            Assert.True(p.WaitForExit(90000))
        End Using
        ' Reads a file from the documents folder with its lines joined by '|', giving "" when the
        ' file is absent.
        Dim lire = Function(nom As String) If(File.Exists(Path.Combine(Appli.Docs(), nom)), String.Join("|", File.ReadAllLines(Path.Combine(Appli.Docs(), nom))), "")
        ' datamail.con keeps the server, the sender and the port, one per line; data.con keeps the
        ' fax server, the mail address, the token and the port.
        Assert.Equal("smtp.exemple.fr|moi@exemple.fr|2525", lire("datamail.con"))
        Assert.Equal("smtp.fax.fr|fax@exemple.fr|JETON|587", lire("data.con"))
        ' Closing the window also keeps the checked categories and departments.
        Assert.Equal(rubrique, lire("rubs.txt"))
        ' With "quitter" the selection files come back empty or missing, and both cases read as
        ' "".
        Assert.Equal(dept, lire("depts.txt"))
        ' The next start reads them back.
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Assert.Equal("smtp.exemple.fr|moi@exemple.fr|2525", f.txtserv.Text & "|" & f.txtexp.Text & "|" & f.txtport.Text)
                   Assert.Equal("smtp.fax.fr|fax@exemple.fr|JETON|587", f.smtp.Text & "|" & f.txtmailpopfax.Text & "|" & f.txttoken.Text & "|" & f.txtportfax.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Dossier_par_defaut_deplace_les_selections()
        Appli.Neuf()
        Appli.Ecrire("eau.sel", "Plombiers")
        Appli.Ecrire("ouest.sdp", "29")
        ' A folder with a unique name per run, so that runs never share it.
        Dim nouveau = Path.Combine(Path.GetTempPath(), "magister-dossier-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(nouveau)
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Ui.Reponses.Enqueue(nouveau)
                   f.DossierParDéfautToolStripMenuItem.PerformClick()
                   ' mesdocs points at the new folder afterwards; the .sel and .sdp files are
                   ' moved rather than copied, and the choice is saved in the settings.
                   Assert.Equal(nouveau, Magister.SessionState.mesdocs)
               End Sub)
        Assert.True(File.Exists(Path.Combine(nouveau, "eau.sel")))
        Assert.True(File.Exists(Path.Combine(nouveau, "ouest.sdp")))
        Assert.False(File.Exists(Path.Combine(Appli.Docs(), "eau.sel")))
        Assert.Equal(nouveau, GetSetting("Magister", "Options", "dossiersel"))
    End Sub

    <Fact>
    Public Sub Langue_anglais_chinois_puis_francais()
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   ' The text of Button29 is used to detect which language the interface is in.
                   Dim francais = f.Button29.Text
                   f.EnglishToolStripMenuItem.PerformClick()
                   Assert.True(f.EnglishToolStripMenuItem.Checked)
                   Assert.False(f.FrançaisToolStripMenuItem.Checked)
                   ' lang holds the culture name: en-US here and fr-FR after switching back.
                   Assert.Equal("en-US", Magister.DatabaseHelper.lang)
                   Dim anglais = f.Button29.Text
                   Assert.NotEqual(francais, anglais)
                   f.中文ToolStripMenuItem.PerformClick()
                   Assert.NotEqual(anglais, f.Button29.Text)
                   Assert.True(f.中文ToolStripMenuItem.Checked)
                   f.FrançaisToolStripMenuItem.PerformClick()
                   ' Switching back restores exactly the original text.
                   Assert.Equal(francais, f.Button29.Text)
                   Assert.Equal("fr-FR", Magister.DatabaseHelper.lang)
               End Sub)
    End Sub

    <Fact>
    Public Sub A_propos_et_aide_du_mailing()
        Appli.Neuf()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   f.AboutDulcineeToolStripMenuItem.PerformClick()
                   Dim a = Magister.My.MyProject.Forms.AboutBox
                   ' The about box shows the version and title and hides again on OK.
                   Assert.True(a.Visible)
                   Assert.Equal("Version 1.0.0.0", a.LabelVersion.Text)
                   Assert.Equal("Magister", a.LabelTitre.Text)
                   a.OKButton.PerformClick()
                   Assert.False(a.Visible)
                   ' Button20 opens the mailing help, whose text mentions the {NOM} placeholder.
                   Ui.Cliquer(f.Button20)
                   Assert.True(Magister.My.MyProject.Forms.aide2.Visible)
                   Assert.Contains("{NOM}", Magister.My.MyProject.Forms.aide2.txtaide.Text)
               End Sub)
    End Sub
End Class
