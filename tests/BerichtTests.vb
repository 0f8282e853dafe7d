Imports System.IO
Imports System.Runtime.ExceptionServices
Imports Xunit

''' <summary>Reports and sending reports and invoices by e-mail.</summary>
Public Class BerichtTests
    Inherits TestBasis

    ''' <summary>
    ''' Opens the reports dialog with the main window's button, as the program does, and runs the
    ''' steps in it (on the report date today); a failure comes back after the dialog is closed.
    ''' </summary>
    Friend Shared Sub ImBerichtsdialog(Schritte As Action(Of FRM_Berichte))
        ' Any exception thrown inside the dialog handler is kept here, because it is thrown while
        ' the modal dialog is open.
        Dim Fehler As Exception = Nothing
        ImFenster(Sub()
                      Using BeiDialog(Of FRM_Berichte)(Sub(f)
                                                           Try
                                                               f.DateTimePicker1.Value = Now
                                                               Schritte(f)
                                                           Catch ex As Exception
                                                               Fehler = ex
                                                           End Try
                                                           ' Close runs even after a failed step, so the dialog
                                                           ' opened by the button returns and the test does not
                                                           ' hang.
                                                           f.Close()
                                                       End Sub)
                          ZeigeHauptform().ButtonBERICHTE.PerformClick()
                      End Using
                  End Sub)
        ' Rethrowing through ExceptionDispatchInfo keeps the original stack trace of the failed
        ' step.
        If Fehler IsNot Nothing Then ExceptionDispatchInfo.Capture(Fehler).Throw()
    End Sub

    ''' <summary>The report as the preview in the reports dialog shows it.</summary>
    Friend Shared Function Vorschau(f As FRM_Berichte) As String
        ' Checks that the report control sits in the dialog's panel, so the text read is what the
        ' dialog shows. Single fails if the control holds no text box or more than one.
        Assert.Same(f.Panel_Bericht, BERICHTSReport.Parent)
        Return BERICHTSReport.Controls.OfType(Of TextBox)().Single().Text
    End Function

    ''' <summary>Answers the box of InputBox: the text and OK, or Cancel when Antwort is Nothing.</summary>
    Private Shared Sub Antworte(Box As Form, Antwort As String)
        Dim Tasten As List(Of Button) = Box.Controls.OfType(Of Button)().ToList()
        If Antwort Is Nothing Then
            ' The buttons are found by their DialogResult rather than by caption, so Cancel and OK
            ' are told apart however they are labelled.
            Tasten.Single(Function(b) b.DialogResult = DialogResult.Cancel).PerformClick()
        Else
            Box.Controls.OfType(Of TextBox)().Single().Text = Antwort
            Tasten.Single(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
        End If
    End Sub

    <Fact>
    Public Sub Tagesbericht_ListetSummenArtikelUndBenutzer_DiePfeileWechselnDenTag()
        RichteKasseEin()
        Benutzer(2).Name = "Bert"
        StelleRechnung(1, "RECHNUNG BAR", Now, 1, 1, 2)
        StelleRechnung(2, "RECHNUNG KARTE", Now, 1)
        StelleRechnung(1, "RECHNUNG BAR", Now.AddDays(-1), 2)

        ImBerichtsdialog(Sub(f)
                      f.ButtonTag.PerformClick()
                      Dim Heute As String = Vorschau(f)
                      Assert.Contains("Tagesbericht " & Today.ToString("dd.MM.yyyy"), Heute)
                      Assert.Contains("## DEMOVERSION ##", Heute)
                      Assert.Contains("## DEMOVERSION - Summen verfälscht ##", Heute)
                      ' The assertions below imply that one Cola costs 3,50 and the Schnitzel
                      ' 12,90. Anna's two Colas and one Schnitzel today come to 19,90 and Bert's
                      ' Cola to 3,50, so three Colas total 10,50.
                      Assert.Matches("(?m)^ *3 +Cola +20 +10,50\r?$", Heute)
                      Assert.Matches("(?m)^ *1 +Schnitzel +10 +12,90\r?$", Heute)
                      ' Only the first line starting with "Anzahl" is checked. Its count of 2
                      ' means today's two invoices are counted and yesterday's is not.
                      Assert.Matches("Anzahl Rechnungen: +2\r?$", Heute.Split(CChar(vbLf)).First(Function(z) z.StartsWith("Anzahl")))
                      Assert.Matches("(?m)^01: Anna +19,90\r?$", Heute)
                      Assert.Matches("(?m)^02: Bert +3,50\r?$", Heute)

                      ' The left arrow moves to the previous day. The report then holds only
                      ' yesterday's Schnitzel invoice, so Anna's total becomes 12,90 and neither
                      ' Bert nor Cola appears.
                      f.Button_links.PerformClick()
                      Dim Gestern As String = Vorschau(f)
                      Assert.Contains("Tagesbericht " & Today.AddDays(-1).ToString("dd.MM.yyyy"), Gestern)
                      Assert.Matches("(?m)^01: Anna +12,90\r?$", Gestern)
                      Assert.DoesNotContain("Bert", Gestern)
                      Assert.DoesNotContain("Cola", Gestern)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Zeitraum_MitEinemBenutzer_ZeigtNurDessenRechnungen_AlleZeigtAlle()
        RichteKasseEin()
        Benutzer(2).Name = "Bert"
        ' Yesterday 05:00 to today 05:00 is the range the dialog offers.
        StelleRechnung(1, "RECHNUNG BAR", Today.AddDays(-1).AddHours(12), 2)
        StelleRechnung(2, "RECHNUNG BAR", Today.AddDays(-1).AddHours(13), 1)
        ' This invoice falls at 04:00, before the range starts. It is therefore left out, and
        ' Anna's total of 12,90 comes from the 12:00 invoice alone.
        StelleRechnung(1, "RECHNUNG BAR", Today.AddDays(-1).AddHours(4), 1, 1)

        ImBerichtsdialog(Sub(f)
                      f.Button_Zeit.PerformClick()
                      f.ComboBox_Benutzer.SelectedIndex = 1
                      f.Button_Anzeigen.PerformClick()
                      Dim Anna As String = Vorschau(f)
                      Assert.Contains("Universeller Bericht", Anna)
                      Assert.Matches("(?m)^Benutzer: +Anna\r?$", Anna)
                      Assert.Matches("(?m)^01: Anna +12,90\r?$", Anna)
                      Assert.DoesNotContain("Bert", Anna)
                      Assert.DoesNotContain("Cola", Anna)

                      ' Index 11 is the entry the test treats as all users. With it, both users
                      ' are listed and no "Benutzer:" line is expected.
                      f.ComboBox_Benutzer.SelectedIndex = 11
                      f.Button_Anzeigen.PerformClick()
                      Dim Alle As String = Vorschau(f)
                      Assert.Matches("(?m)^01: Anna +12,90\r?$", Alle)
                      Assert.Matches("(?m)^02: Bert +3,50\r?$", Alle)
                      Assert.DoesNotContain("Benutzer:", Alle)
                  End Sub)
    End Sub

    ''' <summary>Presses Email in the reports dialog and answers the address box; returns the message shown after.</summary>
    Private Shared Function MaileBericht(f As FRM_Berichte, Adresse As String) As String
        Dim Meldung As String = ""
        ' The address box is answered first and the message box after it. If no message appears,
        ' as after Cancel, Meldung stays an empty string.
        Using BeiFenster("Empfänger-Email", Sub(Box) Antworte(Box, Adresse))
            Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                      Meldung = m.Label_Message.Text
                                                      m.ButtonJa.PerformClick()
                                                  End Sub)
                f.Button_Email.PerformClick()
            End Using
        End Using
        Return Meldung
    End Function

    <Fact>
    Public Sub Email_AbbruchSchicktNichts_SonstGehtDerBerichtAlsAnhang()
        RichteKasseEin()
        StelleRechnung(1, "RECHNUNG BAR", Now, 1)
        ' The report is expected to be written as a PDF at this path, named after today's date.
        ' The file is then compared with the mail attachment.
        Dim Datei As String = "c:/TalveLia/Berichte/Tagesbericht " & Today.ToString("dd.MM.yyyy") & ".pdf"

        ImBerichtsdialog(Sub(f)
                             f.ButtonTag.PerformClick()
                             Assert.Equal("", MaileBericht(f, Nothing))
                             ' After Cancel no outbox folder may exist, so nothing was sent.
                             Assert.False(Directory.Exists("mail-outbox"))
                             Assert.Equal("Der Bericht wurde an die Adresse chef@example.org gesendet.", MaileBericht(f, "chef@example.org"))
                         End Sub)

        Assert.Contains("01: Anna", File.ReadAllText(Datei))
        Dim Mail As String = File.ReadAllText(Directory.GetFiles("mail-outbox").Single())
        Assert.Contains("To: chef@example.org", Mail)
        Assert.Contains("Tagesbericht " & Today.ToString("dd.MM.yyyy") & ".pdf", Mail)
        ' Base64 attachments in a mail are split over several lines. Line breaks are removed
        ' before looking for the first 60 characters of the encoded report file.
        Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(Datei)).Substring(0, 60), Mail.Replace(vbCrLf, ""))
    End Sub

    <Fact>
    Public Sub Email_DenselbenBerichtEinZweitesMal_GehtAuch()
        RichteKasseEin()
        StelleRechnung(1, "RECHNUNG BAR", Now, 1)

        ImBerichtsdialog(Sub(f)
                             f.ButtonTag.PerformClick()
                             MaileBericht(f, "chef@example.org")
                             Assert.Equal("Der Bericht wurde an die Adresse buero@example.org gesendet.", MaileBericht(f, "buero@example.org"))
                         End Sub)

        ' Sending the same report twice must leave two separate mails in the outbox, not one
        ' overwritten file.
        Assert.Equal(2, Directory.GetFiles("mail-outbox").Length)
    End Sub

    <Fact>
    Public Sub EmailVomTelefon_SchicktDieRechnungAnDieAdresse()
        RichteKasseEin()
        Buche(5, 1, 1, 2)
        ' Opening the table page books the order on table 2001. Invoice 1 is expected to exist
        ' after that, and the email page is then requested for it.
        Seite("/bo/tische.html?TABLE=2001")
        Belege("Kasse", 1)
        Assert.Contains("Rechnung 1 per E-Mail senden", Seite("/bo/email.html?RECNR=1"))

        ' With an address and ACTION=1 the page sends the mail and is expected to lead back to the
        ' table selection.
        Assert.Contains("tischwahl.html", Seite("/bo/email.html?EMAILADDRESSE=gast%40example.org&ACTION=1&RECNR=1"))

        Dim Mail As String = File.ReadAllText(Directory.GetFiles("mail-outbox").Single())
        Assert.Contains("To: gast@example.org", Mail)
        ' The body starts after the first blank line that ends the mail headers. It is
        ' base64-encoded, so it is decoded before searching for the waiter's name.
        Assert.Contains("Es bediente Sie Anna.", Text.Encoding.UTF8.GetString(Convert.FromBase64String(Mail.Substring(Mail.IndexOf(vbCrLf & vbCrLf) + 4).Replace(vbCrLf, ""))))
    End Sub
End Class
