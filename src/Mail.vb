Imports System.Net.Mail
Imports System.Reflection
''' <summary>
''' Wraps one MailMessage that carries one attached file. The message is built in the constructor
''' and sent once by Send or Send1; each send method disposes the message afterwards and reads its
''' SMTP settings from Form1's text boxes.
''' </summary>
Public Class Mail
    Private _Mail As MailMessage
    Public Sub New(ByVal FromName As String, ByVal FromMail As String, _
  ByVal ToName As String, ByVal ToMail As String, _
  ByVal Subject As String, ByVal Body As String, ByVal attach As String, _
  Optional ByVal isHTML As Boolean = False)

        'Set properties of mail message
        _Mail = New MailMessage
        _Mail.Subject = Subject
        _Mail.Body = Body
        _Mail.From = New MailAddress(FromMail, FromName)
        _Mail.To.Add(New MailAddress(ToMail, ToName))
        _Mail.IsBodyHtml = isHTML
        ' The Attachment is built from the attach path here, so an empty or invalid path throws in
        ' the constructor rather than at send time.
        _Mail.Attachments.Add(New Attachment(attach))
        ' Code page 1252 is the Windows Western European encoding; it is used for both the body
        ' and the subject.
        _Mail.BodyEncoding = System.Text.Encoding.GetEncoding(1252)
        _Mail.SubjectEncoding = System.Text.Encoding.GetEncoding(1252)

    End Sub


    ''' <summary>
    ''' Returns True when the message was handed to the server. Any exception is logged and gives
    ''' False. The port comes from txtportfax through Convert.ToInt32, so non-numeric text throws
    ''' and lands in the Catch.
    ''' </summary>
    Public Function Send() As Boolean
        Try
            'send mail!

            Using sc As New SmtpClient(Form1.smtp.Text, Convert.ToInt32(Form1.txtportfax.Text))
            SessionState.attente()
            ' SSL is switched on only when the server name contains gmail.com; any other server is
            ' contacted without it.
            If InStr(Form1.smtp.Text, "gmail.com") > 0 Then
                sc.EnableSsl = True
            End If
            ' Logs in with the fax account's address and password fields.
            sc.Credentials = New System.Net.NetworkCredential(Form1.txtmailpopfax.Text, Form1.pass.Text)
            sc.Send(_Mail)
            MsgBox("Vos Fax sont en cours d'envoi")
            If DatabaseHelper.licence = False Then
                DatabaseHelper.letype = ""
            End If
            SessionState.numfaxs = ""
            Form1.TabControl1.SelectedIndex = 0
            Call SessionState.fini()
            ' Returning inside Using still disposes the SmtpClient, and the Finally block then
            ' disposes the message.
            Return True
            End Using
        Catch ex As Exception
            Dim trace As StackTrace = New StackTrace(ex, True)
            DatabaseHelper.error_rapport(MethodBase.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & trace.GetFrame(0).GetFileLineNumber.ToString & " : " & ex.Message)
            Return False
        Finally
            ' Releases the attached file, sent or not.
            _Mail.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Follows the same send path as Send, but uses the mailing fields txtserv, txtport, txtexp and
    ''' txtpass. The result is a String: "True", a matched SMTP status code, or "False".
    ''' </summary>
    Public Function Send1() As String
        Try
            'send mail!

            Using sc As New SmtpClient(Form1.txtserv.Text, Convert.ToInt32(Form1.txtport.Text))
            SessionState.attente()
            If InStr(Form1.txtserv.Text, "gmail.com") > 0 Then
                sc.EnableSsl = True
            End If
            sc.Credentials = New System.Net.NetworkCredential(Form1.txtexp.Text, Form1.txtpass.Text)
            sc.Send(_Mail)
            If DatabaseHelper.licence = False Then
                DatabaseHelper.letype = ""
            End If
            Form1.TabControl1.TabIndex = 0
            Call SessionState.fini()
            Return "True"
            End Using
        Catch ex As Exception
            ' The checks run in order and the first substring found wins; for example, a message
            ' containing 5.7.0 returns "5.7.0". "5.1." matches any code that starts with 5.1, such
            ' as 5.1.1.
            If (InStr(ex.Message, "5.4.5") <> 0) Then
                Return "5.4.5"
            ElseIf (InStr(ex.Message, "5.7.0") <> 0) Then
                Return "5.7.0"
            ElseIf (InStr(ex.Message, "5.1.") <> 0) Then
                Return "5.1."
            ElseIf (InStr(ex.Message, "5.5.1") <> 0) Then
                Return "5.5.1"
            ElseIf (InStr(ex.Message, "Failure sending mail") <> 0) Then
                Return "False"
            Else
                Dim trace As StackTrace = New StackTrace(ex, True)
                DatabaseHelper.error_rapport(MethodBase.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & trace.GetFrame(0).GetFileLineNumber.ToString & " : " & ex.Message)
                Return "False"
            End If
        Finally
            _Mail.Dispose()
        End Try
    End Function

End Class
''' <summary>
''' Builds the same message as Mail but with no attachment, and sends it through Send2.
''' </summary>
Public Class Mails
    Private _Mail As MailMessage
    Public Sub New(ByVal FromName As String, ByVal FromMail As String, _
  ByVal ToName As String, ByVal ToMail As String, _
  ByVal Subject As String, ByVal Body As String, _
  Optional ByVal isHTML As Boolean = False)

        'Set properties of mail message
        _Mail = New MailMessage
        _Mail.Subject = Subject
        _Mail.Body = Body
        _Mail.From = New MailAddress(FromMail, FromName)
        _Mail.To.Add(New MailAddress(ToMail, ToName))
        _Mail.IsBodyHtml = isHTML
        _Mail.BodyEncoding = System.Text.Encoding.GetEncoding(1252)
        _Mail.SubjectEncoding = System.Text.Encoding.GetEncoding(1252)

    End Sub

    ''' <summary>
    ''' Uses the same server, port, login and SSL rule as Send1, and maps errors to the same return
    ''' strings.
    ''' </summary>
    Public Function Send2() As String
        Try
            'send mail!

            Using sc As New SmtpClient(Form1.txtserv.Text, Convert.ToInt32(Form1.txtport.Text))
            SessionState.attente()
            If InStr(Form1.txtserv.Text, "gmail.com") > 0 Then
                sc.EnableSsl = True
            End If
            sc.Credentials = New System.Net.NetworkCredential(Form1.txtexp.Text, Form1.txtpass.Text)
            sc.Send(_Mail)
            If DatabaseHelper.licence = False Then
                DatabaseHelper.letype = ""
            End If
            Form1.TabControl1.TabIndex = 0
            Call SessionState.fini()
            Return "True"
            End Using
        Catch ex As Exception
            If (InStr(ex.Message, "5.4.5") <> 0) Then
                Return "5.4.5"
            ElseIf (InStr(ex.Message, "5.7.0") <> 0) Then
                Return "5.7.0"
            ElseIf (InStr(ex.Message, "5.1.") <> 0) Then
                Return "5.1."
            ElseIf (InStr(ex.Message, "5.5.1") <> 0) Then
                Return "5.5.1"
            ElseIf (InStr(ex.Message, "Failure sending mail") <> 0) Then
                Return "False"
            Else
                Dim trace As StackTrace = New StackTrace(ex, True)
                DatabaseHelper.error_rapport(MethodBase.GetCurrentMethod.Name, Err.Number & " ligne: " & Erl() & " stackline: " & trace.GetFrame(0).GetFileLineNumber.ToString & " : " & ex.Message)
                Return "False"
            End If

        End Try
    End Function

End Class
