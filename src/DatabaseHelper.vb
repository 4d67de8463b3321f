Imports MySql.Data.MySqlClient
Imports System.Text.RegularExpressions

''' <summary>
''' Holds the shared MySQL connection and the licence and session flags that the rest of the program
''' reads, together with the routines that fill or use them. controle reads the key from licence.txt
''' and looks it up in the magister table. It compares the stored processor id with this machine's,
''' then sets licence, cpudiff, verifkey, nofile and Form1's title, and logs the session.
''' chargerubriques fills Form1's category, department and region lists, and verver extracts a
''' version number from the service message. stats, error_rapport and delmail write to remote
''' tables; every routine opens the single conn through ConnectDatabase and closes it through
''' DisconnectDatabase.
''' </summary>
Module DatabaseHelper
    ''' <summary>
    ''' Every routine here reuses this one connection object; DisconnectDatabase only closes it.
    ''' </summary>
    Public conn As New MySqlConnection()
    Public conncol As New MySqlConnection()
    ''' <summary>
    ''' First line of licence.txt, set by controle; error_rapport stores it as the identifier when
    ''' non-empty, otherwise adrip.
    ''' </summary>
    Public auth As String
    Public lang As String
    ''' <summary>
    ''' Copied from auth only in the branch where controle finds the key active on this machine;
    ''' stats and the session update bind it, or an empty string when it is Nothing.
    ''' </summary>
    Public lacle As String
    Public limitation As Boolean
    Public licence As Boolean
    ''' <summary>
    ''' True when the key's row has "0" in column 1 but a processor id other than this machine's.
    ''' </summary>
    Public cpudiff As Boolean = False
    ''' <summary>
    ''' True once any magister row matched the key, whatever its status.
    ''' </summary>
    Public verifkey As Boolean = False
    ''' <summary>
    ''' Set only when licence.txt does not exist.
    ''' </summary>
    Public nofile As Boolean = False
    Public nbrefiches As Long
    Public letype As String
    Public nbrecat As Integer
    Public compteur As Integer
    ''' <summary>
    ''' Version text extracted by verver, or empty when nothing matched.
    ''' </summary>
    Public versite As String
    ''' <summary>
    ''' Used as the error identifier when no key has been read.
    ''' </summary>
    Public adrip As String = ""

    ''' <summary>
    ''' Any exception, including a connection failure, is swallowed, so callers can invoke this from
    ''' their own Catch blocks without a second error escaping.
    ''' </summary>
    Public Sub error_rapport(ByVal proc As String, ByVal mess As String)
        Try
            ConnectDatabase()
            Dim catbase As String = ""
            ' The four branches differ only in which parameter fills the auth column and in the
            ' 32/64 suffix written to verwin.
            If auth IsNot Nothing AndAlso auth.Length > 0 Then
                If Environment.Is64BitOperatingSystem Then
                    catbase = "INSERT INTO errors (id, jour, auth, proc, message, verlog, verwin) VALUES ('', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @auth, @proc, '" & SessionState.addslashes(mess) & "', '" & String.Format("Version {0}", My.Application.Info.Version.ToString) & "', '" & My.Computer.Info.OSFullName.ToString & " / " & My.Computer.Info.OSVersion.ToString & " / 64bits" & "')"
                Else
                    catbase = "INSERT INTO errors (id, jour, auth, proc, message, verlog, verwin) VALUES ('', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @auth, @proc, '" & SessionState.addslashes(mess) & "', '" & String.Format("Version {0}", My.Application.Info.Version.ToString) & "', '" & My.Computer.Info.OSFullName.ToString & " / " & My.Computer.Info.OSVersion.ToString & " / 32bits" & "')"
                End If
            Else
                If Environment.Is64BitOperatingSystem Then
                    catbase = "INSERT INTO errors (id, jour, auth, proc, message, verlog, verwin) VALUES ('', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @adrip, @proc, '" & SessionState.addslashes(mess) & "', '" & String.Format("Version {0}", My.Application.Info.Version.ToString) & "', '" & My.Computer.Info.OSFullName.ToString & " / " & My.Computer.Info.OSVersion.ToString & " / 64bits" & "')"
                Else
                    catbase = "INSERT INTO errors (id, jour, auth, proc, message, verlog, verwin) VALUES ('', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @adrip, @proc, '" & SessionState.addslashes(mess) & "', '" & String.Format("Version {0}", My.Application.Info.Version.ToString) & "', '" & My.Computer.Info.OSFullName.ToString & " / " & My.Computer.Info.OSVersion.ToString & " / 32bits" & "')"
                End If
            End If
            Dim cmd = New MySqlCommand With {
                .Connection = conn,
                .CommandType = CommandType.Text,
                .CommandText = catbase
                    }
            ' Both identifier parameters are always bound although the text uses only one; Nothing
            ' becomes an empty string.
            cmd.Parameters.AddWithValue("@auth", If(auth, ""))
            cmd.Parameters.AddWithValue("@adrip", If(adrip, ""))
            cmd.Parameters.AddWithValue("@proc", If(proc, ""))
            cmd.ExecuteNonQuery()
            If conn.State = ConnectionState.Open Then
                DisconnectDatabase()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads every MAGISTER message row, keeping only the last one, then pulls a four-part version
    ''' out of it; exceptions propagate because there is no Try.
    ''' </summary>
    Public Sub verver()
        Dim msg As String = ""
        ConnectDatabase()
        SessionState.query = "SELECT message FROM messages WHERE logiciel LIKE 'MAGISTER'"
        Dim cmd As MySqlCommand = New MySqlCommand(SessionState.query, conn)
        Dim read As MySqlDataReader = cmd.ExecuteReader
        If read.HasRows Then
            While read.Read
                msg = read.GetString(0)
            End While
        End If
        read.Close()
        read = Nothing
        versite = Regex.Match(msg, "[0-9][.][0-9][.][0-9][.]([0-9]{1,2})").ToString
        DisconnectDatabase()
    End Sub
    Public Sub chargerubriques()
        Try
            SessionState.attente()
            Dim i As Integer
            If Form1.CategoryList.Items.Count > 0 Then
                Form1.CategoryList.Items.Clear()
            End If
            If Form1.LVdept.Items.Count > 0 Then
                Form1.LVdept.Items.Clear()
            End If
            If Form1.LVREG.Items.Count > 0 Then
                Form1.LVREG.Items.Clear()
            End If
            ConnectDatabase()
            ' The regexp is unanchored, so any label containing C followed by a digit is excluded,
            ' as are empty labels and those containing '?'.
            SessionState.query = "SELECT libelle FROM cat WHERE libelle not regexp 'C[0-9]' and libelle <> '' and libelle NOT LIKE '%?%' ORDER BY libelle asc"
            Dim cmd As MySqlCommand = New MySqlCommand(SessionState.query, conn)
            Dim read As MySqlDataReader = cmd.ExecuteReader
            While read.Read
                Form1.CategoryList.Items.Add(read.GetString(0))
                ' i is the index of the row just added, so the "1" subitem lands on it; this
                ' relies on CategoryList having been cleared above so indices start at 0.
                Form1.CategoryList.Items(i).SubItems.Add("1")
                i += 1
            End While
            Form1.CategoryList.Columns(0).Text = i & " rubriques"
            read.Close()
            read = Nothing
            ' Category count, equal to the number of rows loaded.
            nbrecat = i
            DisconnectDatabase()
            ' Department codes 01 to 98, zero-padded by Format, e.g. 5 becomes "05".
            i = 1
            While i <= 98
                Form1.LVdept.Items.Add(Format(i, "00"))
                i += 1
            End While
            Form1.LVREG.Items.Add("Alsace-Champagne-Ardenne-Lorraine")
            Form1.LVREG.Items.Add("Aquitaine-Limousin-Poitou-Charentes")
            Form1.LVREG.Items.Add("Auvergne-Rhône-Alpes")
            Form1.LVREG.Items.Add("Bourgogne-Franche-Comté")
            Form1.LVREG.Items.Add("Bretagne")
            Form1.LVREG.Items.Add("Centre-Val de Loire")
            Form1.LVREG.Items.Add("Corse")
            Form1.LVREG.Items.Add("Ile de France")
            Form1.LVREG.Items.Add("Languedoc-Roussillon-Midi-Pyrénées")
            Form1.LVREG.Items.Add("Nord-Pas-de-Calais-Picardie")
            Form1.LVREG.Items.Add("Normandie")
            Form1.LVREG.Items.Add("Pays de Loire")
            Form1.LVREG.Items.Add("Provence-Alpes-Côte d'Azur")
            Form1.LVREG.Items.Add("Outre Mer")
            Form1.LVREG.Items.Add("Monaco")
            SessionState.fini()
        Catch ex As Exception
            SessionState.fini()
            ' Closed before reporting because error_rapport opens the same shared connection
            ' itself.
            DisconnectDatabase()
            error_rapport(Reflection.MethodBase.GetCurrentMethod.Name, Err.Number & " : " & ex.Message)
            Select Case Err.Number
                ' Only this error number shows the unavailable-database message; every other error
                ' is only reported.
                Case -2147467259
                    MsgBox("base de donnée indisponible")
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' No Try here, so a database failure propagates to the caller after whatever flags have
    ''' already been set.
    ''' </summary>
    Public Sub controle()
        Dim cpuid = nsProcessorID.CPUId.GetProcessorId().ToString()
        If IO.File.Exists(SessionState.mesdocs & "\licence.txt") Then
            Dim sLines() As String = System.IO.File.ReadAllLines(SessionState.mesdocs & "\licence.txt")
            ' An empty file leaves auth empty, so licence becomes False without any database query
            ' while nofile stays False.
            If sLines.Length > 0 Then
                auth = sLines(0)
            Else
                auth = ""
            End If
            If auth.Length = 0 Then
                licence = False
            Else
                ConnectDatabase()
                SessionState.query = "SELECT * FROM magister where (item = 'DULCINEE' OR item = 'MAGISTER') AND auth = @auth"
                Dim cmd As New MySqlCommand(SessionState.query, conn)
                cmd.Parameters.AddWithValue("@auth", auth)
                Dim read As MySqlDataReader = cmd.ExecuteReader
                If read.HasRows = False Then
                    verifkey = False
                    If conn.State = ConnectionState.Open Then
                        read.Close()
                        DisconnectDatabase()
                        licence = False
                        Exit Sub
                    End If
                Else
                    verifkey = True
                    ' Each matching row overwrites the flags and title, so with several rows the
                    ' last one decides, unless the maintenance check ends the program first.
                    While read.Read
                        ' Column 12 holds the bound processor id and column 1 the status; "0" with
                        ' another processor means the key is in use elsewhere, "1" means disabled,
                        ' and any other value activates it.
                        If read(12).ToString <> cpuid And read(1).ToString = "0" Then
                            MsgBox("cette clé est déjà installée sur un autre poste. Désactivez-la sur l'autre poste")
                            licence = False
                            Form1.Text = "Magister " & My.Application.Info.Version.ToString & " Licence désactivée"
                            cpudiff = True
                        Else
                            If read(1).ToString = "1" Then
                                Form1.Text = "Magister " & My.Application.Info.Version.ToString & " Licence désactivée"
                                licence = False
                                cpudiff = False
                            Else
                                Form1.Text = "Magister " & My.Application.Info.Version.ToString & " Licence activée"
                                licence = True
                                lacle = auth
                                cpudiff = False
                                ' Counts days, not months, from column 2's date, e.g. a date 400
                                ' days ago gives 400, which exceeds 365, opens the renewal page
                                ' and ends the application immediately.
                                Dim month As Integer = DateDiff(DateInterval.Day, CDate(read(2)), Now)
                                If month > 365 Then
                                    MsgBox("Renouvellez votre maintenance annuelle")
                                    Process.Start("http://www.vendor.example/buy_maintenance.php")
                                    End
                                End If
                            End If
                        End If
                    End While
                End If
                read.Close()
                read = Nothing
                ' Runs even when the key was found but is disabled; with several rows, only the
                ' last message remains in CountLabel.
                SessionState.query = "SELECT message FROM messages WHERE logiciel = 'MAGISTER'"
                Dim cmd2 As MySqlCommand = New MySqlCommand(SessionState.query, conn)
                Dim read2 As MySqlDataReader = cmd2.ExecuteReader
                If read2.HasRows Then
                    While read2.Read
                        Form1.CountLabel.Visible = True
                        Form1.CountLabel.Text = "Etat du service: " + Format(Now, "dd/MM/yyyy") + " " + read2.GetString(0).ToString
                    End While
                End If
                read2.Close()
                read2 = Nothing
                ' Logs the session: increments acces, stamps dateder with server time and records
                ' version and OS for the row whose auth equals lacle.
                Dim requet As String = ""
                If Environment.Is64BitOperatingSystem Then
                    requet = "UPDATE magister SET version = '" + My.Application.Info.Version.ToString + "', acces = acces + 1, dateder = NOW(), syst = '" + My.Computer.Info.OSFullName.ToString + " / " + My.Computer.Info.OSVersion.ToString + "', bit = '64' WHERE auth = @lacle"
                Else
                    requet = "UPDATE magister SET version = '" + My.Application.Info.Version.ToString + "', acces = acces + 1, dateder = NOW(), syst = '" + My.Computer.Info.OSFullName.ToString + " / " + My.Computer.Info.OSVersion.ToString + "', bit = '32' WHERE auth = @lacle"
                End If
                Dim cmd3 = New MySqlCommand With {
                               .Connection = conn,
                                .CommandType = CommandType.Text,
                                .CommandText = requet
                            }
                cmd3.Parameters.AddWithValue("@lacle", If(lacle, ""))
                cmd3.ExecuteNonQuery()
                If conn.State = ConnectionState.Open Then
                    DisconnectDatabase()
                End If
            End If
        Else
            ' No licence file: the title says not activated and the database is never contacted.
            licence = False
            Form1.Text = "Magister " & My.Application.Info.Version.ToString & " Licence non activée..."
            nofile = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes the rows of telsmails holding this address and blanks, rather than deletes, the
    ''' mail field in data where it is this address, both in one command.
    ''' </summary>
    Public Sub delmail(ByVal email As String)
        Try
            ConnectDatabase()
            Dim requet As String = "DELETE FROM telsmails WHERE email = @email; UPDATE data set mail = '' WHERE mail = @email;"
            Dim cmd = New MySqlCommand With {
                           .Connection = conn,
                            .CommandType = CommandType.Text,
                            .CommandText = requet
                        }
            cmd.Parameters.AddWithValue("@email", email)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            error_rapport(Reflection.MethodBase.GetCurrentMethod.Name, Err.Number & " : " & ex.Message)
        Finally
            ' Runs even after error_rapport has already closed the connection; closing is skipped
            ' when it is not open.
            DisconnectDatabase()
        End Try

    End Sub
    ''' <summary>
    ''' Counts occurrences including overlapping ones, because the search restarts one position
    ''' after each match start, e.g. "aaa" and "aa" give 2; an empty or Nothing argument gives 0.
    ''' </summary>
    Public Function CalculateOccurenceNumber(ByVal strString As String, ByVal strCharacter As String) As Integer
        Dim oCount As Integer
        Dim pos As Integer = 1
        While pos <= Len(strString) And strCharacter <> "" And InStr(pos, strString, strCharacter) <> 0
            pos = (InStr(pos, strString, strCharacter) + 1)
            oCount = oCount + 1
        End While
        CalculateOccurenceNumber = oCount
    End Function
    ''' <summary>
    ''' Opens the shared conn with the connection string of the config file, unless it is open.
    ''' </summary>
    Public Sub ConnectDatabase()
        If conn.State <> ConnectionState.Open Then
            conn.ConnectionString = Configuration.ConfigurationManager.ConnectionStrings("magister").ConnectionString
            conn.Open()
        End If
    End Sub
    ''' <summary>
    ''' Only a MySqlException from Close is swallowed; any other exception propagates.
    ''' </summary>
    Public Sub DisconnectDatabase()
        Try
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        Catch myerror As MySqlException
        End Try
    End Sub
    ''' <summary>
    ''' Connects only when conn is not already open, and converts act with CStr; there is no Try, so
    ''' a failed insert propagates to the caller.
    ''' </summary>
    Public Sub stats(ByVal act)
        If Not conn.State = ConnectionState.Open Then
            ConnectDatabase()
        End If
        ' The date column takes the server's now(), not the local clock.
        Dim statsys As String = "INSERT INTO actions (log, cle, action, date) VALUES ('Magister', @cle, @act,(select now()))"
        Dim stats = New MySqlCommand With {
                                      .Connection = conn,
                                       .CommandType = CommandType.Text,
                                       .CommandText = statsys
                                   }
        stats.Parameters.AddWithValue("@cle", If(lacle, ""))
        stats.Parameters.AddWithValue("@act", CStr(act))
        stats.ExecuteNonQuery()
        DisconnectDatabase()
    End Sub
End Module
