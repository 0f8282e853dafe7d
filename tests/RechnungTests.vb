Imports System.IO
Imports Xunit

''' <summary>
''' Invoices from the phone, the sales database, reprints and cancellations and the finance export.
''' Table 5 holds 2 Cola 3,50 (20 %) and 1 Schnitzel 12,90 (10 %).
''' </summary>
Public Class RechnungTests
    Inherits TestBasis

    ''' <summary>
    ''' Books table 5, pays it with the request that prints a cash invoice, and waits until that
    ''' single slip is on the Kasse printer and both queues are empty; the calling tests rely on
    ''' invoice 1 existing.
    ''' </summary>
    Private Shared Sub BarRechnungFuerTisch5()
        Buche(5, 1, 1, 2)
        Seite("/bo/tische.html?TABLE=2001")
        Belege("Kasse", 1)
    End Sub

    <Fact>
    Public Sub Bar_SchreibtRechnungUndUmsaetze_DrucktSie_UndGibtDenTischFrei()
        RichteKasseEin()
        Buche(5, 1, 1, 2)
        ' The page shows the open total before payment: 2 × 3,50 + 12,90 = 19,90.
        Assert.Contains("<b>19,90</b>", Seite("/bo/rechnung.html"))

        Seite("/bo/tische.html?TABLE=2001")

        ' Single() also proves that exactly one slip reached the Kasse spool folder for this
        ' payment.
        Dim Rechnung As String = Belege("Kasse", 1).Single()
        Dim Kopf As Dictionary(Of String, Object) = Zeilen("SELECT * FROM Rechnungen").Single()
        ' In a fresh working directory the first invoice drawn gets number 1.
        Assert.Equal(1L, CLng(Kopf("Rechnungsnummer")))
        Assert.Equal("RECHNUNG BAR", Kopf("Zahlart"))
        Assert.Equal("Anna", Kopf("BedienerName"))
        Assert.Equal(5, CInt(Kopf("Tisch")))
        ' SummeA holds the 20 % share (2 × 3,50 = 7,00) and SummeB the 10 % share (12,90),
        ' together SummeBar 19,90; a cash invoice leaves SummeUnbar at 0. The tolerance of 6
        ' places absorbs Double rounding.
        Assert.Equal(19.9, CDbl(Kopf("SummeBar")), 6)
        Assert.Equal(0.0, CDbl(Kopf("SummeUnbar")))
        Assert.Equal(7.0, CDbl(Kopf("SummeA")), 6)
        Assert.Equal(12.9, CDbl(Kopf("SummeB")), 6)
        ' One Umsaetze row per position in booking order; Preis is the unit price, so the Cola row
        ' reads 3,5 and not 7.
        Assert.Equal({"2 Cola 3,5 20", "1 Schnitzel 12,9 10"},
                     Zeilen("SELECT * FROM Umsaetze WHERE Rechnungsnummer = 1 ORDER BY ID").Select(Function(z) z("Menge") & " " & z("Bezeichnung") & " " & z("Preis") & " " & z("Steuer")))

        Assert.Contains("RECHNUNG BAR DEMOVERSION", Rechnung)
        ' (?m) with \r?$ lets the line match whichever line ending the spooled slip uses; " +"
        ' allows any column padding.
        Assert.Matches("(?m)^2x +Cola +7,00 A\r?$", Rechnung)
        Assert.Matches("(?m)^1x +Schnitzel +12,90 B\r?$", Rechnung)
        Assert.Contains("€ DEMO", Rechnung)
        ' Tax is contained in the gross amounts: 7,00 × 20/120 = 1,1667 → 1,17 and 12,90 × 10/110
        ' = 1,1727 → 1,17, so both lines show 1,17.
        Assert.Matches("A: 20% Steuer: +1,17", Rechnung)
        Assert.Matches("B: 10% Steuer: +1,17", Rechnung)
        Assert.Contains("Es bediente Sie Anna", Rechnung)
        ' The table is cleared in both places: its list entry is back to status 0 and position 1
        ' of its file holds no article.
        Assert.Equal(0, Tischliste(5).Status)
        Assert.Equal(0, TischAusDatei(5).Artikelnummer(1))
    End Sub

    <Fact>
    Public Sub TeilrechnungKarte_BuchtNurDenMarkiertenTeil_DerRestBleibt()
        RichteKasseEin()
        Buche(5, 1, 1, 2)
        ' The Cola row's id is read from the invoice page; MARKTEXT on that id marks one piece,
        ' which the page then shows in yellow at its unit price.
        Dim Cola As String = ZeilenID(Seite("/bo/rechnung.html"), "Cola")
        Assert.Contains("<font color=""yellow"">3,50</font>", Seite("/bo/rechnung.html?ARTID=" & Cola & "&ACTION=MARKTEXT"))

        ' This request bills only what is marked and books it as card payment.
        Seite("/bo/tische.html?TABLE=2012")

        Assert.Contains("RECHNUNG KARTE DEMOVERSION", Belege("Kasse", 1).Single())
        Dim Kopf As Dictionary(Of String, Object) = Zeilen("SELECT * FROM Rechnungen").Single()
        ' Only the marked 3,50 is billed, all of it as SummeUnbar.
        Assert.Equal(3.5, CDbl(Kopf("SummeUnbar")), 6)
        Assert.Equal(0.0, CDbl(Kopf("SummeBar")))
        Assert.Equal({"1 Cola"}, Zeilen("SELECT * FROM Umsaetze").Select(Function(z) z("Menge") & " " & z("Bezeichnung")))
        Dim Rest As TischDaten = TischAusDatei(5)
        ' The unmarked remainder, 1 Cola and 1 Schnitzel, stays in positions 1 and 2 of the table
        ' file.
        Assert.Equal({"1 Cola", "1 Schnitzel"}, {Rest.Menge(1) & " " & Rest.Artikelbezeichnung(1), Rest.Menge(2) & " " & Rest.Artikelbezeichnung(2)})
        ' The split quantity is back at 0, so the mark that was billed no longer applies to the
        ' remaining Cola.
        Assert.Equal(0.0, Rest.SplitMenge(1))
        Assert.Equal(1, Tischliste(5).Status)
        ' The table stays open with 3,50 + 12,90 = 16,40.
        Assert.Equal(16.4, Tischliste(5).Summe, 6)
    End Sub

    <Fact>
    Public Sub Infobeleg_DrucktOhneNummer_UndSchreibtNichtsInDieDatenbank()
        RichteKasseEin()
        Buche(5, 1, 1, 2)

        ' This request prints an information slip only: no number is drawn, no row is written and
        ' the table keeps its status and positions.
        Seite("/bo/tische.html?TABLE=3000")

        Dim Info As String = Belege("Kasse", 1).Single()
        Assert.Contains("INFOBELEG DEMOVERSION", Info)
        Assert.Contains("Schnitzel", Info)
        Assert.Empty(Zeilen("SELECT * FROM Rechnungen"))
        Assert.Empty(Zeilen("SELECT * FROM Umsaetze"))
        Assert.Equal(1, Tischliste(5).Status)
        Assert.Equal("Cola", TischAusDatei(5).Artikelbezeichnung(1))
    End Sub

    <Fact>
    Public Sub Anzeige4_BekommtDieRechnungImBrowser_StattAufPapier()
        RichteKasseEin()
        ' With Anzeige 4 for user 1 the invoice is prepared for the browser instead of being sent
        ' to the Kasse printer.
        Benutzer(1).Anzeige = 4
        Buche(5, 1)

        Assert.Contains("Rechnung wird erstellt", Seite("/bo/tische.html?TABLE=2001"))
        ' ACTION=LAST returns the most recent invoice as a page that opens the browser's print
        ' dialog on load.
        Dim Html As String = Seite("/bo/druck.html?ACTION=LAST")

        Assert.Contains("onload=""window.print();""", Html)
        Assert.Contains("Nr. 1", Html)
        ' The invoice is still stored once, even though nothing is printed.
        Assert.Single(Zeilen("SELECT * FROM Rechnungen"))
        WarteBis(AddressOf WarteschlangenLeer, "leere Druckwarteschlangen")
        ' After the queues are empty, the extra half second lets a late spool write show up before
        ' the Kasse folder is checked.
        Threading.Thread.Sleep(500)
        Assert.Empty(Belege("Kasse"))
    End Sub

    <Fact>
    Public Sub Funktionen_NachdruckListe_DruckHtml_UndKopieAmServer()
        RichteKasseEin()
        BarRechnungFuerTisch5()

        Dim Funktionen As String = Seite("/bo/funktionen.html")
        ' The functions page lists each invoice as a link with a five-digit number, the table, the
        ' day as dd.MM. and the total.
        Assert.Contains("druck.html?RECNR=00001'>00001 | </a>", Funktionen)
        Assert.Contains(">T5 | " & Now.ToString("dd.MM."), Funktionen)
        Assert.Contains(">19,90</a>", Funktionen)

        Dim Html As String = Seite("/bo/druck.html?RECNR=1")
        Assert.Contains("<b>RECHNUNG BAR</b><br>Nr. 1<br>Tisch 5", Html)
        ' Net amounts are gross minus tax: 7,00 − 1,17 = 5,83 and 12,90 − 1,17 = 11,73.
        Assert.Contains("A: 20% Steuer auf 5,83 netto:<br>B: 10% Steuer auf 11,73 netto:", Html)
        Assert.Contains(">1,17<br>1,17<br><", Html)
        Assert.Contains("Es bediente Sie Anna.", Html)
        Assert.Contains("<b>DEMO</b>", Html)
        ' An unknown number leads back to the functions page.
        Assert.Contains("FUNKTIONEN - Anna", Seite("/bo/druck.html?RECNR=99"))

        ' ACTION=PRINT sends a copy to the server's printer; it is the second Kasse slip (index 1,
        ' oldest first), and no new invoice row is written.
        Seite("/bo/druck.html?RECNR=1&ACTION=PRINT")
        Dim Kopie As String = Belege("Kasse", 2)(1)
        Assert.Contains("RECHNUNG BAR DEMOVERSION", Kopie)
        Assert.Matches("(?m)^2x +Cola +7,00 A\r?$", Kopie)
        Assert.Single(Zeilen("SELECT * FROM Rechnungen"))
    End Sub

    <Fact>
    Public Sub Storno_NurMitRechten_DruecktGutschriftAufDemDruckerVonSlot0()
        RichteKasseEin()
        ' Slot 0's invoice printer is set to Theke, so a credit note that lands on Theke rather
        ' than Kasse shows which slot's printer was used.
        Benutzer(0).Rechnungsdrucker = "Theke"
        ' Bert has rights 0 and PIN 1111; Anna, set up with rights, uses 1234.
        Benutzer(2).Name = "Bert" : Benutzer(2).LoginPasswort = "1111" : Benutzer(2).Rechte = 0
        BarRechnungFuerTisch5()

        ' The form and its modal dialogs must run on the window thread; the watchers are started
        ' before the click because PerformClick blocks while the dialog is open.
        ImFenster(Sub()
                      Dim f As New FRM_Nachdruck
                      f.Show()
                      Assert.Equal("1", f.Listview_rechnungen.Items(0).Text)
                      ' The first round uses Bert's PIN, the second Anna's; each round selects the
                      ' row again and starts fresh watchers for the confirmation box and the PIN
                      ' box, which are disposed after the click returns.
                      For Each Pin As String In {"1111", "1234"}
                          f.Listview_rechnungen.Items(0).Selected = True
                          Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m) m.ButtonJa.PerformClick())
                              Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, Pin))
                                  f.Button_Storno.PerformClick()
                              End Using
                          End Using
                          ' Nothing queued after Bert's PIN shows that the cancellation was
                          ' refused for lack of rights.
                          If Pin = "1111" Then Assert.True(WarteschlangenLeer())
                      Next
                      f.Close()
                  End Sub)

        Dim Gutschrift As String = Belege("Theke", 1).Single()
        Assert.Contains("GUTSCHRIFT", Gutschrift)
        Assert.Contains("aus Rechnung 1 vom", Gutschrift)
        ' The credit note repeats the positions with negative quantities and amounts.
        Assert.Matches("(?m)^-2x +Cola +-7,00 A\r?$", Gutschrift)
        Dim Koepfe As List(Of Dictionary(Of String, Object)) = Zeilen("SELECT * FROM Rechnungen ORDER BY Rechnungsnummer")
        Assert.Equal(2, Koepfe.Count)
        ' The cancellation is a second invoice row, number 2, with −19,90 and a GUTSCHRIFT memo;
        ' its Umsaetze rows negate the original quantities 2 and 1.
        Assert.Equal(-19.9, CDbl(Koepfe(1)("SummeBar")), 6)
        Assert.Contains("GUTSCHRIFT", Koepfe(1)("Gast_memo").ToString())
        Assert.Equal({-2.0, -1.0}, Zeilen("SELECT Menge FROM Umsaetze WHERE Rechnungsnummer = 2 ORDER BY ID").Select(Function(z) CDbl(z("Menge"))))
        ' The Kasse spool still holds only the original invoice.
        Assert.Single(Belege("Kasse"))
    End Sub

    <Fact>
    Public Sub Finanzexport_SchreibtBeideTabellenAlsCsvUndXml()
        RichteKasseEin()
        BarRechnungFuerTisch5()
        Dim Ordner As String = Path.Combine(Arbeitsordner, "TalveLiaExport")
        Directory.CreateDirectory(Ordner)

        ExportiereAusgewaehlteDatenCSVXML(Ordner)

        Dim Csv As String() = File.ReadAllLines(Path.Combine(Ordner, "Rechnungen.csv"))
        ' Rechnungen.csv has a header line plus one row; Umsaetze.csv has a header plus two rows,
        ' hence 3 lines. Text fields are quoted and the separator is a semicolon.
        Assert.Equal(2, Csv.Length)
        Assert.StartsWith("ID;Datum;Rechnungsnummer;", Csv(0))
        Assert.Contains(";""Anna"";""RECHNUNG BAR"";", Csv(1))
        Assert.Equal(3, File.ReadAllLines(Path.Combine(Ordner, "Umsaetze.csv")).Length)
        ' Each table row becomes one Zeile element under the root, with one child element per
        ' column.
        Assert.Equal("Anna", XDocument.Load(Path.Combine(Ordner, "Rechnungen.xml")).Root.Element("Zeile").Element("BedienerName").Value)
        Assert.Equal({"Cola", "Schnitzel"}, XDocument.Load(Path.Combine(Ordner, "Umsaetze.xml")).Root.Elements("Zeile").Select(Function(z) z.Element("Bezeichnung").Value))
    End Sub

    <Fact>
    Public Sub Einstellungen_KopfFusszeileUndEsBedienteSie_BleibenUndStehenAufDerRechnung()
        ' My.Settings is not reset by NeueUmgebung, so the three values are kept here and put back
        ' in Finally.
        Dim Vorher As Object() = {My.Settings.Rechnungskopf, My.Settings.Rechnungsfuss, My.Settings.EsBedienteSieAndrucken}
        Dim Kopf As String = "Gasthaus Talve" & vbCrLf & "Hauptplatz 1"
        Try
            ' Starting from True, the single click on the check box must leave it False.
            My.Settings.EsBedienteSieAndrucken = True
            RichteKasseEin()
            ImFenster(Sub()
                          Dim f As New FRM_System
                          f.Show()
                          f.ButtonMenueRechnungen.PerformClick()
                          f.TextBox_Rechnungskopf.Text = Kopf
                          ' The text is set directly, then OnKeyUp is raised as typing would; the
                          ' reopened panel shows the value was kept on that event.
                          Loese(f.TextBox_Rechnungskopf, "OnKeyUp", New KeyEventArgs(Keys.D1))
                          f.TextBox_RechnungFusszeile.Text = "Auf Wiedersehen!"
                          Loese(f.TextBox_RechnungFusszeile, "OnKeyUp", New KeyEventArgs(Keys.Oem8))
                          Klicke(f.CheckBox_EsBedienteSie)
                          f.Close()

                          ' Opened again, the panel shows what was kept.
                          f = New FRM_System
                          f.Show()
                          f.ButtonMenueRechnungen.PerformClick()
                          Assert.Equal(Kopf, f.TextBox_Rechnungskopf.Text)
                          Assert.Equal("Auf Wiedersehen!", f.TextBox_RechnungFusszeile.Text)
                          Assert.False(f.CheckBox_EsBedienteSie.Checked)
                          f.Close()
                      End Sub)
            ' The values reached My.Settings itself, not only the reopened form.
            Assert.Equal(Kopf, My.Settings.Rechnungskopf)
            Assert.Equal("Auf Wiedersehen!", My.Settings.Rechnungsfuss)
            Assert.False(My.Settings.EsBedienteSieAndrucken)

            BarRechnungFuerTisch5()

            Dim Rechnung As String = Belege("Kasse").Single()
            ' The two header lines appear on consecutive lines, possibly indented by padding.
            Assert.Matches("(?m)^ *Gasthaus Talve\r?\n *Hauptplatz 1\r?$", Rechnung)
            Assert.Matches("(?m)^ *Auf Wiedersehen!\r?$", Rechnung)
            Assert.DoesNotContain("Es bediente Sie", Rechnung)
        Finally
            ' Restored even when an assertion fails, so later tests see the earlier settings.
            My.Settings.Rechnungskopf = Vorher(0) : My.Settings.Rechnungsfuss = Vorher(1) : My.Settings.EsBedienteSieAndrucken = Vorher(2)
        End Try
    End Sub

    ''' <summary>
    ''' The backup button of the open settings dialog, its folder dialog confirmed as it opens (on the
    ''' last backup folder); returns the message the program then shows.
    ''' </summary>
    Private Shared Function Datensicherung(f As FRM_System) As String
        ' Set inside the dialog callback on the window thread and read after both watchers are
        ' disposed.
        Dim Meldung As String = ""
        Using BeiFenster("Browse For Folder", Sub(d) d.DialogResult = DialogResult.OK)
            Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                      Meldung = m.Label_Message.Text
                                                      m.ButtonJa.PerformClick()
                                                  End Sub)
                f.Button_Datensicherung.PerformClick()
            End Using
        End Using
        Return Meldung
    End Function

    <Fact>
    Public Sub Sonstiges_DatensicherungAlsZip_UndResetLegtDieDatenbankBeiseite()
        RichteKasseEin()
        BarRechnungFuerTisch5()
        Dim Ziel As String = Path.Combine(Arbeitsordner, "Sicherung")
        Directory.CreateDirectory(Ziel)
        ' Both settings are restored in Finally.
        Dim Vorher As String() = {My.Settings.DatensicherungsPfad, My.Settings.EFSTA_Kassennummer}
        Dim Meldung As String = ""
        Dim Abgelehnt As String = ""
        ' Receives the exception of the reset click, which Record.Exception catches instead of
        ' letting it fail the test.
        Dim Ende As Exception = Nothing
        ' After the reset the program saves its settings and ends (End): the test stops it in that
        ' save, so that the test run goes on.
        Dim KeinEnde As Configuration.SettingsSavingEventHandler = Sub(s, e) Throw New OperationCanceledException("Programmende")
        Try
            ' The folder dialog opens on the last backup folder; it is confirmed as it is.
            My.Settings.DatensicherungsPfad = Ziel
            ImFenster(Sub()
                          Dim f As New FRM_System
                          f.Show()
                          f.ButtonMenueSonstiges.PerformClick()
                          ' The backup runs first, while the database still exists.
                          Meldung = Datensicherung(f)

                          ' The admin prompt takes only the PIN of a user with rights; a wrong confirmation
                          ' code would stop a reset that got further.
                          Dim Abbruch As IDisposable = Nothing
                          ' This PIN belongs to no user with rights, so a message box appears; its
                          ' title is recorded for the check below.
                          Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "213819737111"))
                              Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                        Abgelehnt = m.Label_Title.Text
                                                                        ' The watcher for a further code box is armed only
                                                                        ' once the message shows, so it cannot act on the
                                                                        ' PIN box itself.
                                                                        Abbruch = BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "1"))
                                                                        m.ButtonJa.PerformClick()
                                                                    End Sub)
                                  f.Button_SOReset.PerformClick()
                              End Using
                          End Using
                          ' Disposed whether or not that box appeared, so its timer cannot act
                          ' during the second reset.
                          Abbruch?.Dispose()

                          ' Admin PIN, the warning, then the code 124578.
                          AddHandler My.Settings.SettingsSaving, KeinEnde
                          Dim Bestaetigung As IDisposable = Nothing
                          Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "1234"))
                              Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                        ' As above, the confirmation code box is only
                                                                        ' watched once the warning is on screen.
                                                                        Bestaetigung = BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "124578"))
                                                                        m.ButtonJa.PerformClick()
                                                                    End Sub)
                                  ' The handler's OperationCanceledException from the settings
                                  ' save ends up here; its message "Programmende" proves the reset
                                  ' reached that save.
                                  Ende = Record.Exception(Sub() f.Button_SOReset.PerformClick())
                              End Using
                          End Using
                          Bestaetigung?.Dispose()
                          f.Close()
                      End Sub)
        Finally
            ' Removed in every case, so settings saves in later tests go through.
            RemoveHandler My.Settings.SettingsSaving, KeinEnde
            My.Settings.DatensicherungsPfad = Vorher(0) : My.Settings.EFSTA_Kassennummer = Vorher(1)
        End Try

        Assert.Equal("Die Datensicherung wurde durchgeführt.", Meldung)
        Using Zip As Compression.ZipArchive = Compression.ZipFile.OpenRead(Directory.GetFiles(Ziel, "*.zip").Single())
            ' Entry names are normalised to forward slashes so the checks do not depend on the
            ' separator used in the archive.
            Dim Eintraege As String() = Zip.Entries.Select(Function(z) z.FullName.Replace("\", "/")).ToArray()
            Assert.Contains("Umsaetze.mdb", Eintraege)
            Assert.Contains("TalveLia.log", Eintraege)
            Assert.Contains("WSRV/start.html", Eintraege)
        End Using

        Assert.Equal("Rechte fehlen", Abgelehnt)
        Assert.Equal("Programmende", Ende?.Message)
        Assert.False(File.Exists("c:/TalveLia/Umsaetze.mdb"))
        ' The database was moved aside rather than deleted: exactly one file named Umsaetze.mdb
        ' followed by 12 digits, and not empty.
        Dim Beiseite As String = Directory.GetFiles("c:/TalveLia", "Umsaetze.mdb*").Single()
        Assert.Matches("Umsaetze\.mdb\d{12}$", Beiseite)
        Assert.True(New FileInfo(Beiseite).Length > 0)
        ' The next start creates an empty database.
        ErstelleDatenbankWennNichtVorhanden()
        Assert.Empty(Zeilen("SELECT * FROM Rechnungen"))
    End Sub

    <Fact>
    Public Sub Datensicherung_MitGesperrterDatei_LaesstDasFormularBedienbar()
        Dim Ziel As String = Path.Combine(Arbeitsordner, "Sicherung")
        Directory.CreateDirectory(Ziel)
        Dim Vorher As String = My.Settings.DatensicherungsPfad
        Dim Meldung As String = ""
        Try
            My.Settings.DatensicherungsPfad = Ziel
            ' FileShare.None keeps the file locked for the whole backup, because the Using block
            ' spans the window call.
            Using Gesperrt As New FileStream("c:/TalveLia/gesperrt.dat", FileMode.Create, FileAccess.ReadWrite, FileShare.None)
                ImFenster(Sub()
                              Dim f As New FRM_System
                              f.Show()
                              f.ButtonMenueSonstiges.PerformClick()
                              Meldung = Datensicherung(f)
                              ' After the failure the form is enabled again and the cursor is back
                              ' to default.
                              Assert.True(f.Enabled)
                              Assert.Equal(Cursors.Default, f.Cursor)
                              f.Close()
                          End Sub)
            End Using
        Finally
            My.Settings.DatensicherungsPfad = Vorher
        End Try
        Assert.StartsWith("Es ist ein Problem bei der Datensicherung aufgetreten:", Meldung)
        Assert.Contains("gesperrt.dat", Meldung)
        ' A failed backup leaves no archive in the target folder.
        Assert.Empty(Directory.GetFiles(Ziel))
    End Sub

    ''' <summary>
    ''' Stands in for the fiscal service for one request: when the invoice worker connects to
    ''' 127.0.0.1:5618, runs Aktion and drops the connection (the invoice gets the outage text).
    ''' </summary>
    Private Shared Sub BeiDerNaechstenSignatur(Aktion As Action)
        ' Listens on loopback at the program's fiscal-service port; the background thread accepts
        ' exactly one connection, runs Aktion while it is open, then closes it and stops
        ' listening, so any later attempt finds no listener.
        Dim Dienst As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, EFSTA_Port)
        Dienst.Start()
        Dim t As New Threading.Thread(Sub()
                                          Using Verbindung As Net.Sockets.TcpClient = Dienst.AcceptTcpClient()
                                              Aktion()
                                          End Using
                                          Dienst.Stop()
                                      End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Shared Sub Fuehre(SQL As String)
        ' Opens its own connection for each statement and closes it in Finally even when the
        ' statement fails.
        Dim cn As Data.OleDb.OleDbConnection = Datenbankverbindung()
        cn.Open()
        Try
            Call New Data.OleDb.OleDbCommand(SQL, cn).ExecuteNonQuery()
        Finally
            cn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DatenbankBeschaeftigt_DieRechnungKommtTrotzdemInDieDatenbank()
        RichteKasseEin()
        My.Settings.EFSTA_IP = "127.0.0.1"
        My.Settings.EFSTA_active = True
        Dim Log As Func(Of String) = Function()
                                         ' FileShare.ReadWrite allows reading the log while the
                                         ' program still has it open for writing.
                                         Using Leser As New StreamReader(New FileStream("c:/TalveLia/TalveLia.log", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                                             Return Leser.ReadToEnd()
                                         End Using
                                     End Function
        ' BeginInvoke queues the Close on the box's own thread instead of closing it inside the
        ' watcher's callback.
        Dim Schliesse As Action(Of Form) = Sub(b) b.BeginInvoke(New MethodInvoker(AddressOf b.Close))

        ' The database is gone once the number is drawn; both attempts to open it fail. The next run
        ' after its return stores the invoice.
        BeiDerNaechstenSignatur(Sub() File.Move("c:/TalveLia/Umsaetze.mdb", "c:/TalveLia/weg.mdb"))
        ' Beobachte stops its timer after acting, so this watcher closes only the first box with
        ' that title.
        Using BeiFenster("Datenbank beschäftigt", Schliesse)
            Buche(5, 1)
            Seite("/bo/tische.html?TABLE=2001")
            ' The log entry marks the second failed attempt; only then is the database put back.
            WarteBis(Function() Log().Contains("RECHNUNGSDRUCK:"), "zweiter Fehlschlag")
        End Using
        File.Move("c:/TalveLia/weg.mdb", "c:/TalveLia/Umsaetze.mdb")
        ' Waits for the invoice's slip, which shows that the stored retry went through.
        Belege("Kasse", 1)

        ' The header can't be written at the first try (an invoice with the same number is in the way);
        ' the second try after the message writes it.
        Fuehre("CREATE UNIQUE INDEX Nummer ON Rechnungen (Rechnungsnummer)")
        BeiDerNaechstenSignatur(Sub() Fuehre("INSERT INTO Rechnungen (Rechnungsnummer) VALUES (2)"))
        Using BeiFenster("Datenbank beschäftigt", Sub(b)
                                                     ' Only the blocking row has no table, so deleting it
                                                     ' before closing the box lets the retry write
                                                     ' invoice 2.
                                                     Fuehre("DELETE FROM Rechnungen WHERE Tisch IS NULL")
                                                     Schliesse(b)
                                                 End Sub)
            Buche(6, 1)
            Seite("/bo/tische.html?TABLE=2001")
            Belege("Kasse", 2)
        End Using

        ' Each invoice is stored exactly once, numbers 1 and 2 in order for tables 5 and 6, and
        ' the blocking row is gone.
        Assert.Equal({"1 5 3,5", "2 6 3,5"}, Zeilen("SELECT * FROM Rechnungen ORDER BY Rechnungsnummer").Select(Function(z) z("Rechnungsnummer") & " " & z("Tisch") & " " & z("SummeBar")))
        Assert.Equal({"1 Cola", "2 Cola"}, Zeilen("SELECT * FROM Umsaetze ORDER BY ID").Select(Function(z) z("Rechnungsnummer") & " " & z("Bezeichnung")))
    End Sub
End Class
