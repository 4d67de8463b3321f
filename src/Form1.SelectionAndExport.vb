Imports System.Globalization
Imports System.IO
Imports MySql.Data.MySqlClient
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "definitions des variables"

#End Region

#Region "fonctions générales"

    ''' <summary>
    ''' Removes accents by decomposing each character and dropping the combining marks. For example
    ''' "é" becomes "e" plus U+0301, the mark is skipped, and "e" is returned; a Nothing source
    ''' fails on Normalize.
    ''' </summary>
    Public Overloads Function ReplaceChars(ByVal source As String) As String
        ' FormD splits each precomposed letter into its base letter followed by separate
        ' nonspacing mark characters.
        Dim normalized As String = source.Normalize(System.Text.NormalizationForm.FormD)
        Dim sansaccents As New System.Text.StringBuilder()

        For Each c As Char In normalized
            Dim category As UnicodeCategory = CharUnicodeInfo.GetUnicodeCategory(c)
            ' Only the combining marks are dropped; letters, digits, spaces and punctuation pass
            ' through unchanged.
            If category <> UnicodeCategory.NonSpacingMark Then
                sansaccents.Append(c)
            End If
        Next c
        ' Recomposing to FormC rejoins any remaining sequences so the result uses the usual
        ' composed forms.
        Return sansaccents.ToString.Normalize(System.Text.NormalizationForm.FormC)
    End Function

#End Region


#Region "recherches"


    Private Sub motcle_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles motcle.KeyUp
        ' Pressing Enter in the keyword box starts the keyword search, so the user need not click
        ' a button.
        If e.KeyCode = Keys.Enter Then recherchemot()
    End Sub


    ''' <summary>
    ''' Adds stringtoadd to lst only when no existing entry matches it. Setting Text makes the list
    ''' search its items and select the match, or leave SelectedIndex at -1 when there is none.
    ''' </summary>
    Private Sub addunique(ByVal stringtoadd As String, ByVal lst As CheckedListBox)
        ' Side effect: when a match exists it stays selected after the call.
        lst.SelectedIndex = -1
        lst.Text = stringtoadd
        If lst.SelectedIndex = -1 Then
            lst.Items.Add(stringtoadd)
        End If
    End Sub


#End Region

#Region "recherche par rubrique et département"

    ''' <summary>
    ''' Toggles every region on or off. The caption records which way the next click goes.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Regions cannot be toggled while the all-categories option is active.
        If Button5.Text = "AUCUN" Then
            MsgBox("Désactivez l'option toutes les rubriques")
            Exit Sub
        End If
        Dim i As Integer
        ' Only the exact text "TOUS" checks everything. Any other caption, including the lowercase
        ' "aucun" set below, takes the uncheck branch, so the toggle alternates.
        If Button7.Text = "TOUS" Then
            For i = 0 To LVREG.Items.Count - 1
                ' Each change raises LVREG.ItemChecked, which cascades to that region's
                ' departments in LVdept.
                LVREG.Items(i).Checked = True
            Next
            Button7.Text = "aucun"
        Else
            For i = 0 To LVREG.Items.Count - 1
                LVREG.Items(i).Checked = False
            Next
            Button7.Text = "TOUS"
        End If


    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        decocherrubriques()
    End Sub

    ''' <summary>
    ''' All-categories toggle: from TOUS every category is unchecked and the list is disabled, so
    ''' the search runs on all categories; from AUCUN the list comes back as decocherrubriques
    ''' leaves it.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If Button5.Text = "TOUS" Then
            resetlist = True
            For i As Integer = 0 To CategoryList.Items.Count - 1
                CategoryList.Items(i).Checked = False
            Next
            resetlist = False
            CategoryList.Enabled = False
            Button5.Text = "AUCUN"
        Else
            decocherrubriques()
        End If
    End Sub

    ''' <summary>
    ''' Unchecks every category and restores the list to name order. resetlist stays True for the
    ''' whole loop so the ItemCheck handler ignores these programmatic changes.
    ''' </summary>
    Private Sub decocherrubriques()
        CategoryList.Enabled = True
        Button5.Text = "TOUS"
        resetlist = True
        Dim i As Integer
        For i = 0 To CategoryList.Items.Count - 1
            CategoryList.Items(i).Checked = False
            ' Restores the neutral sort key, so no item is ranked as newly checked.
            CategoryList.Items(i).SubItems(1).Text = "1"
        Next

        ' Column 0 is the category name. This sorts the list back into alphabetical order and
        ' leaves sortColumn at 0 for the next header click.
        sortColumn = 0
        CategoryList.Sorting = SortOrder.Ascending
        CategoryList.Sort()
        CategoryList.ListViewItemSorter = New ListViewItemComparer(sortColumn, CategoryList.Sorting)
        ' Cleared only after sorting, so later user clicks are tracked again.
        resetlist = False
        txtsel.Text = ""
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so Checked still holds the old value and
    ''' CheckedItems still holds the old count.
    ''' </summary>
    Private Sub CategoryList_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CategoryList.ItemCheck

        If resetlist = False Then
            ' Currently checked means it is about to be unchecked, so the sort key becomes "1".
            ' Otherwise it is about to be checked: the key becomes "0" and Button5 returns to
            ' "TOUS".
            If CategoryList.Items(e.Index).Checked Then
                CategoryList.Items(e.Index).SubItems(1).Text = "1"
            Else
                Button5.Text = "TOUS"
                CategoryList.Items(e.Index).SubItems(1).Text = "0"

            End If
            Dim newcheckedItemsCount As Integer
            ' Adjusts by one because CheckedItems does not yet include this change. For example,
            ' with 3 checked and the user checking a fourth, Count is still 3 and the label shows
            ' 4.
            If e.NewValue = CheckState.Checked Then newcheckedItemsCount = CategoryList.CheckedItems.Count + 1 Else newcheckedItemsCount = CategoryList.CheckedItems.Count - 1
            ' The header shows the total number of categories held in DatabaseHelper.nbrecat, not
            ' the selection.
            CategoryList.Columns(0).Text = DatabaseHelper.nbrecat & " rubriques"
            txtsel.Text = " (" & newcheckedItemsCount & " sélectionnées)"
            ' Re-sorts on the "0"/"1" key in column 1, so items are ranked by whether they were
            ' last checked.
            sortColumn = 1
            CategoryList.Sorting = SortOrder.Ascending
            CategoryList.Sort()
            CategoryList.ListViewItemSorter = New ListViewItemComparer(1, CategoryList.Sorting)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors a region's check state onto its departments. Department number n sits at LVdept
    ''' index n − basedep, so department 67 is item 66; base is 0 and adds nothing.
    ''' </summary>
    Private Sub LVREG_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LVREG.ItemChecked

        Dim basedep As Integer = 1
        Dim base As Integer = 0
        Select Case e.Item.Index
            Case 0
                ' Each assignment copies the region's new state, so unchecking a region also
                ' unchecks all of its departments.
                LVdept.Items(67 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(68 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(8 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(10 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(51 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(52 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(54 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(55 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(57 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(88 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked

            ' This group lists several departments twice. The second assignment writes the same
            ' value again.
            Case 1
                LVdept.Items(24 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(33 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(40 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(47 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(64 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(19 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(23 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(87 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(16 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(17 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(79 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(86 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(19 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(23 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(87 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 2
                LVdept.Items(3 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(15 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(43 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(63 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                ' 1 − basedep is index 0, the first item of LVdept.
                LVdept.Items(1 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(7 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(26 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(38 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(42 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(69 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(73 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(74 - basedep).Checked = LVREG.Items(e.Item.Index).Checked

            Case 3
                LVdept.Items(21 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(58 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(71 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(89 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(25 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(39 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(70 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(90 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 4
                LVdept.Items(22 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(29 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(35 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(56 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 5
                LVdept.Items(18 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(28 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(36 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(37 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(41 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(45 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 6
                ' This region maps to a single department.
                LVdept.Items(20 - basedep).Checked = LVREG.Items(e.Item.Index).Checked

            Case 7
                LVdept.Items(75 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(77 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(78 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(91 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(92 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(93 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(94 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(95 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 8
                LVdept.Items(11 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(30 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(34 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(48 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(66 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 9
                LVdept.Items(59 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(62 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(2 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(60 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(80 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 10
                LVdept.Items(14 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(50 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(61 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(27 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(76 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 11
                LVdept.Items(44 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(49 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(53 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(72 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(85 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 12
                LVdept.Items(4 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(5 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(6 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(13 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(83 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(84 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(9 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(12 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(31 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(32 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(46 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(65 - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(81 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(82 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
            Case 13
                ' The highest indexes used, 95 to 97, require LVdept to hold at least 98 items, or
                ' these lines raise ArgumentOutOfRangeException.
                LVdept.Items(96 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked
                LVdept.Items(97 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked

            Case 14
                LVdept.Items(98 + base - basedep).Checked = LVREG.Items(e.Item.Index).Checked

        End Select
    End Sub

#End Region

#Region "traitements etiquettes et prospectus"

    ''' <summary>
    ''' Unchecks every result row and recounts. The work is bracketed by attente and fini.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        attente()
        For i As Integer = 0 To LVresults.Items.Count - 1
            LVresults.Items(i).Checked = False
        Next
        ' Refreshes the checked-row count after the bulk change.
        comptagegrille()
        fini()
    End Sub

    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        cochertout()
    End Sub

    ''' <summary>
    ''' Checks every result row, then recounts, bracketed by attente and fini like the uncheck
    ''' button.
    ''' </summary>
    Private Sub cochertout()
        attente()

        For i As Integer = 0 To LVresults.Items.Count - 1
            LVresults.Items(i).Checked = True

        Next
        comptagegrille()
        fini()

    End Sub

    Private Sub LVresults_ColumnClick(ByVal sender As Object, ByVal e As _
            System.Windows.Forms.ColumnClickEventArgs) Handles LVresults.ColumnClick

        '' Determine whether the clicked column is already the one that
        '' is being sorted. If it is the new sorting order is the opposite of the existing
        attente()
        'tester le nombre de lignes( records) pour ouvrir le niveau de tri adéquat
        Dim i As Integer = DatabaseHelper.nbrefiches
        ' Chooses by total record count: below 50000 it sorts silently, from 50000 to 99999 it
        ' warns first, and at 100000 or more it refuses.
        Select Case i
            Case Is < 50000
            Case Is < 100000
                MsgBox("beaucoup de fiches. Soyez patient...")
            Case Else
                MsgBox("beaucoup de fiches. exportez puis triez sous une autre application (excel...)...")
                ' fini is called before leaving so the attente at the start is always matched.
                fini()
                Exit Sub
        End Select


        ' A new column always starts ascending. Clicking the same column again flips the order,
        ' for example ascending, then descending, then ascending.
        If e.Column <> sortColumn Then
            ' Set the sort column to the new column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            LVresults.Sorting = Windows.Forms.SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If LVresults.Sorting = Windows.Forms.SortOrder.Ascending Then
                LVresults.Sorting = Windows.Forms.SortOrder.Descending
            Else
                LVresults.Sorting = Windows.Forms.SortOrder.Ascending
            End If
        End If

        ' Call the sort method to manually sort.
        LVresults.Sort()
        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object. Setting this property immediately sorts the
        ' ListView using the ListViewItemComparer object.
        LVresults.ListViewItemSorter = New ListViewItemComparer(e.Column,
                                                          LVresults.Sorting)
        ' Ends the wait state started by attente once the sorter has been applied.
        fini()

    End Sub


    ''' <summary>
    ''' Saves state and shuts down. End stops the program at once, so the connection, settings and
    ''' data must all be handled before it.
    ''' </summary>
    Private Sub QuitterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitterToolStripMenuItem.Click
        ' Closes the database only when open, so quitting without a connection does not touch it.
        If conn.State = ConnectionState.Open Then DisconnectDatabase()
        memoriser()
        ' Lets pending window messages run between the two save steps.
        My.Application.DoEvents()
        sauvedata()
        My.Application.DoEvents()

        End
    End Sub


#End Region

#Region "exports"

    ''' <summary>
    ''' Loads remembered values into a tab's controls each time that tab is selected.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 0
            Case 1

            Case 2


            Case 3

                ' Falls back to the saved file path only when no export has set fichier during
                ' this session.
                If Len(fichier) = 0 Then fichier = GetSetting("Magister", "Options", "file", "")
                fichiertxt.Text = fichier
                If listavery.SelectedItems.Count = 0 Then
                    ' Restores the saved label index only if nothing is selected yet. The setting
                    ' comes back as a string and is converted to an integer; the default 0 selects
                    ' the first template.
                    listavery.SelectedIndex = GetSetting("Magister", "options", "etiq", 0)

                End If
                txtentete.Text = GetSetting("Magister", "Options", "entete", "")

            Case 4
            Case 5
                ' The field choice list offers only the header of the first results column.
                cbchamps.Items.Clear()
                cbchamps.Items.Add(LVresults.Columns(0).Text)
                cbchamps.SelectedIndex = 0

                messtxt.Text = GetSetting("Magister", "Options", "mess", "")
                textdocmail.Text = GetSetting("Magister", "Options", "docmail", "")
                txtsujet.Text = GetSetting("Magister", "Options", "sujet", "")
                ' chkdays is checked only when the stored value is exactly "1". A missing setting
                ' leaves it unchecked.
                If GetSetting("Magister", "Options", "chkdays", "") = "1" Then chkdays.Checked = True Else chkdays.Checked = False
                ' The delay defaults to "30" when never saved.
                txtdelai.Text = GetSetting("Magister", "Options", "txtdelai", "30")
                ' Any mode other than "html", including an unset one, selects RadioButton1.
                If GetSetting("Magister", "Options", "mode", "") = "html" Then RadioButton2.Checked = True Else RadioButton1.Checked = True

        End Select
    End Sub

    ''' <summary>
    ''' Writes the checked results to a semicolon-separated file. Licensed users get every checked
    ''' row and an online counter update; others get at most max rows.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click

        ' An empty result list sends the user to tab 0 to search. Results with nothing checked
        ' send them to tab 1 to check rows.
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


        Dim dialogue As New SaveFileDialog
        With dialogue
            .Filter = "Excel|*.csv"
            .Title = "Sauver au format Excel (csv)"
        End With
        Dim extracote As String
        ' With chkexcel checked, the chosen columns are wrapped in apostrophes. For example,
        ' column 2 holding 0612 is written as '0612';.
        If chkexcel.Checked Then extracote = "'" Else extracote = ""
        If dialogue.ShowDialog() = DialogResult.OK Then
            Me.ProgressBar1.Value = 0
            Me.ProgressBar1.Visible = True
            Dim j, k As Integer

            Dim nouvelleligne As String = ""
            ' Overwrites any existing file, using the system's default ANSI code page rather than
            ' UTF-8.
            Using sw As New StreamWriter(dialogue.FileName, False, System.Text.Encoding.Default)
                Cursor.Current = Cursors.WaitCursor

                ' The header has one name per subitem of row 0, capped at the column count. Every
                ' field, including the last, is followed by ";".
                For k = 0 To LVresults.Items(0).SubItems.Count - 1
                    If k < LVresults.Columns.Count Then
                        nouvelleligne = nouvelleligne & LVresults.Columns(k).Text & ";"
                    End If
                Next k
                sw.WriteLine(nouvelleligne)
                nouvelleligne = ""

                ' The bar counts over all rows, so Value j always stays below Maximum.
                ProgressBar1.Maximum = LVresults.Items.Count
                If licence Then

                    For j = 0 To LVresults.Items.Count - 1

                        ' Unchecked rows are skipped, but the loop still visits every row.
                        If LVresults.Items(j).Checked Then
                            ProgressBar1.Value = j
                            nouvelleligne = LVresults.Items(j).Text & ";"
                            ' Row 0's subitem count sets the width of every row, so all result
                            ' rows must have at least that many subitems.
                            For k = 1 To LVresults.Items(0).SubItems.Count - 1
                                Select Case k
                                    ' Columns 2, 4, 5, 6 and 10 get the optional apostrophes. An
                                    ' empty value yields a bare ";" so the column positions stay
                                    ' aligned.
                                    Case 2
                                        If LVresults.Items(j).SubItems(k).Text.Length > 0 Then
                                            nouvelleligne = nouvelleligne & extracote & (LVresults.Items(j).SubItems(k).Text) & extracote & ";"
                                        Else
                                            nouvelleligne = nouvelleligne & ";"
                                        End If
                                    Case 4, 5, 6

                                        If LVresults.Items(j).SubItems(k).Text.Length > 0 Then
                                            nouvelleligne = nouvelleligne & extracote & (LVresults.Items(j).SubItems(k).Text) & extracote & ";"
                                        Else
                                            nouvelleligne = nouvelleligne & ";"
                                        End If
                                    Case 10
                                        If LVresults.Items(j).SubItems(k).Text.Length > 0 Then
                                            nouvelleligne = nouvelleligne & extracote & (LVresults.Items(j).SubItems(k).Text) & extracote & ";"
                                        Else
                                            nouvelleligne = nouvelleligne & ";"
                                        End If
                                    ' All other columns are written as they are, with no quoting
                                    ' or escaping.
                                    Case Else
                                        nouvelleligne = nouvelleligne & LVresults.Items(j).SubItems(k).Text & ";"
                                End Select

                            Next k
                            sw.WriteLine(nouvelleligne)
                        End If

                        nouvelleligne = ""
                    Next j

                Else
                    ' Caps the unlicensed export at 5. For example, 3 checked rows give max 3 and
                    ' 12 give max 5.
                    If LVresults.CheckedItems.Count < 5 Then
                        max = LVresults.CheckedItems.Count
                    Else
                        max = 5
                    End If

                    ProgressBar1.Maximum = max
                    ' Scans result rows 0 to max − 1 in display order and writes those that are
                    ' checked.
                    For j = 0 To max - 1
                        ProgressBar1.Value = j
                        If LVresults.Items(j).Checked Then
                            nouvelleligne = LVresults.Items(j).Text & ";"
                            For k = 1 To LVresults.Items(0).SubItems.Count - 1
                                Select Case k
                                    Case 2
                                        If LVresults.Items(j).SubItems(k).Text.Length > 0 Then
                                            nouvelleligne = nouvelleligne & extracote & (LVresults.Items(j).SubItems(k).Text) & extracote & ";"
                                        Else
                                            nouvelleligne = nouvelleligne & ";"
                                        End If
                                    Case 4, 5, 6

                                        If LVresults.Items(j).SubItems(k).Text.Length > 0 Then
                                            nouvelleligne = nouvelleligne & extracote & (LVresults.Items(j).SubItems(k).Text) & extracote & ";"
                                        Else
                                            nouvelleligne = nouvelleligne & ";"
                                        End If
                                    Case 10
                                        If LVresults.Items(j).SubItems(k).Text.Length > 0 Then
                                            nouvelleligne = nouvelleligne & extracote & (LVresults.Items(j).SubItems(k).Text) & extracote & ";"
                                        Else
                                            nouvelleligne = nouvelleligne & ";"
                                        End If
                                    Case Else
                                        nouvelleligne = nouvelleligne & LVresults.Items(j).SubItems(k).Text & ";"
                                End Select

                            Next k
                            sw.WriteLine(nouvelleligne)
                        End If
                        nouvelleligne = ""
                    Next j

                End If
                ' Flushes and closes the file before the existence check below. The Using block
                ' disposes it either way.
                sw.Close()
                Cursor.Current = Cursors.Default
            End Using


            ' The saved path becomes the default source for later mailings and for tab 3.
            If File.Exists(dialogue.FileName) Then
                fichier = dialogue.FileName
                If licence Then

                    ' Adds nbrefiches to the compteur column of the row whose auth equals lacle.
                    ' The values are passed as parameters rather than pasted into the SQL text.
                    ConnectDatabase()
                    Dim limit As String = "UPDATE magister SET compteur = (compteur + @nbrefiches) WHERE auth = @auth"
                    Dim cmd2 As New MySqlCommand()

                    With cmd2
                        .Connection = conn
                        .CommandType = CommandType.Text
                        .CommandText = limit
                        .Parameters.AddWithValue("@nbrefiches", nbrefiches)
                        .Parameters.AddWithValue("@auth", lacle)
                        .ExecuteNonQuery()
                    End With
                    ' Records the export type, then closes the connection opened above.
                    stats("excel csv")
                    DisconnectDatabase()

                End If
                ' The message names the file as the mailing source, matching fichier set above.
                txtdate.Text = ""
                MsgBox("Fichier sauvé : " & dialogue.FileName & ". Ce fichier est la source par défaut du publipostage")
                TabControl1.SelectedIndex = 0
            Else
                MsgBox("Fichier non sauvé!" & dialogue.FileName & ". Cliquez à nouveau pour sauver un fichier Acrobat PDF")
            End If
            ProgressBar1.Value = 0
            ProgressBar1.Visible = False

        Else
            MsgBox("Opération abandonnée.")

        End If
        ' Reached after both saved and cancelled dialogs. max holds the row cap computed for this
        ' export.
        If licence = False Then MsgBox("Limité à " & max.ToString & " enregistrements")

    End Sub


    ''' <summary>
    ''' Same export as the CSV one, but tab-separated, with no apostrophe wrapping and the system's
    ''' default encoding. The row caps and counter update are the same.
    ''' </summary>
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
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

        Dim dialogue As New SaveFileDialog
        With dialogue
            .Filter = "Texte|*.txt"
            .Title = "Sauver au format Texte (txt)"
        End With
        If dialogue.ShowDialog() = DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor

            Dim j, k As Integer

            Dim nouvelleligne As String = ""

            Using sw As New StreamWriter(dialogue.FileName, False, System.Text.Encoding.Default)
                ' The header takes one tab-terminated name per subitem of row 0, capped at the
                ' column count.
                For k = 0 To LVresults.Items(0).SubItems.Count - 1
                    If k < LVresults.Columns.Count Then
                        nouvelleligne = nouvelleligne & LVresults.Columns(k).Text & vbTab
                    End If
                Next k
                sw.WriteLine(nouvelleligne)
                nouvelleligne = ""

                If licence Then

                    For j = 0 To LVresults.Items.Count - 1

                        If LVresults.Items(j).Checked Then


                            nouvelleligne = LVresults.Items(j).Text & vbTab
                            ' Every column is copied as it is and followed by a tab, so each line
                            ' ends with a trailing tab.
                            For k = 1 To LVresults.Items(0).SubItems.Count - 1
                                nouvelleligne = nouvelleligne & LVresults.Items(j).SubItems(k).Text & vbTab
                            Next k
                            sw.WriteLine(nouvelleligne)


                        End If
                        nouvelleligne = ""

                    Next j
                Else
                    ' The unlicensed limit works as in the CSV export: at most 5, scanning the
                    ' first max rows.
                    If LVresults.CheckedItems.Count < 5 Then
                        max = LVresults.CheckedItems.Count
                    Else
                        max = 5
                    End If
                    For j = 0 To max - 1

                        If LVresults.Items(j).Checked Then


                            nouvelleligne = LVresults.Items(j).Text & vbTab
                            For k = 1 To LVresults.Items(0).SubItems.Count - 1
                                nouvelleligne = nouvelleligne & LVresults.Items(j).SubItems(k).Text & vbTab
                            Next k
                            sw.WriteLine(nouvelleligne)


                        End If
                        nouvelleligne = ""
                    Next j
                End If

                sw.Close()
                Cursor.Current = Cursors.Default
            End Using

            ' Only a file that exists on disk updates fichier and counts toward the licensed
            ' counter.
            If File.Exists(dialogue.FileName) Then
                fichier = dialogue.FileName
                If licence Then
                    ConnectDatabase()
                    ' Adds nbrefiches to compteur for the auth row matching lacle, as the CSV
                    ' export does.
                    Dim limit As String = "UPDATE magister SET compteur = compteur + @nbrefiches WHERE auth = @auth"
                    Dim cmd2 As New MySqlCommand()

                    With cmd2
                        .Connection = conn
                        .CommandType = CommandType.Text
                        .CommandText = limit
                        .Parameters.AddWithValue("@nbrefiches", nbrefiches)
                        .Parameters.AddWithValue("@auth", lacle)
                        .ExecuteNonQuery()
                    End With
                    DisconnectDatabase()
                End If
                txtdate.Text = ""
                MsgBox("Fichier sauvé : " & dialogue.FileName & ". Ce fichier est la source par défaut du publipostage")
                ' In this export the statistics call comes after the confirmation message, once
                ' the connection has been closed.
                stats("texte")
                TabControl1.SelectedIndex = 0
            Else
                MsgBox("Fichier non sauvé!" & dialogue.FileName & ". Cliquez à nouveau pour sauver un fichier Acrobat PDF")
            End If

        Else
            MsgBox("Opération abandonnée.")

        End If
        ' Shown for unlicensed users even when the dialog was cancelled, reporting the current
        ' max.
        If licence = False Then MsgBox("Limité à " & max.ToString & " enregistrements")

    End Sub

#End Region

End Class
