Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Déclaration variables"
    'declaration mail
#End Region

''' <summary>
''' Works in passes. Each pass deletes unchecked rows, sorts on the chosen column, unchecks
''' duplicates, then deletes the newly unchecked rows. It jumps back to Modifliste until a pass
''' leaves the checked count unchanged. Example with three checked rows sharing a key: pass one
''' unchecks the second row and keeps two; pass two keeps one; pass three changes nothing and exits.
''' </summary>
Private Sub Btndoubl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btndoubl.Click
    Dim nbcoch As Integer = 0
    ' Above 5000 checked rows the user must confirm before the slow passes start.
    If Me.LVresults.CheckedItems.Count > 5000 Then
        Dim ret As Object = MsgBox("Cliquez sur OUI et ...Allez boire un café!" + vbCrLf + vbCrLf + _
                   "Cela dit, pour l'envoi de mails, une option existe pour éviter les envois en doubles." + vbCrLf + vbCrLf + "Voulez-vous continuer?", MsgBoxStyle.YesNo)
        If ret = MsgBoxResult.No Then Exit Sub
    End If

    Dim cpt, pos As Integer
    ' With nothing checked, the first removal loop would empty the whole grid, so the method stops
    ' here.
    If Me.LVresults.CheckedItems.Count = 0 Then
        MsgBox("Vous n'avez rien coché!")
        Exit Sub
    End If
