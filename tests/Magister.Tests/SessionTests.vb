' Start, licence, quit, default folder, language, about and help.
<Collection("Magister")>
Public Class SessionTests
    <Fact>
    Public Sub Le_demarrage_charge_les_listes_les_options_et_la_selection()
        Appli.Neuf()
        Db.Exec("INSERT INTO cat (libelle) VALUES ('Plombiers'), ('Boulangeries'), ('Code C12'), ('Menuisiers')")
        Db.Exec("UPDATE stats SET total = 1234, mails = 56, semaine = 7, jour = 8 WHERE id = 1")
        Appli.Ecrire("depts.txt", "75")
        Appli.Ecrire("rubs.txt", "Menuisiers")
        SaveSetting("Magister", "Options", "mails", "True")
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Assert.EndsWith("Licence non activée...", f.Text)
                   Assert.Equal({"Boulangeries", "Menuisiers", "Plombiers"}, f.CategoryList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s))
                   Assert.Equal(98, f.LVdept.Items.Count)
                   Assert.Equal(15, f.LVREG.Items.Count)
                   Assert.Equal({"75"}, f.LVdept.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.Equal({"Menuisiers"}, f.CategoryList.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.True(f.chkmail.Checked)
                   Assert.Contains("1 234", f.Label5.Text)
               End Sub)
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("Licence non activée"))
    End Sub
End Class
