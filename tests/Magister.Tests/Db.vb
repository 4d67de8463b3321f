Imports MySql.Data.MySqlClient

' The test database (the program's own connection string): empties the tables before a test and
' lets a test insert its rows and read what the program wrote.
Public Module Db
    Private ReadOnly chaine As String = Configuration.ConfigurationManager.ConnectionStrings("magister").ConnectionString

    Public Sub Exec(ByVal sql As String, ParamArray valeurs() As Object)
        Using c As New MySqlConnection(chaine)
            c.Open()
            Dim cmd As New MySqlCommand(sql, c)
            For i As Integer = 0 To valeurs.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valeurs(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Lignes(ByVal sql As String) As List(Of String)
        Dim resultat As New List(Of String)
        Using c As New MySqlConnection(chaine)
            c.Open()
            Using r = New MySqlCommand(sql, c).ExecuteReader()
                While r.Read()
                    resultat.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) r(i).ToString)))
                End While
            End Using
        End Using
        Return resultat
    End Function

    Public Sub Vider()
        For Each t In {"data", "siren", "cat", "magister", "messages", "errors", "actions", "gps", "sirene_coord", "telsmails"}
            Exec("TRUNCATE TABLE " & t)
        Next
        Exec("UPDATE stats SET total = 0, mails = 0, semaine = 0, jour = 0 WHERE id = 1")
    End Sub

    ' One business: name, address, postal code, city, phone, fax, mail, website, category, date.
    Public Sub Fiche(nom As String, adresse As String, cp As String, ville As String, tel As String, fax As String, mail As String, url As String, cat As String, Optional jour As String = "2026-01-15")
        Exec("INSERT INTO data (nom, adresse, cp, ville, tel, fax, mobile, mail, url, cat, date) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, '', @p6, @p7, @p8, @p9)", nom, adresse, cp, ville, tel, fax, mail, url, cat, jour)
    End Sub
End Module
