Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a semicolon- or tab-separated file into LVresults, one row per line after the first,
    ''' and is refused outright when licence is false. Items are cleared first so that countitem,
    ''' counted from zero, is always the index of the row just added.
    ''' </summary>
    Private Sub btimport_Click(sender As Object, e As EventArgs) Handles btimport.Click
        If licence Then
            Btndoubl.Visible = True
            LVresults.Items.Clear()
            Dim ligne As String
            Dim champs() As String
            Dim sep As String
            Dim countitem As Integer
            Dim countsoustitem As Integer
            Dim dd As New OpenFileDialog()
            With dd
                .Filter = "Types fichiers (*.csv;*.txt)|*.csv;*.txt"
                .Title = "choix"
            End With
            ' If the dialog is cancelled, fichier keeps its earlier value, so the previously
            ' chosen file is loaded again if it still exists.
            If dd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                fichier = dd.FileName
                fichiertxt.Text = fichier
            End If
            Try
                If File.Exists(fichier) Then
                    attente()
                    Using objStreamReader As StreamReader = New StreamReader(fichier, System.Text.Encoding.Default)
                        ' The first line is read only to choose the separator and is never added
                        ' as a row: a semicolon anywhere in it selects ";", otherwise tab is used
                        ' for the whole file.
                        ligne = objStreamReader.ReadLine
                        If InStr(ligne, ";") > 0 Then
                            sep = ";"
                        Else
                            sep = vbTab
                        End If
                        Cursor = Cursors.WaitCursor

                        While objStreamReader.Peek() > -1
                            ligne = objStreamReader.ReadLine
                            ' The first field becomes the item text and every later field becomes
                            ' a subitem in order. For "A;B;C", the row shows A with subitems B and
                            ' C, and UBound(champs) is 2.
                            champs = Split(ligne, sep)
                            LVresults.Items.Add(champs(0))
                            For countsoustitem = 0 To UBound(champs) - 1
                                LVresults.Items(countitem).SubItems.Add(champs(countsoustitem + 1))
                            Next
                            ' Blank subitems follow the filled ones up to the column count, so a
                            ' short line still has a cell in every column.
                            For countsoustitem = UBound(champs) + 1 To LVresults.Columns.Count - 1
                                LVresults.Items(countitem).SubItems.Add("")
                            Next
                            countitem = countitem + 1
                        End While
                        objStreamReader.Close()
                        cochertout()
                        Btndoubl.BringToFront()
                        chknuls.Visible = True
                        CountLabel.Visible = True
                        Cursor = Cursors.Default
                    End Using
                Else
                    MsgBox("aucun fichier sélectionné")
                    CountLabel.Visible = False
                End If
            Catch ex As Exception
                ' The frame-0 line number is taken from the exception's own stack trace, so the
                ' report points at the line that threw.
                Dim st As New StackTrace(ex, True)
                error_rapport(Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & st.GetFrame(0).GetFileLineNumber().ToString() & " : " & ex.Message)

            Finally
                Me.Cursor = Cursors.Default
                remplitcmbentete()
                fini()
                TabControl1.SelectedTab = TabPage2
            End Try
        Else
            MsgBox("Non disponible en version d'essai")
        End If
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        txtdate.Text = ""
    End Sub

    Private Sub datepicker_ValueChanged(sender As Object, e As EventArgs) Handles datepicker.ValueChanged
        txtdate.Text = datepicker.Value
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Runs on every completed page. It first checks the categories already chosen on the page,
        ' then fills and submits the search form at most once.
        Dim c, d As Integer
        If WebBrowser1.ReadyState = Windows.Forms.WebBrowserReadyState.Complete Then
            For Each el As HtmlElement In WebBrowser1.Document.GetElementsByTagName("input")
                If InStr(el.GetAttribute("value"), "##") > 0 Then
                    ' The category name is taken from position 11 up to just before the "##" found
                    ' from position 11 onward. If that "##" starts at 20, Mid takes the 9
                    ' characters at positions 11 to 19.
                    d = InStr(11, el.GetAttribute("value"), "##")
                    For c = 0 To CategoryList.Items.Count - 1
                        If CategoryList.Items(c).Text = Mid(el.GetAttribute("value"), 11, d - 11) Then
                            CategoryList.Items(c).Checked = True
                        End If
                    Next

                End If
            Next
            If motcle.Text.Length > 0 Then
                ' The keyword and location fields are found by their element ids. Clearing
                ' classname before setting value changes only what these two inputs show.
                WebBrowser1.Document.GetElementById("quoiqui").Focus()
                WebBrowser1.Document.GetElementById("quoiqui").SetAttribute("classname", "")
                WebBrowser1.Document.GetElementById("quoiqui").SetAttribute("value", motcle.Text)
                WebBrowser1.Document.GetElementById("ou").SetAttribute("classname", "")
                WebBrowser1.Document.GetElementById("ou").SetAttribute("value", "13")
                ' trouveok stops the results page from submitting the form again when its own
                ' DocumentCompleted fires.
                If Not trouveok Then
                    WebBrowser1.Document.Forms(0).InvokeMember("submit")
                    trouveok = True
                End If
            End If
        Else

        End If
    End Sub

    Private Sub txtserv_TextChanged(sender As Object, e As EventArgs) Handles txtserv.TextChanged
    End Sub

    Private Sub smtp_TextChanged(sender As Object, e As EventArgs) Handles smtp.TextChanged
    End Sub

    Private Sub pass_TextChanged(sender As Object, e As EventArgs) Handles pass.TextChanged
    End Sub

    Private Sub txtportfax_TextChanged(sender As Object, e As EventArgs) Handles txtportfax.TextChanged
    End Sub

    ''' <summary>
    ''' Overwrites rubs.txt in mesdocs with the text of each checked category, one per line, in
    ''' UTF-16.
    ''' </summary>
    Private Sub memorise_rubs()
        Dim i As Integer
        Using fic As New StreamWriter(mesdocs & "\rubs.txt", False, System.Text.Encoding.Unicode)
            For i = 0 To CategoryList.CheckedItems.Count - 1
                If CategoryList.CheckedItems(i).Checked Then
                    fic.WriteLine(CategoryList.CheckedItems(i).Text)
                End If
            Next
            fic.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Same as memorise_rubs, but for the checked LVdept items, written to depts.txt.
    ''' </summary>
    Private Sub memorise_depts()
        Dim i As Integer
        Using fic As New StreamWriter(mesdocs & "\depts.txt", False, System.Text.Encoding.Unicode)
            For i = 0 To LVdept.CheckedItems.Count - 1
                If LVdept.CheckedItems(i).Checked Then
                    fic.WriteLine(LVdept.CheckedItems(i).Text)
                End If
            Next
            fic.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Saves the checked categories as a .sel file. The suggested name is the current selection
    ''' name, or the search keyword when no selection is chosen.
    ''' </summary>
    Private Sub btnrub_Click(sender As Object, e As EventArgs) Handles btnrub.Click
        Dim dd As New SaveFileDialog
        Dim nomfic As String
        With dd
            .InitialDirectory = mesdocs
            .Filter = "sel|*.sel"
            .Title = "Sauver sélection (sel)"
            If Cmbrubs.Text.Length > 0 Then
                .FileName = Cmbrubs.Text
            Else
                .FileName = motcle.Text
            End If
        End With
        If dd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim c As Integer
            Using fic As New StreamWriter(dd.FileName, False, System.Text.Encoding.Unicode)
                For c = 0 To CategoryList.Items.Count - 1
                    If CategoryList.Items(c).Checked Then
                        fic.WriteLine(Trim(CategoryList.Items(c).Text))
                    End If
                Next
                ' Every file written here ends with a blank line. On reload that line matches a
                ' category only if a category's trimmed text is empty.
                fic.WriteLine("")
                fic.Close()
            End Using
            ' The combo entry is the file name with ".sel" and the mesdocs folder removed. A file
            ' saved in another folder keeps its full path and cannot be reloaded by name, because
            ' Cmbrubs_SelectedIndexChanged only looks in mesdocs.
            nomfic = Replace(dd.FileName, ".sel", "")
            nomfic = Replace(nomfic, mesdocs & IO.Path.DirectorySeparatorChar, "")
            If Not (Cmbrubs.Items.Contains(nomfic)) Then
                Cmbrubs.Items.Add(nomfic)
            End If
        End If
    End Sub

    Private Sub chargeselrub()
        Dim nomfic As String
        Dim fileEntries As String() = Directory.GetFiles(mesdocs)
        For Each fic In fileEntries
            ' Any path containing ".sel" anywhere counts, not only names ending in it. Names are
            ' built the same way btnrub_Click builds them, so both lists match.
            If InStr(1, fic.ToString, ".sel") Then
                nomfic = Replace(fic.ToString, ".sel", "")
                nomfic = Replace(nomfic, mesdocs & IO.Path.DirectorySeparatorChar, "")
                Cmbrubs.Items.Add(nomfic)
            End If
        Next
    End Sub
    Private Sub chargeseldept()
        Dim nomfic As String
        Dim fileEntries As String() = Directory.GetFiles(mesdocs)
        For Each fic In fileEntries
            ' Builds the Cmbdepts list from .sdp files in mesdocs, with the same substring rule
            ' and name stripping as chargeselrub.
            If InStr(1, fic.ToString, ".sdp") Then
                nomfic = Replace(fic.ToString, ".sdp", "")
                nomfic = Replace(nomfic, mesdocs & IO.Path.DirectorySeparatorChar, "")
                Cmbdepts.Items.Add(nomfic)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the current category checks with those stored in the chosen .sel file.
    ''' </summary>
    Private Sub Cmbrubs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmbrubs.SelectedIndexChanged
        Dim c As Integer
        Dim ligne As String
        Dim lignered As String
        decocherrubriques()
        ' DoEvents lets the cleared checkboxes repaint before the file is read.
        My.Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        If File.Exists(mesdocs & "\" & Cmbrubs.Text & ".sel") Then
            ' The reader detects encoding from the byte-order mark, which matches the Unicode
            ' writer in btnrub_Click.
            Using fic As New StreamReader(mesdocs & "\" & Cmbrubs.Text & ".sel", True)
                While fic.Peek() > -1
                    ligne = fic.ReadLine.ToString
                    For c = 0 To CategoryList.Items.Count - 1
                        ' Both sides are trimmed, and only the first matching category is checked
                        ' for each line.
                        lignered = Trim(CategoryList.Items(c).Text)
                        If lignered = Trim(ligne) Then
                            CategoryList.Items(c).Checked = True
                            ligne = ""
                            Exit For
                        End If
                    Next
                End While
                fic.Close()
            End Using
        End If
        Cursor.Current = Cursors.Default
        ' Scrolls the list back to the top, which needs CategoryList to hold at least one item.
        CategoryList.TopItem = CategoryList.Items(0)
    End Sub

    ''' <summary>
    ''' Deletes the chosen .sel file from mesdocs and removes its entry from Cmbrubs, then hands off
    ''' to Button8_Click.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Cmbrubs.Items.Count > 0 Then
            If File.Exists(mesdocs & "\" & Cmbrubs.Text & ".sel") Then
                Kill(mesdocs & "\" & Cmbrubs.Text & ".sel")
            End If
            If Cmbrubs.Text.Length > 0 Then
                Cmbrubs.Items.Remove(Cmbrubs.Text)
                Cmbrubs.Text = ""
            End If
        End If
        Button8_Click(Nothing, Nothing)
    End Sub

    Private Sub addcols()
        ' Appends nine headers after any existing columns. Their positions therefore depend on how
        ' many columns were there before.
        LVresults.Columns.Add("ident")
        LVresults.Columns.Add("forme")
        LVresults.Columns.Add("dirig")
        LVresults.Columns.Add("NAF")
        LVresults.Columns.Add("creation")
        LVresults.Columns.Add("capital")
        LVresults.Columns.Add("résultat")
        LVresults.Columns.Add("CA")
        LVresults.Columns.Add("eff")
    End Sub

    Private Sub btnarret_Click(sender As Object, e As EventArgs) Handles btnarret.Click
        ' butiner_Click reads arret once per row, so a crawl already started finishes that row
        ' before the loop exits. DoEvents keeps the form responsive while the flag is read.
        arret = True
        list1.Visible = False
        My.Application.DoEvents()
        Label8.Text = ""
    End Sub

    Private Sub Timer_comptage_Tick(sender As Object, e As EventArgs) Handles Timer_comptage.Tick
        ' Each tick, adresses4 grows by adresses4/8640, that is 1440×6. For 86400, it adds 10 and
        ' gives "86 410". The other counters grow by a share of the already-updated adresses4: the
        ' same share for adresses3, a half for adresses2 and an eighth for adresses1.
        adresses4 = Format(CInt(CInt(adresses4) + CInt(adresses4) / 1440 / 6), "# ### ###")
        adresses3 = Format(CInt(CInt(adresses3) + CInt(adresses4) / 1440 / 6), "# ### ###")
        adresses2 = Format(CInt(CInt(adresses2) + CInt(adresses4) / 1440 / 6 / 2), "# ### ###")
        adresses1 = Format(CInt(CInt(adresses1) + CInt(adresses4) / 1440 / 6 / 8), "# ### ###")

        ' Unknown language codes fall back to the French labels.
        Select Case lang
            Case Is = "fr-FR"
                Label5.Text = "Total fiches: " & adresses1 & " dont " & adresses2 & " emails"
                If adresses3.Length > 0 Then
                    Label6.Text = "collectées ou maj cette semaine: " & adresses3
                End If
                If adresses4.Length > 0 Then
                    lbljour.Text = "hier: " & adresses4
                End If
            Case Is = "en-US"
                Label5.Text = "Records: " & adresses1 & " emails: " & adresses2
                If adresses3.Length > 0 Then
                    Label6.Text = "collected or updated this week: " & adresses3
                End If
                If adresses4.Length > 0 Then
                    lbljour.Text = "today: " & adresses4
                End If
            Case Is = "zh-CN"
                Label5.Text = "總記錄 " & adresses1 & " 與 " & adresses2 & " 電子郵件"
                If adresses3.Length > 0 Then
                    Label6.Text = "本週收集或更新 " & adresses3
                End If
                If adresses4.Length > 0 Then
                    lbljour.Text = "今天 " & adresses4
                End If
            Case Else
                Label5.Text = "Total fiches: " & adresses1 & " dont " & adresses2 & " emails"
                If adresses3.Length > 0 Then
                    Label6.Text = "collectées ou maj cette semaine: " & adresses3
                End If
                If adresses4.Length > 0 Then
                    lbljour.Text = "hier: " & adresses4
                End If
        End Select
    End Sub

    Private Sub btnaidetables_Click(sender As Object, e As EventArgs) Handles btnaidetables.Click
        Process.Start("https://www.directory-help.example/aidetables.php")
    End Sub

    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        Button6_Click(sender, e)
    End Sub

    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        ' SaveSetting keeps these choices in the current user's registry under the Magister
        ' application key, so they persist between runs.
        SaveSetting("Magister", "Options", "mails", chkmail.Checked)
        SaveSetting("Magister", "Options", "faxs", chkfax.Checked)
        SaveSetting("Magister", "Options", "urls", chkurl.Checked)
        SaveSetting("Magister", "Options", "nuls", chknuls.Checked)
        ' A date is required before any results are loaded, and Button11_Click can empty it again.
        If txtdate.TextLength = 0 Then
            MsgBox("Indiquez une date")
            Exit Sub
        End If
        Btndoubl.Visible = True
        attente()
        ' Waits for BackgroundWorker1 to finish, while still pumping messages so the form keeps
        ' painting.
        While BackgroundWorker1.IsBusy = True
            Application.DoEvents()
        End While
        attente()
        ' The button is disabled while remplit_resultdate runs, so a second click cannot start it
        ' again.
        Button31.Enabled = False
        remplit_resultdate()
        Button31.Enabled = True
        CountLabel.Visible = True
        fini()
    End Sub

    ''' <summary>
    ''' Setting Text selects a matching item if one exists. A SelectedIndex of -1 then means the
    ''' string is new and gets added, although it is not selected afterward.
    ''' </summary>
    Private Sub addunique_cmb(stringtoadd As String, lst As ComboBox)
        lst.Text = stringtoadd
        If lst.SelectedIndex = -1 Then
            lst.Items.Add(stringtoadd)
        End If
    End Sub

    ''' <summary>
    ''' The combo index equals the column index. btncocher_Click and btndecocher_Click rely on this
    ''' to use SelectedIndex directly as a SubItems index, where subitem 0 is the item text itself.
    ''' </summary>
    Private Sub remplitcmbentete()
        cmbentete.Items.Clear()
        For count = 0 To LVresults.Columns.Count - 1
            cmbentete.Items.Add(LVresults.Columns(count).Text)
        Next
    End Sub

    Private Sub btncocher_Click(sender As Object, e As EventArgs) Handles btncocher.Click
        Dim ligne As Integer
        If cmbentete.SelectedIndex < 0 Then MsgBox("Choisissez une colonne") : Exit Sub
        attente()
        For ligne = 0 To LVresults.Items.Count - 1
            ' The match is a case-insensitive substring test. With an empty txtcontenant, InStr
            ' returns 1 for any non-empty cell, so every row whose cell in that column has text is
            ' checked.
            If InStr(LVresults.Items(ligne).SubItems(cmbentete.SelectedIndex).Text, txtcontenant.Text, vbTextCompare) Then
                LVresults.Items(ligne).Checked = True
            End If
        Next
        fini()
    End Sub

    Private Sub btndecocher_Click(sender As Object, e As EventArgs) Handles btndecocher.Click
        Dim ligne As Integer
        If cmbentete.SelectedIndex < 0 Then MsgBox("Choisissez une colonne") : Exit Sub
        attente()
        For ligne = 0 To LVresults.Items.Count - 1
            If InStr(LVresults.Items(ligne).SubItems(cmbentete.SelectedIndex).Text, txtcontenant.Text, vbTextCompare) Then
                LVresults.Items(ligne).Checked = False
            End If
        Next
        fini()
    End Sub

    Private Sub LVresults_ItemMouseHover(sender As Object, e As ListViewItemMouseHoverEventArgs) Handles LVresults.ItemMouseHover
        lblrepere.Text = (e.Item.Index + 1).ToString & " / " & LVresults.Items.Count.ToString
        ' repere records the last row hovered or selected, and butiner_Click starts its crawl from
        ' that row.
        repere = e.Item.Index
    End Sub

    Private Sub LVresults_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVresults.ItemSelectionChanged
        lblrepere.Text = (e.ItemIndex + 1).ToString & " / " & LVresults.Items.Count.ToString
        repere = e.ItemIndex
    End Sub

    Private Sub chkinside_CheckedChanged(sender As Object, e As EventArgs) Handles chkinside.CheckedChanged
        SaveSetting("Magister", "Options", "inside", chkinside.Checked)
    End Sub

    Private Sub BGW2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW2.DoWork
        Try
        Catch ex As Exception
            error_rapport(Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " : " & ex.Message)
            Debug.Print(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Walks LVresults from repere to the end and crawls each row's website for an e-mail. Each
    ''' e-mail found is written to the database and shown in the row. Columns are fixed by position:
    ''' 4 tel, 5 fax, 6 mobile, 7 e-mail, 8 URL and, when present, 11 the identifier.
    ''' </summary>
    Private Sub butiner_Click(sender As Object, e As EventArgs) Handles butiner.Click
        Dim compt As Integer = 0
        arret = False
        list1.Items.Clear() 'contient les urls
        Label8.Visible = True
        Cursor = Cursors.Default
        Dim compextrait As Integer
        ConnectDatabase()
        Dim cmd As New MySqlCommand
        With cmd
            .Connection = conn
            .CommandType = CommandType.Text
        End With
        For c = repere To LVresults.Items.Count - 1
            LVresults.Items(c).Selected = True
            LVresults.EnsureVisible(c)
            LVresults.Refresh()
            My.Application.DoEvents()
            email = ""
            adrurl = ""
            If arret = True Then Exit For
            ' A row is crawled only when its URL cell has more than 4 characters and its e-mail
            ' cell has fewer than 7. A shorter e-mail cell is treated as empty.
            If LVresults.Items(c).SubItems(8).Text.Length > 4 And LVresults.Items(c).SubItems(7).Text.Length < 7 Then
                adrurl = LVresults.Items(c).SubItems(8).Text
                Debug.Print(adrurl)
                Dim dom() As String = Strings.Split(adrurl, ".")
                If UBound(dom) = 1 And InStr(adrurl, "www") = 0 And InStr(adrurl, "://") = 0 Then
                    adrurl = "www." & Trim(LVresults.Items(c).SubItems(8).Text)
                End If
                If InStr(adrurl, "http://") = 0 And InStr(adrurl, "https://") = 0 Then
                    adrurl = "http://" & adrurl
                End If
                domain = getdomain(adrurl)
                If adrurl.Length = 7 Then Continue For
                list1.Items.Add(adrurl)
                debut = Now()
                crawl(adrurl)
                My.Application.DoEvents()
                list1.Items.Clear()
                ' email is cleared before each row and read after crawl returns. Only a value
                ' containing "@" is stored, and only if the cell is still short.
                If InStr(1, email, "@") And LVresults.Items(c).SubItems(7).Text.Length < 7 Then
                    Select Case email
                        ' This exact address is never written to the row or the database.
                        Case "ok@aol.com"
                            Exit Select
                        Case Else
                            LVresults.Items(c).SubItems(7).Text = email
                            LVresults.Refresh()
                            compt = compt + 1
                            compextrait = compextrait + 1
                            Console.Write(email & vbNewLine)
                            SQLStringBG = ""
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@tel", Trim(LVresults.Items(c).SubItems(4).Text))
                            cmd.Parameters.AddWithValue("@fax", Trim(LVresults.Items(c).SubItems(5).Text))
                            cmd.Parameters.AddWithValue("@mobile", Trim(LVresults.Items(c).SubItems(6).Text))
                            cmd.Parameters.AddWithValue("@email", email)
                            cmd.Parameters.AddWithValue("@url", Trim(LVresults.Items(c).SubItems(8).Text))
                            cmd.Parameters.AddWithValue("@date_maj", Format(Now, "yyyy-MM-dd HH:mm:ss"))
                            ' With more than 12 columns, the siren and nic values come from column
                            ' 11. They are the first 9 characters and the next 5 of the trimmed
                            ' identifier. If that cell has 10 characters or fewer, SQLStringBG
                            ' stays empty and only the telsmails statement runs.
                            If LVresults.Columns.Count > 12 Then
                                If LVresults.Items(c).SubItems(11).Text.Length > 10 Then
                                    cmd.Parameters.AddWithValue("@siren", Mid(Trim(LVresults.Items(c).SubItems(11).Text), 1, 9))
                                    cmd.Parameters.AddWithValue("@nic", Mid(Trim(LVresults.Items(c).SubItems(11).Text), 10, 5))
                                    SQLStringBG = "INSERT INTO sirene_coord (siren, nic, tel, fax, mobile, email, url) " &
                                        "VALUES (@siren, @nic, @tel,  @fax, @mobile, @email, @url)  "
                                    SQLStringBG = SQLStringBG & " ON DUPLICATE KEY UPDATE siren = @siren, nic = @nic, tel = @tel, fax = @fax, mobile = @mobile, email = @email, url = @url, date_maj = @date_maj;"
                                End If
                            Else
                                SQLStringBG = "INSERT INTO sirene_coord (tel, fax, mobile, email, url) " &
                                    "VALUES (@tel, @fax, @mobile, @email, @url) "
                                SQLStringBG = SQLStringBG & " ON DUPLICATE KEY UPDATE tel = @tel, fax = @fax, mobile = @mobile, date_maj = @date_maj, email = @email, url = @url;"

                            End If

                            ' Both statements run in a single ExecuteNonQuery, with one shared
                            ' parameter set. Each statement upserts on its table's duplicate key.
                            SQLStringBG = SQLStringBG & " INSERT INTO telsmails (tel, site, email) VALUES (@tel, @url, @email) ON DUPLICATE KEY UPDATE tel = @tel, email = @email, site = @url;"
                            With cmd
                                .CommandText = SQLStringBG
                                .ExecuteNonQuery()
                            End With
                            ' In trial mode, the sixth stored record triggers the limit message.
                            ' Exit Sub then leaves at once, so the list reset, the final message
                            ' and DisconnectDatabase below do not run on that path.
                            If licence = False And compt > 5 Then
                                MsgBox("limité à 5 enregistrements en mode évaluation")
                                Exit Sub
                            End If

                    End Select
LBLsuivant:
                    email = ""
                End If
                page = ""
            End If
        Next
        list1.Items.Clear()
        list1.Visible = False
        Label8.Visible = False
        MsgBox("Terminé: " & compextrait & " nouveaux emails")
        DisconnectDatabase()
    End Sub

    Private Function getdomain(url As String)
        Dim d() As String = Strings.Split(url, "/")
        getdomain = Replace(d(2), "www.", "")
    End Function
End Class
