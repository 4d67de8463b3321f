' Reverse search tab (phone, fax, e-mail), licence-gated.
<Collection("Magister")>
Public Class ReverseTests
    ''' <summary>
    ''' The licence flag is set after the form opens, because at start the program sets licence
    ''' itself, to false when there is no valid key, as the session tests show.
    ''' </summary>
    Private Function Ouvrir(ByVal licence As Boolean) As Magister.Form1
        Appli.Neuf()
        Annuaire()
        Dim f = Appli.Ouvrir()
        Magister.DatabaseHelper.licence = licence
        Return f
    End Function

    Private Function Trouves(ByVal f As Magister.Form1) As String
        Return String.Join(",", f.LVrech.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

    <Fact>
    Public Sub Par_telephone_fax_et_mail_avec_Entree_ou_bouton()
        Dim f = Ouvrir(True)
        Ui.Run(Sub()
                   Ui.Montrer(f.txtrechtel)
                   ' Spaces, dots, dashes and slashes are stripped before the search, which leaves
                   ' the 10 digits 0145000001 in the box.
                   f.txtrechtel.Text = "01 45.00-00/01"
                   Ui.Touche(f.txtrechtel, Keys.Enter)
                   Assert.Equal("0145000001", f.txtrechtel.Text)
                   Assert.Equal("Dupont Plomberie", Trouves(f))
                   ' Column 1 holds the address; the second word of "12 rue de Rivoli" is "rue".
                   Assert.Equal("rue", f.LVrech.Items(0).SubItems(1).Text.Split(" "c)(1))
                   f.txtrechfax.Text = "01 45 00 00 02"
                   ' The fax search accepts the spaced form as well and finds the record whose fax
                   ' is 0145000002.
                   Ui.Cliquer(f.btfax)
                   Assert.Equal("Dupont Plomberie", Trouves(f))
                   f.txtrechmail.Text = "durand@"
                   ' The mail is matched on a part of the address: "durand@" is enough.
                   Ui.Touche(f.txtrechmail, Keys.Enter)
                   Assert.Equal("Durand Bois", Trouves(f))
               End Sub)
        ' Each successful search logs one action, in the order the searches ran.
        Assert.Equal({"rech_tel", "rech_fax", "rech_mail"}, Db.Lignes("SELECT action FROM actions ORDER BY id"))
    End Sub

    <Fact>
    Public Sub Fax_apres_une_recherche()
        Dim f = Ouvrir(True)
        Ui.Run(Sub()
                   ' A category search made before does not narrow the reverse search: Dupont is
                   ' found although only Menuisiers is checked.
                   Cocher(f.CategoryList, "Menuisiers")
                   Cocher(f.LVdept, "75")
                   Ui.Cliquer(f.Button6)
                   Ui.Montrer(f.txtrechfax)
                   f.txtrechfax.Text = "01.45.00.00.02"
                   Ui.Touche(f.txtrechfax, Keys.Enter)
                   Assert.Equal("Dupont Plomberie", Trouves(f))
               End Sub)
    End Sub

    <Fact>
    Public Sub Messages_licence_longueur_et_introuvable()
        Dim f = Ouvrir(False)
        Ui.Run(Sub()
                   Ui.Montrer(f.txtrechtel)
                   f.txtrechtel.Text = "0145000001"
                   ' Without a licence no search runs and the list stays empty.
                   Ui.Cliquer(f.bttel)
                   Assert.Equal("Activez votre licence", Ui.Dernier())
                   Assert.Equal(0, f.LVrech.Items.Count)
                   Magister.DatabaseHelper.licence = True
                   ' The length check comes after the licence check: 5 digits are refused.
                   f.txtrechtel.Text = "01450"
                   Ui.Cliquer(f.bttel)
                   Assert.Equal("entrez un tel sur 10 caratères", Ui.Dernier())
                   f.txtrechtel.Text = "0999999999"
                   Ui.Touche(f.txtrechtel, Keys.Enter)
                   Assert.Equal("Téléphone non trouvé!", Ui.Dernier())
                   f.txtrechfax.Text = "014500"
                   Ui.Touche(f.txtrechfax, Keys.Enter)
                   Assert.Equal("entrez un numero sur 10 caratères", Ui.Dernier())
                   f.txtrechmail.Text = "du"
                   Ui.Cliquer(f.btmail)
                   ' "du" has 2 characters, one under the minimum of 3.
                   Assert.Equal("3 caratères minimum", Ui.Dernier())
               End Sub)
    End Sub
End Class
