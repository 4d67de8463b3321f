Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' procedures pour EXPORT EXCEL !!!! (Office 2007 ou 2010)

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        ' Items(0) later supplies the column count for the header and every row, so an empty list
        ' must leave before Excel is started.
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

        Try
            Dim xlApp As Microsoft.Office.Interop.Excel.Application
            Dim xlWkBks As Microsoft.Office.Interop.Excel.Workbooks
            Dim xlWkBk As Microsoft.Office.Interop.Excel.Workbook
            Dim xlWrkSht As Microsoft.Office.Interop.Excel.Worksheet
            Dim i As Integer
            Dim j As Integer

            ' Instantiate Excel and start a new workbook.

            xlApp = New Microsoft.Office.Interop.Excel.Application
            xlWkBks = xlApp.Workbooks
            ' Passing Missing.Value uses the default template, so the new workbook gets Excel's
            ' default sheets.
            xlWkBk = xlWkBks.Add(System.Reflection.Missing.Value)


            xlWrkSht = xlApp.ActiveSheet

            ' The sheet is looked up by the name Feuil1, so the new workbook must contain a sheet
            ' with that name; if it does not, the call throws and the Catch below handles it.
            xlWrkSht = xlWkBk.Sheets("Feuil1")


            'AFFICHAGE ENTETE


            For j = 0 To LVresults.Items(0).SubItems.Count - 1
                ' The header width comes from the first item's subitems, and this guard keeps the
                ' index inside Columns. For example, with 12 subitems and 10 columns, only cells
                ' A1 to J1 get headers.
                If j < LVresults.Columns.Count Then
                    xlWrkSht.Cells(1, j + 1) = LVresults.Columns(j).Text

                End If

            Next
            ProgressBar1.Value = 0
            ProgressBar1.Visible = True

            ' The formats are set before any value is written, so text columns C, E, F and G keep
            ' values such as leading zeros as typed. Column K pads numbers to five digits, so 1000
            ' shows as 01000.
            xlWrkSht.Columns("C:C").NumberFormat = "@"
            xlWrkSht.Columns("E:E").NumberFormat = "@"
            xlWrkSht.Columns("F:F").NumberFormat = "@"
            xlWrkSht.Columns("G:G").NumberFormat = "@"
            xlWrkSht.Columns("K:K").NumberFormat = "00000"

            '  remplissages des lignes, avec récupérations des col

            If DatabaseHelper.licence Then
                ProgressBar1.Maximum = LVresults.CheckedItems.Count
                For i = 0 To LVresults.CheckedItems.Count - 1
                    ProgressBar1.Value = i
                    For j = 0 To LVresults.Items(0).SubItems.Count - 1
                        ' Row i + 2 because row 1 holds the headers. Every checked item must have
                        ' at least as many subitems as Items(0), or SubItems(j) throws.
                        xlWrkSht.Cells(i + 2, j + 1) = LVresults.CheckedItems.Item(i).SubItems(j).Text
                    Next
                Next
            Else
                ' Without a licence, at most five checked items are written. For example, 8
                ' checked gives max = 5 and rows 2 to 6; 3 checked gives 3.
                If LVresults.CheckedItems.Count < 5 Then max = LVresults.CheckedItems.Count Else max = 5
                ProgressBar1.Maximum = max
                For i = 0 To max - 1
                    ProgressBar1.Value = i
                    For j = 0 To LVresults.Items(0).SubItems.Count - 1
                        xlWrkSht.Cells(i + 2, j + 1) = LVresults.CheckedItems.Item(i).SubItems(j).Text
                    Next
                Next

            End If


            ProgressBar1.Visible = False

            'EXPORT  enregistrement du fichier excel 07

            Dim saveFileDialog2 As New SaveFileDialog()
            ' After a For loop, i holds one past its last value, which here is the number of data
            ' rows written. Above 65534 rows, with the header the sheet nears the 65,536-row limit
            ' of .xls, so only .xlsx is offered.
            If i > 65534 Then
                saveFileDialog2.Filter = "Excel (*.xlsx)|*.xlsx"
            Else
                saveFileDialog2.Filter = "Excel|*.xlsx;*.xls"
            End If

            ' Only a chosen file is saved, as an .xls or .xlsx workbook after its extension; a
            ' cancelled dialog saves nothing. The saved path is what the mail merge handler reads
            ' as its source.
            If saveFileDialog2.ShowDialog() = DialogResult.OK Then
                SessionState.fichier = saveFileDialog2.FileName

                xlWkBk.SaveAs(SessionState.fichier, If(LCase(Path.GetExtension(SessionState.fichier)) = ".xls", Excel.XlFileFormat.xlExcel8, Excel.XlFileFormat.xlOpenXMLWorkbook))
            End If

            ' References are released from the innermost object outwards, sheet, workbook,
            ' collection, then application, with Quit in between, so no COM reference to the
            ' closed objects stays held.
            releaseObject(xlWrkSht)
            xlWkBk.Close(False, SessionState.fichier)
            releaseObject(xlWkBk)
            releaseObject(xlWkBks)
            xlApp.Quit()
            releaseObject(xlApp)

            If saveFileDialog2.FileName.Length > 0 Then MsgBox("Fichier sauvé : " & saveFileDialog2.FileName & ". Ce fichier est la source par défaut du publipostage") Else MsgBox("Opération abandonnée.")


        Catch ex As Exception

            ' Inside Catch, Err carries the caught exception's number. Three known codes get a
            ' message and leave; Exit Sub here still runs the Finally block.
            If Err.Number = 1004 Then MsgBox("Fichier inaccessible. Essayez l'une des opérations suivantes :" + vbCrLf + "Vérifiez que le dossier spécifié existe." + vbCrLf _
            + "Vérifiez que le dossier dans lequel se trouve le fichier n'est pas en lecture seule." + vbCrLf + "Vérifiez que le nom du fichier ne comporte les caractères suivants: | < > ? [ ] : ni *" + vbCrLf + "Vérifiez que le nom du fichier ou du chemin ne dépasse pas 218 caractères.") : Exit Sub
            If Err.Number = 429 Then MsgBox("incident sur export Excel (peut-être problème de version)" & vbCrLf & vbCrLf & "Faites votre export en fichier csv .Ce format est lu aussi par Excel") : Exit Sub
            If Err.Number = 50290 Then MsgBox("incident sur export Excel (peut-être problème de version)" & vbCrLf & vbCrLf & "Faites votre export en fichier csv .Ce format est lu aussi par Excel") : Exit Sub

            ' The StackTrace takes its frames from the exception, so GetFrame(0) is the
            ' frame where it was thrown.
            Dim myStackTrace As New StackTrace(ex, True)

            DatabaseHelper.error_rapport(Reflection.MethodBase.GetCurrentMethod().Name, Err.Number & " ligne: " & Erl() & " stackline: " & myStackTrace.GetFrame(0).GetFileLineNumber().ToString() & " : " & ex.Message)
            MsgBox(Err.Description)

        Finally
            ' Finally runs on success, after an error and after an early Exit Sub in the Catch, so
            ' the limit message appears on every unlicensed run.
            If DatabaseHelper.licence = False Then
                MsgBox("Limité à " & max.ToString & " enregistrements")
            End If

            ' Ends every running process named Excel, on every path through the method.
            Dim procName As Process() = Process.GetProcessesByName("Excel")
            For Each proc As Process In procName
                proc.Kill()
            Next

        End Try

    End Sub
    ''' <summary>
    ''' Calls ReleaseComObject until its count reaches zero, so every runtime-callable reference on
    ''' the object is dropped. Failures are logged and not rethrown, and the forced collection then
    ''' lets pending COM finalizers run.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            While (Marshal.ReleaseComObject(obj) > 0)
            End While
        Catch ex As Exception
            Dim myStackTrace As New StackTrace(ex, True)
            DatabaseHelper.error_rapport(Reflection.MethodBase.GetCurrentMethod().Name, Err.Number & " ligne: " & Erl() & " stackline: " & myStackTrace.GetFrame(0).GetFileLineNumber().ToString() & " : " & ex.Message)

        Finally
            obj = Nothing
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
    End Sub

    Private Sub listavery_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listavery.SelectedIndexChanged
        ' SaveSetting writes the index under the Magister/options/etiq registry value for the
        ' current user; -1 is stored when nothing is selected.
        SaveSetting("Magister", "options", "etiq", listavery.SelectedIndex)
    End Sub


    ''' <summary>
    ''' Builds a letter template in a new visible Word document: header text, then an address block
    ''' of merge fields indented 8 cm, then the date and blank lines. The source is attached by file
    ''' extension, the merge is run into a new document, and the template is closed without saving.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        If SessionState.fichier.Length = 0 Then
            MsgBox("Choisissez un fichier source")
            Exit Sub
        End If
        Try
            Dim table As String = ""
            Dim ext = LCase(Path.GetExtension(SessionState.fichier))


            ' Late-bound creation; if Word is absent, the exception message contains "Cannot
            ' create ActiveX", which the Catch turns into a message.
            wrdApp = CreateObject("Word.Application", "")
            wrdApp.Visible = True
            wrdDoc = wrdApp.Documents.Add

            wrdDoc.PageSetup.PaperSize = WdPaperSize.wdPaperA4
            wrdDoc.PageSetup.Orientation = WdOrientation.wdOrientPortrait

            ' Selecting the empty document puts the selection at its start; all later typing,
            ' including InsertLines, goes through this same selection.
            wrdDoc.Select()

            Dim wrdSel As Word.Selection = wrdApp.Selection


            ' With no paragraph spacing, the blank paragraphs from InsertLines are the only
            ' vertical gaps in the letter.
            wrdDoc.Paragraphs.SpaceAfter = 0
            wrdDoc.Paragraphs.SpaceBefore = 0

            Dim wrdMailMerge As Word.MailMerge = wrdDoc.MailMerge


            With wrdMailMerge

                ' Without a licence no data source is attached: a merge would fail, so Word quits.
                If DatabaseHelper.licence = False Then
                    MsgBox("Activez la licence")
                    wrdApp.Quit(False) : Exit Sub
                Else

                    ' .txt and unknown extensions only show a message, attach no source and quit Word.
                    Select Case ext

                        Case ".csv"
                            .OpenDataSource(SessionState.fichier)

                        Case ".txt"
                            MsgBox("format en cours de construction (txt)")
                            wrdApp.Quit(False) : Exit Sub

                        Case ".xls"
                            ' The reply becomes the ODBC sheet reference; for example, Clients
                            ' gives SELECT * FROM [Clients$]. The default Feuil1 matches the sheet
                            ' the Excel export writes.
                            table = InputBox("Indiquez le nom de la table (Feuil1 par défaut)", "Table", "Feuil1")
                            ' The twelfth positional argument is Connection and the thirteenth is
                            ' SQLStatement.
                            .OpenDataSource(SessionState.fichier, , , , , , , , , , , "Driver={Microsoft Excel Driver (*.xls)};DBQ=" + SessionState.fichier + "; ReadOnly=True;", "SELECT * FROM [" & table & "$]")

                        Case ".xlsx"
                            table = InputBox("Indiquez le nom de la table (Feuil1 par défaut)", "Table", "Feuil1")
                            .OpenDataSource(SessionState.fichier, , , , , , , , , , , "Driver={Microsoft Excel Driver (*.xlsx)};DBQ=" + SessionState.fichier + "; ReadOnly=True;", "SELECT * FROM [" & table & "$]")

                        Case ".mdb"
                            table = InputBox("Indiquez le nom de la table", "Table")
                            ' LinkToSource is True and AddToRecentFiles False; the twelfth
                            ' argument, Connection, given as "TABLE name", selects the table
                            ' inside the database.
                            .OpenDataSource(SessionState.fichier, , , , True, False, , , , , , "TABLE " & table)

                        Case ".accdb"
                            table = InputBox("Indiquez le nom de la table", "Table")
                            .OpenDataSource(SessionState.fichier, , , , True, False, , , , , , "TABLE " & table)

                        Case Else

                            MsgBox("format non reconnu...pour l'instant!")
                            wrdApp.Quit(False) : Exit Sub
                    End Select

                End If

            End With

            Dim allfields As String

            allfields = txtentete.Text

            'met les directives de saut de ligne
            'RECUPERE LE CONTENU DE TEXTBOX1 ET LE MET DANS MAILMERGE (LUI AUSSI)

            wrdSel.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphLeft

            wrdSel.TypeText(allfields)
            InsertLines(2)

            Dim wrdFields As Word.MailMergeFields

            wrdSel.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphLeft
            ' CentimetersToPoints turns 8 cm into about 226.8 points, pushing the address block to
            ' the right half of the page.
            wrdSel.ParagraphFormat.LeftIndent = wrdApp.CentimetersToPoints(8)

            '  permet d'insérer les champs de la bdd
            wrdFields = wrdMailMerge.Fields
            ' The source must have columns named NOM, adresse, cp and ville; each Add inserts a
            ' merge field at the selection.
            wrdFields.Add(wrdSel.Range, "NOM")

            wrdSel.TypeParagraph()

            wrdFields.Add(wrdSel.Range, "adresse")
            wrdSel.TypeParagraph()

            wrdFields.Add(wrdSel.Range, "cp")
            wrdSel.TypeText("  ")
            wrdFields.Add(wrdSel.Range, "ville")

            InsertLines(2)

            ' With InsertAsField False, the date is fixed text in dd/MM/yyyy form, so every merged
            ' letter carries the date of generation.
            wrdSel.InsertDateTime("dd/MM/yyyy", False) ' ajoute la date du jour

            InsertLines(4) ' on va taper la lettre
            ' The indent is reset and justification set, so the body typed after the blank lines
            ' starts at the left margin.
            wrdSel.ParagraphFormat.LeftIndent = 0
            wrdSel.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphJustify

            wrdMailMerge.Destination = WdMailMergeDestination.wdSendToNewDocument
            'exécute le publipostage
            wrdMailMerge.Execute(False)
            ' Marking the template saved and closing with False discards it without a prompt; Word
            ' stays open with the merged document.
            wrdDoc.Saved = True
            wrdDoc.Close(False, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
            'purge objets
            wrdSel = Nothing
            wrdMailMerge = Nothing
            wrdFields = Nothing
            wrdDoc = Nothing
            wrdApp = Nothing
            File.Delete(monfichier)
            ' Reached only when no earlier step threw.
            DatabaseHelper.stats("lettre")

        Catch ex As Exception
            ' Every error is logged, but only the missing-Word case shows the user a message.
            Dim myStackTrace As New StackTrace(ex, True)
            DatabaseHelper.error_rapport(Reflection.MethodBase.GetCurrentMethod().Name, Err.Number & " ligne: " & Erl() & " stackline: " & myStackTrace.GetFrame(0).GetFileLineNumber().ToString() & " : " & ex.Message)

            If InStr(ex.Message, "Cannot create ActiveX") Then
                MsgBox("Microsoft Word ne semble pas installé")
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Types LineNum paragraph marks at the current selection; zero or a negative count types
    ''' nothing, and wrdApp must already be set.
    ''' </summary>
    Private Sub InsertLines(ByVal LineNum As Integer)
        Dim i As Integer
        For i = 1 To LineNum
            wrdApp.Selection.TypeParagraph()
        Next i
    End Sub

End Class
