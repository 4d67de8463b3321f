' A small directory shared by the search, results and export tests:
' A Dupont Plomberie (Plombiers, 75008, fax, mail, site), B Martin Pain (Boulangeries, 69001,
' nothing), C Durand Bois (Menuisiers, 75011, mail), D Petit Plomb (Plombiers, 13001, site).
Public Module Donnees
    Public Sub Annuaire()
        Db.Exec("INSERT INTO cat (libelle) VALUES ('Plombiers'), ('Boulangeries'), ('Menuisiers')")
        Db.Fiche("Dupont Plomberie", "12 rue de Rivoli", "75008", "Paris", "0145000001", "0145000002", "dupont@exemple.fr", "www.dupont.fr", "Plombiers", "2026-01-15")
        Db.Fiche("Martin Pain", "3 place Bellecour", "69001", "Lyon", "0478000001", "", "", "", "Boulangeries", "2025-06-01")
        Db.Fiche("Durand Bois", "8 rue Oberkampf", "75011", "Paris", "0143000001", "", "durand@exemple.fr", "", "Menuisiers", "2026-03-01")
        Db.Fiche("Petit Plomb", "1 La Canebière", "13001", "Marseille", "0491000001", "", "", "www.petit.fr", "Plombiers", "2024-01-01")
    End Sub

    Public Sub Cocher(ByVal liste As ListView, ParamArray textes() As String)
        For Each i As ListViewItem In liste.Items
            If textes.Contains(i.Text) Then i.Checked = True
        Next
    End Sub

    ' The names in the results list, sorted.
    Public Function Noms(ByVal f As Magister.Form1) As String
        Return String.Join(",", f.LVresults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text.Split(" "c)(0)).OrderBy(Function(s) s))
    End Function

    ' The last search's e-mail and website counters (Form1's mails and urls), as "mails/urls".
    Public Function Compteurs(ByVal f As Magister.Form1) As String
        Dim champ = Function(nom As String) f.GetType.GetField(nom, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        Return champ("mails") & "/" & champ("urls")
    End Function

    ' Opens a fresh window on the directory, runs the search and gives the names found.
    Public Function Chercher(ByVal preparer As Action(Of Magister.Form1)) As String
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Dim resultat As String = ""
        Ui.Run(Sub()
                   preparer(f)
                   Ui.Cliquer(f.Button6)
                   resultat = Noms(f)
               End Sub)
        Return resultat
    End Function
End Module
