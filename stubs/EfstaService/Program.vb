' EfstaService - stands in for the EFSTA fiscal register service (RKSV signing) for development
' and tests. Not the real EFSTA software. Usage: mono EfstaService.exe [port] [journal file]
'   GET  /state[?TT=..]        -> <StateResponse><State version Recorder RNcloud SC .../></StateResponse>
'   POST /register  <Tra><ESR> -> <TraC><Result RC Warning UserMessage/><Fis Code Label Link .../></TraC>
'   GET  /journal[?TT=..]      -> JSON: registers, compact receipt codes, receipt data
'   GET  /receipt?TT=..&Nr=..  -> JSON of one receipt;  GET /config -> small HTML overview
' Every receipt is appended to the journal file (tab separated) before it is answered, so the
' counters and the hash chain survive restarts.
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Linq

''' <summary>
''' Runs a single-threaded local HTTP service that validates posted receipt XML, numbers each
''' receipt per register, adds it to a running cent turnover and chains it to that register's
''' previous signature, then replies with a compact code. Belege keeps every receipt in order, and
''' Letzte keeps the latest one per register; both are rebuilt from the journal file by LadeJournal
''' before the listener starts. The read endpoints only format these in-memory lists.
''' </summary>
Module Program
    Class Beleg
        Public Nr As Long, TT As String, TN As String, D As String
        Public T As Long, Betraege(4) As Long, Umsatz As Long   ' Cent; Betraege = Steuergruppen A..E
        Public VorSig As String, Sig As String
    End Class

    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ReadOnly Belege As New List(Of Beleg)
    ReadOnly Letzte As New Dictionary(Of String, Beleg)   ' letzter Beleg je Kasse (TT)
    Dim Port As Integer = 5618
    Dim JournalDatei As String = "efsta-journal.tsv"
    Dim Seriennummer As String = ""

    Sub Main(args As String())
        If args.Length > 0 Then Port = Integer.Parse(args(0), Inv)
        If args.Length > 1 Then JournalDatei = args(1)
        LadeJournal()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Prefixes.Add("http://localhost:" & Port & "/")
        listener.Start()
        Console.WriteLine("EfstaService listening on http://127.0.0.1:" & Port & "/ journal " & Path.GetFullPath(JournalDatei) & " (" & Belege.Count & " receipts)")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()   ' one request at a time keeps the chain in order
            Try
                Bearbeite(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try
                    Antworte(ctx, 500, "text/xml", Fehler("Interner Fehler: " & ex.Message))
                Catch
                End Try
            End Try
        Loop
    End Sub

    Sub Bearbeite(ctx As HttpListenerContext)
        Dim pfad As String = ctx.Request.Url.AbsolutePath.TrimEnd("/"c).ToLowerInvariant()
        Dim tt As String = ctx.Request.QueryString("TT")
        Dim methode As String = ctx.Request.HttpMethod
        If methode = "GET" AndAlso pfad = "/state" Then
            Dim st As New XElement("State",
                New XAttribute("version", Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()),
                New XAttribute("Recorder", "EfstaService@" & Environment.MachineName & ":" & Port),
                New XAttribute("RNcloud", If(String.IsNullOrEmpty(tt), String.Join(",", Letzte.Keys), tt)),
                New XAttribute("SC", Seriennummer),
                New XAttribute("Receipts", If(tt Is Nothing, Belege.Count, If(Letzte.ContainsKey(tt), Letzte(tt).Nr, 0))),
                New XAttribute("Time", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", Inv)))
            Antworte(ctx, 200, "text/xml", New XElement("StateResponse", st).ToString())
        ElseIf methode = "POST" AndAlso pfad = "/register" Then
            Dim body As String
            Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                body = r.ReadToEnd()
            End Using
            Dim b As Beleg = Nothing
            Dim grund As String = Signiere(body, b)
            If grund <> "" Then
                Console.WriteLine("rejected: " & grund)
                Antworte(ctx, 400, "text/xml", Fehler(grund))
                Return
            End If
            Dim link As String = "http://" & ctx.Request.Url.Authority & "/receipt?TT=" & Uri.EscapeDataString(b.TT) & "&Nr=" & b.Nr
            Dim antwort As New XElement("TraC",
                New XElement("Result", New XAttribute("RC", "OK"), New XAttribute("Warning", ""), New XAttribute("UserMessage", "")),
                New XElement("Fis", New XAttribute("TT", b.TT), New XAttribute("Nr", b.Nr), New XAttribute("TN", b.TN),
                    New XAttribute("Code", Code(b)), New XAttribute("Label", "Signatur: " & b.Sig.Substring(0, 16)), New XAttribute("Link", link)))
            Console.WriteLine("signed " & b.TT & "/" & b.Nr & " TN=" & b.TN & " turnover=" & b.Umsatz)
            Antworte(ctx, 200, "text/xml", antwort.ToString())
        ElseIf methode = "GET" AndAlso pfad = "/journal" Then
            Antworte(ctx, 200, "application/json", Journal(tt))
        ElseIf methode = "GET" AndAlso pfad = "/receipt" Then
            Dim b As Beleg = Belege.Find(Function(x) x.TT = tt AndAlso x.Nr.ToString(Inv) = ctx.Request.QueryString("Nr"))
            If b Is Nothing Then Antworte(ctx, 404, "text/plain", "Beleg nicht gefunden") Else Antworte(ctx, 200, "application/json", BelegJson(b))
        ElseIf methode = "GET" AndAlso (pfad = "/config" OrElse pfad = "") Then
            Dim html As New StringBuilder("<html><body><h3>EfstaService (Testdienst)</h3><p>Seriennummer " & Seriennummer & "</p><table border=1><tr><th>Kasse</th><th>Belege</th><th>Umsatz</th><th>Letzte Signatur</th></tr>")
            For Each l As Beleg In Letzte.Values
                html.Append("<tr><td>" & WebUtility.HtmlEncode(l.TT) & "</td><td>" & l.Nr & "</td><td>" & Betrag(l.Umsatz) & "</td><td>" & l.Sig & "</td></tr>")
            Next
            Antworte(ctx, 200, "text/html", html.Append("</table></body></html>").ToString())
        Else
            Antworte(ctx, 404, "text/plain", "unbekannt: " & methode & " " & pfad)
        End If
    End Sub

    ' Prüft den <Tra>, signiert ihn und schreibt ihn ins Journal. Rückgabe: "" oder der Ablehnungsgrund.
    Function Signiere(body As String, ByRef b As Beleg) As String
        Dim esr As XElement
        Try
            esr = XDocument.Parse(body).Root.Element("ESR")
        Catch ex As Exception
            Return "Kein gültiges XML: " & ex.Message
        End Try
        If esr Is Nothing Then Return "Element Tra/ESR fehlt"
        b = New Beleg With {.TT = CStr(esr.Attribute("TT")), .TN = CStr(esr.Attribute("TN")), .D = CStr(esr.Attribute("D"))}
        If Not GueltigerName(b.TT) Then Return "Kassen-ID TT fehlt oder ungültig"
        If Not GueltigerName(b.TN) Then Return "Belegnummer TN fehlt oder ungültig"
        Dim datum As DateTime
        If b.D Is Nothing OrElse Not DateTime.TryParseExact(b.D, "yyyy-MM-ddTHH:mm:ss", Inv, DateTimeStyles.None, datum) Then Return "Datum D fehlt oder ungültig"
        If esr.Attribute("T") IsNot Nothing AndAlso Not Cent(esr.Attribute("T").Value, b.T) Then Return "Summe T ungültig"
        For Each tax As XElement In esr.Descendants("Tax")
            Dim g As Integer = "ABCDE".IndexOf(If(CStr(tax.Attribute("TaxG")), "?"), StringComparison.Ordinal)
            Dim amt As Long
            If g < 0 OrElse CStr(tax.Attribute("TaxG")).Length <> 1 Then Return "Steuergruppe TaxG ungültig"
            If Not Cent(CStr(tax.Attribute("Amt")), amt) Then Return "Betrag Amt in Gruppe " & CStr(tax.Attribute("TaxG")) & " ungültig"
            b.Betraege(g) += amt
        Next
        ' Dieselbe Belegnummer nochmals (z.B. Wiederholung nach Zeitüberschreitung): gleicher Inhalt -> alte Signatur
        Dim neu As Beleg = b
        Dim alt As Beleg = Belege.Find(Function(x) x.TT = neu.TT AndAlso x.TN = neu.TN)
        If alt IsNot Nothing Then
            If alt.D = b.D AndAlso String.Join(",", alt.Betraege) = String.Join(",", b.Betraege) Then b = alt : Return ""
            Return "Belegnummer " & b.TN & " wurde bereits mit anderem Inhalt signiert"
        End If
        Dim vorher As Beleg = Nothing
        Letzte.TryGetValue(b.TT, vorher)
        b.Nr = If(vorher Is Nothing, 1, vorher.Nr + 1)
        b.Umsatz = If(vorher Is Nothing, 0, vorher.Umsatz) + b.Betraege.Sum()   ' Umsatzzähler in Cent
        b.VorSig = If(vorher Is Nothing, Convert.ToBase64String(Sha(b.TT)), vorher.Sig)   ' Kettenanfang: Hash der Kassen-ID
        ' Sig is a plain SHA-256 hash over the receipt fields and the previous value, with no key,
        ' so anyone can recompute it; a real RKSV receipt instead carries an ECDSA (ES256)
        ' signature made by the register's signature device.
        b.Sig = Convert.ToBase64String(Sha(String.Join("|", b.TT, b.Nr.ToString(Inv), b.TN, b.D, String.Join("|", b.Betraege), b.Umsatz.ToString(Inv), b.VorSig)))
        File.AppendAllText(JournalDatei, String.Join(vbTab, "B", b.Nr.ToString(Inv), b.TT, b.TN, b.D, b.T.ToString(Inv), String.Join(vbTab, b.Betraege), b.Umsatz.ToString(Inv), b.VorSig, b.Sig) & vbLf)
        Belege.Add(b)
        Letzte(b.TT) = b
        Return ""
    End Function

    ' Maschinenlesbarer Code im RKSV-Stil (eigene, vereinfachte Konstruktion)
    Function Code(b As Beleg) As String
        ' The turnover counter goes into the code as the plain big-endian bytes of the cent total;
        ' under RKSV this field is AES-256-ICM encrypted with the register's key, so it cannot be
        ' read from a real code as it can here.
        Dim umsatz As Byte() = BitConverter.GetBytes(b.Umsatz)
        If BitConverter.IsLittleEndian Then Array.Reverse(umsatz)
        Dim vor As Byte() = New Byte(7) {}
        Array.Copy(Convert.FromBase64String(b.VorSig), vor, 8)
        Dim teile As New List(Of String) From {"", "R1-AT1", b.TT, b.TN, b.D}
        teile.AddRange(b.Betraege.Select(Function(x) Betrag(x).Replace(".", ",")))
        teile.AddRange({Convert.ToBase64String(umsatz), Seriennummer, Convert.ToBase64String(vor), b.Sig})
        Return String.Join("_", teile)
    End Function

    Function Journal(tt As String) As String
        Dim liste As List(Of Beleg) = Belege.FindAll(Function(x) String.IsNullOrEmpty(tt) OrElse x.TT = tt)
        Dim kassen As New List(Of String)
        For Each l As Beleg In Letzte.Values
            If String.IsNullOrEmpty(tt) OrElse l.TT = tt Then kassen.Add("{""TT"":" & Js(l.TT) & ",""Belege"":" & l.Nr & ",""Umsatz"":" & Betrag(l.Umsatz) & ",""LetzteSignatur"":" & Js(l.Sig) & "}")
        Next
        Return "{" & vbLf & """Seriennummer"":" & Js(Seriennummer) & "," & vbLf &
            """Kassen"":[" & String.Join(",", kassen) & "]," & vbLf &
            """Belege-kompakt"":[" & vbLf & String.Join("," & vbLf, liste.ConvertAll(Function(x) Js(Code(x)))) & "]," & vbLf &
            """Belege"":[" & vbLf & String.Join("," & vbLf, liste.ConvertAll(AddressOf BelegJson)) & "]" & vbLf & "}" & vbLf
    End Function

    Function BelegJson(b As Beleg) As String
        Dim s As New StringBuilder("{""Nr"":" & b.Nr & ",""TT"":" & Js(b.TT) & ",""TN"":" & Js(b.TN) & ",""D"":" & Js(b.D) & ",""T"":" & Betrag(b.T))
        s.Append(",""Betraege"":{" & String.Join(",", Enumerable.Range(0, 5).Select(Function(g) """" & "ABCDE"(g) & """:" & Betrag(b.Betraege(g)))) & "}")
        Return s.Append(",""Umsatz"":" & Betrag(b.Umsatz) & ",""VorSig"":" & Js(b.VorSig) & ",""Sig"":" & Js(b.Sig) & "}").ToString()
    End Function

    Sub LadeJournal()
        If Not File.Exists(JournalDatei) Then
            Seriennummer = BitConverter.ToString(Guid.NewGuid().ToByteArray(), 0, 8).Replace("-", "")
            File.WriteAllText(JournalDatei, "SC" & vbTab & Seriennummer & vbLf)
            Return
        End If
        For Each zeile As String In File.ReadAllLines(JournalDatei)
            Dim f As String() = zeile.Split(CChar(vbTab))
            If f(0) = "SC" Then Seriennummer = f(1)
            If f(0) <> "B" OrElse f.Length < 14 Then Continue For
            Dim b As New Beleg With {.Nr = Long.Parse(f(1), Inv), .TT = f(2), .TN = f(3), .D = f(4), .T = Long.Parse(f(5), Inv),
                                     .Umsatz = Long.Parse(f(11), Inv), .VorSig = f(12), .Sig = f(13)}
            For g As Integer = 0 To 4
                b.Betraege(g) = Long.Parse(f(6 + g), Inv)
            Next
            Belege.Add(b)
            Letzte(b.TT) = b
        Next
    End Sub

    Function GueltigerName(s As String) As Boolean   ' "_" trennt die Felder im Code
        Return Not String.IsNullOrEmpty(s) AndAlso Not s.Contains("_") AndAlso Not s.Any(AddressOf Char.IsControl)
    End Function

    Function Cent(s As String, ByRef wert As Long) As Boolean
        Dim d As Decimal
        If s Is Nothing OrElse Not Decimal.TryParse(s, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, Inv, d) Then Return False
        wert = CLng(Math.Round(d * 100D, MidpointRounding.AwayFromZero))
        Return True
    End Function

    Function Betrag(cent As Long) As String
        Return (cent / 100D).ToString("0.00", Inv)
    End Function

    Function Sha(s As String) As Byte()
        Using h As SHA256 = SHA256.Create()
            Return h.ComputeHash(Encoding.UTF8.GetBytes(s))
        End Using
    End Function

    Function Js(s As String) As String
        Dim sb As New StringBuilder("""")
        For Each c As Char In s
            sb.Append(If(c = """"c OrElse c = "\"c, "\" & c, If(AscW(c) < 32, "\u" & AscW(c).ToString("x4", Inv), CStr(c))))
        Next
        Return sb.Append(""""c).ToString()
    End Function

    Function Fehler(grund As String) As String   ' Ablehnung: RC ERR, Grund in UserMessage
        Return New XElement("TraC", New XElement("Result", New XAttribute("RC", "ERR"), New XAttribute("Warning", ""), New XAttribute("UserMessage", grund))).ToString()
    End Function

    Sub Antworte(ctx As HttpListenerContext, status As Integer, art As String, text As String)
        Dim daten As Byte() = Encoding.UTF8.GetBytes(text)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = art & "; charset=utf-8"
        ctx.Response.ContentLength64 = daten.Length
        ctx.Response.OutputStream.Write(daten, 0, daten.Length)
        ctx.Response.Close()
    End Sub
End Module
