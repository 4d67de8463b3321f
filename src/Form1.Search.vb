Imports MySql.Data.MySqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds clause for the department search. It makes an OR group of category prefixes,
    ''' optionally widened by the keyword, AND-ed with an OR group of two-digit postal prefixes,
    ''' then adds the contact filter. Example: category "ABCDE" with departments 75 and 92 gives "
    ''' WHERE ((d.cat LIKE 'ABC%') AND (LEFT(d.CP,2) = '75' OR LEFT(d.CP,2) = '92'))". With no
    ''' category checked the text starts with " AND", and the caller swaps that for " WHERE".
    ''' </summary>
    Private Sub clausewhere()
        Dim pas As Integer
        Application.DoEvents()
        If CategoryList.CheckedItems.Count > 0 Then
            clause = ""
            For i As Integer = 0 To CategoryList.CheckedItems.Count - 1
                ' Finding "d.cat LIKE" shows the opening " WHERE ((" is already written; the first
                ' checked category opens the group and every later one is joined with OR.
                If InStr(clause, "d.cat LIKE") > 0 Then
                    ' Needs a keyword of at least four characters, matching the check in
                    ' Button6_Click. The keyword loses its last character and matches anywhere in
                    ' d.cat, so "menuiserie" adds d.cat LIKE '%menuiseri%'. The same keyword
                    ' pattern is repeated once per checked category.
                    If chkelargie.Checked And motcle.Text.Length > 3 Then
                        clause += " OR d.cat LIKE '%" & MySqlHelper.EscapeString(Trim(Mid(motcle.Text, 1, motcle.Text.Length - 1))) & "%' OR d.cat LIKE '" & MySqlHelper.EscapeString(Trim(Mid(CategoryList.CheckedItems(i).Text, 1, CategoryList.CheckedItems(i).Text.Length - 2))) & "%'"
                    Else
                        ' The category text loses its last two characters and surrounding spaces
                        ' before becoming a prefix pattern, so "ABCDE" gives d.cat LIKE 'ABC%'.
                        ' Text shorter than two characters gives Mid a negative length, which
                        ' raises an ArgumentException.
                        clause += " OR d.cat LIKE '" & MySqlHelper.EscapeString(Trim(Mid(CategoryList.CheckedItems(i).Text, 1, CategoryList.CheckedItems(i).Text.Length - 2))) & "%'"
                    End If
                Else
                    If chkelargie.Checked And motcle.Text.Length > 3 Then
                        clause = " WHERE ((d.cat LIKE '" & MySqlHelper.EscapeString(Trim(Mid(CategoryList.CheckedItems(i).Text, 1, CategoryList.CheckedItems(i).Text.Length - 2))) & "%' OR d.cat LIKE '%" & MySqlHelper.EscapeString(Trim(Mid(motcle.Text, 1, motcle.Text.Length - 1))) & "%' "
                    Else
                        clause = " WHERE ((d.cat LIKE '" & MySqlHelper.EscapeString(Trim(Mid(CategoryList.CheckedItems(i).Text, 1, CategoryList.CheckedItems(i).Text.Length - 2))) & "%'"
                    End If
                End If
            Next
            ' Closes the category OR group; the outer parenthesis opened by " WHERE ((" stays open
            ' until the balancing check below.
            clause += ")"
        Else
            clause = ""
        End If
        If clause = "" Then
            ' With every department checked, or none, no postal filter is added, so entries from
            ' all departments match.
            If LVdept.CheckedItems.Count = LVdept.Items.Count Or LVdept.CheckedItems.Count = 0 Then
                clause = clause
            Else
                If LVdept.CheckedItems.Count > 0 Then
                    For i As Integer = 0 To LVdept.CheckedItems.Count - 1
                        If InStr(clause, "LEFT(d.CP") > 0 Then
                            clause += " OR LEFT(d.CP,2) = '" & MySqlHelper.EscapeString(LVdept.CheckedItems(i).Text) & "'"
                        Else
                            ' Without categories the department group opens with " AND ((". The
                            ' ")" after the loop closes one parenthesis and the balancing check
                            ' closes the other; remplit_result later turns this leading " AND"
                            ' into " WHERE".
                            clause += " AND ((LEFT(d.CP,2) = '" & MySqlHelper.EscapeString(LVdept.CheckedItems(i).Text) & "'"
                        End If
                    Next
                    clause += ")"
                End If
            End If
        Else
            If LVdept.CheckedItems.Count = LVdept.Items.Count Or LVdept.CheckedItems.Count = 0 Then
                clause = clause
            Else
                If LVdept.CheckedItems.Count > 0 Then
                    For i As Integer = 0 To LVdept.CheckedItems.Count - 1
                        If InStr(clause, "LEFT(d.CP,2)") > 0 Then
                            clause += " OR LEFT(d.CP,2) = '" & MySqlHelper.EscapeString(LVdept.CheckedItems(i).Text) & "'"
                        Else

                            ' After a category group the department group opens only one "(",
                            ' because the category part already left the outer parenthesis of "
                            ' WHERE ((" open.
                            clause += " AND (LEFT(d.CP,2) = '" & MySqlHelper.EscapeString(LVdept.CheckedItems(i).Text) & "'"
                        End If
                    Next
                    clause += ")"
                End If
            End If
        End If
        ' Adds one ")" when CalculateOccurenceNumber reports more "(" than ")". Each branch above
        ' leaves at most one unclosed: category only, " WHERE ((d.cat LIKE 'ABC%')" has two "("
        ' and one ")", so one is added.
        If CalculateOccurenceNumber(clause, "(") > CalculateOccurenceNumber(clause, ")") Then
            clause += ")"
        End If
        ' pas is a bit mask: fax adds 1, mail 2 and website 4, so each of the seven combinations
        ' has its own total. For example, fax with website gives 5. With no box checked pas stays
        ' 0 and no contact filter is added.
        If chkfax.Checked Then
            pas += 1
        End If
        If chkmail.Checked Then
            pas += 2
        End If
        If chkurl.Checked Then
            pas += 4
        End If
        Select Case pas
            Case 1
                ' A fax passes when it contains a "0", a mail when it contains "@" and a website
                ' when it contains "."; the mail and website tests are the same ones the fill
                ' methods use for their counters.
                clause += " AND d.fax LIKE '%0%'"
            Case 2
                clause += " AND d.mail LIKE '%@%'"
            Case 4
                clause += " AND d.url LIKE '%.%'"
            Case 3
                ' Several checked boxes are OR-ed inside one parenthesis, so a row needs only one
                ' of the chosen contact kinds. If clause was empty this " AND" leads the text and
                ' becomes the WHERE in the caller.
                clause += " AND (d.fax LIKE '%0%' OR d.mail LIKE '%@%')"
            Case 5
                clause += " AND (d.fax LIKE '%0%' OR d.url LIKE '%.%')"
            Case 6
                clause += " AND (d.mail LIKE '%@%' OR d.url LIKE '%.%')"
            Case 7
                clause += " AND (d.fax LIKE '%0%' OR d.mail LIKE '%@%' OR d.url LIKE '%.%')"
        End Select
    End Sub
    ''' <summary>
    ''' Builds clause the same way as clausewhere, but the location comes from txtcprech prefixes
    ''' matched with d.CP LIKE 'prefix%', and no keyword widening is applied. Example: no category
    ''' and "75;92" give " AND ((d.CP LIKE '75%' OR d.CP LIKE '92%'))" before the contact filter.
    ''' </summary>
    Private Sub clausewherecp()
        Dim pas As Integer
        Dim lescps() As String
        ' Text without ";" gives a single element. A trailing ";", as in "75;", gives an empty
        ' last element, which the loops below skip.
        lescps = Split(txtcprech.Text, ";")
        Application.DoEvents()
        If CategoryList.CheckedItems.Count > 0 Then
            clause = ""
            For i As Integer = 0 To CategoryList.CheckedItems.Count - 1
                If InStr(clause, "d.cat LIKE") > 0 Then
                    clause += " OR d.cat LIKE '" & MySqlHelper.EscapeString(Trim(Mid(CategoryList.CheckedItems(i).Text, 1, CategoryList.CheckedItems(i).Text.Length - 2))) & "%'"
                Else
                    clause = " WHERE ((d.cat LIKE '" & MySqlHelper.EscapeString(Trim(Mid(CategoryList.CheckedItems(i).Text, 1, CategoryList.CheckedItems(i).Text.Length - 2))) & "%'"
                End If
            Next
            clause += ")"
        Else
            clause = ""
        End If
        If clause = "" Then
            If InStr(txtcprech.Text, ";") > 0 Then
                ' Any ";" in the text makes UBound at least 1, so every multi-code entry takes
                ' this loop and single codes take the branch below.
                If UBound(lescps) > 0 Then
                    For i As Integer = 0 To UBound(lescps)
                        If lescps(i) = "" Then Continue For
                        If InStr(clause, "d.CP LIKE") > 0 Then
                            clause += " OR d.CP LIKE '" & MySqlHelper.EscapeString(lescps(i).ToString) & "%'"
                        Else
                            clause += " AND ((d.CP LIKE '" & MySqlHelper.EscapeString(lescps(i).ToString) & "%'"
                        End If
                    Next
                    clause += ")"
                End If
            Else
                If Mid(clause, 2, 5) = "d.CP LIKE" Then
                    clause += " OR d.CP LIKE '" & MySqlHelper.EscapeString(txtcprech.Text) & "%'"
                Else

                    ' A single code yields " AND ((d.CP LIKE '75%'"; the ")" after it closes the
                    ' inner group and the unconditional ")" further down closes the outer one.
                    clause += " AND ((d.CP LIKE '" & MySqlHelper.EscapeString(txtcprech.Text) & "%'"
                End If
                clause += ")"
            End If
        Else
            If InStr(txtcprech.Text, ";") > 0 Then
                If UBound(lescps) > 0 Then
                    For i As Integer = 0 To UBound(lescps)
                        If lescps(i) = "" Then Continue For
                        If InStr(clause, "d.CP LIKE") > 0 Then
                            clause += " OR d.CP LIKE '" & MySqlHelper.EscapeString(lescps(i).ToString) & "%'"
                        Else
                            ' After a category group the postal group opens only one "(", since "
                            ' WHERE ((" already left one parenthesis open for the final ")".
                            clause += " AND (d.CP LIKE '" & MySqlHelper.EscapeString(lescps(i).ToString) & "%'"
                        End If
                    Next
                    clause += ")"
                End If
            Else
                If InStr(clause, "d.CP LIKE") > 0 Then
                    clause += " OR d.CP LIKE '" & MySqlHelper.EscapeString(txtcprech.Text) & "%'"
                Else
                    clause += " AND (d.CP LIKE '" & MySqlHelper.EscapeString(txtcprech.Text) & "%'"
                End If
                clause += ")"
            End If

        End If
        ' Closes the outer parenthesis opened by " WHERE ((" or " AND ((", so " WHERE ((d.cat LIKE
        ' 'ABC%') AND (d.CP LIKE '75%')" ends in "'75%'))". There is no counting check here, so
        ' every branch above must leave exactly one parenthesis open.
        clause += ")"
        ' Same contact bit mask as clausewhere: fax 1, mail 2, website 4.
        If chkfax.Checked Then
            pas += 1
        End If
        If chkmail.Checked Then
            pas += 2
        End If
        If chkurl.Checked Then
            pas += 4
        End If
        Select Case pas
            Case 1
                clause += " AND d.fax LIKE '%0%'"
            Case 2
                clause += " AND d.mail LIKE '%@%'"
            Case 4
                clause += " AND d.url LIKE '%.%'"
            Case 3
                clause += " AND (d.fax LIKE '%0%' OR d.mail LIKE '%@%')"
            Case 5
                clause += " AND (d.fax LIKE '%0%' OR d.url LIKE '%.%')"
            Case 6
                clause += " AND (d.mail LIKE '%@%' OR d.url LIKE '%.%')"
            Case 7
                clause += " AND (d.fax LIKE '%0%' OR d.mail LIKE '%@%' OR d.url LIKE '%.%')"
        End Select

    End Sub
    ''' <summary>
    ''' Search button handler. It saves the contact checkboxes, rejects a short keyword, waits for
    ''' BackgroundWorker1, then runs one fill method. A postal code entry of two or more characters
    ''' wins, then a date entry of two or more characters, otherwise the category and department
    ''' search runs. For example, txtcprech "7" is ignored and the department search runs.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If licence = False Then
            MsgBox("Version de démonstration:" + vbNewLine + "Attention!, l'affichage du résultat peut être long...")
        End If
        ' SaveSetting writes each Boolean as text to the per-user registry settings under
        ' application "Magister", section "Options".
        SaveSetting("Magister", "Options", "mails", chkmail.Checked)
        SaveSetting("Magister", "Options", "faxs", chkfax.Checked)
        SaveSetting("Magister", "Options", "urls", chkurl.Checked)
        SaveSetting("Magister", "Options", "nuls", chknuls.Checked)
        ' Same four-character minimum that clausewhere uses before adding the keyword pattern;
        ' rejecting here stops the search before any filter is built.
        If chkelargie.Checked And motcle.Text.Length < 4 Then
            MsgBox("Longueur minimum du mot clé: 4" + vbNewLine + "ou décochez rubriques connexes!")
            Exit Sub
        End If
        Btndoubl.Visible = True
        attente()
        ' Loops while pumping messages so the worker's completion events still run on the UI
        ' thread, and a fill starts only once the worker is idle.
        While BackgroundWorker1.IsBusy
            My.Application.DoEvents()
        End While
        attente()
        ' Disabled during the fill because the fill methods call DoEvents, which would otherwise
        ' let a second click start a nested search over the same clause and list.
        Button6.Enabled = False
        Try
        If txtcprech.TextLength > 1 Then
            remplit_resultcp()
            ' After a postal code search every department is unchecked, so a later search without
            ' postal codes stops at "Pas de département coché" until departments are checked
            ' again.
            For i As Integer = 0 To LVdept.Items.Count - 1
                LVdept.Items(i).Checked = False
            Next
        Else
            If txtdate.Text.Length > 1 Then
                remplit_resultdate()
            Else
                remplit_result()
            End If
        End If
        Catch ex As Exception
            ' The search has logged the failure and closed the connection; the button comes back.
            MsgBox(ex.Message)
        End Try
        Button6.Enabled = True
        CountLabel.Visible = True
        fini()


    End Sub
    ''' <summary>
    ''' Runs the category and department search. It needs a checked category (or Button5 reading
    ''' "AUCUN") and a checked department, builds clause with clausewhere, runs the SELECT on conn,
    ''' then adds one list row per record and updates the counters. Message boxes report a missing
    ''' category, a missing department or an empty result.
    ''' </summary>
    Private Sub remplit_result()

        adresses = 0
        tels = 0
        faxs = 0
        mails = 0
        urls = 0
        attente()
        ' Clearing first keeps item indices aligned with n, which starts at 0 and addresses the
        ' row just added.
        LVresults.Items.Clear()

        If CategoryList.CheckedItems.Count > 0 Or Button5.Text = "AUCUN" Then
            If LVdept.CheckedItems.Count > 0 Then
                Cursor.Current = Cursors.WaitCursor
                clausewhere()

                ' With no category, clausewhere's text begins with " AND". Replace with start 1
                ' and count 1 changes only that first occurrence, so the contact filter's later "
                ' AND" stays. For example, " AND ((LEFT(d.CP,2) = '75')) AND d.mail LIKE '%@%'"
                ' becomes " WHERE ((LEFT(d.CP,2) = '75')) AND d.mail LIKE '%@%'".
                If Mid(clause, 1, 4) = " AND" Or Mid(clause, 2, 4) = " AND" Or Mid(clause, 3, 4) = " AND" Then
                    clause = Replace(clause, " AND", " WHERE", 1, 1)
                End If
                Try
                ConnectDatabase()
                If chkdataf.Checked = True Then

                    ' With chkdataf the siren table is LEFT JOINed on the phone number, adding
                    ' fields 11 to 19, which stay empty when nothing matches. Without it the
                    ' SELECT returns fields 0 to 10. An entry returns once per siren row sharing
                    ' its phone.
                    query = "SELECT d.id, d.nom, d.adresse, d.cp, d.ville, d.tel, d.fax, d.mobile, d.mail, d.url, d.cat, s.siren, s.naf, s.immat, s.forme, s.capital, s.dirigeant, s.ca, s.resultat, s.effectifs FROM data d LEFT JOIN siren s ON d.tel = s.tel " & clause
                Else
                    query = "SELECT d.id, d.nom, d.adresse, d.cp, d.ville, d.tel, d.fax, d.mobile, d.mail, d.url, d.cat FROM data d " & clause
                End If

                If chkgroup.Checked Then
                    ' Collapses rows with the same name and phone into one, which also merges
                    ' repeats caused by the join.
                    query += " GROUP BY d.nom, d.tel"
                End If
                Console.WriteLine(query)
                My.Application.DoEvents()
                Dim n As Integer
                Dim busine As String
                Dim cmd3 As MySqlCommand = New MySqlCommand(query, conn)
                ' 120-second timeout for large result sets; remplit_resultcp keeps the provider's
                ' default.
                cmd3.CommandTimeout = 120
                Dim reader As MySqlDataReader = cmd3.ExecuteReader()
                If reader.HasRows Then
                    ' Header i takes the name of field i+1, because field 0 (d.id) is not shown
                    ' and field 1 (d.nom) is the row text in column 0; for example, header 1
                    ' becomes "adresse". addcols runs only while the list has fewer than 12
                    ' columns, and only then are headers 1 to 18 renamed; otherwise headers 1 to 9
                    ' are.
                    If chkdataf.Checked = True And LVresults.Columns.Count < 12 Then

                        addcols()
                        For i As Integer = 1 To 18
                            LVresults.Columns(i).Text = reader.GetName(i + 1)
                        Next
                    Else
                        For i As Integer = 1 To 9
                            LVresults.Columns(i).Text = reader.GetName(i + 1)
                        Next
                    End If
                    Application.DoEvents()
                    While reader.Read
                        ' The row text is the name, and sub-items follow in SELECT order: fields 2
                        ' to 10 always, and 11 to 19 only with the registry join.
                        busine = reader.Item(1).ToString
                        LVresults.Items.Add(busine)
                        LVresults.Items(n).SubItems.Add(reader.Item(2).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(3).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(4).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(5).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(6).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(7).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(8).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(9).ToString)
                        LVresults.Items(n).SubItems.Add(reader.Item(10).ToString)
                        If chkdataf.Checked = True Then
                            LVresults.Items(n).SubItems.Add(reader.Item(11).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(12).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(13).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(14).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(15).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(16).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(17).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(18).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(19).ToString)
                        End If


                        busine = busine + vbTab ' le titre
                        ' Updates the counters and the tab-separated busine line. Field 3 (postal
                        ' code), 5 (phone) and 6 (fax) count when non-empty, 8 (mail) when it has
                        ' "@" and 9 (website) when it has ".". The upper bound is FieldCount minus
                        ' 2: 18 with the 20-field join, 9 with 11 fields.
                        For i As Integer = 2 To reader.FieldCount - 2 'les adresses
                            If i = 3 Then
                                If reader.Item(i).ToString.Length > 0 Then
                                    adresses += 1
                                End If
                                busine = busine + reader.Item(i).ToString ' CP
                                busine = busine + vbTab
                            ElseIf i = 5 Then
                                If reader.Item(i).ToString.Length > 0 Then
                                    tels += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            ElseIf i = 6 Then
                                If reader.Item(i).ToString.Length > 0 Then
                                    faxs += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            ElseIf i = 8 Then 'mail
                                If InStr(reader.Item(i).ToString, "@") > 0 Then
                                    mails += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            ElseIf i = 9 Then 'URL
                                If InStr(reader.Item(i).ToString, ".") > 0 Then
                                    urls += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            Else


                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            End If
                        Next
                        busine = busine + reader.Item(10).ToString


                        busine = busine + vbCrLf
                        ' Advances with each added item so the next row's sub-items go to the
                        ' right index.
                        n += 1
                    End While
                    ' The reader is closed before DisconnectDatabase so the connection is not
                    ' released with a reader still open on it.
                    reader.Close()

                    DisconnectDatabase()

                    attente()
                    ProgressBar1.Visible = True
                    ProgressBar1.Value = 0
                    ProgressBar1.Maximum = LVresults.Items.Count - 1
                    For s As Integer = 0 To LVresults.Items.Count - 1
                        ' Every result row starts checked before comptagegrille runs.
                        LVresults.Items(s).Checked = True
                    Next
                    ProgressBar1.Visible = False
                    comptagegrille()
                    TabControl1.SelectedTab = TabPage2
                    fini()
                Else
                    reader.Close()

                    DisconnectDatabase()
                    MsgBox("Pas de résultat")
                End If
                Catch ex As Exception
                    ' A failed query or read closes the connection, and with it the reader, and
                    ' is logged before Button6_Click reports it.
                    DisconnectDatabase()
                    error_rapport(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message & " : " & query)
                    Throw
                End Try
            Else
                MsgBox("Pas de département coché")
            End If
        Else
            MsgBox("Pas de rubrique cochée")
        End If

        ' Reached after every outcome that does not throw, including the message-box branches, so
        ' the cursor resets and remplitcmbentete runs each time.
        Me.Cursor = Cursors.Default
        remplitcmbentete()
    End Sub
    ''' <summary>
    ''' Postal code search. It follows the same flow as remplit_result but builds clause with
    ''' clausewherecp from txtcprech and checks the input size first. A failure disconnects, is
    ''' reported and is rethrown, and Finally restores the cursor and calls remplitcmbentete on
    ''' every path.
    ''' </summary>
    Private Sub remplit_resultcp()

        Try

            adresses = 0
            tels = 0
            faxs = 0
            mails = 0
            urls = 0
            attente()
            LVresults.Items.Clear()
            Dim lescps() As String
            lescps = Split(txtcprech.Text, ";")
            ' UBound counts separators, so six codes such as "75;92;93;94;95;77" (UBound 5) pass
            ' and a seventh is rejected, as is an eleventh checked category. Exit Sub inside Try
            ' still runs Finally.
            If CategoryList.CheckedItems.Count > 10 Or UBound(lescps) > 5 Then
                MsgBox("limité à 10 rubriques et 5 départements")
                Exit Sub
            End If
            ' An empty entry skips the query and shows the format hint below.
            If txtcprech.TextLength > 0 Then
                Cursor.Current = Cursors.WaitCursor
                clausewherecp()

                ' Same single first-occurrence " AND" to " WHERE" swap as remplit_result, for the
                ' case where no category was checked.
                If Mid(clause, 1, 4) = " AND" Or Mid(clause, 2, 4) = " AND" Or Mid(clause, 3, 4) = " AND" Then
                    clause = Replace(clause, " AND", " WHERE", 1, 1)
                End If

                If chkdataf.Checked = True Then

                    query = "SELECT d.id, d.nom, d.adresse, d.cp, d.ville, d.tel, d.fax, d.mobile, d.mail, d.url, d.cat, s.siren, s.naf, s.immat, s.forme, s.capital, s.dirigeant, s.ca, s.resultat, s.effectifs FROM data d LEFT JOIN siren s ON d.tel = s.tel " & clause
                Else
                    query = "SELECT d.id, d.nom, d.adresse, d.cp, d.ville, d.tel, d.fax, d.mobile, d.mail, d.url, d.cat FROM data d " & clause
                End If

                If chkgroup.Checked Then
                    query += " GROUP BY d.nom, d.tel"
                End If
                Console.Write(query & vbNewLine)
                ' Opened only once the query text is ready; any failure from here on reaches the
                ' Catch, which disconnects.
                ConnectDatabase()
                Application.DoEvents()
                Dim n As Integer
                Dim busine As String
                Dim cmd3 As MySqlCommand = New MySqlCommand(query, conn)
                ' No CommandTimeout is set here, so the provider default applies.
                Dim reader As MySqlDataReader = cmd3.ExecuteReader()
                If reader.HasRows Then
                    If chkdataf.Checked = True And LVresults.Columns.Count < 12 Then

                        addcols()
                        For i As Integer = 1 To 18
                            LVresults.Columns(i).Text = reader.GetName(i + 1)
                        Next
                    Else
                        For i As Integer = 1 To 9
                            LVresults.Columns(i).Text = reader.GetName(i + 1)
                        Next
                    End If
                    Application.DoEvents()
                    Cursor.Current = Cursors.WaitCursor
                    While reader.Read
                        ' Rows, sub-items, headers and counters are filled exactly as in
                        ' remplit_result, with the same field layout.
                        busine = reader.Item(1).ToString
                        LVresults.Items.Add(busine)
                        LVresults.Items(n).SubItems.Add(reader.Item(2).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(3).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(4).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(5).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(6).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(7).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(8).ToString)

                        LVresults.Items(n).SubItems.Add(reader.Item(9).ToString)
                        LVresults.Items(n).SubItems.Add(reader.Item(10).ToString)
                        If chkdataf.Checked = True Then
                            LVresults.Items(n).SubItems.Add(reader.Item(11).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(12).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(13).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(14).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(15).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(16).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(17).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(18).ToString)
                            LVresults.Items(n).SubItems.Add(reader.Item(19).ToString)
                        End If


                        busine = busine + vbTab ' le titre
                        For i As Integer = 2 To reader.FieldCount - 2 'les adresses
                            If i = 3 Then
                                If reader.Item(i).ToString.Length > 0 Then
                                    adresses += 1
                                End If
                                busine = busine + reader.Item(i).ToString ' CP
                                busine = busine + vbTab
                            ElseIf i = 5 Then
                                If reader.Item(i).ToString.Length > 0 Then
                                    tels += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            ElseIf i = 6 Then
                                If reader.Item(i).ToString.Length > 0 Then
                                    faxs += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            ElseIf i = 8 Then 'mail
                                If InStr(reader.Item(i).ToString, "@") > 0 Then
                                    mails += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            ElseIf i = 9 Then 'URL
                                If InStr(reader.Item(i).ToString, ".") > 0 Then
                                    urls += 1
                                End If
                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            Else


                                busine = busine + reader.Item(i).ToString
                                busine = busine + vbTab
                            End If
                        Next
                        busine = busine + reader.Item(10).ToString


                        busine = busine + vbCrLf
                        n += 1

                    End While
                    ' Reader closed before disconnecting, as in remplit_result.
                    reader.Close()
                    DisconnectDatabase()
                    TabControl1.SelectedTab = TabPage2
                    attente()
                    For i As Integer = 0 To LVresults.Items.Count - 1
                        LVresults.Items(i).Checked = True
                    Next
                    comptagegrille()
                    fini()
                Else
                    reader.Close()
                    DisconnectDatabase()
                    MsgBox("Pas de résultat")
                End If
            Else
                MsgBox("Entrez des codes postaux séparés par des ;")
            End If


            ' Set on every path that reaches here, including the no-result and format-hint
            ' messages, but not after the early Exit Sub.
            CountLabel.Text = LVresults.Items.Count & " fiches"

        Catch ex As Exception
            ' Disconnects first so a failed query or read does not leave the connection open.
            DisconnectDatabase()
            ' GetFrame(0) of a trace built from the exception is the frame where it was thrown;
            ' its line number reads 0 when no symbol file is available.
            Dim st As New System.Diagnostics.StackTrace(ex, True)
            ' The report carries the method name, Err.Number, Erl, the frame line and the message,
            ' and ends with the SQL text so the failing query can be rerun.
            error_rapport(System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number & " ligne: " & Erl() & " stackline: " & st.GetFrame(0).GetFileLineNumber().ToString & " : " & ex.Message & " : " & query)


            Throw
        Finally
            ' Runs on success, on Exit Sub and on the rethrow, so the wait cursor is always
            ' cleared and remplitcmbentete always runs.
            Cursor.Current = Cursors.Default
            remplitcmbentete()
        End Try
    End Sub

End Class
