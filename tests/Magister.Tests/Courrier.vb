Imports System.Text
Imports System.Text.RegularExpressions

' The mails that the local SMTP server (tools/services.sh) kept in its Maildir, read back as
' subject, recipient and text (encoded words, quoted-printable and base64 decoded).
Public Module Courrier
    ''' <summary>
    ''' The Maildir "new" folder under the MAGISTER_STATE directory, or under /tmp/magister when
    ''' that variable is unset; each file in it is one received mail.
    ''' </summary>
    Public Function Dossier() As String
        Return Path.Combine(If(Environment.GetEnvironmentVariable("MAGISTER_STATE"), "/tmp/magister"), "mail", "new")
    End Function

    ''' <summary>
    ''' A snapshot of the mail files present now. Take it before the action that sends, then give it
    ''' to Nouveaux so that only the mails produced by that action are read.
    ''' </summary>
    Public Function Fichiers() As HashSet(Of String)
        Return New HashSet(Of String)(Directory.GetFiles(Dossier()))
    End Function

    ' The mails received since avant (a list taken with Fichiers), oldest first, as
    ' "address|subject|text of the first part" (lines ended by vbLf).
    Public Function Nouveaux(ByVal avant As HashSet(Of String)) As List(Of String)
        ' Only paths missing from the snapshot are kept. They are ordered by last write time, and
        ' by path when two times are equal, so the order stays stable. Each one is then parsed by
        ' Lire.
        Return Directory.GetFiles(Dossier()).Where(Function(p) Not avant.Contains(p)).OrderBy(Function(p) File.GetLastWriteTimeUtc(p)).ThenBy(Function(p) p).Select(AddressOf Lire).ToList()
    End Function

    Private Function Lire(ByVal chemin As String) As String
        ' Read as ISO-8859-1 so that every byte becomes one char with the same code; the base64
        ' and quoted-printable steps below rebuild the bytes and apply the mail's own charset.
        Dim brut = File.ReadAllText(chemin, Encoding.GetEncoding("iso-8859-1"))
        ' The header value with its folded continuation lines (lines starting with a space or
        ' tab), passed through Mots; a missing header gives an empty group value, so the result is
        ' empty.
        Dim entete = Function(nom As String) Mots(Regex.Match(brut, "^" & nom & ": (.*(\r?\n[ \t].*)*)", RegexOptions.Multiline Or RegexOptions.IgnoreCase).Groups(1).Value)
        ' The first text part: its own headers, then its body.
        Dim partie = Regex.Match(brut, "Content-Transfer-Encoding: *(\S+)\r?\n(?:.+\r?\n)*\r?\n([\s\S]*?)(\r?\n--|\z)", RegexOptions.IgnoreCase)
        ' The body of the first part runs up to a line starting with "--" (a MIME boundary) or to
        ' the end of the file; it is empty when no Content-Transfer-Encoding header matched.
        Dim corps = partie.Groups(2).Value
        ' The first charset= found anywhere in the raw mail, with UTF-8 when there is none; an
        ' unknown name makes GetEncoding throw.
        Dim charset = Regex.Match(brut, "charset=""?([\w-]+)", RegexOptions.IgnoreCase).Groups(1).Value
        Dim enc = If(charset = "", Encoding.UTF8, Encoding.GetEncoding(charset))
        ' Any other encoding, such as 7bit or 8bit, leaves the body as read in Latin-1.
        Select Case partie.Groups(1).Value.ToLower
            Case "base64" : corps = enc.GetString(Convert.FromBase64String(corps.Trim()))
            Case "quoted-printable" : corps = Qp(corps, enc)
        End Select
        Dim a = entete("To")
        If a.Contains("<") Then a = a.Substring(a.IndexOf("<") + 1).TrimEnd(">"c)
        ' Removing CRs leaves lines ended by vbLf, which is what the tests' expected strings use.
        Return a & "|" & entete("Subject") & "|" & corps.Replace(vbCr, "").Trim()
    End Function

    Private Function Qp(ByVal texte As String, ByVal enc As Encoding) As String
        ' Soft line breaks ("=" at the end of a line) are joined first, so they never reach the
        ' hex decoding.
        texte = Regex.Replace(texte, "=\r?\n", "")
        Dim octets As New List(Of Byte)
        Dim i As Integer = 0
        While i < texte.Length
            ' An "=" is decoded only when two chars follow it; for example, "=E9" at the very end
            ' gives i=0 and Length=3, so 2 < 3 holds. Non-hex digits make Convert.ToByte throw.
            If texte(i) = "="c AndAlso i + 2 < texte.Length Then
                octets.Add(Convert.ToByte(texte.Substring(i + 1, 2), 16))
                i += 3
            Else
                ' Any other char keeps only its low byte, which matches the Latin-1 reading in
                ' Lire.
                octets.Add(CByte(AscW(texte(i)) And 255))
                i += 1
            End If
        End While
        ' For example, "caf=C3=A9" with UTF-8 gives the bytes 63 61 66 C3 A9, which decode to
        ' "café".
        Return enc.GetString(octets.ToArray())
    End Function

    ' Decodes the =?charset?B|Q?...?= words of a header.
    Private Function Mots(ByVal valeur As String) As String
        ' Whitespace between two adjacent encoded words is not part of the text, so it is dropped
        ' before decoding.
        valeur = Regex.Replace(valeur, "\?=\s+=\?", "?==?")
        ' Group 1 is the charset, group 2 is B or Q, and group 3 is the payload.
        Return Regex.Replace(valeur, "=\?([^?]+)\?([BbQq])\?([^?]*)\?=", Function(m)
                                                                               Dim enc = Encoding.GetEncoding(m.Groups(1).Value)
                                                                               If m.Groups(2).Value.ToUpper = "B" Then Return enc.GetString(Convert.FromBase64String(m.Groups(3).Value))
                                                                               ' In the Q form an underscore stands for a space, so
                                                                               ' it is replaced before the hex decoding.
                                                                               Return Qp(m.Groups(3).Value.Replace("_", " "), enc)
                                                                           End Function).Trim()
    End Function
End Module
