Imports System.IO
Imports Xunit

''' <summary>
''' Issue 4: invoices from the phone (jobs 11, 12), the sales database, reprints and cancellations
''' (job 16) and the finance export. Table 5 holds 2 Cola 3,50 (20 %) and 1 Schnitzel 12,90 (10 %).
''' </summary>
Public Class RechnungTests
    Inherits TestBasis

    Private Shared Sub BarRechnungFuerTisch5()
        Buche(5, 1, 1, 2)
        Seite("/bo/tische.html?TABLE=2001")
        Belege("Kasse", 1)
    End Sub

    <Fact>
    Public Sub Bar_SchreibtRechnungUndUmsaetze_DrucktSie_UndGibtDenTischFrei()
        RichteKasseEin()
        Buche(5, 1, 1, 2)
        Assert.Contains("<b>19,90</b>", Seite("/bo/rechnung.html"))

        Seite("/bo/tische.html?TABLE=2001")

        Dim Rechnung As String = Belege("Kasse", 1).Single()
        Dim Kopf As Dictionary(Of String, Object) = Zeilen("SELECT * FROM Rechnungen").Single()
        Assert.Equal(1L, CLng(Kopf("Rechnungsnummer")))
        Assert.Equal("RECHNUNG BAR", Kopf("Zahlart"))
        Assert.Equal("Anna", Kopf("BedienerName"))
        Assert.Equal(5, CInt(Kopf("Tisch")))
        Assert.Equal(19.9, CDbl(Kopf("SummeBar")), 6)
        Assert.Equal(0.0, CDbl(Kopf("SummeUnbar")))
        Assert.Equal(7.0, CDbl(Kopf("SummeA")), 6)
        Assert.Equal(12.9, CDbl(Kopf("SummeB")), 6)
        Assert.Equal({"2 Cola 3,5 20", "1 Schnitzel 12,9 10"},
                     Zeilen("SELECT * FROM Umsaetze WHERE Rechnungsnummer = 1 ORDER BY ID").Select(Function(z) z("Menge") & " " & z("Bezeichnung") & " " & z("Preis") & " " & z("Steuer")))

        Assert.Contains("RECHNUNG BAR DEMOVERSION", Rechnung)
        Assert.Matches("(?m)^2x +Cola +7,00 A\r?$", Rechnung)
        Assert.Matches("(?m)^1x +Schnitzel +12,90 B\r?$", Rechnung)
        Assert.Contains("€ DEMO", Rechnung)
        Assert.Matches("A: 20% Steuer: +1,17", Rechnung)
        Assert.Matches("B: 10% Steuer: +1,17", Rechnung)
        Assert.Contains("Es bediente Sie Anna", Rechnung)
        Assert.Equal(0, Tischliste(5).Status)
        Assert.Equal(0, TischAusDatei(5).Artikelnummer(1))
    End Sub

    <Fact>
    Public Sub TeilrechnungKarte_BuchtNurDenMarkiertenTeil_DerRestBleibt()
        RichteKasseEin()
        Buche(5, 1, 1, 2)
        Dim Cola As String = ZeilenID(Seite("/bo/rechnung.html"), "Cola")
        Assert.Contains("<font color=""yellow"">3,50</font>", Seite("/bo/rechnung.html?ARTID=" & Cola & "&ACTION=MARKTEXT"))

        Seite("/bo/tische.html?TABLE=2012")

        Assert.Contains("RECHNUNG KARTE DEMOVERSION", Belege("Kasse", 1).Single())
        Dim Kopf As Dictionary(Of String, Object) = Zeilen("SELECT * FROM Rechnungen").Single()
        Assert.Equal(3.5, CDbl(Kopf("SummeUnbar")), 6)
        Assert.Equal(0.0, CDbl(Kopf("SummeBar")))
        Assert.Equal({"1 Cola"}, Zeilen("SELECT * FROM Umsaetze").Select(Function(z) z("Menge") & " " & z("Bezeichnung")))
        Dim Rest As TischDaten = TischAusDatei(5)
        Assert.Equal({"1 Cola", "1 Schnitzel"}, {Rest.Menge(1) & " " & Rest.Artikelbezeichnung(1), Rest.Menge(2) & " " & Rest.Artikelbezeichnung(2)})
        Assert.Equal(0.0, Rest.SplitMenge(1))
        Assert.Equal(1, Tischliste(5).Status)
        Assert.Equal(16.4, Tischliste(5).Summe, 6)
    End Sub

    <Fact>
    Public Sub Infobeleg_DrucktOhneNummer_UndSchreibtNichtsInDieDatenbank()
        RichteKasseEin()
        Buche(5, 1, 1, 2)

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
        Benutzer(1).Anzeige = 4
        Buche(5, 1)

        Assert.Contains("Rechnung wird erstellt", Seite("/bo/tische.html?TABLE=2001"))
        Dim Html As String = Seite("/bo/druck.html?ACTION=LAST")

        Assert.Contains("onload=""window.print();""", Html)
        Assert.Contains("Nr. 1", Html)
        Assert.Single(Zeilen("SELECT * FROM Rechnungen"))
        WarteBis(AddressOf WarteschlangenLeer, "leere Druckwarteschlangen")
        Threading.Thread.Sleep(500)
        Assert.Empty(Belege("Kasse"))
    End Sub

    <Fact>
    Public Sub Funktionen_NachdruckListe_DruckHtml_UndKopieAmServer()
        RichteKasseEin()
        BarRechnungFuerTisch5()

        Dim Funktionen As String = Seite("/bo/funktionen.html")
        Assert.Contains("druck.html?RECNR=00001'>00001 | </a>", Funktionen)
        Assert.Contains(">T5 | " & Now.ToString("dd.MM."), Funktionen)
        Assert.Contains(">19,90</a>", Funktionen)

        Dim Html As String = Seite("/bo/druck.html?RECNR=1")
        Assert.Contains("<b>RECHNUNG BAR</b><br>Nr. 1<br>Tisch 5", Html)
        Assert.Contains("A: 20% Steuer auf 5,83 netto:<br>B: 10% Steuer auf 11,73 netto:", Html)
        Assert.Contains(">1,17<br>1,17<br><", Html)
        Assert.Contains("Es bediente Sie Anna.", Html)
        Assert.Contains("<b>DEMO</b>", Html)
        ' An unknown number leads back to the functions page.
        Assert.Contains("FUNKTIONEN - Anna", Seite("/bo/druck.html?RECNR=99"))

        Seite("/bo/druck.html?RECNR=1&ACTION=PRINT")
        Dim Kopie As String = Belege("Kasse", 2)(1)
        Assert.Contains("RECHNUNG BAR DEMOVERSION", Kopie)
        Assert.Matches("(?m)^2x +Cola +7,00 A\r?$", Kopie)
        Assert.Single(Zeilen("SELECT * FROM Rechnungen"))
    End Sub

    <Fact>
    Public Sub Storno_NurMitRechten_DruecktGutschriftAufDemDruckerVonSlot0()
        RichteKasseEin()
        Benutzer(0).Rechnungsdrucker = "Theke"
        Benutzer(2).Name = "Bert" : Benutzer(2).LoginPasswort = "1111" : Benutzer(2).Rechte = 0
        BarRechnungFuerTisch5()

        ImFenster(Sub()
                      Dim f As New FRM_Nachdruck
                      f.Show()
                      Assert.Equal("1", f.Listview_rechnungen.Items(0).Text)
                      For Each Pin As String In {"1111", "1234"}
                          f.Listview_rechnungen.Items(0).Selected = True
                          Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m) m.ButtonJa.PerformClick())
                              Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, Pin))
                                  f.Button_Storno.PerformClick()
                              End Using
                          End Using
                          If Pin = "1111" Then Assert.True(WarteschlangenLeer())
                      Next
                      f.Close()
                  End Sub)

        Dim Gutschrift As String = Belege("Theke", 1).Single()
        Assert.Contains("GUTSCHRIFT", Gutschrift)
        Assert.Contains("aus Rechnung 1 vom", Gutschrift)
        Assert.Matches("(?m)^-2x +Cola +-7,00 A\r?$", Gutschrift)
        Dim Koepfe As List(Of Dictionary(Of String, Object)) = Zeilen("SELECT * FROM Rechnungen ORDER BY Rechnungsnummer")
        Assert.Equal(2, Koepfe.Count)
        Assert.Equal(-19.9, CDbl(Koepfe(1)("SummeBar")), 6)
        Assert.Contains("GUTSCHRIFT", Koepfe(1)("Gast_memo").ToString())
        Assert.Equal({-2.0, -1.0}, Zeilen("SELECT Menge FROM Umsaetze WHERE Rechnungsnummer = 2 ORDER BY ID").Select(Function(z) CDbl(z("Menge"))))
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
        Assert.Equal(2, Csv.Length)
        Assert.StartsWith("ID;Datum;Rechnungsnummer;", Csv(0))
        Assert.Contains(";""Anna"";""RECHNUNG BAR"";", Csv(1))
        Assert.Equal(3, File.ReadAllLines(Path.Combine(Ordner, "Umsaetze.csv")).Length)
        Assert.Equal("Anna", XDocument.Load(Path.Combine(Ordner, "Rechnungen.xml")).Root.Element("Zeile").Element("BedienerName").Value)
        Assert.Equal({"Cola", "Schnitzel"}, XDocument.Load(Path.Combine(Ordner, "Umsaetze.xml")).Root.Elements("Zeile").Select(Function(z) z.Element("Bezeichnung").Value))
    End Sub
End Class