Modifliste:
    cpt = 0
    ' Checked count at the start of the pass, compared at the end to decide whether another pass
    ' is needed.
    nbcoch = Me.LVresults.CheckedItems.Count
    Label8.Visible = True
    ProgressBar1.Visible = True
    ProgressBar1.Value = 0
    ' Maximum is the row count before removal, and pos counts downward from below it, so Value
    ' always stays in range.
    ProgressBar1.Maximum = LVresults.Items.Count
    ' Walks backwards so that removing a row does not shift the indexes still to be visited.
    For pos = LVresults.Items.Count - 1 To 0 Step -1
        If LVresults.Items.Item(pos).Checked = False Then
            LVresults.Items.Item(pos).Remove()
        End If
        If pos < ProgressBar1.Maximum Then ProgressBar1.Value = pos
    Next

    ProgressBar1.Maximum = LVresults.Items.Count
    ProgressBar1.Value = 0
    SessionState.attente()
    If Me.Radionomadr.Checked = True Then
        ' The comparer receives the column index and the grid's current sort order. The inner scan
        ' runs to the end of the list, so matching does not depend on duplicates being adjacent.
        Me.LVresults.ListViewItemSorter = New ListViewItemComparer(1, LVresults.Sorting)
        Me.LVresults.Sort()
        ' Lets the form repaint after the sort and before the long nested loop.
        Application.DoEvents()
        Dim item1 As ListViewItem
        For Each item1 In Me.LVresults.Items
            ' For Each visits rows in index order, so after this increment cpt - 1 is the current
            ' row's own index.
            cpt = cpt + 1
            If cpt < ProgressBar1.Maximum Then ProgressBar1.Value = cpt
            Dim cpt1 As Integer = 0
            ' Starts at the row itself. A checked current row is therefore its own first match,
            ' and the next checked row with the same key is the second match.
            For pos1 = cpt - 1 To LVresults.Items.Count - 1
                If item1.Text & item1.SubItems(1).Text = LVresults.Items.Item(pos1).Text & LVresults.Items.Item(pos1).SubItems(1).Text And LVresults.Items.Item(pos1).Checked = True Then
                    cpt1 = cpt1 + 1
                    ' Only the second match is unchecked, and Exit For stops the scan. Each row
                    ' removes at most one duplicate per pass, which is why the GoTo loop repeats
                    ' until nothing changes. A row that was unchecked earlier in the pass does not
                    ' count itself, so it needs two later checked matches before one is unchecked.
                    If cpt1 >= 2 Then
                        LVresults.Items.Item(pos1).Checked = False
                        Exit For
                    End If
                End If
            Next
        Next

    ElseIf Me.RadioNomCp.Checked = True Then
        ' Same scan as the previous branch, but the key joins the item text with subitem 2 instead
        ' of subitem 1.
        Me.LVresults.ListViewItemSorter = New ListViewItemComparer(2, LVresults.Sorting)
        Me.LVresults.Sort()
        Application.DoEvents()
        Dim item1 As ListViewItem
        For Each item1 In Me.LVresults.Items
            cpt = cpt + 1
            If cpt < ProgressBar1.Maximum Then ProgressBar1.Value = cpt
            Dim cpt1 As Integer = 0
            For pos1 = cpt - 1 To LVresults.Items.Count - 1
                If item1.Text & item1.SubItems(2).Text = LVresults.Items.Item(pos1).Text & LVresults.Items.Item(pos1).SubItems(2).Text And LVresults.Items.Item(pos1).Checked = True Then
                    cpt1 = cpt1 + 1
                    If cpt1 >= 2 Then
                        LVresults.Items.Item(pos1).Checked = False
                        Exit For
                    End If
                End If
            Next
        Next

    ElseIf Me.Radiotel.Checked = True Then

        Me.LVresults.ListViewItemSorter = New ListViewItemComparer(4, LVresults.Sorting)
        Me.LVresults.Sort()
        Application.DoEvents()
        For Each item In Me.LVresults.Items
            cpt = cpt + 1
            If cpt < ProgressBar1.Maximum Then ProgressBar1.Value = cpt
            Dim cpt1 As Integer = 0
            For pos1 = cpt - 1 To LVresults.Items.Count - 1
                ' There is no emptiness test on this key, so rows with a blank subitem 4 are
                ' duplicates of each other and only one of them survives.
                If item.SubItems(4).Text = LVresults.Items.Item(pos1).SubItems(4).Text And LVresults.Items.Item(pos1).Checked = True Then
                    cpt1 = cpt1 + 1
                    If cpt1 >= 2 Then
                        LVresults.Items.Item(pos1).Checked = False
                        Exit For
                    End If
                End If
            Next
        Next

    ElseIf Me.Radiofax.Checked = True Then


        Me.LVresults.ListViewItemSorter = New ListViewItemComparer(5, LVresults.Sorting)
        Me.LVresults.Sort()
        Application.DoEvents()
        For Each item In Me.LVresults.Items
            cpt = cpt + 1
            If cpt < ProgressBar1.Maximum Then ProgressBar1.Value = cpt
            Dim cpt1 As Integer = 0
            For pos1 = cpt - 1 To LVresults.Items.Count - 1
                ' When chknuls is off, a blank key on the current row never matches, so rows
                ' without a fax are all kept.
                If Me.chknuls.Checked = False Then
                    If (item.SubItems(5).Text = LVresults.Items.Item(pos1).SubItems(5).Text And LVresults.Items.Item(pos1).Checked = True) And item.SubItems(5).Text.Length > 0 Then
                        cpt1 = cpt1 + 1
                        If cpt1 >= 2 Then
                            LVresults.Items.Item(pos1).Checked = False
                            Exit For
                        End If
                    End If
                Else
                    ' When chknuls is on, blank keys match each other like any other value.
                    If (item.SubItems(5).Text = LVresults.Items.Item(pos1).SubItems(5).Text And LVresults.Items.Item(pos1).Checked = True) Then
                        cpt1 = cpt1 + 1
                        If cpt1 >= 2 Then
                            LVresults.Items.Item(pos1).Checked = False
                            Exit For
                        End If
                    End If
                End If

            Next
        Next
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = LVresults.Items.Count
        ' Deletes any row whose fax text is shorter than 10 characters, checked or not. For
        ' example, a row holding "0145" is deleted, as is a blank one.
        If chknuls.Checked = True Then
            For pos = LVresults.Items.Count - 1 To 0 Step -1
                If LVresults.Items.Item(pos).SubItems(5).Text.Length < 10 Then
                    LVresults.Items.Item(pos).Remove()
                End If
                If pos < ProgressBar1.Maximum Then ProgressBar1.Value = pos
            Next
        End If
    ElseIf Me.Radiomail.Checked = True Then


        Me.LVresults.ListViewItemSorter = New ListViewItemComparer(7, LVresults.Sorting)
        Me.LVresults.Sort()
        Application.DoEvents()
        For Each item In Me.LVresults.Items
            cpt = cpt + 1
            If cpt < ProgressBar1.Maximum Then ProgressBar1.Value = cpt
            Dim cpt1 As Integer = 0
            For pos1 = cpt - 1 To LVresults.Items.Count - 1
                If Me.chknuls.Checked = False Then
                    ' The email branch repeats the fax logic on subitem 7.
                    If (item.SubItems(7).Text = LVresults.Items.Item(pos1).SubItems(7).Text And LVresults.Items.Item(pos1).Checked = True) And item.SubItems(7).Text.Length > 0 Then
                        cpt1 = cpt1 + 1
                        If cpt1 >= 2 Then
                            LVresults.Items.Item(pos1).Checked = False
                            Exit For
                        End If
                    End If
                Else
                    If (item.SubItems(7).Text = LVresults.Items.Item(pos1).SubItems(7).Text And LVresults.Items.Item(pos1).Checked = True) Then
                        cpt1 = cpt1 + 1
                        If cpt1 >= 2 Then
                            LVresults.Items.Item(pos1).Checked = False
                            Exit For
                        End If
                    End If
                End If

            Next
        Next

        ProgressBar1.Value = 0
        ProgressBar1.Maximum = LVresults.Items.Count
        If chknuls.Checked = True Then
            For pos = LVresults.Items.Count - 1 To 0 Step -1
                ' In the email branch the cutoff is 3 characters, so only blank or near-blank
                ' addresses go.
                If LVresults.Items.Item(pos).SubItems(7).Text.Length < 3 Then
                    LVresults.Items.Item(pos).Remove()
                End If
                If pos < ProgressBar1.Maximum Then ProgressBar1.Value = pos

            Next
        End If


    ElseIf Me.RadioUrl.Checked = True Then


        Me.LVresults.ListViewItemSorter = New ListViewItemComparer(8, LVresults.Sorting)
        Me.LVresults.Sort()
        Application.DoEvents()
        For Each item In Me.LVresults.Items
            cpt = cpt + 1
            If cpt < ProgressBar1.Maximum Then ProgressBar1.Value = cpt
            Dim cpt1 As Integer = 0
            For pos1 = cpt - 1 To LVresults.Items.Count - 1
                If Me.chknuls.Checked = False Then
                    ' The website branch repeats the same logic on subitem 8.
                    If (item.SubItems(8).Text = LVresults.Items.Item(pos1).SubItems(8).Text And LVresults.Items.Item(pos1).Checked = True) And item.SubItems(8).Text.Length > 0 Then
                        cpt1 = cpt1 + 1
                        If cpt1 >= 2 Then
                            LVresults.Items.Item(pos1).Checked = False
                            Exit For
                        End If
                    End If
                Else
                    If (item.SubItems(8).Text = LVresults.Items.Item(pos1).SubItems(8).Text And LVresults.Items.Item(pos1).Checked = True) Then
                        cpt1 = cpt1 + 1
                        If cpt1 >= 2 Then
                            LVresults.Items.Item(pos1).Checked = False
                            Exit For
                        End If
                    End If
                End If

            Next
        Next
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = LVresults.Items.Count
        If chknuls.Checked = True Then
            For pos = LVresults.Items.Count - 1 To 0 Step -1
                ' In the website branch the cutoff is also 3 characters.
                If LVresults.Items.Item(pos).SubItems(8).Text.Length < 3 Then
                    LVresults.Items.Item(pos).Remove()
                End If
                If pos < ProgressBar1.Maximum Then ProgressBar1.Value = pos

            Next
        End If

    Else
        ' With no criterion chosen, the flow still reaches the removal below. The checked count is
        ' unchanged, so the method ends after this single pass.
        MsgBox("Choisissez une option")
    End If 'fin boucle choix critère
    ProgressBar1.Value = 0
    ProgressBar1.Maximum = LVresults.Items.Count
    ' Deletes the rows unchecked during this pass, walking backwards for the same index reason as
    ' the first removal loop.
    For pos = LVresults.Items.Count - 1 To 0 Step -1
        If LVresults.Items.Item(pos).Checked = False Then
            LVresults.Items.Item(pos).Remove()
        End If
        If pos < ProgressBar1.Maximum Then ProgressBar1.Value = pos
    Next

    Label8.Visible = False
    ProgressBar1.Visible = False
    'pour remettre a zero le progressbar
    ProgressBar1.Maximum = 100
    ProgressBar1.Value = 0
    ' Reports the checked count, which at this point equals the number of remaining rows.
    Me.CountLabel.Text = Me.LVresults.CheckedItems.Count.ToString & " fiches"
    ' The fixed point is reached when a pass unchecked nothing; SessionState.fini is called only
    ' on this exit.
    If nbcoch = Me.LVresults.CheckedItems.Count Then SessionState.fini() : Exit Sub
    GoTo Modifliste
