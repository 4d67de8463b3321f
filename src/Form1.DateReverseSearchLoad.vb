Imports MySql.Data.MySqlClient

Partial Public Class Form1
  Inherits System.Windows.Forms.Form

  '______________________________________________________________________________________________________________________________
  Private Sub remplit_resultdate()
    ' adresses, tels, faxs, mails and urls are shared counters; they are zeroed before any early
    ' exit so each search starts from zero. p is the index of the row being added; since the list
    ' is cleared before any row is added, p always equals the index of the item just added.
    Dim p, ii As Integer
    Dim d() As String
    Try
      adresses = 0
      tels = 0
      faxs = 0
      mails = 0
      urls = 0
      attente()

      ' An Exit Sub inside this Try still runs the Finally block, so the cursor reset and
      ' remplitcmbentete happen on every path, including the early return below.
      LVresults.Items.Clear()
      If chkdataf.Checked = True Then
        MsgBox("Données juridiques indisponibles pour les nouvelles fiches")
        chkdataf.Checked = False
        Exit Sub
      End If

      If txtdate.TextLength > 0 Then
        Cursor.Current = Cursors.WaitCursor
        ' clausewhere is called only when Radiotout is unchecked, so the shared clause field is
        ' read only in the branch that appends it.
        If Radiotout.Checked = False Then
          clausewhere()
          If Mid(clause, 1, 4) = " AND" Or Mid(clause, 2, 4) = " AND" Or Mid(clause, 3, 4) = " AND" Then
            clause = Replace(clause, " AND", " WHERE", 1, 1)
          End If
        End If
        If Radiotout.Checked = False Then
          query = "SELECT d.id, d.nom, d.adresse, d.cp, d.ville, d.tel, d.fax, d.mobile, d.mail, d.url, d.cat FROM data d " & clause
        Else
          query = "SELECT d.id, d.nom, d.adresse, d.cp, d.ville, d.tel, d.fax, d.mobile, d.mail, d.url, d.cat FROM data d"
        End If
        ' The first ten characters of txtdate are read as day/month/year separated by slashes and
        ' rebuilt in year-month-day order, e.g. "dd/mm/yyyy" becomes "yyyy-mm-dd". Fewer than
        ' three slash-separated parts makes d(2) throw, which lands in the Catch below.
        d = Split(Mid(txtdate.Text, 1, 10), "/")
        Dim debut As String = d(2) & "-" & d(1) & "-" & d(0)
        ' The date range is added with AND when the query already holds a WHERE, otherwise it
        ' opens its own WHERE; the upper bound is today's date, written straight into the text as
        ' yyyy-MM-dd.
        If InStr(query, "WHERE") > 0 Then
          query = query & " AND (d.date BETWEEN @debut AND '" & Format(Now, "yyyy-MM-dd") & "')"
        Else
          query = query & " WHERE (d.date BETWEEN @debut AND '" & Format(Now, "yyyy-MM-dd") & "'"
        End If
        ' In the Radiotout branch the query never contains WHERE, so the parenthesis opened by the
        ' second branch above is closed here.
        If Radiotout.Checked = True Then query = query & ")"
        ' GROUP BY on name and phone returns one row per name and phone pair.
        If chkgroup.Checked = True Then ' grouper les noms et tel
          query = query & " GROUP BY d.nom, d.tel"
        End If
        Console.Write(query & vbCrLf)

        ConnectDatabase()

        Dim reader As MySqlDataReader
        Application.DoEvents()
        Dim nom As String
        Dim mySelectQuery As New MySqlCommand(query, conn)
        ' Only the start date is passed as a parameter; the clause text and today's date are
        ' already part of the query string.
        mySelectQuery.Parameters.AddWithValue("@debut", debut)
        ' CommandTimeout is in seconds, so a date search may run for two minutes before the
        ' connector gives up.
        mySelectQuery.CommandTimeout = 120
        reader = mySelectQuery.ExecuteReader()
        If reader.HasRows Then
          ' Headers are taken from the reader's field names, offset by one: list column i gets the
          ' name of field i + 1, so column 1 shows adresse and column 9 shows url, while column 0
          ' keeps its own header.
          If chkdataf.Checked = True And LVresults.Columns.Count < 12 Then
            addcols()
            For i = 1 To 18
              LVresults.Columns(i).Text = reader.GetName(i + 1)
            Next
          Else
            For i = 1 To 9
              LVresults.Columns(i).Text = reader.GetName(i + 1)
            Next
          End If

          Application.DoEvents()
          Cursor.Current = Cursors.WaitCursor
          ' Each row becomes one list item: field 1 (nom) is the item text and fields 2 to 10
          ' follow as subitems in select order, so the column layout depends on the order of the
          ' SELECT list.
          Do While (reader.Read())
            nom = reader.Item(1).ToString
            LVresults.Items.Add(nom)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(2).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(3).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(4).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(5).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(6).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(7).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(8).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(9).ToString)
            LVresults.Items.Item(p).SubItems.Add(reader.Item(10).ToString)
            If chkdataf.Checked = True Then
              LVresults.Items.Item(p).SubItems.Add(reader.Item(11).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(12).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(13).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(14).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(15).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(16).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(17).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(17).ToString)
              LVresults.Items.Item(p).SubItems.Add(reader.Item(19).ToString)
            End If

            nom = nom & vbTab
            ' FieldCount minus 2 sets the last field visited; with the eleven selected columns
            ' FieldCount is 11, so ii runs from 2 to 9.
            For ii = 2 To reader.FieldCount - 2
              Select Case ii
                Case 3
                  ' Field 3 counts toward adresses whenever it is non-empty, and fields 5 and 6
                  ' (tel, fax) count the same way.
                  If reader.Item(ii).ToString.Length > 0 Then adresses = adresses + 1
                  nom = nom & reader.Item(ii).ToString
                  nom = nom & vbTab
                Case 5 'tel
                  If reader.Item(ii).ToString.Length > 0 Then tels = tels + 1
                  nom = nom & reader.Item(ii).ToString
                  nom = nom & vbTab
                Case 6 'fax
                  If reader.Item(ii).ToString.Length > 0 Then faxs = faxs + 1
                  nom = nom & reader.Item(ii).ToString
                  nom = nom & vbTab
                Case 8 'mail
                  ' A mail counts only if it contains "@", and a url only if it contains ".".
                  If InStr(reader.Item(ii).ToString, "@") > 0 Then mails = mails + 1
                  nom = nom & reader.Item(ii).ToString
                  nom = nom & vbTab
                Case 9 'url
                  If InStr(reader.Item(ii).ToString, ".") > 0 Then urls = urls + 1
                  nom = nom & reader.Item(ii).ToString
                  nom = nom & vbTab
                Case Else
                  nom = nom & reader.Item(ii).ToString
                  nom = nom & vbTab
              End Select
            Next
            nom = nom & reader.Item(10).ToString
            nom = nom & vbCrLf
            p = p + 1
          Loop
          ' The reader is closed before DisconnectDatabase, because the connection cannot be
          ' released while a reader is still open on it.
          reader.Close()
          DisconnectDatabase()
          TabControl1.SelectedTab = TabPage2
          attente()

          ' Every result row is checked, so a fresh search starts with all rows selected before
          ' comptagegrille runs.
          For i = 0 To LVresults.Items.Count - 1
            LVresults.Items.Item(i).Checked = True
          Next
          comptagegrille()
          fini()
        Else
          reader.Close()
          DisconnectDatabase()
          MsgBox("Pas de résultat")
        End If
      Else
        MsgBox("Choisissez une date")
      End If
      ' The count label is refreshed on every path that gets this far, including the empty-date
      ' and no-result cases, where the list was already cleared.
      CountLabel.Text = LVresults.Items.Count & " fiches"
    Catch ex As Exception
      DisconnectDatabase()
      ' StackTrace built from the exception points at the frame that threw, so frame 0 gives the
      ' line number reported to error_rapport.
      Dim st1 As New StackTrace(ex, True)
      error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & st1.GetFrame(0).GetFileLineNumber().ToString() & " : " & ex.Message)

      ' Any failure here is reported to the user as a criteria problem, whatever its real cause;
      ' the logged message holds the actual exception text.
      MsgBox("Si vous faites une sélection datée avec critères, sélectionnez soit des rubriques ou une localisation, ou les 2.")
      If conn.State = ConnectionState.Open Then DisconnectDatabase()
    Finally
      Cursor.Current = Cursors.Default
      remplitcmbentete()
    End Try
  End Sub
  'the spaceless telephone
  '_________________________________________________________________________________________________________________________
  Private Function numtel(ByVal numero As String)
    ' Dashes, spaces, slashes and dots are removed and the ends are trimmed, e.g. "12 34.56-78/90"
    ' becomes "1234567890".
    numero = Replace(numero, "-", "")
    numero = Replace(numero, " ", "")
    numero = Replace(numero, "/", "")
    numero = Replace(numero, ".", "")
    numero = Trim(numero)
    Return numero
  End Function
  '_________________________________________________________________________________________________________________________
  Private Sub remplit_rechtel()

    Dim p As Integer
    Dim nom As String
    adresses = 0
    tels = 0
    faxs = 0
    mails = 0
    urls = 0
    attente()

    LVrech.Items.Clear()
    ' The number is cleaned first, so the length check below reads its 10 digits.
    txtrechtel.Text = numtel(txtrechtel.Text)
    If txtrechtel.TextLength = 10 Then
      Try
      ConnectDatabase()
      ' LIKE with % on both sides matches the number anywhere in the tel column, so a search can
      ' return several listings; a % or _ typed by the user also acts as a wildcard.
      query = "SELECT id, nom, adresse, cp, ville, tel, fax, mobile, mail, url, cat FROM data WHERE data.tel LIKE @tel"

      Application.DoEvents()

      Dim mySelectQuery As New MySqlCommand(query, conn)
      mySelectQuery.Parameters.AddWithValue("@tel", "%" & txtrechtel.Text & "%")
      Dim reader2 As MySqlDataReader
      reader2 = mySelectQuery.ExecuteReader()
      ' Headers are set before HasRows is checked; field names come from the result's schema, so
      ' they are available even when no row matches.
      For i = 1 To 9
        LVrech.Columns(i).Text = reader2.GetName(i + 1)
      Next
      Application.DoEvents()
      If reader2.HasRows Then
        Do While (reader2.Read())
          nom = reader2.Item(1).ToString
          LVrech.Items.Add(nom)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(2).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(3).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(4).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(5).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(6).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(7).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(8).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(9).ToString)
          LVrech.Items.Item(p).SubItems.Add(reader2.Item(10).ToString)
          nom = nom & vbTab
          For i = 2 To reader2.FieldCount - 2
            Select Case i
              Case 3
                If reader2.Item(i).ToString.Length > 0 Then adresses = adresses + 1
                nom = nom & reader2.Item(i).ToString
                nom = nom & vbTab
              Case 5 'tel
                If reader2.Item(i).ToString.Length > 0 Then tels = tels + 1
                nom = nom & reader2.Item(i).ToString
                nom = nom & vbTab
              Case 6 'fax
                If reader2.Item(i).ToString.Length > 0 Then faxs = faxs + 1
                nom = nom & reader2.Item(i).ToString
                nom = nom & vbTab
              Case 8 'mail
                If InStr(reader2.Item(i).ToString, "@") > 0 Then mails = mails + 1
                nom = nom & reader2.Item(i).ToString
                nom = nom & vbTab
              Case 9 'url
                If InStr(reader2.Item(i).ToString, ".") > 0 Then urls = urls + 1
                nom = nom & reader2.Item(i).ToString
                nom = nom & vbTab
              Case Else
                nom = nom & reader2.Item(i).ToString
                nom = nom & vbTab
            End Select
          Next
          nom = nom & reader2.Item(10).ToString
          nom = nom & vbCrLf
          p = p + 1
        Loop
      Else
        MsgBox("Téléphone non trouvé!")
      End If
      ' The reader is closed and the connection released whether or not a row matched; on an
      ' exception the Catch closes the connection, and with it the reader.
      reader2.Close()
      DisconnectDatabase()
      Catch ex As Exception
        DisconnectDatabase()
        error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message)
        MsgBox(ex.Message)
      End Try
      fini()
    Else
      fini()
      MsgBox("entrez un tel sur 10 caratères")
      Exit Sub
    End If

  End Sub
  '
  '_________________________________________________________________________________________________________________________
  Private Sub remplit_rechfax()

    Dim p As Integer
    Dim nom As String
    adresses = 0
    tels = 0
    faxs = 0
    mails = 0
    urls = 0
    attente()

    LVrech.Items.Clear()
    ' As in the phone search, the length check below reads the cleaned number.
    txtrechfax.Text = numtel(txtrechfax.Text)
    If txtrechfax.TextLength = 10 Then
      Try
      ConnectDatabase()
      query = "SELECT id, nom, adresse, cp, ville, tel, fax, mobile, mail, url, cat FROM data WHERE data.fax LIKE @fax "
      Application.DoEvents()
      Dim mySelectQuery As New MySqlCommand(query, conn)
      mySelectQuery.Parameters.AddWithValue("@fax", "%" & txtrechfax.Text & "%")
      Dim reader2 As MySqlDataReader
      reader2 = mySelectQuery.ExecuteReader()
      For i = 1 To 9
        LVrech.Columns(i).Text = reader2.GetName(i + 1)
      Next
      Application.DoEvents()
      ' With no HasRows check, a fax that matches nothing leaves LVrech empty with no message.
      Do While (reader2.Read())
        nom = reader2.Item(1).ToString
        LVrech.Items.Add(nom)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(2).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(3).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(4).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(5).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(6).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(7).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(8).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(9).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader2.Item(10).ToString)
        nom = nom & vbTab
        For i = 2 To reader2.FieldCount - 2
          Select Case i
            Case 3
              If reader2.Item(i).ToString.Length > 0 Then adresses = adresses + 1
              nom = nom & reader2.Item(i).ToString
              nom = nom & vbTab
            Case 5 'tel
              If reader2.Item(i).ToString.Length > 0 Then tels = tels + 1
              nom = nom & reader2.Item(i).ToString
              nom = nom & vbTab
            Case 6 'fax
              If reader2.Item(i).ToString.Length > 0 Then faxs = faxs + 1
              nom = nom & reader2.Item(i).ToString
              nom = nom & vbTab
            Case 8 'mail
              If InStr(reader2.Item(i).ToString, "@") > 0 Then mails = mails + 1
              nom = nom & reader2.Item(i).ToString
              nom = nom & vbTab
            Case 9 'url
              If InStr(reader2.Item(i).ToString, ".") > 0 Then urls = urls + 1
              nom = nom & reader2.Item(i).ToString
              nom = nom & vbTab
            Case Else
              nom = nom & reader2.Item(i).ToString
              nom = nom & vbTab
          End Select
        Next
        nom = nom & reader2.Item(10).ToString
        nom = nom & vbCrLf
        p = p + 1
      Loop
      reader2.Close()
      DisconnectDatabase()
      Catch ex As Exception
        DisconnectDatabase()
        error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message)
        MsgBox(ex.Message)
      End Try
      fini()
    Else
      fini()
      MsgBox("entrez un numero sur 10 caratères")
      Exit Sub
    End If

  End Sub

  '_________________________________________________________________________________________________________________________
  Private Sub remplit_rechmail()

    Dim p As Integer
    Dim nom As String
    adresses = 0
    tels = 0
    faxs = 0
    mails = 0
    urls = 0
    attente()

    LVrech.Items.Clear()

    ' At least three characters are required, so short fragments do not match most of the table
    ' through the surrounding % wildcards.
    If txtrechmail.TextLength > 2 Then
      Try
      ConnectDatabase()
      query = "SELECT id, nom, adresse, cp, ville, tel, fax, mobile, mail, url, cat FROM data WHERE data.mail LIKE @mail"
      Application.DoEvents()
      Dim mySelectQuery As New MySqlCommand(query, conn)
      mySelectQuery.Parameters.AddWithValue("@mail", "%" & txtrechmail.Text & "%")
      Dim reader As MySqlDataReader
      reader = mySelectQuery.ExecuteReader()
      For i = 1 To 9
        LVrech.Columns(i).Text = reader.GetName(i + 1)
      Next
      Application.DoEvents()
      ' A mail that matches nothing leaves LVrech empty, with no message.
      Do While (reader.Read())
        nom = reader.Item(1).ToString
        LVrech.Items.Add(nom)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(2).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(3).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(4).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(5).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(6).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(7).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(8).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(9).ToString)
        LVrech.Items.Item(p).SubItems.Add(reader.Item(10).ToString)
        nom = nom & vbTab
        For i = 2 To reader.FieldCount - 2
          Select Case i
            Case 3
              If reader.Item(i).ToString.Length > 0 Then adresses = adresses + 1
              nom = nom & reader.Item(i).ToString
              nom = nom & vbTab
            Case 5 'tel
              If reader.Item(i).ToString.Length > 0 Then tels = tels + 1
              nom = nom & reader.Item(i).ToString
              nom = nom & vbTab
            Case 6 'fax
              If reader.Item(i).ToString.Length > 0 Then faxs = faxs + 1
              nom = nom & reader.Item(i).ToString
              nom = nom & vbTab
            Case 8 'mail
              If InStr(reader.Item(i).ToString, "@") > 0 Then mails = mails + 1
              nom = nom & reader.Item(i).ToString
              nom = nom & vbTab
            Case 9 'url
              If InStr(reader.Item(i).ToString, ".") > 0 Then urls = urls + 1
              nom = nom & reader.Item(i).ToString
              nom = nom & vbTab
            Case Else
              nom = nom & reader.Item(i).ToString
              nom = nom & vbTab
          End Select
        Next
        nom = nom & reader.Item(10).ToString
        nom = nom & vbCrLf
        p = p + 1
      Loop
      reader.Close()
      DisconnectDatabase()
      Catch ex As Exception
        DisconnectDatabase()
        error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message)
        MsgBox(ex.Message)
      End Try
      fini()
    Else
      fini()
      MsgBox("3 caratères minimum")
      Exit Sub
    End If

  End Sub
  '_________________________________________________________________________________________________________________________
  Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' The connection is released first, and only if open, so the save steps that follow start
    ' without a live database session.
    If conn.State = ConnectionState.Open Then DisconnectDatabase()
    ' The four save routines run in a fixed order, each followed by DoEvents so pending UI
    ' messages are processed between them.
    memoriser()
    My.Application.DoEvents()
    sauvedata()
    My.Application.DoEvents()
    memorise_rubs()
    My.Application.DoEvents()
    memorise_depts()
    My.Application.DoEvents()
    End
  End Sub
  '_________________________________________________________________________________________________________________________
  Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    InitDocs()
    ' Without a network the application stops at once with End, before any settings or lists are
    ' loaded.
    If My.Computer.Network.IsAvailable Then
    Else
      MsgBox("Pas de connexion internet détectée. Ca va pas être facile! Connectez-vous et relancez Magister.", MsgBoxStyle.OkOnly, "Magister vous informe...")
      End
    End If
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'controle de la date du PC
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    controle()
    ' verif du fichier data
    'existence du fichier data.fich
    verifdata()
    '_________________________________________________________________________________________________________________________
    lang = "fr-FR"

    datepicker.Value = Now
    txtdate.Text = ""

    Try
      litdata()
      litdata2()
      colslargeur()
      CategoryList.Columns(0).Width = CategoryList.Width
      ' The single column of LVREG takes 93% of the control's width, and the CategoryList column
      ' takes its full width.
      LVREG.Columns(0).Width = LVREG.Width * 0.93

      attente()

      chargerubriques()
      chargeselrub()
      chargeseldept()

      ' Each option is read from the per-user VB settings store under application "Magister",
      ' section "Options"; a missing value falls back to the string "False", which CBool turns
      ' into False.
      chkmail.Checked = CBool(GetSetting("Magister", "Options", "mails", CStr(False)))
      chkfax.Checked = CBool(GetSetting("Magister", "Options", "faxs", CStr(False)))
      chkurl.Checked = CBool(GetSetting("Magister", "Options", "urls", CStr(False)))
      chknuls.Checked = CBool(GetSetting("Magister", "Options", "nuls", CStr(False)))
      chkinside.Checked = CBool(GetSetting("Magister", "Options", "inside", CStr(False)))
      ' depts.txt is read as UTF-16, one department per line; each line checks the first LVdept
      ' item whose text matches exactly, and lines with no match are ignored.
      If System.IO.File.Exists(mesdocs & "\depts.txt") = True Then
        Using reader As System.IO.StreamReader = New System.IO.StreamReader(mesdocs & "\depts.txt", System.Text.Encoding.Unicode)
          Dim fich As String
          Dim a As Integer
          Do While reader.Peek() > -1
            fich = reader.ReadLine()
            For a = 0 To LVdept.Items.Count - 1
              If LVdept.Items.Item(a).Text = fich Then
                LVdept.Items.Item(a).Checked = True
                Exit For
              End If
            Next
          Loop
          reader.Close()
        End Using
        ' CHECKER
        If LVdept.CheckedItems.Count > 0 Then Button7.Text = "aucun"
      End If
      ' decocherrubriques runs before rubs.txt is applied, and each saved category line then
      ' checks the first CategoryList item with exactly that text.
      decocherrubriques()
      If System.IO.File.Exists(mesdocs & "\rubs.txt") = True Then
        Using reader As New System.IO.StreamReader(mesdocs & "\rubs.txt", System.Text.Encoding.Unicode)
          Dim fich As String
          Dim a As Integer
          Do While reader.Peek() > -1
            fich = reader.ReadLine()
            For a = 0 To CategoryList.Items.Count - 1
              If CategoryList.Items.Item(a).Text = fich Then
                CategoryList.Items.Item(a).Checked = True
                Exit For
              End If
            Next
          Loop
          reader.Close()
        End Using
      End If

      ' The worker is started here and waited for further down, so the licence message and the
      ' sort can run while it works.
      BackgroundWorker1.RunWorkerAsync()
      fini()
      sortColumn = 0
      CategoryList.Sorting = SortOrder.Ascending
      ' Sorting starts ascending on column 0, which is the state CategoryList_ColumnClick toggles from.
      CategoryList.Sort()
      If licence = False Then
        MsgBox("N'oubliez pas que vous devez lancer Magister en tant qu'administrateur" & vbCrLf &
         "et que vous devez indiquer à votre antivirus ou à vos logiciels de sécurité d'ajouter Zenbeno aux exclusions de contrôle!")

      End If

      ' Loading waits here, pumping UI messages, until BackgroundWorker1 has finished, so verver
      ' and the version check only run after the background work ends.
      Do While BackgroundWorker1.IsBusy
        Application.DoEvents()
      Loop
      verver()
      versionlog = String.Format("{0}", My.Application.Info.Version.ToString)
      versionlog = System.Text.RegularExpressions.Regex.Match(versionlog, "^[0-9][.][0-9][.][0-9][.]([0-9]{1,2})").ToString
      ' An empty versite skips the check entirely; otherwise any difference, newer or older, opens
      ' the download page and ends the application.
      If versite.Length > 0 Then
        If versionlog <> versite Then
          MsgBox("Version actuelle " & versionlog & vbCrLf & "Téléchargez la version " & versite & " sur notre site", MsgBoxStyle.SystemModal)
          Process.Start("https://www.zenbeno.example/nos-solutions-pages-jaunes.php")
          End
        End If
      End If
      Console.Write(versite & " / " & versionlog)
      ' The connection is released at the end of loading, on the path where no exception occurred.
      DisconnectDatabase()
    Catch ex As Exception
      Dim st1 As New StackTrace(ex, True)
      error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & st1.GetFrame(0).GetFileLineNumber().ToString() & " : " & ex.Message)

      ' Only the connector's closed-connection message gets a user prompt; every other error is
      ' logged by error_rapport and then left silently, with Finally still restoring the cursor.
      Select Case Err.Description
        Case "Connection must be valid and open."
          MsgBox(Err.Number & ": Vérifiez votre connexion et/ou vos autorisations")
        Case Else
          Exit Sub

      End Select
    Finally
      Cursor.Current = Cursors.Default

    End Try


  End Sub
  '_________________________________________________________________________________________________________________________
  Private Sub colslargeur()
    Dim i As Integer
    Dim w As Long

    ' Columns 1 to the last share the width left after column 0 equally, e.g. width 1000, column 0
    ' at 200 and 10 columns give each of the 9 others 800 / 9, stored as 89. With a single column
    ' the loop does not run, so there is no division by zero.
    w = (LVresults.Width)
    For i = 1 To LVresults.Columns.Count - 1
      LVresults.Columns(i).Width = (w - LVresults.Columns(0).Width) / (LVresults.Columns.Count - 1)
    Next
  End Sub

  '_________________________________________________________________________________________________________________________
  Private Sub CategoryList_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles CategoryList.ColumnClick
    ' Any error in the sort is skipped by On Error Resume Next, so a click never raises.
    On Error Resume Next
    ' The click waits until BackgroundWorker1 is idle before the list is reordered.
    Do While BackgroundWorker1.IsBusy
      My.Application.DoEvents()
    Loop
    ' When categories are checked, the sort goes ascending on column 1; otherwise each click on
    ' column 0 flips between ascending and descending.
    If CategoryList.CheckedItems.Count > 0 Then
      sortColumn = 1
      CategoryList.Sorting = SortOrder.Ascending
    Else
      sortColumn = 0
      If CategoryList.Sorting = SortOrder.Descending Then
        CategoryList.Sorting = SortOrder.Ascending
      Else
        CategoryList.Sorting = SortOrder.Descending
      End If
    End If

    CategoryList.Sort()
    ' Assigning ListViewItemSorter sorts the list again with the new comparer, so the column and
    ' direction chosen above take effect here.
    CategoryList.ListViewItemSorter = New ListViewItemComparer(sortColumn, CategoryList.Sorting)

  End Sub

  '_________________________________________________________________________________________________________________________
  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    recherchemot()
  End Sub
  '_________________________________________________________________________________________________________________________
  Private Sub recherchemot()
    ' Keywords shorter than two characters are refused before anything is changed.
    If motcle.TextLength < 2 Then
      MsgBox("entrez un mot clé!")
      Exit Sub
    End If
    attente()
    trouveok = False
    ' The keyword is lowercased in the text box itself; CompareMethod.Text already makes the match
    ' case-insensitive.
    motcle.Text = motcle.Text.ToLower
    For i = 0 To CategoryList.Items.Count - 1
      ' An item is checked when either its raw text or its ReplaceChars form contains the keyword.
      ' InStr returns a position, and any non-zero position counts as true. Matches only add
      ' checks; items checked earlier are never unchecked.
      If InStr(CategoryList.Items.Item(i).Text, motcle.Text, CompareMethod.Text) Or InStr(ReplaceChars(CategoryList.Items.Item(i).Text), motcle.Text, CompareMethod.Text) Then CategoryList.Items.Item(i).Checked = True
    Next
    ' The list scrolls back to its first item so the user can see matches from the top.
    CategoryList.TopItem = CategoryList.Items(0)
    fini()

  End Sub
  '_________________________________________________________________________________________________________________________

End Class
