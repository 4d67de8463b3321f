' Opens Magister's main window as the program does (the default instance of My.Forms, shown), on
' a fresh session: empty database tables, settings and documents folder, unless the test prepared
' them. Dialogs opened meanwhile are answered by Ui.
Public Module Appli
    Public Function Docs() As String
        Return Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Magister")
    End Function

    ' Empties the settings and the documents folder; then preparer may lay files and rows.
    Public Sub Neuf()
        Try
            DeleteSetting("Magister")
        Catch ex As Exception
        End Try
        If Directory.Exists(Docs()) Then Directory.Delete(Docs(), True)
        Directory.CreateDirectory(Docs())
        Db.Vider()
        Ui.Messages.Clear()
        Ui.Reponses.Clear()
    End Sub

    ' Shows a new Form1 (Form1_Load runs), on the UI thread.
    Public Function Ouvrir() As Magister.Form1
        Dim f As Magister.Form1 = Nothing
        Ui.Run(Sub()
                   Magister.My.MyProject.Forms.Form1 = Nothing
                   ' What a new process of the program would start with.
                   Magister.SessionState.fichier = ""
                   Magister.SessionState.numfaxs = ""
                   Magister.DatabaseHelper.nofile = False
                   f = Magister.My.MyProject.Forms.Form1
                   f.Show()
                   Application.DoEvents()
               End Sub)
        Return f
    End Function

    ' Writes a text file in the documents folder, in UTF-16 like the program's own lists.
    Public Sub Ecrire(ByVal nom As String, ParamArray lignes() As String)
        File.WriteAllLines(Path.Combine(Docs(), nom), lignes, System.Text.Encoding.Unicode)
    End Sub
End Module
