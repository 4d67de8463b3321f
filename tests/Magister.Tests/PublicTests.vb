' The routines other parts call: DatabaseHelper, the mail classes and the processor id.
<Collection("Magister")>
Public Class PublicTests
    <Fact>
    Public Sub Rapport_d_erreur_statistiques_et_suppression_d_un_mail()
        Appli.Neuf()
        Db.Fiche("A", "1 rue A", "75001", "Paris", "0100000001", "", "perdu@exemple.fr", "", "Plombiers")
        Db.Fiche("B", "2 rue B", "75002", "Paris", "0100000003", "", "toutperdu@exemple.fr", "", "Plombiers")
        ' The second number and its address belong to no record in data, and that row must survive
        ' the delete untouched.
        Db.Exec("INSERT INTO telsmails (tel, site, email) VALUES ('0100000001', 'a.fr', 'perdu@exemple.fr'), ('0100000002', 'b.fr', 'garde@exemple.fr'), ('0100000003', 'c.fr', 'toutperdu@exemple.fr')")
        Ui.Run(Sub()
                   ' auth is cleared first, so the errors row starts with an empty column, hence
                   ' the leading '|' in the expected text.
                   Magister.DatabaseHelper.auth = ""
                   Magister.DatabaseHelper.error_rapport("essai", "l'erreur ""citée""")
                   Magister.DatabaseHelper.stats("export")
                   Magister.DatabaseHelper.delmail("perdu@exemple.fr")
               End Sub)
        ' The quote characters of the message are stored as they were passed, and the row ends
        ' with the version text of the program.
        Assert.Equal({"|essai|l'erreur ""citée""|Version 1.0.0.0"}, Db.Lignes("SELECT auth, proc, message, verlog FROM errors"))
        ' stats writes exactly one actions row: log "Magister", an empty key, and the action
        ' passed in.
        Assert.Equal({"Magister||export"}, Db.Lignes("SELECT log, cle, action FROM actions"))
        ' Only this address goes, not another one that holds it.
        Assert.Equal({"garde@exemple.fr", "toutperdu@exemple.fr"}, Db.Lignes("SELECT email FROM telsmails ORDER BY email"))
        ' In data the deleted address is blanked rather than the record removed: both records
        ' remain, one of them with an empty mail.
        Assert.Equal({"", "toutperdu@exemple.fr"}, Db.Lignes("SELECT mail FROM data ORDER BY mail"))
    End Sub

    <Fact>
    Public Sub Occurrences_qui_se_chevauchent()
        ' Matches may overlap: in "aaa" the pattern "aa" is found at index 0 and again at index 1,
        ' giving 2.
        Assert.Equal(2, Magister.DatabaseHelper.CalculateOccurenceNumber("aaa", "aa"))
        ' Three opening brackets: two right after WHERE and one before x.
        Assert.Equal(3, Magister.DatabaseHelper.CalculateOccurenceNumber(" WHERE ((d.cat LIKE 'A%') AND (x)", "("))
        ' An empty pattern counts 0 instead of matching at every position.
        Assert.Equal(0, Magister.DatabaseHelper.CalculateOccurenceNumber("abc", ""))
        Assert.Equal(0, Magister.DatabaseHelper.CalculateOccurenceNumber("", "a"))
    End Sub

    <Fact>
    Public Sub Version_annoncee_par_le_service()
        Appli.Neuf()
        Db.Exec("INSERT INTO messages (logiciel, message) VALUES ('MAGISTER', 'ancienne 1.0.0.1'), ('MAGISTER', 'Téléchargez la 2.1.0.13 dès maintenant')")
        Ui.Run(Sub()
                   Magister.DatabaseHelper.verver()
                   ' verver keeps its result in the shared field versite, which is read right
                   ' after the call.
                   Assert.Equal("2.1.0.13", Magister.DatabaseHelper.versite)
               End Sub)
        ' The rows are removed so that later tests in the same collection do not find these
        ' messages.
        Db.Exec("TRUNCATE TABLE messages")
    End Sub

    <Fact>
    Public Sub Identifiant_du_processeur_stable()
        Dim id = Magister.nsProcessorID.CPUId.GetProcessorId()
        Assert.False(String.IsNullOrEmpty(id))
        Assert.Equal(id, Magister.nsProcessorID.CPUId.GetProcessorId())
    End Sub

    <Fact>
    Public Sub Envois_des_classes_Mail_et_Mails()
        Appli.Neuf()
        ' The attachment is written to the documents folder so that each send has a real file to
        ' join.
        Dim piece = Path.Combine(Appli.Docs(), "piece.txt")
        File.WriteAllText(piece, "PJ")
        Dim f = Appli.Ouvrir()
        Dim avant = Courrier.Fichiers()
        Ui.Run(Sub()
                   f.smtp.Text = "127.0.0.1"
                   f.txtportfax.Text = "2525"
                   f.txtmailpopfax.Text = "fax@exemple.fr"
                   f.txtserv.Text = "127.0.0.1"
                   f.txtport.Text = "2525"
                   f.txtexp.Text = "moi@exemple.fr"
                   ' Send returns a Boolean, whereas Send1 and Send2 return the text "True" or
                   ' "False".
                   Assert.True(New Magister.Mail("Moi", "moi@exemple.fr", "Fax", "mail2fax@popfax.com", "JETON", "+33100000000", piece).Send())
                   Assert.Equal("True", New Magister.Mail("Moi", "moi@exemple.fr", "Lui", "lui@exemple.fr", "Avec pièce", "Bonjour", piece).Send1())
                   ' With the last argument True, the HTML body reaches the recipient unchanged,
                   ' as the final comparison shows.
                   Assert.Equal("True", New Magister.Mails("Moi", "moi@exemple.fr", "Elle", "elle@exemple.fr", "Sans pièce", "<b>Bonjour</b>", True).Send2())
                   ' No server on this port: the failure code.
                   f.txtport.Text = "2"
                   Assert.Equal("False", New Magister.Mails("Moi", "moi@exemple.fr", "Elle", "elle@exemple.fr", "Perdu", "Bonjour").Send2())
               End Sub)
        ' Only the three successful sends arrive, in the order they were made; for the fax mail
        ' the token fills the subject and the number fills the body.
        Assert.Equal({"mail2fax@popfax.com|JETON|+33100000000", "lui@exemple.fr|Avec pièce|Bonjour", "elle@exemple.fr|Sans pièce|<b>Bonjour</b>"}, Courrier.Nouveaux(avant))
        Assert.Contains("Vos Fax sont en cours d'envoi", Ui.Messages)
    End Sub
End Class
