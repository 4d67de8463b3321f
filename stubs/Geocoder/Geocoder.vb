' STAND-IN for the Google Maps geocoding web service (XML output) that Magister calls from
' SessionState.getGoogleMapsGeocode. What it really does: a small HTTP server on
' http://127.0.0.1:PORT/ that answers GET /geocode/xml?address=<url-encoded address> from a local
' gazetteer file instead of a real geocoder. A known address gets status OK with its formatted
' address and lat/lng; any other address gets status ZERO_RESULTS.
'
' Usage: mono Geocoder.exe PORT GAZETTEER_FILE
' The gazetteer is UTF-8 text, one "address;latitude;longitude" a line (lines starting with # are
' ignored). The whole requested address is matched, trimmed and case-insensitively.
' Serves until killed.

Imports System.Security

Module Geocoder

    Function Main(args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("Usage: mono Geocoder.exe PORT GAZETTEER_FILE")
            Return 2
        End If
        Dim port As Integer = Integer.Parse(args(0), CultureInfo.InvariantCulture)
        Dim places As Dictionary(Of String, String()) = ReadGazetteer(args(1))

        Dim prefix As String = "http://127.0.0.1:" & port.ToString(CultureInfo.InvariantCulture) & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("Geocoder listening on " & prefix)

        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context, places)
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
            End Try
        Loop
    End Function

    ' address (trimmed, case-insensitive) -> {address as written, latitude, longitude}
    Private Function ReadGazetteer(path As String) As Dictionary(Of String, String())
        Dim places As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
        For Each line As String In File.ReadAllLines(path, Encoding.UTF8)
            If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
            Dim fields As String() = line.Split(";"c)
            If fields.Length < 3 Then Continue For
            Dim lat As Double = Double.Parse(fields(1).Trim(), CultureInfo.InvariantCulture)
            Dim lng As Double = Double.Parse(fields(2).Trim(), CultureInfo.InvariantCulture)
            places(fields(0).Trim()) = {fields(0).Trim(),
                                        lat.ToString(CultureInfo.InvariantCulture),
                                        lng.ToString(CultureInfo.InvariantCulture)}
        Next
        Return places
    End Function

    Private Sub Answer(context As HttpListenerContext, places As Dictionary(Of String, String()))
        Dim request As HttpListenerRequest = context.Request
        Dim response As HttpListenerResponse = context.Response
        Dim status As Integer = 200
        Dim result As String
        Dim body As String
        Dim address As String = request.QueryString("address")

        If request.HttpMethod <> "GET" OrElse request.Url.AbsolutePath <> "/geocode/xml" Then
            status = 404
            result = "INVALID_REQUEST"
            body = "<GeocodeResponse><status>INVALID_REQUEST</status></GeocodeResponse>"
        ElseIf address Is Nothing OrElse Not places.ContainsKey(address.Trim()) Then
            result = "ZERO_RESULTS"
            body = "<GeocodeResponse><status>ZERO_RESULTS</status></GeocodeResponse>"
        Else
            Dim place As String() = places(address.Trim())
            result = "OK " & place(1) & "," & place(2)
            body = "<GeocodeResponse><status>OK</status><result>" &
                   "<formatted_address>" & SecurityElement.Escape(place(0)) & "</formatted_address>" &
                   "<geometry><location><lat>" & place(1) & "</lat><lng>" & place(2) & "</lng></location></geometry>" &
                   "</result></GeocodeResponse>"
        End If

        Dim bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & body)
        response.StatusCode = status
        response.ContentType = "text/xml; charset=UTF-8"
        response.ContentLength64 = bytes.Length
        response.OutputStream.Write(bytes, 0, bytes.Length)
        response.OutputStream.Close()
        Console.WriteLine(request.HttpMethod & " " & request.RawUrl & " -> " & status.ToString(CultureInfo.InvariantCulture) & " " & result)
    End Sub

End Module
