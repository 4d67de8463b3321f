Imports System.Text
Imports System.IO
Imports System.Reflection
imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form

    ''' <summary>
    ''' Drains list1 from the front. Each pass first checks the 6-second budget, then either skips
    ''' the head URL, loads it through getpage (which can add more links to the same queue), or ends
    ''' the loop when getdomain(myurl) differs from domain. In every case the queue and adrurl are
    ''' cleared before the method returns, unless the stop flag was already set on entry.
    ''' </summary>
    Private Sub crawl(ByVal myurl As String)
        ' Errors from the browser or list calls are ignored and execution moves on to the next
        ' statement, so one failing page does not end the crawl.
        On Error Resume Next
        If Not arret Then
            list1.Visible = True
            While list1.Items.Count > 0
                If arret Then Exit While
                ' Example: with debut at 10:00:00, a check at 10:00:07 gives 7 > 6, so the head
                ' URL is dropped and the crawl ends.
                If DateDiff(DateInterval.Second, debut, Now) > 6 Then
                    list1.Items.RemoveAt(0)
                    Exit While
                End If
                ' myurl is not reassigned inside the loop, so this test gives the same result on
                ' every pass; when it fails, the loop ends and the queue is cleared below.
                If getdomain(myurl) = domain Then
                    ' The empty branches form a skip list: a head containing any of these
                    ' substrings is never loaded, only removed further down.
                    If InStr(1, list1.Items(0), "mailto") Then
                    ElseIf InStr(1, list1.Items(0), "google") Then
                    ElseIf InStr(1, list1.Items(0), "adobe") Then
                    ElseIf InStr(1, list1.Items(0), "microsoft") Then
                    ElseIf InStr(1, list1.Items(0), "yahoo") Then
                    ElseIf InStr(1, list1.Items(0), "javascript") Then
                    ElseIf InStr(1, list1.Items(0), "ieframe") Then
                    ElseIf InStr(1, list1.Items(0), "back") Then
                    ElseIf InStr(1, list1.Items(0), "apple") Then
                    ElseIf InStr(1, list1.Items(0), "abonnez") Then
                    Else
                        ' Only URLs that are not among the keys of list are loaded.
                        If Not list.ContainsKey(list1.Items(0).ToString) Then
                            getpage(list1.Items(0).ToString)
                            list.Add(page, 1)
                        End If
                    End If
                Else
                    Exit While
                End If
                ' The head is removed at the end of every full pass, skipped entries included,
                ' which is what moves the queue forward.
                list1.Items.RemoveAt(0)
            End While
        Else
            Exit Sub
        End If
        list1.Items.Clear()
        myurl = ""
        adrurl = ""
    End Sub

    ''' <summary>
    ''' Loads one URL in WB4, waits through SessionState.Delaycompleted, queues the page's links and
    ''' extracts an email. Any href containing /#, ?, =, pdf, doc, xls, .js or .css is skipped, and
    ''' the remaining links go to list1 without duplicates. The link scan stops once more than 7
    ''' seconds have passed since debut, one second beyond the limit crawl uses.
    ''' </summary>
    Private Sub getpage(ByVal page As String)

        Dim path As String
        path = getpath(page)

        WB4.Navigate(page)
       
        ' The link scan reads WB4.Document right after this call, so it depends on this wait
        ' letting the page load first.
        SessionState.Delaycompleted(WB4, 2)
        
        For i = 0 To WB4.Document.Links.Count - 1
            If DateDiff(DateInterval.Second, debut, Now) > 7 Then
                Exit For
            End If
            If InStr(WB4.Document.Links(i).GetAttribute("href"), "/#") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), "?") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), "=") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), "pdf") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), "doc") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), "xls") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), ".js") Then Continue For
            If InStr(WB4.Document.Links(i).GetAttribute("href"), ".css") Then Continue For
            addunique(WB4.Document.Links(i).GetAttribute("href"), list1)
        Next
        email = Regex.Match(WB4.DocumentText, "([a-zA-Z0-9_\-\.]+)@[a-z0-9-]+(\.[a-z0-9-]+)*(\.[a-z]{2,3})").ToString
        If InStr(email, ".png") <> 0 Then email = ""
        Err.Clear()
    End Sub

    Private Function getpath(ByVal url As String)
        Dim test As Integer
        Dim adr As String
        test = InStrRev(url, "/")
        adr = Mid(url, 1, test)
        If adr = "http://" Then adr = url
        Return adr
    End Function

    ''' <summary>
    ''' Uses the ListBox's own lookup as the duplicate test. The selection is cleared, then setting
    ''' Text selects a matching item if one exists, so SelectedIndex stays -1 only for a new string,
    ''' which is then appended. A matching item is left selected.
    ''' </summary>
    Private Sub addunique(ByVal stringtoadd As String, ByVal lst As ListBox)
        lst.SelectedIndex = -1
        lst.Text = stringtoadd
        If lst.SelectedIndex = -1 Then lst.Items.Add(stringtoadd)
    End Sub
    
    Private Sub DossierParDéfautToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DossierParDéfautToolStripMenuItem.Click
        'changement de repertoire magister (SEL)
        Dim choixdir As New FolderBrowserDialog
        ' Moves the .sel and .sdp files to a newly chosen folder. The registry setting changes
        ' only on OK, but SessionState.mesdocs takes the dialog path whatever the result; if that
        ' path equals the old one, nothing is moved.
        choixdir.ShowNewFolderButton = True
        Dim mesdoc0 As String = SessionState.mesdocs
        choixdir.SelectedPath = SessionState.mesdocs
        If choixdir.ShowDialog = Windows.Forms.DialogResult.OK Then
            SaveSetting("Magister", "Options", "dossiersel", choixdir.SelectedPath)
        End If
        SessionState.mesdocs = choixdir.SelectedPath
        If mesdoc0 = SessionState.mesdocs Then Exit Sub
        Dim strFiles() As String = Directory.GetFiles(mesdoc0)
        For Each strFile As String In strFiles
            ' InStr finds the extension anywhere in the full path. Or combines the two positions
            ' as integers, which is nonzero when either text is present.
            If InStr(1, strFile, ".sel") Or InStr(1, strFile, ".sdp") Then
                Dim file As String = IO.Path.GetFileName(strFile)
                Debug.Print(mesdoc0 & "\" & file & " - " & SessionState.mesdocs & "\" & file)
                If IO.File.Exists(mesdoc0 & "\" & file) Then
                    IO.File.Copy(mesdoc0 & "\" & file, SessionState.mesdocs & "\" & file, True)
                    ' The source is deleted only after the copy exists at the destination, so a
                    ' failed copy leaves the original in place.
                    If IO.File.Exists(SessionState.mesdocs & "\" & file) Then Kill(mesdoc0 & "\" & file)
                End If
            End If
        Next
    End Sub
        
    'évènement sélection de dept
    Private Sub Cmbdepts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbdepts.SelectedIndexChanged
        ' Clears every region and department check. Then, if a .sdp file named after the chosen
        ' entry exists, each LVdept item whose trimmed text equals a trimmed line of the file is
        ' checked. Lines that match no item, such as the blank line written on save, are ignored.
        My.Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        Dim line As String
        For j = 0 To LVREG.Items.Count - 1
            LVREG.Items(j).Checked = False
        Next
        For j = 0 To LVdept.Items.Count - 1
            LVdept.Items(j).Checked = False
        Next
        If IO.File.Exists(SessionState.mesdocs & "\" & Cmbdepts.Text & ".sdp") Then
            ' The True argument lets the reader detect a byte-order mark, so the Unicode files
            ' written by the save button are read back correctly.
            Using loglecon As IO.StreamReader = New IO.StreamReader(SessionState.mesdocs & "\" & Cmbdepts.Text & ".sdp", True)
                While loglecon.Peek > -1
                    line = loglecon.ReadLine.ToString
                    For k = 0 To LVdept.Items.Count - 1
                        If Trim(LVdept.Items(k).Text) = Trim(line) Then
                            LVdept.Items(k).Checked = True
                            line = ""
                            Exit For
                        End If
                    Next
                End While
                loglecon.Close()
            End Using
        End If
        Cursor.Current = Cursors.Default
        ' Scrolls back to the first department. With an empty LVdept this index would throw.
        LVdept.TopItem = LVdept.Items(0)
    End Sub
    
    Private Sub Btnpoubdept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnpoubdept.Click
        ' Deletes the .sdp file for the current entry, removes the entry from the combo box and
        ' clears all checks. A typed text that matches no item removes nothing from the list.
        If Cmbdepts.Items.Count > 0 Then
            If IO.File.Exists(SessionState.mesdocs & "\" & Cmbdepts.Text & ".sdp") Then Kill(SessionState.mesdocs & "\" & Cmbdepts.Text & ".sdp")
            If Cmbdepts.Text.Length > 0 Then
                Cmbdepts.Items.Remove(Cmbdepts.Text)
                Cmbdepts.Text = ""
            End If
        End If
        For j = 0 To LVREG.Items.Count - 1
            LVREG.Items(j).Checked = False
        Next
        For j = 0 To LVdept.Items.Count - 1
            LVdept.Items(j).Checked = False
        Next
    End Sub
    
    Private Sub Btnenrdepts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnenrdepts.Click
        ' Proposes the combo text as the file name, or motcle's text when the combo is empty. Each
        ' checked department is written on its own line in UTF-16, followed by an empty line. The
        ' new name is then added to Cmbdepts once.
        Dim file As New SaveFileDialog
        With file
            .InitialDirectory = SessionState.mesdocs
            .Filter = "sdp|*.sdp"
            .Title = "Sauver sélection (sdp)"
            If Cmbdepts.Text.Length > 0 Then
                .FileName = Cmbdepts.Text
            Else : .FileName = motcle.Text
            End If
        End With
        Dim line As String
        If file.ShowDialog = Windows.Forms.DialogResult.OK Then
            Using sw As IO.StreamWriter = New IO.StreamWriter(file.FileName, False, Encoding.Unicode)
                For j = 0 To LVdept.Items.Count - 1
                    If LVdept.Items(j).Checked Then
                        sw.WriteLine(Trim(LVdept.Items(j).Text))
                    End If
                Next
                sw.WriteLine("")
                sw.Close()
            End Using
            ' The list name comes from stripping .sdp and the folder prefix: mesdocs\Bretagne.sdp
            ' becomes Bretagne, while a file saved in another folder keeps its full path.
            line = Replace(file.FileName, ".sdp", "")
            line = Replace(line, SessionState.mesdocs & IO.Path.DirectorySeparatorChar, "")
            If Cmbdepts.Items.Contains(line) = False Then Cmbdepts.Items.Add(line)
        End If
    End Sub
        
    ''' <summary>
    ''' Acts only on a right-click, and always reads row repere rather than the row under the
    ''' pointer.
    ''' </summary>
    Private Sub LVresults_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVresults.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim IDGps As String
            Dim adr As String = LVresults.Items(repere).SubItems(1).Text
            Dim adresse As String = adr & " " & LVresults.Items(repere).SubItems(3).Text & " France"
            ' The first run of 1 to 4 digits is treated as the street number and removed
            ' everywhere in the text, and commas become spaces. Example: '12 rue Haute' gives 12
            ' and 'rue Haute'.
            IDGps = Regex.Match(adr, "[0-9]{1,4}").ToString
            adr = Trim(Replace(adr, IDGps, ""))
            adr = Replace(adr, ",", " ")
            ' The reply is split at commas; its first two fields become latitude and longitude,
            ' are stored in SessionState and are passed to gpsup with the text escaped.
            Dim result As String() = Split(SessionState.getGoogleMapsGeocode(adr & ", " & LVresults.Items(repere).SubItems(3).Text), ",")
            If SessionState.getGoogleMapsGeocode(adr & ", " & LVresults.Items(repere).SubItems(3).Text).Length > 0 Then

                SessionState.geolat = Trim(result(0))
                SessionState.geolong = Trim(result(1))
                gpsup(SessionState.addslashes(adr), SessionState.addslashes(Trim(LVresults.Items(repere).SubItems(3).Text)), SessionState.geolat, SessionState.geolong)
            End If
            ' The map always opens, geocoded or not, on the full address plus France, with spaces
            ' turned into plus signs.
            gps.Show()
            gps.Browser.Navigate("http://maps.google.com/maps?q=" & Replace(adresse, " ", "+"))

        End If
    End Sub

    Private Sub AideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AideToolStripMenuItem.Click
        System.Diagnostics.Process.Start("https://www.helpdesk-site.example/aidetables.php")
    End Sub
    
    'bouton suppr grille orpheline
    Private Sub btnsuppr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsuppr.Click
        ' Walks CheckedItems from last to first, so each removal does not shift the entries still
        ' to be visited. The Finally block shows the remaining total even after an error.
        Try
            With LVresults
                If .CheckedItems.Count > 0 Then
                    For i = .CheckedItems.Count - 1 To 0 Step -1
                        .Items.Remove(.CheckedItems(i))
                    Next
                End If
            End With
        Catch ex As Exception
            Dim st As New StackTrace(ex, True)
            ' Reports the method name, the error number, Erl (0 when lines carry no numbers) and
            ' the file line of the top frame of the exception's trace.
            DatabaseHelper.error_rapport(MethodBase.GetCurrentMethod().Name, Err.Number & " ligne: " & Erl() & " stackline: " & st.GetFrame(0).GetFileLineNumber().ToString & " : " & ex.Message)
        Finally
            CountLabel.Text = LVresults.Items.Count & " fiches"
        End Try
    End Sub
    
    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    
    'bouton supprimer champ nettoyer
    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        txtcprech.Text = ""
        txtdate.Text = ""
    End Sub
    
    Private Sub BtnDoub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Suppr_doublons()
    End Sub
    
    Private Sub Btnhelpbutineur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnhelpbutineur.Click
        MsgBox("Les emails que vous allez collecter dans cette table sont immédiatement disponibles dans l'onglet Exporter. Par contre, pour conserver une bonne fluidité des résultats, ces emails ne seront disponibles que le lendemain dans notre base de données.")
    End Sub
    
    Private Sub UtilisationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UtilisationToolStripMenuItem.Click
        System.Diagnostics.Process.Start("https://www.vendor-downloads.example/pub0/Readme.rtf")
    End Sub

    
    Private Sub LVresults_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVresults.SelectedIndexChanged

    End Sub
    
    Private Sub Form1_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Runs on every visibility change, whether the form is shown or hidden, while
        ' DatabaseHelper.nofile is True.
        If DatabaseHelper.nofile = True Then
            MsgBox("Licence non activée...version limitée" & vbCrLf & vbCrLf _
                & "Allez dans le menu licence" & vbCrLf _
                & "et activez Magister avec votre clé" & vbCrLf & vbCrLf _
                & "Sinon vous pouvez continuer en version de démonstration" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & _
                "Bonne visite!")
        End If
    End Sub
    
    Private Sub Panel6_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel6.Paint

    End Sub
    
    Private Sub motcle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles motcle.TextChanged
        
    End Sub
    
    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub
    
    'cocher/décocher
    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        Try
            ' Inverts the check on every row. The label then shows the total row count, not the
            ' checked count that comptagegrille computes.
            For i = 0 To LVresults.Items.Count - 1
                If LVresults.Items(i).Checked = True Then
                    LVresults.Items(i).Checked = False
                Else : LVresults.Items(i).Checked = True
                End If
            Next
        Catch ex As Exception
            Dim st As New StackTrace(ex, True)
            DatabaseHelper.error_rapport(MethodBase.GetCurrentMethod().Name, Err.Number & " ligne: " & Erl() & " stackline: " & st.GetFrame(0).GetFileLineNumber().ToString & " : " & ex.Message)
        Finally
            CountLabel.Text = LVresults.Items.Count & " fiches"
        End Try
    End Sub
    
    Private Sub comptagegrille()
        ' Stores the checked count in DatabaseHelper.nbrefiches. Above 3000, Btndoubl goes behind
        ' other controls and chknuls is shown; exactly 3000 still counts as the small case.
        DatabaseHelper.nbrefiches = LVresults.CheckedItems.Count
        CountLabel.Text = DatabaseHelper.nbrefiches.ToString & " fiches"
        If DatabaseHelper.nbrefiches > 3000 Then
            Btndoubl.SendToBack()
            chknuls.Visible = True
        Else
            Btndoubl.BringToFront()
            chknuls.Visible = False
        End If
    End Sub
    
    Private Sub lienversion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lienversion.Click
        System.Diagnostics.Process.Start("https://www.vendor-downloads.example/pub0/publish.htm")
    End Sub
    
    Private Sub QuitterToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitterToolStripMenuItem1.Click
        ' Closes the database if it is open, saves the session and the form data with DoEvents
        ' between steps, then End stops the process at once without raising further form events.
        If DatabaseHelper.conn.State = ConnectionState.Open Then Call DatabaseHelper.DisconnectDatabase()
        SessionState.memoriser()
        My.Application.DoEvents()
        sauvedata()
        My.Application.DoEvents()
        End
    End Sub
    
    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Lays out the results area again each time the form is resized.
        tailleresults()
    End Sub

    ''' <summary>
    ''' Fits the results list to the width of the tabs, keeping its margins, and to the height left
    ''' above the row of buttons under it.
    ''' </summary>
    Private Sub tailleresults()
        LVresults.Width = TabControl1.DisplayRectangle.Width - 2 * LVresults.Left
        LVresults.Height = Button10.Top - LVresults.Top - 6
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    
End Class
