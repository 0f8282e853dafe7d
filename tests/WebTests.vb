Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The pages a phone gets from the program's web server.</summary>
Public Class WebTests
    Inherits TestBasis

    ''' <summary>Class and name of a slot on the start page, e.g. "BTNGREEN Anna".</summary>
    Private Shared Function Slot(Startseite As String, Port As Integer) As String
        ' Captures the class attribute and the link text of the slot whose data-p equals Port;
        ' [^<]* stops at the next tag, so a slot without a name yields the class plus a trailing
        ' space, e.g. class="BTNGRAY"><a href="x" data-p="9099"> gives "BTNGRAY ".
        Dim m As Match = Regex.Match(Startseite, "class=""(\w+)""><a href=""[^""]*"" data-p=""" & Port & """>([^<]*)")
        Assert.True(m.Success, "Slot " & Port & " fehlt")
        Return m.Groups(1).Value & " " & m.Groups(2).Value
    End Function

    <Fact>
    Public Sub Startseite_UndAnmeldung_NeuesGeraet_ZweiteIP_InaktiverSlot_FalscherPort()
        RichteKasseEin()
        ' With no last access Anna's slot (Benutzer(1), port 9090) is expected green; after
        ' release below it turns red, while Bert on 9091 stays gray throughout.
        Benutzer(1).LetzterZugriff = Nothing
        Benutzer(2).Name = "Bert"
        Benutzer(0).Aktiv = True : Benutzer(0).LizenzlaufzeitBis = Now.AddDays(31)

        Dim Start As String = Seite("/", 80)
        Assert.Equal("BTNGREEN Anna", Slot(Start, 9090))
        Assert.Equal("BTNGRAY Bert", Slot(Start, 9091))
        ' Slot 9099 has no name, so Slot returns "BTNGRAY " with the trailing space.
        Assert.Equal("BTNGRAY ", Slot(Start, 9099))
        Assert.DoesNotContain("#NAME", Start)
        ' A request for a page that does not exist still gets markup containing the 9099 slot
        ' link.
        Assert.Contains("data-p=""9099""", Seite("/bo/gibtsnicht.html"))

        ' A new device waits until the slot is clicked in the main window.
        Assert.Contains("FREIGABE NOTWENDIG", Seite("/bo/tische.html"))
        ' The first request from an unknown device raises the request flag for slot 1;
        ' AktiviereBenutzerAnfrage then shows it as a DodgerBlue button, and clicking that button
        ' releases the device and clears the flag.
        Assert.True(Global_Nutzeranfrage(1))
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      Haupt.AktiviereBenutzerAnfrage()
                      Assert.Equal(Color.DodgerBlue, Haupt.Button_Benutzer1.BackColor)
                      Haupt.Button_Benutzer1.PerformClick()
                  End Sub)
        Assert.False(Global_Nutzeranfrage(1))
        Assert.Contains("tischwahl.html", Seite("/bo/tische.html"))
        ' After release the slot is bound to the address the earlier requests came from.
        Assert.Equal("127.0.0.2", Benutzer(1).VonIP)
        Assert.Equal("BTNRED Anna", Slot(Seite("/", 80), 9090))

        ' The same port from a second address is refused while slot 1 is bound to 127.0.0.2.
        Assert.Contains("NUR 1 BENUTZER PRO PORT", Seite("/bo/tische.html", Von:="127.0.0.3"))
        ' Bert's slot is unavailable, yet the request still raises his request flag.
        Assert.Contains("BENUTZER NICHT VERFÜGBAR", Seite("/bo/tische.html", 9091))
        Assert.True(Global_Nutzeranfrage(2))
        ' The local port is for the PC itself, the mobile ports for phones.
        Assert.Contains("Falscher Port", Seite("/bo/tische.html", Host:="localhost"))
        Assert.Contains("Falscher Port", Seite("/bo/tische.html", 9089))
        Assert.Contains("tischwahl.html", Seite("/bo/tische.html", 9089, "127.0.0.1", "localhost"))
    End Sub

    <Fact>
    Public Sub Buchen_Modifikator_UndMarkierteZeileAendern()
        RichteKasseEin()
        ' Books two Cola rows; ART=2 adds the Schnitzel and returns its modifier page, whose
        ' MAINID ties the Salat (ART=4) to it as a child row.
        Buche(5, 1, 1)
        Dim Modifikationen As String = Seite("/bo/gebuchteartikel.html?ART=2")
        Assert.Contains(">Pommes<", Modifikationen)
        Assert.Contains(">Salat<", Modifikationen)
        Seite("/bo/gebuchteartikel.html?ART=4&MAINID=" & Regex.Match(Modifikationen, "MAINID=(\d+)").Groups(1).Value)

        Dim Liste As String = Seite("/bo/gebuchteartikel.html")
        Dim t As TischDaten = TischAusDatei(5)
        ' Row 0 is skipped; rows 1 to 5 hold Cola, Cola, Schnitzel, Salat and an empty row.
        Assert.Equal({1, 1, 2, 4, 0}, t.Artikelnummer.Skip(1).Take(5).ToArray())
        ' The Salat row points to the Schnitzel row through ParrentID = HauptID.
        Assert.Equal(t.HauptID(3), t.ParrentID(4))
        Assert.Equal(ZeilenID(Liste, "Salat"), t.HauptID(4))
        Assert.Equal(1, Tischliste(5).Status)

        ' Mark the first Cola: +1, -1, then price and text in one form.
        Seite("/bo/gebuchteartikel.html?ARTID=" & ZeilenID(Liste, "Cola") & "&ACTION=MARKMENGE")
        ' The mark set by ARTID persists, so later MARKMENGE requests without ARTID act on the
        ' first Cola only.
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=1")
        Assert.Equal(2.0, TischAusDatei(5).Menge(1))
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=-1")
        Assert.Equal(1.0, TischAusDatei(5).Menge(1))
        ' The price is sent with a dot and the text URL-encoded; only the marked row changes, the
        ' second Cola keeps 3.50.
        Seite("/bo/gebuchteartikel.html?PRICE=3.80&ARTTEXT=Cola%20Zero&FORMULAR=AENDERN&ACTION=MARKMENGE")
        t = TischAusDatei(5)
        Assert.Equal(3.8, t.Preis(1))
        Assert.Equal("Cola Zero", t.Artikelbezeichnung(1))
        Assert.Equal(3.5, t.Preis(2))

        ' Deleting the Schnitzel deletes its Salat too.
        Seite("/bo/gebuchteartikel.html?ARTID=" & ZeilenID(Liste, "Schnitzel") & "&ACTION=MARKMENGE")
        ' DEL zeroes the marked Schnitzel and its child Salat, leaving the Cola in row 2 at 1.
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=DEL")
        t = TischAusDatei(5)
        Assert.Equal(0.0, t.Menge(3))
        Assert.Equal(0.0, t.Menge(4))
        Assert.Equal(1.0, t.Menge(2))
    End Sub

    <Fact>
    Public Sub Fertig_DrucktJeDruckerEinenBeleg_UndZweitesFertigNichts()
        RichteKasseEin()
        Buche(5, 1, 1)
        Dim Modifikationen As String = Seite("/bo/gebuchteartikel.html?ART=2")
        Seite("/bo/gebuchteartikel.html?ART=4&MAINID=" & Regex.Match(Modifikationen, "MAINID=(\d+)").Groups(1).Value)

        ' TABLE=2000 finishes the table and sends one receipt to each printer with new items.
        Seite("/bo/tische.html?TABLE=2000")

        Dim Bar As String = Belege("Bar", 1).Single()
        Dim Kueche As String = Belege("Kueche", 1).Single()
        Assert.Contains("T5", Bar)
        Assert.Contains("Bediener: Anna", Bar)
        ' The two Cola rows appear as one "2x" line; on the kitchen receipt the Salat is indented
        ' under the Schnitzel and the count reads 1 Artikel.
        Assert.Matches("(?m)^2x +Cola\r?$", Bar)
        Assert.Matches("(?m)^1x +Schnitzel\r?$", Kueche)
        Assert.Matches("(?m)^ +1x +Salat\r?$", Kueche)
        Assert.Contains("1 Artikel", Kueche)
        ' The total 21,40 is 2 × 3,50 for Cola plus 14,40 for Schnitzel with Salat, shown with a
        ' decimal comma.
        Assert.Contains("class=""BTNGOLD"" width=""50%""><a href=""buchen.html?TABLE=5"" target=""_top""><div>TISCH 5 | 21,40</div>", Seite("/bo/tischwahl.html"))

        ' Nothing new on the table: nothing new to print.
        Buche(5)
        Seite("/bo/tische.html?TABLE=2000")
        ' Gives any late print job time to appear before the receipts are counted.
        Threading.Thread.Sleep(1000)
        Assert.Single(Belege("Bar"))
        Assert.Single(Belege("Kueche"))
        ' Row 1 records 2 as printed, matching the 2x Cola already on the Bar receipt, so the
        ' second finish has nothing new.
        Assert.Equal(2.0, TischAusDatei(5).MengeGedruckt(1))
    End Sub

    <Fact>
    Public Sub Funktionen_TischUmsetzen_Testdruck_UndLogout()
        RichteKasseEin()
        Buche(5, 1)
        Buche(8, 1)

        ' Moving to a free table deletes the source file and carries over the status: table 7
        ' becomes 1, table 5 becomes 0.
        Assert.Contains("Tisch umsetzen 5>7 erfolgreich!", Seite("/bo/funktionen.html?ACTION=UMSETZEN&QUELLTISCH=5&ZIELTISCH=7"))
        Assert.False(File.Exists(TischVerzeichnis & "Tisch5.dat"))
        Assert.Equal("Cola", TischAusDatei(7).Artikelbezeichnung(1))
        Assert.Equal(1, Tischliste(7).Status)
        Assert.Equal(0, Tischliste(5).Status)
        ' Onto an occupied table: refused, both stay.
        Assert.Contains("Tisch umsetzen 7>8 nicht möglich!", Seite("/bo/funktionen.html?ACTION=UMSETZEN&QUELLTISCH=7&ZIELTISCH=8"))
        Assert.Equal("Cola", TischAusDatei(7).Artikelbezeichnung(1))

        Assert.Contains("Testdruck wurde zum Drucker <font color='#0c0'>'Kasse'</font> gesendet", Seite("/bo/funktionen.html?ACTION=PRINTTEST"))
        Dim Testdruck As String = Belege("Kasse", 1).Single()
        Assert.Contains("Testdruck", Testdruck)
        Assert.Contains("Bediener: Anna", Testdruck)

        ' Logout clears the bound address, so any device must again wait for release.
        Seite("/bo/funktionen.html?ACTION=LOGOUT")
        Assert.Equal("", Benutzer(1).VonIP)
        Assert.Contains("FREIGABE NOTWENDIG", Seite("/bo/tische.html", Von:="127.0.0.3"))
    End Sub

    <Fact>
    Public Sub OhneRechte_BleibenGedruckteMengeUndPreis()
        RichteKasseEin()
        ' With no rights, printed quantity and price are locked: -1, DEL and the new price below
        ' all leave quantity 1 and price 3.50.
        Benutzer(1).Rechte = 0
        Buche(5, 1)
        Seite("/bo/tische.html?TABLE=2000")
        Belege("Bar", 1)
        Buche(5)
        Dim Cola As String = ZeilenID(Seite("/bo/gebuchteartikel.html"), "Cola")

        Seite("/bo/gebuchteartikel.html?ARTID=" & Cola & "&ACTION=MARKMENGE")
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=-1")
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=DEL")
        Seite("/bo/gebuchteartikel.html?PRICE=0.10&FORMULAR=AENDERN&ACTION=MARKMENGE")
        Dim t As TischDaten = TischAusDatei(5)
        Assert.Equal(1.0, t.Menge(1))
        Assert.Equal(3.5, t.Preis(1))

        ' What is not printed yet may still be taken back.
        Seite("/bo/gebuchteartikel.html?ARTID=" & Cola & "&ACTION=MARKMENGE")
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=1")
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=-1")
        Assert.Equal(1.0, TischAusDatei(5).Menge(1))
        Seite("/bo/gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=-1")
        Assert.Equal(1.0, TischAusDatei(5).Menge(1))
    End Sub

    <Fact>
    Public Sub ArtikelOhneDrucker_HaeltDieKuechenbelegeAndererDruckerNichtAuf()
        RichteKasseEin()
        ' Brot gets an empty printer name; booking it with a Cola must not block the Bar receipt.
        SetzeArtikel(5, "Brot", 2, SteuerB, "")
        Buche(5, 5, 1)
        Seite("/bo/tische.html?TABLE=2000")

        Assert.Matches("(?m)^1x +Cola\r?$", Belege("Bar", 1).Single())
    End Sub

    <Fact>
    Public Sub LokalerKanal_ZeigtDieTischeErstWennSlot0AktivIst()
        RichteKasseEin()
        ' Channel 0 is inactive, so even the right port and host get no tables.
        Assert.Contains("BENUTZER NICHT VERFÜGBAR", Seite("/bo/tische.html", 9089, "127.0.0.1", "localhost"))

        ' The program activates channel 0 with a licence, which the demo has not: the test does it.
        Benutzer(0).Aktiv = True : Benutzer(0).LizenzlaufzeitBis = Now.AddDays(31)
        Dim Tische As String = Seite("/bo/tische.html", 9089, "127.0.0.1", "localhost")

        Assert.Contains("<frameset", Tische)
        Assert.Contains("src=""tischeheader.html""", Tische)
        Assert.Contains("src=""tischwahl.html""", Tische)
        Assert.Equal("127.0.0.1", Benutzer(0).VonIP)
        ' \D after the 1 keeps TABLE=10 and similar from matching.
        Assert.Matches("buchen\.html\?TABLE=1\D", Seite("/bo/tischwahl.html", 9089, "127.0.0.1", "localhost"))
    End Sub

    <Fact>
    Public Sub Bild_DownloadAbgebrochen_DerServerLaeuftWeiter()
        RichteKasseEin()
        ' A phone leaves in the middle of a large picture: its connection is reset.
        File.WriteAllBytes("c:/TalveLia/WSRV/gross.jpg", New Byte(30000000) {})
        Using Verbindung As New Net.Sockets.TcpClient(New Net.IPEndPoint(Net.IPAddress.Parse("127.0.0.2"), 0))
            Verbindung.Connect(Net.IPAddress.Loopback, 9090)
            Dim Anfrage As Byte() = Text.Encoding.ASCII.GetBytes("GET /bo/gross.jpg HTTP/1.1" & vbCrLf & "Host: 192.0.2.2:9090" & vbCrLf & vbCrLf)
            Verbindung.GetStream().Write(Anfrage, 0, Anfrage.Length)
            ' Reads at most 1000 bytes, so the response is abandoned mid-transfer.
            Verbindung.GetStream().Read(New Byte(999) {}, 0, 1000)
            ' Linger on with a zero timeout makes closing the socket send a reset instead of a
            ' normal shutdown.
            Verbindung.LingerState = New Net.Sockets.LingerOption(True, 0)
        End Using
        ' After the reset the server must still answer the start page.
        Threading.Thread.Sleep(2000)
        Assert.Contains("data-p=""9090""", Seite("/", 80))
    End Sub
End Class
