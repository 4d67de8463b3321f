#Region "Imports"

Imports System.Data.OleDb

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Builds an envelope mail merge in a visible Word instance. A new document is set to Envelope
    ''' 10 size in landscape and a data source is attached according to the file extension. The
    ''' address fields are inserted at an 8 cm indent, and the merge runs into a new document before
    ''' the source document is closed unsaved. Any exception is logged through error_rapport.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click

        If SessionState.fichier.Length = 0 Then
            MsgBox("Choisissez un fichier source")
            Exit Sub
        End If

        Try

            Dim table As String = ""
            Dim ext As String = LCase(System.IO.Path.GetExtension(SessionState.fichier))

            ' The late-bound CreateObject fails with a "Cannot create ActiveX" error when Word
            ' cannot be started; the Catch below turns that message into a hint.
            wrdApp = CType(CreateObject("Word.Application"), Microsoft.Office.Interop.Word.Application)
            wrdApp.Visible = True
            Me.wrdDoc = wrdApp.Documents.Add
            wrdDoc.PageSetup.PaperSize = Microsoft.Office.Interop.Word.WdPaperSize.wdPaperEnvelope10
            wrdDoc.PageSetup.Orientation = Microsoft.Office.Interop.Word.WdOrientation.wdOrientLandscape
            ' Selecting the document makes wrdApp.Selection point into it, so the later
            ' TypeParagraph, TypeText and field inserts all land at that one moving cursor.
            wrdDoc.Select()
            Dim objSelection As Microsoft.Office.Interop.Word.Selection = wrdApp.Selection

            ' Zero paragraph spacing keeps the name, street and city lines stacked tightly on the
            ' envelope.
            wrdDoc.Paragraphs.SpaceAfter = 0
            wrdDoc.Paragraphs.SpaceBefore = 0

            Dim objMailMerge As Microsoft.Office.Interop.Word.MailMerge = wrdDoc.MailMerge

            With objMailMerge

                ' Without a licence, or with a source it cannot open, only a message is shown and
                ' Word quits: a merge without a data source would fail.
                If DatabaseHelper.licence = False Then

                    MsgBox("Activez la licence")
                    wrdApp.Quit(False) : Exit Sub

                Else

                    'detecte la source d'etiquette
                    Select Case ext
                        ' A CSV is passed by name alone, leaving Word to open it with its own text
                        ' converter.
                        Case ".csv"
                            .OpenDataSource(SessionState.fichier)

                        Case ".txt"
                            MsgBox("format en cours de construction (txt)")
                            wrdApp.Quit(False) : Exit Sub

                        Case ".xls"
                            ' The sheet name gets "$" appended inside brackets in the query, so
                            ' the default Feuil1 becomes SELECT * FROM [Feuil1$], the ODBC form
                            ' for a whole worksheet.
                            table = InputBox("Indiquez le nom de la table (Feuil1 par défaut)", "Table", "Feuil1")

                            ' The twelfth positional argument is the Connection string and the
                            ' thirteenth is the SQL statement; ReadOnly=True in the driver string
                            ' keeps the workbook unmodified.
                            .OpenDataSource(SessionState.fichier, , , , , , , , , , , "Driver={Microsoft Excel Driver (*.xls)};DBQ=" & SessionState.fichier & "; ReadOnly=True;", "SELECT * FROM [" & table & "$]")

                        Case ".xlsx"
                            table = InputBox("Indiquez le nom de la table (Feuil1 par défaut)", "Table", "Feuil1")

                            .OpenDataSource(SessionState.fichier, , , , , , , , , , , "Driver={Microsoft Excel Driver (*.xlsx)};DBQ=" & SessionState.fichier & "; ReadOnly=True;", "SELECT * FROM [" & table & "$]")

                        Case ".mdb"
                            table = InputBox("Indiquez le nom de la table", "Table", "")
                            ' Positions five and six set LinkToSource to True and AddToRecentFiles
                            ' to False; the twelfth argument "TABLE name" tells Word which Access
                            ' table to read.
                            .OpenDataSource(SessionState.fichier, , , , True, False, , , , , , "TABLE " & table)


                        Case ".accdb"
                            table = InputBox("Indiquez le nom de la table", "Table", "")
                            .OpenDataSource(SessionState.fichier, , , , True, False, , , , , , "TABLE " & table)

                        Case Else
                            MsgBox("format non reconnu...pour l'instant!")
                            wrdApp.Quit(False) : Exit Sub

                    End Select

                End If

            End With

            InsertLines(5)

            With objSelection
                .ParagraphFormat.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft
                ' 8 cm converts to about 226.8 points (8 × 28.35) of left indent, which pushes the
                ' address block toward the right side of the envelope.
                .ParagraphFormat.LeftIndent = wrdApp.CentimetersToPoints(8)
            End With

            Dim objMergeFields As Microsoft.Office.Interop.Word.MailMergeFields = objMailMerge.Fields
            With objMergeFields
                ' These field names must exist as columns in the chosen source. They match the
                ' NOM, adresse, cp and ville columns that dedouble builds. cp and ville share one
                ' line, separated by two spaces.
                .Add(objSelection.Range, "NOM")
                objSelection.TypeParagraph()
                .Add(objSelection.Range, "adresse")
                objSelection.TypeParagraph()
                .Add(objSelection.Range, "cp")
                objSelection.TypeText("  ")
                .Add(objSelection.Range, "ville")
            End With

            With objMailMerge
                ' Execute(False) runs the merge into a fresh document without pausing to report
                ' errors.
                .Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToNewDocument
                .Execute(False)
            End With
            ' Marking the document as saved and closing with False discards the field template
            ' without a save prompt. The merged result stays open in Word, which is never quit
            ' here.
            wrdDoc.Saved = True

            wrdDoc.Close(False)
            objSelection = Nothing
            objMailMerge = Nothing
            objMergeFields = Nothing
            wrdDoc = Nothing
            wrdApp = Nothing

            'efface le fichier de données temp
            System.IO.File.Delete(monfichier)

            ' Reached only when every step above completed without throwing.
            DatabaseHelper.stats("envelop")

        Catch ex As Exception

            ' The trace is built from the exception, so frame 0 is where the
            ' error was raised. Its line number is 0 when no debug symbols are present, and Erl()
            ' is 0 unless lines carry numeric labels.
            Dim stackTrace As New StackTrace(ex, True)
            DatabaseHelper.error_rapport(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & stackTrace.GetFrame(0).GetFileLineNumber.ToString & " : " & ex.Message)

            If InStr(ex.Message, "Cannot create ActiveX") Then
                MsgBox("Microsoft Word ne semble pas installé")
            End If

        End Try

    End Sub

    Private Sub btnchamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnchamp.Click

        ' Inserts a placeholder at the caret. For example, with cbchamps showing NOM and the caret
        ' at index 6, "{NOM}" is spliced in at index 6 of messtxt.
        messtxt.Text = messtxt.Text.Insert(messtxt.SelectionStart, "{" & cbchamps.Text & "}")

    End Sub

    Private Sub btnsauve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsauve.Click

        ' SaveSetting writes to the per-user VB registry area under application Magister, section
        ' Options. The same key names are used by the other handlers in this form.
        SaveSetting("Magister", "Options", "entete", txtentete.Text)

    End Sub

    Private Sub memodept()

        Dim x As Integer

        Using SWo As New System.IO.StreamWriter(SessionState.mesdocs & "\depts.txt", False, System.Text.Encoding.Unicode)

            For x = 0 To LVdept.Items.Count - 1
                If LVdept.Items(x).Checked = True Then
                    SWo.WriteLine(LVdept.Items(x).Index)
                End If
            Next

            SWo.Close()

        End Using


    End Sub

    Private Sub txtsujet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtsujet.LostFocus

        ' The subject is persisted each time the field loses focus, so no explicit save is needed.
        SaveSetting("Magister", "Options", "sujet", txtsujet.Text)

    End Sub

    Private Sub textdocmail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textdocmail.LostFocus

        ' The mail document path is persisted on losing focus in the same way as the subject.
        SaveSetting("Magister", "Options", "docmail", textdocmail.Text)

    End Sub

    Private Sub messtxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles messtxt.LostFocus

        SaveSetting("Magister", "Options", "mess", messtxt.Text)

    End Sub

    Private Sub messtxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles messtxt.TextChanged

        ' In HTML mode the preview shows the message as a page.
        If RadioButton2.Checked Then WebBrowser2.DocumentText = messtxt.Text

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        If RadioButton2.Checked Then
            SaveSetting("Magister", "Options", "mode", "html")
            WebBrowser2.DocumentText = messtxt.Text
        Else
            SaveSetting("Magister", "Options", "mode", "texte")
        End If
        lblhtml.Visible = RadioButton2.Checked
        WebBrowser2.Visible = RadioButton2.Checked

    End Sub

    Sub verifdata()

        '25/04/13 verif présence de la base access de suivi des campagnes, copy depuis repertoire d'install au premier lancement

        Dim currpath As String = My.Application.Info.DirectoryPath

        ' Copies the template only when campagnes.accdb is absent, so an existing campaign history
        ' is never overwritten. File.Copy throws if exemple_campagnes.accdb is missing from the
        ' install folder.
        If System.IO.File.Exists(SessionState.mesdocs & "\campagnes.accdb") = False Then

            System.IO.File.Copy(currpath & "\exemple_campagnes.accdb", SessionState.mesdocs & "\campagnes.accdb")

        End If

    End Sub

    ''' <summary>
    ''' Records one (campaign, email, timestamp) row in campagnes.accdb. It returns False when
    ''' either string is empty and True on a successful insert or a duplicate. Any other failure
    ''' ends the function without a Return, so it yields the Boolean default of False.
    ''' </summary>
    Private Function insertrows(ByVal camp As String, ByVal email As String) As Boolean

        '25/04/13 ajoute au fichier de suivi campagne access

        Dim OLEconnexsuivi As OleDbConnection = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SessionState.mesdocs & "\campagnes.accdb;Persist Security Info=False;")

        If email.Length > 0 And camp.Length > 0 Then

            Try

                OLEconnexsuivi.Open()
                Dim myCommand As OleDbCommand
                Dim sql As String

                ' OLE DB binds ? placeholders by position, not by name, so the three
                ' Parameters.Add calls must stay in the same order as the column list.
                sql = "INSERT INTO campagnes (campagne, email, ladate) VALUES (?, ?, ?)"
                myCommand = New OleDbCommand(sql, OLEconnexsuivi)
                myCommand.Parameters.Add("@campagne", OleDbType.VarWChar).Value = camp
                myCommand.Parameters.Add("@email", OleDbType.VarWChar).Value = email
                ' The local timestamp stored here is what chkrows compares against Now() minus the
                ' delay.
                myCommand.Parameters.Add("@ladate", OleDbType.Date).Value = Now
                myCommand.CommandType = CommandType.Text
                myCommand.CommandText = sql
                myCommand.ExecuteNonQuery()

                Return True

            Catch ex As Exception

                ' An error whose text contains "doublons" is treated as success, so recording the
                ' same recipient again does not count as a failure.
                If InStr(ex.Message, "doublons") Then

                    Return True

                End If
                error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message)

            Finally

                ' The Finally block closes the connection on every path, including the early
                ' Returns inside the Try.
                OLEconnexsuivi.Close()

            End Try

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Copies the checked rows of LVresults into a new DataTable and binds it to DG1. Licensed use
    ''' copies every checked row; otherwise the count is capped at five.
    ''' </summary>
    Private Sub dedouble()

        'supprime les doublons dans resultats

        Try

            ' An empty list sends the user back to tab 0, while a list with nothing checked goes
            ' to tab 1.
            If LVresults.Items.Count = 0 Then
                MsgBox("Vous n'avez rien sélectionné." & vbCrLf & vbCrLf & "Sélectionnez des fiches dans l'onglet précédent.")
                TabControl1.SelectedIndex = 0
                Exit Sub
            End If

            If LVresults.CheckedItems.Count = 0 Then
                MsgBox("aucune fiche du résultat de recherche n'a été cochée!")
                TabControl1.SelectedIndex = 1
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor

            Dim z As Integer
            Dim MyTable As New DataTable("liste")   'crée nouvelle data table

            ' NOM is unique and non-null, and the table's key, so a checked row whose name is
            ' already in the table is left out rather than added twice.
            Dim dtNomCol As DataColumn = MyTable.Columns.Add("NOM", GetType(String))
            dtNomCol.AllowDBNull = False
            dtNomCol.Unique = True
            MyTable.PrimaryKey = New DataColumn() {dtNomCol}

            ' With NOM this makes 20 columns, filled from Text plus SubItems(1) through
            ' SubItems(19) in this order. Each ListView item therefore needs at least 20 subitems
            ' or the indexing throws.
            MyTable.Columns.AddRange(New DataColumn() _
                                     {New DataColumn("adresse", GetType(String)), _
                                          New DataColumn("cp", GetType(String)), _
                                          New DataColumn("ville", GetType(String)), _
                                          New DataColumn("tel", GetType(String)), _
                                          New DataColumn("fax", GetType(String)), _
                                          New DataColumn("mobile", GetType(String)), _
                                          New DataColumn("mail", GetType(String)), _
                                          New DataColumn("url", GetType(String)), _
                                          New DataColumn("cat", GetType(String)), _
                                          New DataColumn("siren", GetType(String)), _
                                          New DataColumn("naf", GetType(String)), _
                                          New DataColumn("creation", GetType(String)), _
                                          New DataColumn("forme", GetType(String)), _
                                          New DataColumn("capital", GetType(String)), _
                                          New DataColumn("dirigeant", GetType(String)), _
                                          New DataColumn("ets", GetType(String)), _
                                          New DataColumn("ca", GetType(String)), _
                                          New DataColumn("resultats", GetType(String)), _
                                          New DataColumn("effectifs", GetType(String))})

            If DatabaseHelper.licence = True Then

                For z = 0 To LVresults.Items.Count - 1
                    If LVresults.Items(z).Checked = True AndAlso MyTable.Rows.Find(LVresults.Items(z).Text) Is Nothing Then
                        MyTable.Rows.Add(LVresults.Items(z).Text, LVresults.Items(z).SubItems(1).Text, LVresults.Items(z).SubItems(2).Text, LVresults.Items(z).SubItems(3).Text, LVresults.Items(z).SubItems(4).Text, LVresults.Items(z).SubItems(5).Text, LVresults.Items(z).SubItems(6).Text, LVresults.Items(z).SubItems(7).Text, LVresults.Items(z).SubItems(8).Text, LVresults.Items(z).SubItems(9).Text, LVresults.Items(z).SubItems(10).Text, LVresults.Items(z).SubItems(11).Text, LVresults.Items(z).SubItems(12).Text, LVresults.Items(z).SubItems(13).Text, LVresults.Items(z).SubItems(14).Text, LVresults.Items(z).SubItems(15).Text, LVresults.Items(z).SubItems(16).Text, LVresults.Items(z).SubItems(17).Text, LVresults.Items(z).SubItems(18).Text, LVresults.Items(z).SubItems(19).Text)
                    End If
                Next

            Else

                ' max becomes the smaller of the checked count and 5. The loop then looks only at
                ' items 0 to max − 1 by position. For example, with 8 checked items, max is 5 and
                ' only checked items among items 0 to 4 are added.
                If LVresults.CheckedItems.Count < 5 Then
                    max = LVresults.CheckedItems.Count
                Else
                    max = 5
                End If

                For z = 0 To max - 1
                    If LVresults.Items(z).Checked = True AndAlso MyTable.Rows.Find(LVresults.Items(z).Text) Is Nothing Then
                        MyTable.Rows.Add(LVresults.Items(z).Text, LVresults.Items(z).SubItems(1).Text, LVresults.Items(z).SubItems(2).Text, LVresults.Items(z).SubItems(3).Text, LVresults.Items(z).SubItems(4).Text, LVresults.Items(z).SubItems(5).Text, LVresults.Items(z).SubItems(6).Text, LVresults.Items(z).SubItems(7).Text, LVresults.Items(z).SubItems(8).Text, LVresults.Items(z).SubItems(9).Text, LVresults.Items(z).SubItems(10).Text, LVresults.Items(z).SubItems(11).Text, LVresults.Items(z).SubItems(12).Text, LVresults.Items(z).SubItems(13).Text, LVresults.Items(z).SubItems(14).Text, LVresults.Items(z).SubItems(15).Text, LVresults.Items(z).SubItems(16).Text, LVresults.Items(z).SubItems(17).Text, LVresults.Items(z).SubItems(18).Text, LVresults.Items(z).SubItems(19).Text)
                    End If
                Next

            End If

            ' Binding replaces whatever table DG1 showed before.
            DG1.DataSource = MyTable

            Cursor.Current = Cursors.Default

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the email appears in campagnes.accdb with ladate newer than txtdelai days
    ''' ago. Access treats Now() − n as n days back, so a txtdelai of 30 matches rows from the last
    ''' 30 days.
    ''' </summary>
    Private Function chkrows(ByVal email As String) As Boolean

        '25/04/13 verifie si mail present dans la table email d'une base access de suivi des campagnes

        Dim OLEconnexsuivi As OleDbConnection = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SessionState.mesdocs & "\campagnes.accdb;Persist Security Info=False;")
        Dim myCommand As OleDbCommand
        Dim sql As String = ""
        Dim nblignes As Integer
        Dim mydatareader As OleDbDataReader

        Try

            OLEconnexsuivi.Open()

            'verif si email present et si oui dans quel delai

            If txtdelai.TextLength = 0 Then

                ' An empty delay field is written back as "0", making the window start at Now(),
                ' which only a future-dated row would satisfy.
                txtdelai.Text = "0"
                sql = "SELECT * FROM campagnes WHERE email = ? AND ladate > Now()"

            Else

                sql = "SELECT * FROM campagnes WHERE email = ? AND ladate > Now() - ?"

            End If

            sql = "SELECT * FROM campagnes WHERE email = ? AND ladate > Now() - ?"

            myCommand = New OleDbCommand(sql, OLEconnexsuivi)
            myCommand.Parameters.Add("@email", OleDbType.VarWChar).Value = If(email, "")
            ' CDbl uses the current culture and throws on non-numeric text. That error lands in
            ' the Catch and leaves the result False.
            myCommand.Parameters.Add("@delai", OleDbType.Double).Value = CDbl(txtdelai.Text)
            myCommand.CommandType = CommandType.Text
            mydatareader = myCommand.ExecuteReader

            'compte le nombre de lignes

            If mydatareader.HasRows Then
                ' Reading through all rows counts every match, but any count above zero gives the
                ' same result.
                While mydatareader.Read = True
                    nblignes = nblignes + 1
                End While
            End If

            mydatareader.Close()

        Catch ex As Exception

            Dim stackTrace As New StackTrace(ex, True)
            ' The SQL text is appended to the log message so the failing query can be seen.
            DatabaseHelper.error_rapport(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & stackTrace.GetFrame(0).GetFileLineNumber.ToString & " : " & ex.Message & " " & sql)

        Finally

            OLEconnexsuivi.Close()

        End Try

        ' After any error nblignes is still 0, so a failed lookup reports the address as not
        ' recently contacted.
        If nblignes > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub btnstop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnstop.Click

        ' Clearing envoi is the only stop signal. The button hides itself until something shows it
        ' again.
        envoi = False
        btnstop.Visible = False
        MsgBox("envoi arrêté!")

    End Sub

    ''' <summary>
    ''' Sends the mailing, one personalised mail to each checked row whose mail column holds an "@".
    ''' The return codes of Send1/Send2 decide: "5.1." (unknown recipient) removes the address
    ''' with delmail, any other failure is counted as refused. Without a licence at most 5 mails go
    ''' out.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

        If controlemailing() = False Then Exit Sub
        Dim total As Integer = LVresults.CheckedItems.Count
        Dim n, envoyes, ignores, refuses As Integer
        Dim adresse As String
        envoi = True
        btnstop.Visible = True
        For Each ligne As ListViewItem In LVresults.CheckedItems
            n = n + 1
            adresse = Trim(ligne.SubItems(7).Text)
            If InStr(adresse, "@") = 0 Then Continue For
            If licence = False And envoyes = 5 Then
                MsgBox("Limité à 5 enregistrements")
                Exit For
            End If
            ' chkrows and insertrows work on the Access campaign file (campagnes.accdb); where no
            ' OLE DB provider can open it, the send goes on without it.
            Dim deja As Boolean = False
            Try
                deja = chkdays.Checked AndAlso chkrows(adresse)
            Catch ex As Exception
            End Try
            If deja Then
                ignores = ignores + 1
                Continue For
            End If
            If envoyes + refuses > 0 Then Delay(Val(txtsec.Text))
            ' btnstop_Click clears envoi while Delay pumps the messages.
            If envoi = False Then Exit For
            txtencours.Text = n & " / " & total & " : " & adresse
            lesujet.Text = personnalise(txtsujet.Text, ligne)
            lemessage.Text = personnalise(messtxt.Text, ligne)
            Select Case envoimail(adresse, lesujet.Text, lemessage.Text)
                Case "True"
                    envoyes = envoyes + 1
                    Try
                        insertrows(txtsujet.Text, adresse)
                    Catch ex As Exception
                    End Try
                Case "5.1."
                    delmail(adresse)
                    refuses = refuses + 1
                Case Else
                    refuses = refuses + 1
            End Select
        Next
        envoi = False
        btnstop.Visible = False
        If licence = True Then
            ConnectDatabase()
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand("UPDATE magister SET compteur = compteur + @nbre WHERE auth = @cle", conn)
            cmd.Parameters.AddWithValue("@nbre", nbrefiches)
            cmd.Parameters.AddWithValue("@cle", lacle)
            cmd.ExecuteNonQuery()
            stats("mailing")
            DisconnectDatabase()
        End If
        MsgBox(envoyes & " mails envoyés, " & ignores & " ignorés, " & refuses & " refusés")

    End Sub

    ''' <summary>
    ''' Sends the message once to the sender's own address, filled from the first checked row.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click

        If controlemailing() = False Then Exit Sub
        lesujet.Text = personnalise(txtsujet.Text, LVresults.CheckedItems(0))
        lemessage.Text = personnalise(messtxt.Text, LVresults.CheckedItems(0))
        If envoimail(txtexp.Text, lesujet.Text, lemessage.Text) = "True" Then
            MsgBox("Mail de test envoyé à " & txtexp.Text)
        Else
            MsgBox("Le mail de test n'est pas parti")
        End If

    End Sub

    ''' <summary>
    ''' The checks of the mailing tab, in the order of the fax send's; each failure says what to
    ''' correct and gives False.
    ''' </summary>
    Private Function controlemailing() As Boolean

        If LVresults.Items.Count = 0 Then
            MsgBox("Vous devez auparavant faire une sélection(onglet Gestion)")
            TabControl1.SelectedIndex = 0
            Return False
        End If
        If LVresults.CheckedItems.Count = 0 Then
            MsgBox("Vous n'avez rien coché")
            TabControl1.SelectedIndex = 0
            Return False
        End If
        If txtserv.Text.Length = 0 Then
            MsgBox("choisissez un serveur smtp")
            txtserv.Focus()
            Return False
        End If
        If InStr(txtexp.Text, "@") = 0 Then
            MsgBox("Entrez votre mail d'expéditeur")
            txtexp.Focus()
            Return False
        End If
        If textdocmail.Text.Length > 0 And System.IO.File.Exists(textdocmail.Text) = False Then
            MsgBox("Vérifier le chemin du fichier attaché")
            textdocmail.Focus()
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Replaces each {COLUMN} placeholder with the row's cell of that column, e.g. {NOM}.
    ''' </summary>
    Private Function personnalise(ByVal texte As String, ByVal ligne As ListViewItem) As String

        For c As Integer = 0 To Math.Min(LVresults.Columns.Count, ligne.SubItems.Count) - 1
            texte = Replace(texte, "{" & LVresults.Columns(c).Text & "}", ligne.SubItems(c).Text)
        Next
        Return texte

    End Function

    ''' <summary>
    ''' Sends one mail from txtexp, with the file of textdocmail attached when it names one, and
    ''' returns the code of Send1/Send2.
    ''' </summary>
    Private Function envoimail(ByVal adresse As String, ByVal sujet As String, ByVal corps As String) As String

        If textdocmail.Text.Length > 0 Then
            Return New Mail(txtexp.Text, txtexp.Text, adresse, adresse, sujet, corps, textdocmail.Text, RadioButton2.Checked).Send1()
        End If
        Return New Mails(txtexp.Text, txtexp.Text, adresse, adresse, sujet, corps, RadioButton2.Checked).Send2()

    End Function

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click

        ' Height above 100 is read as expanded. The panel toggles between 82 and 147 pixels, and
        ' the button icon swaps to match.
        If Panel7.Height > 100 Then
            Panel7.Height = 82
            Button22.Image = My.Resources.aide
        Else
            Panel7.Height = 147
            Button22.Image = My.Resources.updown
        End If

    End Sub

    Private Sub chkdays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkdays.CheckedChanged

        If chkdays.CheckState = CheckState.Checked Then
            ' Stores the checkbox as "1" or "0", not as a Boolean.
            SaveSetting("Magister", "Options", "chkdays", "1")
        Else
            SaveSetting("Magister", "Options", "chkdays", "0")
        End If

    End Sub

    Private Sub txtdelai_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdelai.LostFocus

        ' The raw text is saved as typed, without numeric validation. chkrows reads txtdelai.Text
        ' directly when it runs its query.
        SaveSetting("Magister", "Options", "txtdelai", txtdelai.Text)

    End Sub

    Private Sub txtdelai_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdelai.TextChanged

    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click

        aide2.Show()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll

        ' Mirrors the slider position into txtsec on every scroll step.
        txtsec.Text = TrackBar1.Value.ToString

    End Sub

End Class
