Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private list As New Dictionary(Of String, Integer)
    Private monfichier = mesdocs & "\DataDoc.doc" ' fichier data doc à créer (html ou doc)
    Dim sortColumn As Integer = -1
    Dim repere As Integer = 0
    Dim versionlog As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When Button5 reads AUCUN the list acts as a single choice: once a second item is checked,
    ''' every item is cleared and only e.Item is checked again. Unchecking inside the loop raises
    ''' this event again for each item.
    ''' </summary>
    Private Sub LVdept_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LVdept.ItemChecked
        If Button5.Text = "AUCUN" And LVdept.CheckedItems.Count > 1 Then
            For i As Integer = 0 To LVdept.Items.Count - 1
                LVdept.Items(i).Checked = False
            Next
            LVdept.Items(e.Item.Index).Checked = True
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before every check change, including those made by the loop above, so any
    ''' check change empties txtcprech.
    ''' </summary>
    Private Sub LVdept_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LVdept.ItemCheck
        txtcprech.Text = ""
    End Sub

    Private Sub txtcprech_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtcprech.KeyDown

    End Sub

    Private Sub Button12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.Click
        txtcprech.Text = ""
    End Sub

    ''' <summary>
    ''' Typing two or more characters here while txtdate holds text clears txtdate, so only one of
    ''' the two criteria stays filled.
    ''' </summary>
    Private Sub txtcprech_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtcprech.KeyUp
        Dim saisie As String = ""
        If txtcprech.TextLength > 1 And txtdate.TextLength > 0 Then
            ' The text is saved and written back because clearing txtdate can also clear txtcprech
            ' when txtdate_TextChanged is attached to its TextChanged event.
            saisie = txtcprech.Text
            txtdate.Text = ""
            txtcprech.Text = saisie
            ' Writing Text puts the caret at position 0, so it is moved to the end to let typing
            ' continue.
            txtcprech.SelectionStart = txtcprech.TextLength
        End If
        ' Enter runs the same action as Button6; on key up the text already holds the last
        ' character typed.
        If e.KeyCode = Keys.Return Then Button6_Click(sender, e)
    End Sub

    Private Sub txtdate_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        txtcprech.Text = ""
    End Sub

    Private Sub FrançaisToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FrançaisToolStripMenuItem.Click
        EnglishToolStripMenuItem.Checked = False
        FrançaisToolStripMenuItem.Checked = True
        中文ToolStripMenuItem.Checked = False
        ' The language is stored before the controls are redrawn because RunWorkerCompleted picks
        ' its label wording from DatabaseHelper.lang.
        DatabaseHelper.lang = "fr-FR"
        ChangeLanguage("fr-FR")
    End Sub

    Private Sub EnglishToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnglishToolStripMenuItem.Click
        FrançaisToolStripMenuItem.Checked = False
        EnglishToolStripMenuItem.Checked = True
        中文ToolStripMenuItem.Checked = False
        DatabaseHelper.lang = "en-US"
        ChangeLanguage("en-US")
    End Sub

    Private Sub 中文ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 中文ToolStripMenuItem.Click
        FrançaisToolStripMenuItem.Checked = False
        EnglishToolStripMenuItem.Checked = False
        中文ToolStripMenuItem.Checked = True
        DatabaseHelper.lang = "zh-CN"
        ChangeLanguage("zh-CN")
    End Sub

    ''' <summary>
    ''' Reapplies the designer resources of the chosen culture, keyed by control name, only to
    ''' controls directly in Me.Controls; children of containers and menu items are not visited, and
    ''' text set at run time, such as the counters, is not redone. Missing culture resources fall
    ''' back to the neutral ones.
    ''' </summary>
    Private Sub ChangeLanguage(ByVal lang As String)
        For Each c As Control In Me.Controls
            Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(Form1))
            resources.ApplyResources(c, c.Name, New CultureInfo(lang))
        Next
    End Sub

    ''' <summary>
    ''' Without a licence the first click disables the source box, after which it takes no more
    ''' input.
    ''' </summary>
    Private Sub fichiertxt_MouseDown(sender As Object, e As MouseEventArgs) Handles fichiertxt.MouseDown
        If licence = False Then
            MsgBox("Vous devez activer la licence")
            fichiertxt.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reads row id 1 of stats into adresses1 to adresses4, parsing each column with CInt and
    ''' grouping digits with spaces, so 1234567 becomes "1 234 567". If no row matches, the values
    ''' keep what they held before; a NULL or non-numeric column throws and lands in the Catch.
    ''' </summary>
    Private Sub comptage()
        Try
            ConnectDatabase()
            query = "SELECT total, mails, semaine, jour FROM stats WHERE id = 1"
            Dim cmd As MySqlCommand = New MySqlCommand(query, conn)
            Dim reader As MySqlDataReader
            reader = cmd.ExecuteReader()
            While (reader.Read())
                adresses1 = Format(CInt(reader.GetString(0)), "# ### ###")
                adresses2 = Format(CInt(reader.GetString(1)), "# ### ###")
                adresses3 = Format(CInt(reader.GetString(2)), "# ### ###") : adresses4 = Format(CInt(reader.GetString(3)), "# ### ###")

            End While
            reader.Close() : reader = Nothing : cmd = Nothing
            DisconnectDatabase()
        Catch ex As Exception
            ' Closing the connection closes the reader too, before error_rapport reopens it.
            DisconnectDatabase()
            ' The report joins the method name, Err.Number, Erl and the line of the frame that
            ' threw; that line number is 0 unless debug symbols ship with the program.
            Dim stackTrace As New StackTrace(ex, True)
            error_rapport(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & stackTrace.GetFrame(0).GetFileLineNumber().ToString & " : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores one street point; with INSERT IGNORE, MySQL skips a row that would duplicate a unique
    ''' key instead of raising an error. The coordinates travel as strings and MySQL converts them
    ''' to the column type.
    ''' </summary>
    Private Sub gpsup(ByVal larue As String, ByVal laville As String, ByVal lat As String, ByVal longit As String)
        Dim cmd As MySqlCommand = New MySqlCommand
        Dim sql As String = ""

        ConnectDatabase()
        sql = "INSERT IGNORE INTO gps (id, rue, ville, lat, longit) VALUES ('', "
        sql &= "@rue, @ville, @lat, @longit)"
        ' The insert runs only when ConnectDatabase left conn open; otherwise the call does
        ' nothing and reports nothing.
        If conn.State = ConnectionState.Open Then
            With cmd
                .Connection = conn
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@rue", larue)
                .Parameters.AddWithValue("@ville", laville)
                .Parameters.AddWithValue("@lat", lat)
                .Parameters.AddWithValue("@longit", longit)
                .ExecuteNonQuery()
            End With
        End If

        DisconnectDatabase()
    End Sub

    ''' <summary>
    ''' Runs on a pool thread, so comptage only fills the shared values and touches no control.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        comptage()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' This handler runs back on the UI thread, so the labels can be set here; any language
        ' other than the three handled shows the French wording.
        Select Case DatabaseHelper.lang
            Case "fr-FR"
                Label5.Text = "Tels uniques: " & adresses1 & "   Emails uniques: " & adresses2
                ' Label6 and lbljour keep their earlier text when the week or day value is empty.
                If adresses3.Length > 0 Then Label6.Text = "fiches collectées ou maj cette semaine: " & adresses3
                If adresses4.Length > 0 Then lbljour.Text = "    hier: " & adresses4
            Case "en-US"
                Label5.Text = "Records: " & adresses1 & " emails: " & adresses2
                If adresses3.Length > 0 Then Label6.Text = "collected or updated this week: " & adresses3
                If adresses4.Length > 0 Then lbljour.Text = "    today: " & adresses4
            Case "zh-CN"
                Label5.Text = "總記錄 " & adresses1 & " 與 " & adresses2 & " 電子郵件"
                If adresses3.Length > 0 Then Label6.Text = "本週收集或更新 " & adresses3
                If adresses4.Length > 0 Then lbljour.Text = "今天 " & adresses4

            Case Else  ' si pas de langue> fr

                Label5.Text = "Tels uniques: " & adresses1 & "   Emails uniques: " & adresses2
                If adresses3.Length > 0 Then Label6.Text = "fiches collectées ou maj cette semaine: " & adresses3
                If adresses4.Length > 0 Then lbljour.Text = "    hier: " & adresses4

        End Select

        ' Placement comes after the text change so Label6 sits under Label5 and lbljour follows
        ' Label6's current width.
        Label6.Left = Label5.Left
        Label6.Top = Label5.Top + Label5.Height
        lbljour.Left = Label6.Left + Label6.Width
        lbljour.Top = Label6.Top


    End Sub

    Private Sub LVresults_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LVresults.ItemChecked
        ' nbrefiches is a running count, not recomputed from CheckedItems: starting from 0,
        ' checking three rows and unchecking one shows "2 fiches".
        If LVresults.Items.Item(e.Item.Index).Checked = True Then nbrefiches += 1 Else : nbrefiches -= 1
        CountLabel.Text = nbrefiches.ToString & " fiches"

    End Sub


    ''' <summary>
    ''' Builds labels in three steps: a scratch document with the Nom, adresse, cp and ville merge
    ''' fields is saved as the AutoText entry MyLabelLayout, Word's label feature lays that entry
    ''' out for the chosen model, and the merge fills a new document from the source file.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If listavery.SelectedItems.Count = 0 Then
            MsgBox("Choisissez un modèle")
        ElseIf SessionState.fichier.Length = 0 Then
            MsgBox("Choisissez un fichier source")
        Else
            Dim wordApp As Word.Application = Nothing
            Dim doc As Word.Document = Nothing
            Dim mise As Word.AutoTextEntry = Nothing
            Try
                Cursor.Current = Cursors.WaitCursor
                Dim modele() As String
                Dim etiquette As String = ""
                Dim extension As String
                Dim nomTable As String = ""
                extension = LCase(Path.GetExtension(SessionState.fichier))
                ' List entries hold tab-separated fields; only the text before the first tab is
                ' passed to Word as the label name.
                modele = Split(listavery.SelectedItem.ToString(), vbTab)
                etiquette = modele(0)
                wordApp = CreateObject("Word.Application")
                doc = wordApp.Documents.Add()
                doc.PageSetup.PaperSize = Word.WdPaperSize.wdPaperA4
                With doc.MailMerge
                    With .Fields
                        .Add(wordApp.Selection.Range, "Nom")
                        wordApp.Selection.TypeParagraph()
                        .Add(wordApp.Selection.Range, "adresse")
                        wordApp.Selection.TypeParagraph()
                        .Add(wordApp.Selection.Range, "cp")
                        wordApp.Selection.TypeText("  ")
                        .Add(wordApp.Selection.Range, "ville")
                    End With
                    ' The layout goes into the Normal template before the content is cleared
                    ' because CreateNewDocument takes it by AutoText name; the entry is deleted
                    ' after the merge.
                    mise = wordApp.NormalTemplate.AutoTextEntries.Add("MyLabelLayout", doc.Content)
                    doc.Content.Delete()
                    .MainDocumentType = Word.WdMailMergeMainDocType.wdMailingLabels
                    ' Without a licence, or with a source it cannot open, the merge stops here: it
                    ' would fail without a data source.
                    If licence = False Then
                        MsgBox("Activez la licence")
                        Exit Try
                    Else
                        ' The extension is compared in lower case, so .CSV is read as .csv.
                        Select Case extension
                            Case ".csv"
                                .OpenDataSource(SessionState.fichier)
                            Case ".txt"
                                MsgBox("format en cours de construction (txt)")
                                Exit Try
                            Case ".xls"
                                ' The Excel ODBC driver names a worksheet table after the sheet
                                ' with a trailing $, so the default gives SELECT * FROM [Feuil1$].
                                nomTable = InputBox("Indiquez le nom de la table (Feuil1 par défaut)", "Table", "Feuil1")
                                .OpenDataSource(Name:=SessionState.fichier, Connection:="Driver={Microsoft Excel Driver (*.xls)};DBQ=" & SessionState.fichier & "; ReadOnly=True;", SQLStatement:="SELECT * FROM [" & nomTable & "$]")
                            Case ".xlsx"
                                nomTable = InputBox("Indiquez le nom de la table (Feuil1 par défaut)", "Table", "Feuil1")
                                .OpenDataSource(Name:=SessionState.fichier, Connection:="Driver={Microsoft Excel Driver (*.xlsx)};DBQ=" & SessionState.fichier & "; ReadOnly=True;", SQLStatement:="SELECT * FROM [" & nomTable & "$]")
                            Case ".mdb"
                                nomTable = InputBox("Indiquez le nom de la table", "Table", "")
                                ' For Access the Connection argument names the table to read as
                                ' TABLE followed by the typed name.
                                .OpenDataSource(Name:=SessionState.fichier, LinkToSource:=True, AddToRecentFiles:=False, Connection:="TABLE " & nomTable)
                            Case ".accdb"
                                nomTable = InputBox("Indiquez le nom de la table", "Table", "")
                                .OpenDataSource(Name:=SessionState.fichier, LinkToSource:=True, AddToRecentFiles:=False, Connection:="TABLE " & nomTable)
                            Case Else
                                MsgBox("format non reconnu...pour l'instant!")
                                Exit Try
                        End Select
                    End If
                    wordApp.MailingLabel.CreateNewDocument(etiquette, "", "MyLabelLayout")
                    .Destination = Word.WdMailMergeDestination.wdSendToNewDocument
                    .Execute()
                    mise.Delete()
                End With
                ' The scratch document closes unsaved; the merged result stays open in a Word made
                ' visible.
                doc.Close(False)
                wordApp.Visible = True
                ' Marking Normal as saved keeps Word from asking, on exit, to save the template
                ' touched by the AutoText add and delete.
                wordApp.NormalTemplate.Saved = True
                ' Releasing the COM references drops this program's hold on Word without quitting
                ' it, so the user keeps the merged document.
                Marshal.ReleaseComObject(doc)
                doc = Nothing
                Marshal.ReleaseComObject(wordApp)
                wordApp = Nothing
                Cursor.Current = Cursors.Default
                MsgBox("Si le document Word ne s'affiche pas en pleine page, surveillez l'icone de la barre de tache.")
                stats("etiq")
            Catch ex As Exception
                Dim stackTrace As New StackTrace(ex, True)
                error_rapport(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & stackTrace.GetFrame(0).GetFileLineNumber().ToString & " : " & ex.Message)
                ' This message text is how CreateObject fails when no Word COM server is
                ' registered.
                If InStr(ex.Message, "Cannot create ActiveX") <> 0 Then MsgBox("Microsoft Word ne semble pas installé")
            Finally
                ' The cursor is restored on every path, including after an error.
                Cursor.Current = Cursors.Default
                ' A merge that stopped before Word was shown leaves no hidden Word behind: the
                ' layout entry goes, the scratch document closes and Word quits.
                If wordApp IsNot Nothing AndAlso Not wordApp.Visible Then
                    If mise IsNot Nothing Then mise.Delete()
                    If doc IsNot Nothing Then doc.Close(False)
                    wordApp.NormalTemplate.Saved = True
                    wordApp.Quit(False)
                End If
            End Try
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim fichier As New OpenFileDialog()
        With fichier
            .Filter = "Types fichiers (*.csv;*.txt;*.xls;*.xlsx)|*.csv;*.txt;*.xls;*.xlsx|All Files (*.*)|*.*"
            .Title = "choix"
        End With
        ' The path goes into SessionState.fichier, into fichiertxt and through SaveSetting under
        ' Magister/Options/file, so it survives restarts; Access files can only be picked under
        ' All Files.
        If fichier.ShowDialog() = DialogResult.OK Then
            SessionState.fichier = fichier.FileName
            fichiertxt.Text = SessionState.fichier
            SaveSetting("Magister", "Options", "file", SessionState.fichier)
        End If
    End Sub

    Private Sub fichiertxt_TextChanged(sender As Object, e As EventArgs) Handles fichiertxt.TextChanged
        ' Every change to the box, typed or set by Button2_Click, overwrites the stored path, so a
        ' half-typed path is saved as it stands.
        SessionState.fichier = fichiertxt.Text
        SaveSetting("Magister", "Options", "file", SessionState.fichier)
    End Sub

End Class
