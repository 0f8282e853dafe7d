Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' A test shop and a phone that talks to the program's real web server.
''' </summary>
Friend Module Kasse

    ''' <summary>
    ''' After the program's start (folders, database): slot 1 "Anna" (administrator, PIN 1234,
    ''' invoice printer "Kasse"), licensed and approved; articles 1 Cola 3,50 (20 %, printer "Bar"),
    ''' 2 Schnitzel 12,90 (10 %, "Kueche", Folgeartikel "3,4"), 3 Pommes 0,00 and 4 Salat 1,50
    ''' ("Kueche"); the main window, which runs the web server and both print workers.
    ''' </summary>
    Sub RichteKasseEin()
        StarteProgramm()
        With Benutzer(1)
            .Name = "Anna" : .LoginPasswort = "1234" : .Rechte = 3 : .Rechnungsdrucker = "Kasse"
            .Aktiv = True : .LizenzlaufzeitBis = Now.AddDays(31) : .LetzterZugriff = Now
        End With
        SetzeArtikel(1, "Cola", 3.5, SteuerA, "Bar")
        SetzeArtikel(2, "Schnitzel", 12.9, SteuerB, "Kueche", "3,4")
        SetzeArtikel(3, "Pommes", 0, SteuerB, "Kueche")
        SetzeArtikel(4, "Salat", 1.5, SteuerB, "Kueche")
        ImFenster(Sub() ZeigeHauptform())
    End Sub

    Sub SetzeArtikel(Nr As Integer, Name As String, Preis As Double, Steuer As Double, Drucker As String, Optional Folgeartikel As String = "")
        With Artikel(Nr)
            .Artikelbezeichnung = Name : .Tastenbezeichnung = Name : .Preis = Preis : .Steuer = Steuer
            .Drucker = Drucker : .Farbe = "GREEN" : .Folgeartikel = Folgeartikel
        End With
    End Sub

    ''' <summary>
    ''' A browser's GET from the loopback address Von to the web server's port, with the Host header
    ''' Host:Port (the address the phone typed); returns the page as the server sent it.
    ''' </summary>
    Function Seite(Pfad As String, Optional Port As Integer = 9090, Optional Von As String = "127.0.0.2", Optional Host As String = "192.0.2.2") As String
        Using Verbindung As New TcpClient(New IPEndPoint(IPAddress.Parse(Von), 0))
            Verbindung.ReceiveTimeout = 60000
            Verbindung.Connect(IPAddress.Loopback, Port)
            Dim Strom As NetworkStream = Verbindung.GetStream()
            Dim Anfrage As Byte() = Text.Encoding.ASCII.GetBytes("GET " & Pfad & " HTTP/1.1" & vbCrLf & "Host: " & Host & If(Port = 80, "", ":" & Port) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            Strom.Write(Anfrage, 0, Anfrage.Length)
            Using Puffer As New MemoryStream
                Strom.CopyTo(Puffer)
                Dim Antwort As String = Text.Encoding.Default.GetString(Puffer.ToArray())
                Assert.StartsWith("HTTP/1.1 200", Antwort)
                Return Antwort.Substring(Antwort.IndexOf(vbCrLf & vbCrLf) + 4)
            End Using
        End Using
    End Function

    ''' <summary>Opens the table on the phone and books the articles one by one; returns the last answer.</summary>
    Function Buche(TischNr As Integer, ParamArray Artikelnummern() As Integer) As String
        Dim Antwort As String = Seite("/bo/buchen.html?TABLE=" & TischNr)
        For Each Nr As Integer In Artikelnummern
            Antwort = Seite("/bo/gebuchteartikel.html?ART=" & Nr)
        Next
        Return Antwort
    End Function

    ''' <summary>
    ''' Hands an invoice to the invoice worker as the invoice buttons do (one line of quantity 1 per
    ''' article, at the given time) and waits until the worker has taken it.
    ''' </summary>
    Sub StelleRechnung(User As Integer, Zahlart As String, Datum As DateTime, ParamArray Artikelnummern() As Integer)
        Dim ID As String = Guid.NewGuid().ToString("N")
        Dim Frei As Integer = 1
        For Each Nr As Integer In Artikelnummern
            While Not String.IsNullOrEmpty(RechnungsStack(Frei).ID)
                Frei += 1
            End While
            RechnungsStack(Frei) = New RechnungsStackDaten With {
                .User = User, .Zahlart = Zahlart, .Datum = Datum, .Empfaenger = "", .FiskalText = "", .FiskalQRCode = "",
                .Menge = 1, .Artikelnummer = Nr, .Artikelbezeichnung = Artikel(Nr).Artikelbezeichnung,
                .Preis = Artikel(Nr).Preis, .SteuerDesArtikels = Artikel(Nr).Steuer, .Tisch = 1, .ID = ID}
        Next
        WarteBis(AddressOf WarteschlangenLeer, "Rechnung vom Rechnungsdruck übernommen")
    End Sub

    ''' <summary>The line id (HauptID) behind a line's text link in a booked-articles or invoice page.</summary>
    Function ZeilenID(Html As String, Bezeichnung As String) As String
        Dim m As Match = Regex.Match(Html, "ARTID=(\d+)&ACTION=MARKTEXT'><font color='[^']*'>(?:<b>|&nbsp;&boxur; )?" & Regex.Escape(Bezeichnung) & "<")
        Assert.True(m.Success, "Zeile '" & Bezeichnung & "' fehlt")
        Return m.Groups(1).Value
    End Function

    ''' <summary>The table's file as the program reads it (into the otherwise unused working copy of slot 9).</summary>
    Function TischAusDatei(TischNr As Integer) As TischDaten
        LadeTisch(9, TischNr)
        Return Tisch(9)
    End Function

    ''' <summary>Rows of a query on Umsaetze.mdb, read with System.Data.OleDb as the program reads them.</summary>
    Function Zeilen(SQL As String) As List(Of Dictionary(Of String, Object))
        Dim Liste As New List(Of Dictionary(Of String, Object))
        Dim cn As OleDbConnection = Datenbankverbindung()
        cn.Open()
        Try
            Dim rdr As OleDbDataReader = New OleDbCommand(SQL, cn).ExecuteReader()
            While rdr.Read()
                Dim Zeile As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For i As Integer = 0 To rdr.FieldCount - 1
                    Zeile(rdr.GetName(i)) = rdr.GetValue(i)
                Next
                Liste.Add(Zeile)
            End While
            rdr.Close()
        Finally
            cn.Close()
        End Try
        Return Liste
    End Function
End Module