End Sub
''' <summary>
''' Runs only with a valid licence. Spaces, dots, dashes and slashes are stripped first, so
''' "01.23-45 67/89" becomes "0123456789" before remplit_rechtel runs and the search is counted
''' under "rech_tel".
''' </summary>
Private Sub bttel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttel.Click
    If DatabaseHelper.licence = True Then
        txtrechtel.Text = Replace(txtrechtel.Text, " ", "")
        txtrechtel.Text = Replace(txtrechtel.Text, ".", "")
        txtrechtel.Text = Replace(txtrechtel.Text, "-", "")
        txtrechtel.Text = Replace(txtrechtel.Text, "/", "")
        remplit_rechtel()
        DatabaseHelper.stats("rech_tel")
    Else
        MsgBox("Activez votre licence")
    End If

End Sub

''' <summary>
''' Same licence gate and number clean-up as the phone search, applied to txtrechfax and counted
''' under "rech_fax".
''' </summary>
Private Sub btfax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btfax.Click
    If DatabaseHelper.licence = True Then
        txtrechfax.Text = Replace(txtrechfax.Text, " ", "")
        txtrechfax.Text = Replace(txtrechfax.Text, ".", "")
        txtrechfax.Text = Replace(txtrechfax.Text, "-", "")
        txtrechfax.Text = Replace(txtrechfax.Text, "/", "")
        remplit_rechfax()
        DatabaseHelper.stats("rech_fax")
    Else
        MsgBox("Activez votre licence")
    End If

End Sub

''' <summary>
''' Email input is passed through without any character stripping.
''' </summary>
Private Sub btmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btmail.Click
    If DatabaseHelper.licence = True Then
        remplit_rechmail()
        DatabaseHelper.stats("rech_mail")
    Else
        MsgBox("Activez votre licence")
    End If
