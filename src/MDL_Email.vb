' Builds an HTML email with the Limilabs Mail builder and sends it over an encrypted SMTP
' connection. Invoice mailing renders an HTML template into the body and then hands off to the
' general send routine. Failures while building or sending are shown to the user in a message box
' instead of being thrown.
Imports Limilabs.Mail
Imports Limilabs.Client.SMTP
Imports Limilabs.Mail.Logging
Imports System.Security.Authentication

Module MDL_Email

    ''' <summary>
    ''' The array anhang must have at least ten elements, because slots 1 to 9 are read and slot 0
    ''' is ignored. Rechnungsversand only changes the sender display name.
    ''' </summary>
    Public Sub NeueEmailSenden(ByVal an As String, betreff As String, inhalt As String, ByVal anhang() As String, Optional ByVal Rechnungsversand As Boolean = False)
        Dim b As New MailBuilder
        Dim mail As IMail

        Try
            If Not Rechnungsversand Then
                b.From.Add(New Limilabs.Mail.Headers.MailBox("reports@sender.example", "TalveLia Kassenbericht"))
            Else
                b.From.Add(New Limilabs.Mail.Headers.MailBox("reports@sender.example", "Ihre Konsumationsrechnung"))
            End If

            b.ReplyTo.Add(New Limilabs.Mail.Headers.MailBox("noreply@sender.example", "Keine Email Antwort moeglich"))

            Dim Empfaengerliste() As String
            Dim listestr As String = an

            listestr = Trim(listestr)
            If listestr.EndsWith(";") Then
                listestr = Microsoft.VisualBasic.Left(listestr, listestr.Length - 1)
            End If
            listestr = Replace(listestr, ",", ";")
            listestr = Replace(listestr, " ", "")

            Empfaengerliste = listestr.Split(";"c)

            For i As Integer = 0 To Empfaengerliste.Count - 1
                b.To.Add(New Limilabs.Mail.Headers.MailBox(Empfaengerliste(i), ""))
            Next
            b.Subject = betreff
            ' The body is sent as HTML, so CRLF line breaks are turned into br tags to keep the
            ' visible line layout.
            b.Html = inhalt.Replace(vbCrLf, "<br>")
            For i As Integer = 1 To 9
                ' Attachment slots that are Nothing or empty compare equal to "" in VB and are
                ' skipped. Paths to files that don't exist are skipped without any message.
                If anhang(i) <> "" Then
                    If IO.File.Exists(anhang(i)) Then
                        b.AddAttachment(anhang(i))
                    End If
                End If
            Next

            mail = b.Create()
        Catch ex As Exception
            MessageBoxOwn("Fehler beim Versenden der Email " & Err.Number.ToString & ": " & ex.Message, "Fehler", MessageBoxButtons.OK)
            ' Returns before any connection is opened if building the message failed.
            Exit Sub
        End Try


        Dim Server As String = "smtp.ionos.de"
        Dim port As Integer = 465
        Dim encrypt As Boolean = True

        Dim benutzer As String = "reports@sender.example"
        Dim passwort As String = "YOUR_SMTP_PASSWORD"


        Using smtp As New Smtp()
            Try
                smtp.SSLConfiguration.EnabledSslProtocols = SslProtocols.Tls12
                ' With port 465 and encrypt set to True, the link is TLS from the start. StartTLS
                ' is then tried only if the server advertises it.
                smtp.Connect(Server, port, encrypt)

                Dim startTls = smtp.SupportedExtensions().Contains(SmtpExtension.StartTLS)
                If startTls Then
                    smtp.StartTLS()
                End If

                smtp.UseBestLogin(benutzer, passwort)

                smtp.SendMessage(mail)

                smtp.Close()

            Catch ex As Exception
                MessageBoxOwn("Fehler beim Versenden der Email " & Err.Number.ToString & ": " & ex.Message, "Fehler", MessageBoxButtons.OK)
                smtp.Close()
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Logs the request, then reads the template as UTF-8 from a fixed path and fills it for this
    ''' invoice.
    ''' </summary>
    Public Sub RechnungPerEmailVersenden(user As Integer, RecNr As Long, EmailEmpfaenger As String)
        EventLog(user.ToString & "| Rec " & RecNr.ToString & " | " & EmailEmpfaenger)
        Dim vorlage As String = IO.File.ReadAllText("c:/talvelia/WSRV/druckmail.html", System.Text.Encoding.UTF8)
        Dim mailcontent As String = DruckeHTMLRechnung(user, RecNr, vorlage)
        mailcontent = mailcontent.Replace("&boxur;", " ")
        ' Declaring anhang(10) gives 11 slots that are all Nothing, so the mail goes without
        ' attachments and the 1 to 9 loop stays in range.
        Dim anhang(10) As String
        ' The multi-line Rechnungskopf setting is flattened with commas so the subject stays on
        ' one line.
        NeueEmailSenden(EmailEmpfaenger, "Rechnung " & RecNr.ToString & " von " & My.Settings.Rechnungskopf.Replace(vbCrLf, ", "), mailcontent, anhang, True)

    End Sub

End Module
