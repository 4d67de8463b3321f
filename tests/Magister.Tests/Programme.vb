' Child process of the quit tests (Magister.Tests.exe fermer|quitter): opens the window, types the
' fax and mail settings, checks a category and a department, then closes the window or chooses
' Fichier → Quitter as a person would; the program saves and ends the process itself (End).
Public Module Programme
    Public Sub Main(ByVal args() As String)
        Ui.Run(Sub()
                   Dim f = Magister.My.MyProject.Forms.Form1
                   f.Show()
                   Cocher(f.CategoryList, "Plombiers")
                   Cocher(f.LVdept, "29")
                   f.smtp.Text = "smtp.fax.fr"
                   f.txtmailpopfax.Text = "fax@exemple.fr"
                   f.txttoken.Text = "JETON"
                   f.txtportfax.Text = "587"
                   f.txtserv.Text = "smtp.exemple.fr"
                   f.txtexp.Text = "moi@exemple.fr"
                   f.txtport.Text = "2525"
                   If args(0) = "fermer" Then f.Close() Else f.QuitterToolStripMenuItem1.PerformClick()
               End Sub)
    End Sub
End Module