End Sub

Private Sub txtrechtel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtrechtel.KeyDown
    If e.KeyCode = Keys.Enter Then bttel_Click(sender, e)
End Sub

Private Sub txtrechfax_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtrechfax.KeyDown
    If e.KeyCode = Keys.Enter Then btfax_Click(sender, e)
End Sub

Private Sub txtrechmail_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtrechmail.KeyDown
    If e.KeyCode = Keys.Enter Then btmail_Click(sender, e)
End Sub


Private Sub txtcprech_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' Clears the field only when it still holds exactly the sample text, so anything the user
    ' typed is kept.
    If txtcprech.Text = "75008;441;56000" Then txtcprech.Text = ""
End Sub

''' <summary>
''' Any key pressed in the postcode box unchecks every item in LVdept and LVREG.
''' </summary>
Private Sub txtcprech_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Dim x As Integer
    For x = 0 To LVdept.Items.Count - 1
        LVdept.Items(x).Checked = False
    Next

    Dim y As Integer
    For y = 0 To LVREG.Items.Count - 1
        LVREG.Items(y).Checked = False
    Next
End Sub

Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
    MsgBox("Entrez des codes postaux ou leurs débuts séparés par des ; (6 au maximum)" & vbCrLf & "exemple: 75008;441;56000")
End Sub



''' <summary>
''' Maps the provider name to an SMTP host. Several aliases share a host, and unknown names fall to
''' Case Else.
''' </summary>
Private Sub cmbfai_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbfai.SelectedIndexChanged
    Select Case cmbfai.Text
        Case "9 online"
            txtserv.Text = "smtp.9online.fr"
        Case "aol"
            txtserv.Text = "smtp.neuf.fr"
        Case "Bouygues"
            txtserv.Text = "smtp.bbox.fr"
        Case "cegetel"
            txtserv.Text = "smtp.cegetel.net"
        Case "club internet"
            txtserv.Text = "mail.club-internet.fr"
        Case "club-internet"
            txtserv.Text = "mail.club-internet.fr"
        Case "darty"
            txtserv.Text = "smtpauth.dbmail.com"
        Case "dartybox"
            txtserv.Text = "smtpauth.dbmail.com"
        Case "gawab"
            txtserv.Text = "smtp.gawab.com"
        Case "free"
            txtserv.Text = "smtp.free.fr"
            TrackBar1.Value = 18
        Case "live"
            txtserv.Text = "smtp.live.com"
        Case "orange"
            txtserv.Text = " smtp-msa.orange.fr"
        Case "gmail"
            txtserv.Text = "smtp.gmail.com"
            txtport.Text = "587" 'pour passer les ed
        Case "ifrance"
            txtserv.Text = "smtp.ifrance.com"
        Case "la poste"
            txtserv.Text = "smtp.laposte.net"
        Case "magic online"
            txtserv.Text = "smtp.magic.fr"
        Case "magiconline"
            txtserv.Text = "smtp.magic.fr"
        Case "nerim"
            txtserv.Text = "smtp.nerim.net"
        Case "9"
            txtserv.Text = "smtp.neuf.fr"
        Case "noos"
            txtserv.Text = "mail.noos.fr"
        Case "oreka"
            txtserv.Text = "mail.oreka.fr"
        Case "tiscali-freesbee"
            txtserv.Text = "smtp.freesbee.fr"
        Case Else
            ' Builds the host from the typed name, for example "sfr" gives "smtp.sfr.fr".
            txtserv.Text = "smtp." & cmbfai.Text & ".fr"
    End Select
End Sub
Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged

End Sub
''' <summary>
''' Waits without freezing the form by pumping messages every 50 ms until the deadline passes; a
''' 2-second delay runs about 40 iterations. Loop Until tests after the body, so a zero or negative
''' delay still runs one iteration.
''' </summary>
Private Sub Delay(ByVal DelayInSeconds As Integer)
    Dim DoneWhen As DateTime = _
    DateTime.Now.AddSeconds(DelayInSeconds)
    Dim LeftTime As TimeSpan
    SessionState.attente()
    Do
        Application.DoEvents() : Thread.Sleep(50)
        LeftTime = DoneWhen.Subtract(DateTime.Now)
    Loop Until LeftTime.TotalSeconds <= 0
    SessionState.fini()
End Sub
''' <summary>
''' Reads datamail.con from SessionState.mesdocs, using line one as the server, line two as the
''' sender and line three as the port. Any exception is swallowed, so a missing file leaves all
''' three fields untouched. A two-line file sets the server and sender, then stops before the port.
''' </summary>
Private Sub litdata2()
    Try
        Dim lignes() As String = System.IO.File.ReadAllLines(SessionState.mesdocs + "\datamail.con")
        txtserv.Text = lignes(0)
        txtexp.Text = lignes(1)
        txtport.Text = lignes(2)
    Catch ex As Exception

    End Try


End Sub

End Class 'Form1
