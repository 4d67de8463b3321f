Imports System.IO
Imports System.Xml

''' <summary>
''' Values shared by the whole session (the last SQL text, the mail merge source, the documents
''' folder, the fax list, the last geocoded point) and the small routines that Form1 and the
''' database module call on them.
''' </summary>
Module SessionState
    Public query As String = ""
    Public fichier As String = ""
    Public mesdocs As String = ""
    Public numfaxs As String = ""
    Public geolat As String = ""
    Public geolong As String = ""

    ''' <summary>
    ''' Sets mesdocs to the folder chosen with Fichier → Dossier par défaut, else a Magister folder
    ''' in the user's documents, and creates it if needed.
    ''' </summary>
    Public Sub InitDocs()
        mesdocs = GetSetting("Magister", "Options", "dossiersel", "")
        If mesdocs.Length = 0 Then
            mesdocs = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Magister")
        End If
        Directory.CreateDirectory(mesdocs)
    End Sub

    Public Sub attente()
        Form1.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub fini()
        Form1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the mailing server, sender and port to datamail.con, one per line, in the order
    ''' litdata2 reads them back, as UTF-16 like sauvedata.
    ''' </summary>
    Public Sub memoriser()
        Try
            Dim sw As New StreamWriter(mesdocs & "\datamail.con", False, System.Text.Encoding.Unicode)
            sw.WriteLine(Form1.txtserv.Text)
            sw.WriteLine(Form1.txtexp.Text)
            sw.WriteLine(Form1.txtport.Text)
            sw.Close()
        Catch ex As Exception
            error_rapport(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number & " : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Escapes backslashes, quotes and double quotes for text pasted into SQL, e.g. l'Isle gives
    ''' l\'Isle.
    ''' </summary>
    Public Function addslashes(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace("'", "\'").Replace("""", "\""")
    End Function

    ''' <summary>
    ''' Pumps messages until the browser has finished loading or the seconds have passed.
    ''' </summary>
    Public Sub Delaycompleted(ByVal browser As WebBrowser, ByVal seconds As Integer)
        Dim limite As DateTime = DateTime.Now.AddSeconds(seconds)
        Do While browser.ReadyState <> WebBrowserReadyState.Complete And DateTime.Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Asks the geocoding service (GeocodeUrl in the config file) for the address and returns
    ''' "latitude,longitude", or "" when it finds nothing or can't be reached.
    ''' </summary>
    Public Function getGoogleMapsGeocode(ByVal address As String) As String
        Try
            Dim url As String = Configuration.ConfigurationManager.AppSettings("GeocodeUrl") & "?address=" & Uri.EscapeDataString(address)
            Dim doc As New XmlDocument
            Using client As New Net.WebClient
                client.Encoding = System.Text.Encoding.UTF8
                doc.LoadXml(client.DownloadString(url))
            End Using
            If doc.SelectSingleNode("/GeocodeResponse/status").InnerText = "OK" Then
                Dim loc As XmlNode = doc.SelectSingleNode("/GeocodeResponse/result/geometry/location")
                Return loc.SelectSingleNode("lat").InnerText & "," & loc.SelectSingleNode("lng").InnerText
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function
End Module
