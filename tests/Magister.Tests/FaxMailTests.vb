' Fax tab (mail-to-fax gateway) and mailing tab, sent through the local SMTP server.
<Collection("Magister")>
Public Class FaxMailTests
    ''' <summary>
    ''' Starts a fresh session and lets preparer insert rows. It then clicks Button5 through
    ''' PerformClick, checks department 75 and runs the search, returning the window.
    ''' </summary>
    Private Function Trouver(ByVal preparer As Action) As Magister.Form1
        Appli.Neuf()
        preparer()
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   f.Button5.PerformClick()
                   Cocher(f.LVdept, "75")
                   Ui.Cliquer(f.Button6)
               End Sub)
        Return f
    End Function

    ''' <summary>
    ''' Six fax forms: a 10-digit national number, one already starting with +44, nine digits,
    ''' eleven digits starting with 33, and two numbers (E and F) that the preview test expects to
    ''' be dropped.
    ''' </summary>
    Private Sub Faxes()
        Db.Fiche("A", "1 rue A", "75001", "Paris", "0100000001", "0145000002", "", "", "Plombiers")
        Db.Fiche("B", "2 rue B", "75002", "Paris", "0100000002", "+4412345678", "", "", "Plombiers")
        Db.Fiche("C", "3 rue C", "75003", "Paris", "0100000003", "123456789", "", "", "Plombiers")
        Db.Fiche("D", "4 rue D", "75004", "Paris", "0100000004", "33123456780", "", "", "Plombiers")
        Db.Fiche("E", "5 rue E", "75005", "Paris", "0100000005", "99999999999", "", "", "Plombiers")
        Db.Fiche("F", "6 rue F", "75006", "Paris", "0100000006", "9999", "", "", "Plombiers")
    End Sub

    <Fact>
    Public Sub Apercu_des_numeros_de_fax_normalises()
        Dim f = Trouver(AddressOf Faxes)
        Ui.Run(Sub() Ui.Cliquer(f.Button13))
        ' The expected normalisation of rows A to D, in order: 0145000002 becomes +33145000002,
        ' +4412345678 is kept, 123456789 gets +33, and 33123456780 gets +. E and F do not appear.
        Assert.Equal("liste des fax destinataires" & vbCrLf & vbCrLf & "+33145000002" & vbCrLf & "+4412345678" & vbCrLf & "+33123456789" & vbCrLf & "+33123456780" & vbCrLf, Ui.Dernier())
    End Sub

    <Fact>
    Public Sub Envoi_des_fax_par_la_passerelle()
        Dim f = Trouver(AddressOf Faxes)
        Dim document = Path.Combine(Appli.Docs(), "tarifs.txt")
        File.WriteAllText(document, "Nos tarifs")
        ' The snapshot is taken before sending, so Nouveaux returns only this test's mail.
        Dim avant = Courrier.Fichiers()
        Ui.Run(Sub()
                   Magister.DatabaseHelper.licence = True
                   Ui.Reponses.Enqueue(document)
                   ' Button18 takes the queued path as the document to attach, and the next line
                   ' checks it.
                   Ui.Cliquer(f.Button18)
                   Assert.Equal(document, f.txtdoc.Text)
                   ' The local SMTP server listens on port 2525.
                   f.smtp.Text = "127.0.0.1"
                   f.txtportfax.Text = "2525"
                   f.txtmailpopfax.Text = "moi@exemple.fr"
                   f.txttoken.Text = "JETON"
                   Ui.Cliquer(f.Button19)
                   Assert.Equal("Faxs envoyés", Ui.Dernier())
                   ' After a successful send, no row is left checked.
                   Assert.Equal(0, f.LVresults.CheckedItems.Count)
               End Sub)
        ' A single mail is expected: it goes to the gateway address, has the token as its subject,
        ' and holds the same numbers as the preview, one per line.
        Assert.Equal({"mail2fax@popfax.com|JETON|+33145000002" & vbLf & "+4412345678" & vbLf & "+33123456789" & vbLf & "+33123456780"}, Courrier.Nouveaux(avant))
        ' Neuf emptied the actions table, so the send must have logged exactly one "fax" row.
        Assert.Equal({"fax"}, Db.Lignes("SELECT action FROM actions"))
    End Sub

    <Fact>
    Public Sub Envoi_des_fax_refuse_tant_qu_il_manque_quelque_chose()
        Appli.Neuf()
        Dim g = Appli.Ouvrir()
        ' Before any search, Button19 is refused for the missing selection.
        Ui.Run(Sub() Ui.Cliquer(g.Button19))
        Assert.Equal("Vous devez auparavant faire une sélection(onglet Gestion)", Ui.Dernier())
        Dim f = Trouver(AddressOf Faxes)
        ' Each step fixes the condition whose message was just checked, so the next click moves on
        ' to the next check.
        Dim etapes As New List(Of Action) From {
            Sub() f.smtp.Text = "127.0.0.1",
            Sub() f.txtmailpopfax.Text = "moi@exemple.fr",
            Sub() f.txtportfax.Text = "25",
            Sub() f.txtdoc.Text = Path.Combine(Appli.Docs(), "doc.txt")}
        ' The checks are expected in this order: SMTP server, PopFax mail, password when the port
        ' is 587, attachment path, and then licence. There are five messages but only four steps,
        ' so the last click fails only on the licence.
        Dim attendus = {"choisissez un serveur smtp", "Entrez le mail que vous utilisez chez PopFax", "Serveur sécurisé (port 587)! Entrez votre mot de passe!", "Vérifier le chemin du fichier attaché", "Vous devez activer la licence"}
        Ui.Run(Sub()
                   f.smtp.Text = ""
                   ' Port 587 with no token triggers the password message; the third step sets
                   ' port 25 to get past it.
                   f.txtportfax.Text = "587"
                   f.txtdoc.Text = ""
                   For i As Integer = 0 To attendus.Length - 1
                       Ui.Cliquer(f.Button19)
                       Assert.Equal(attendus(i), Ui.Dernier())
                       If i < etapes.Count Then etapes(i)()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub Reglages_du_mailing_retenus()
        Appli.Neuf()
        Dim document = Path.Combine(Appli.Docs(), "plaquette.txt")
        File.WriteAllText(document, "Plaquette")
        Dim f = Appli.Ouvrir()
        Ui.Run(Sub()
                   Ui.Montrer(f.messtxt)
                   f.cmbfai.SelectedItem = "gmail"
                   Assert.Equal("smtp.gmail.com", f.txtserv.Text)
                   Assert.Equal("587", f.txtport.Text)
                   f.TrackBar1.Value = 7
                   ' Setting Value does not raise Scroll in WinForms, so OnScroll is raised
                   ' directly; txtsec must then follow the bar.
                   Ui.Lever(f.TrackBar1, "OnScroll", EventArgs.Empty)
                   Assert.Equal("7", f.txtsec.Text)
                   f.messtxt.Text = "Bonjour "
                   ' The caret is placed at 8, the length of "Bonjour ", so btnchamp inserts {NOM}
                   ' at the end.
                   f.messtxt.SelectionStart = 8
                   Ui.Cliquer(f.btnchamp)
                   Assert.Equal("Bonjour {NOM}", f.messtxt.Text)
                   ' LostFocus is raised directly because the second window expects these values
                   ' to be kept, and losing focus is what this test relies on to store them.
                   Ui.Lever(f.messtxt, "OnLostFocus", EventArgs.Empty)
                   f.txtsujet.Text = "Notre offre"
                   Ui.Lever(f.txtsujet, "OnLostFocus", EventArgs.Empty)
                   f.RadioButton2.Checked = True
                   Assert.True(f.WebBrowser2.Visible)
                   Ui.Reponses.Enqueue(document)
                   Ui.Cliquer(f.Button27)
                   f.txtdelai.Text = "15"
                   Ui.Lever(f.txtdelai, "OnLostFocus", EventArgs.Empty)
                   f.chkdays.Checked = True
                   Dim hauteur = f.Panel7.Height
                   ' Each Button22 click toggles Panel7's height: the first click changes it and
                   ' the second restores it.
                   Ui.Cliquer(f.Button22)
                   Assert.NotEqual(hauteur, f.Panel7.Height)
                   Ui.Cliquer(f.Button22)
                   Assert.Equal(hauteur, f.Panel7.Height)
               End Sub)
        ' A second window is opened without Neuf, so every value has to come back from what the
        ' first window stored.
        Dim g = Appli.Ouvrir()
        Ui.Run(Sub()
                   Ui.Montrer(g.messtxt)
                   Assert.Equal("Bonjour {NOM}", g.messtxt.Text)
                   Assert.Equal("Notre offre", g.txtsujet.Text)
                   Assert.Equal(document, g.textdocmail.Text)
                   Assert.True(g.RadioButton2.Checked)
                   Assert.True(g.chkdays.Checked)
                   Assert.Equal("15", g.txtdelai.Text)
                   ' Going back to RadioButton1 must hide WebBrowser2 again.
                   g.RadioButton1.Checked = True
                   Assert.False(g.WebBrowser2.Visible)
               End Sub)
    End Sub

    ''' <summary>
    ''' Creates nombre clients, each with a mail and a city of its own, plus one row without a mail.
    ''' Postal codes 7500i stay in department 75 while nombre is at most 9.
    ''' </summary>
    Private Sub Clients(ByVal nombre As Integer)
        For i As Integer = 1 To nombre
            Db.Fiche("Client" & i, i & " rue Haute", "7500" & i, "Ville" & i, "010000000" & i, "", "client" & i & "@exemple.fr", "", "Plombiers")
        Next
        Db.Fiche("Sansmail", "9 rue Basse", "75009", "Paris", "0100000009", "", "", "", "Plombiers")
    End Sub

    ''' <summary>
    ''' Points the mailing at the local server. The subject and message use the {NOM} and {ville}
    ''' fields, and secondes goes into txtsec.
    ''' </summary>
    Private Sub Regler(ByVal f As Magister.Form1, ByVal secondes As String)
        Ui.Montrer(f.messtxt)
        f.txtserv.Text = "127.0.0.1"
        f.txtport.Text = "2525"
        f.txtexp.Text = "moi@exemple.fr"
        f.txtsujet.Text = "Offre pour {NOM}"
        f.messtxt.Text = "Bonjour {NOM} de {ville}"
        f.txtsec.Text = secondes
    End Sub

    <Fact>
    Public Sub Mail_de_test_puis_mailing_personnalise()
        Dim f = Trouver(Sub() Clients(2))
        Dim avant = Courrier.Fichiers()
        Ui.Run(Sub()
                   Magister.DatabaseHelper.licence = True
                   Regler(f, "0")
                   f.chkdays.Checked = True
                   ' The test mail goes to the sender address and is filled in from the first
                   ' client, as the first expected mail shows.
                   Ui.Cliquer(f.Button26)
                   Assert.Equal("Mail de test envoyé à moi@exemple.fr", Ui.Dernier())
                   Ui.Cliquer(f.Button25)
                   ' Two mails are sent; the row without a mail is not counted as sent, ignored or
                   ' refused.
                   Assert.Equal("2 mails envoyés, 0 ignorés, 0 refusés", Ui.Dernier())
                   ' lesujet is left showing the subject of the last mail sent.
                   Assert.Equal("Offre pour Client2", f.lesujet.Text)
                   Assert.False(f.btnstop.Visible)
               End Sub)
        ' Ordered by write time: the test mail first, then the clients in row order.
        Assert.Equal({"moi@exemple.fr|Offre pour Client1|Bonjour Client1 de Ville1",
                      "client1@exemple.fr|Offre pour Client1|Bonjour Client1 de Ville1",
                      "client2@exemple.fr|Offre pour Client2|Bonjour Client2 de Ville2"}, Courrier.Nouveaux(avant))
        Assert.Equal({"mailing"}, Db.Lignes("SELECT action FROM actions"))
    End Sub

    <Fact>
    Public Sub Sans_licence_cinq_mails_au_plus()
        Dim f = Trouver(Sub() Clients(7))
        Dim avant = Courrier.Fichiers()
        Ui.Run(Sub()
                   Regler(f, "0")
                   Ui.Cliquer(f.Button25)
               End Sub)
        ' The limit notice must appear among the messages, while the last message stays the
        ' summary with five mails.
        Assert.Contains("Limité à 5 enregistrements", Ui.Messages)
        Assert.Equal("5 mails envoyés, 0 ignorés, 0 refusés", Ui.Dernier())
        Assert.Equal(5, Courrier.Nouveaux(avant).Count)
    End Sub

    <Fact>
    Public Sub Arret_de_l_envoi()
        Dim f = Trouver(Sub() Clients(3))
        Dim avant = Courrier.Fichiers()
        Ui.Run(Sub()
                   Regler(f, "2")
                   ' A WinForms timer ticks on the UI thread, so it can only fire while the send
                   ' loop started by Ui.Cliquer pumps messages during its 2-second delay. Every
                   ' 200 ms it checks for the first mail's progress text, then clicks btnstop
                   ' once.
                   Dim minuterie As New System.Windows.Forms.Timer With {.Interval = 200}
                   AddHandler minuterie.Tick, Sub()
                                                  If f.btnstop.Visible AndAlso f.txtencours.Text.StartsWith("1 / ") Then
                                                      minuterie.Stop()
                                                      f.btnstop.PerformClick()
                                                  End If
                                              End Sub
                   minuterie.Start()
                   Ui.Cliquer(f.Button25)
                   ' The timer is disposed only after the click returns, once the loop has ended.
                   minuterie.Dispose()
               End Sub)
        Assert.Contains("envoi arrêté!", Ui.Messages)
        ' Exactly one mail must leave before the stop is honoured.
        Assert.Equal("1 mails envoyés, 0 ignorés, 0 refusés", Ui.Dernier())
        Assert.Equal(1, Courrier.Nouveaux(avant).Count)
    End Sub

    <Fact>
    Public Sub Mailing_refuse_tant_qu_il_manque_quelque_chose()
        Appli.Neuf()
        Dim g = Appli.Ouvrir()
        ' Before any search, the send is refused for the missing selection.
        Ui.Run(Sub() Ui.Cliquer(g.Button25))
        Assert.Equal("Vous devez auparavant faire une sélection(onglet Gestion)", Ui.Dernier())
        Dim f = Trouver(Sub() Clients(1))
        Ui.Run(Sub()
                   Ui.Montrer(f.messtxt)
                   f.txtserv.Text = ""
                   ' Button26, the test mail, checks the SMTP server first.
                   Ui.Cliquer(f.Button26)
                   Assert.Equal("choisissez un serveur smtp", Ui.Dernier())
                   f.txtserv.Text = "127.0.0.1"
                   ' A sender without "@" is refused.
                   f.txtexp.Text = "moi"
                   Ui.Cliquer(f.Button25)
                   Assert.Equal("Entrez votre mail d'expéditeur", Ui.Dernier())
                   f.txtexp.Text = "moi@exemple.fr"
                   ' An attachment path that does not exist is refused.
                   f.textdocmail.Text = Path.Combine(Appli.Docs(), "absent.pdf")
                   Ui.Cliquer(f.Button25)
                   Assert.Equal("Vérifier le chemin du fichier attaché", Ui.Dernier())
                   ' After Button9, the expected refusal becomes the one for nothing checked.
                   Ui.Cliquer(f.Button9)
                   Ui.Cliquer(f.Button25)
                   Assert.Equal("Vous n'avez rien coché", Ui.Dernier())
               End Sub)
    End Sub
End Class
