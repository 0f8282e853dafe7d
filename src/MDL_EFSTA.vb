Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml.Linq
Imports QRCoder

'********************************************************************************************************************
'* MODUL MDL_EFSTA
'* FUNKTION:
'*       Verbindung zum EFSTA Fiskalregister-Dienst (RKSV) im LAN: http://<EFSTA_IP>:5618/
'*       GET  /state?TT=<Kasse>    -> <StateResponse><State version Recorder RNcloud SC .../></StateResponse>
'*       POST /register  (<Tra>)   -> <TraC><Result RC Warning UserMessage/><Fis Code Label Link/></TraC>
'*       GET  /journal?TT=<Kasse>  -> DEP.json (Datenerfassungsprotokoll)
'********************************************************************************************************************
Module MDL_EFSTA

    ' Werte der letzten Statusabfrage (GetEFSTA_STATE_V2)
    Public EFSTA_STATE_version As String = ""
    Public EFSTA_STATE_Recorder As String = ""
    Public EFSTA_STATE_RNcloud As String = ""
    Public EFSTA_STATE_SC As String = ""

    ' Werte der letzten Belegregistrierung (SendEFSTA_V2)
    Public EFSTA_TRAC_ResultRC As String = ""
    Public EFSTA_TRAC_Link As String = ""
    Public EFSTA_TRAC_Code As String = ""          ' Text für den QR-Code
    Public EFSTA_TRAC_Label As String = ""         ' Signaturtext für den Beleg
    Public EFSTA_TRAC_Warning As String = ""
    Public EFSTA_TRAC_UserMessage As String = ""

    Public EFSTA_Port As Integer = 5618
    Public Const EFSTA_AUSFALL As String = "Sicherheitseinrichtung ausgefallen"

    '********************************************************************************************************************
    '* FUNCTION GetEFSTA_STATE_V2()
    '* FUNKTION:
    '*       Fragt den Status ab. Rückgabe: die Antwort (enthält "State") oder "" wenn der Dienst nicht erreichbar ist.
    '********************************************************************************************************************
    Function GetEFSTA_STATE_V2() As String
        EFSTA_STATE_version = ""
        EFSTA_STATE_Recorder = ""
        EFSTA_STATE_RNcloud = ""
        EFSTA_STATE_SC = ""
        Try
            Dim Antwort As String = EfstaAnfrage("state?TT=" & Uri.EscapeDataString(My.Settings.EFSTA_Kassennummer), Nothing, 3000)
            Dim State As XElement = XDocument.Parse(Antwort).Descendants("State").FirstOrDefault()
            If State Is Nothing Then Return ""
            EFSTA_STATE_version = Attribut(State, "version")
            EFSTA_STATE_Recorder = Attribut(State, "Recorder")
            EFSTA_STATE_RNcloud = Attribut(State, "RNcloud")
            EFSTA_STATE_SC = Attribut(State, "SC")
            Return Antwort
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '********************************************************************************************************************
    '* FUNCTION SendEFSTA_V2(tra)
    '* FUNKTION:
    '*       Registriert einen Beleg (<Tra><ESR .../></Tra>) und füllt die EFSTA_TRAC_ Felder.
    '*       Ist der Dienst nicht erreichbar oder lehnt er ab, steht in EFSTA_TRAC_Warning der Ausfalltext.
    '********************************************************************************************************************
    Function SendEFSTA_V2(tra As String) As String
        EFSTA_TRAC_ResultRC = ""
        EFSTA_TRAC_Link = ""
        EFSTA_TRAC_Code = ""
        EFSTA_TRAC_Label = ""
        EFSTA_TRAC_Warning = ""
        EFSTA_TRAC_UserMessage = ""
        Dim Antwort As String = ""
        Try
            Antwort = EfstaAnfrage("register", tra, 5000)
            Dim Doc As XDocument = XDocument.Parse(Antwort)
            Dim Result As XElement = Doc.Descendants("Result").FirstOrDefault()
            Dim Fis As XElement = Doc.Descendants("Fis").FirstOrDefault()
            EFSTA_TRAC_ResultRC = Attribut(Result, "RC")
            EFSTA_TRAC_Warning = Attribut(Result, "Warning")
            EFSTA_TRAC_UserMessage = Attribut(Result, "UserMessage")
            If EFSTA_TRAC_ResultRC = "OK" AndAlso Attribut(Fis, "Code") <> "" Then
                EFSTA_TRAC_Code = Attribut(Fis, "Code")
                EFSTA_TRAC_Label = Attribut(Fis, "Label")
                EFSTA_TRAC_Link = Attribut(Fis, "Link")
            Else
                ' Abgelehnt: Grund bleibt in UserMessage, der Beleg bekommt den Ausfalltext
                EFSTA_TRAC_Warning = EFSTA_AUSFALL
            End If
        Catch ex As Exception
            ' Nicht erreichbar oder unlesbare Antwort
            EFSTA_TRAC_ResultRC = ""
            EFSTA_TRAC_UserMessage = ""
            EFSTA_TRAC_Warning = EFSTA_AUSFALL
        End Try
        Return Antwort
    End Function

    '********************************************************************************************************************
    '* SUB EfstaDEPExport(Ordner)
    '* FUNKTION:
    '*       Holt das Journal dieser Kasse vom Dienst und speichert es als <Ordner>\DEP.json.
    '*       Wirft eine Exception mit deutschem Text, wenn das nicht geht (keine leere oder falsche Datei).
    '********************************************************************************************************************
    Sub EfstaDEPExport(Ordner As String)
        Dim Journal As String
        Try
            Journal = EfstaAnfrage("journal?TT=" & Uri.EscapeDataString(My.Settings.EFSTA_Kassennummer), Nothing, 30000)
        Catch ex As Exception
            Throw New Exception("DEP Export fehlgeschlagen: EFSTA nicht erreichbar (" & ex.Message & ")", ex)
        End Try
        If Not Journal.TrimStart().StartsWith("{") Then Throw New Exception("DEP Export fehlgeschlagen: ungültige Antwort von EFSTA")
        File.WriteAllText(Path.Combine(Ordner, "DEP.json"), Journal, New UTF8Encoding(False))
    End Sub

    '********************************************************************************************************************
    '* SUB ErstelleQRCode(Text, Pfad)
    '* FUNKTION:
    '*       Schreibt den QR-Code von Text als PNG nach Pfad. Leerer Text: nichts passiert.
    '********************************************************************************************************************
    Sub ErstelleQRCode(Text As String, Pfad As String)
        If String.IsNullOrEmpty(Text) Then Exit Sub
        Using Generator As New QRCodeGenerator()
            Using Daten As QRCodeData = Generator.CreateQrCode(Text, QRCodeGenerator.ECCLevel.M)
                Dim Bild As Byte() = New PngByteQRCode(Daten).GetGraphic(10)
                Dim Verzeichnis As String = Path.GetDirectoryName(Pfad)
                If Verzeichnis <> "" Then Directory.CreateDirectory(Verzeichnis)
                File.WriteAllBytes(Pfad, Bild)
            End Using
        End Using
    End Sub

    ' HTTP Anfrage an den Dienst. Inhalt Nothing = GET, sonst POST als XML. Kein Proxy (LAN).
    Private Function EfstaAnfrage(Pfad As String, Inhalt As String, TimeoutMs As Integer) As String
        Dim Host As String = Trim(My.Settings.EFSTA_IP)
        If Host.Contains(":") Then Host = "[" & Host & "]"    ' IPv6
        Dim Anfrage As HttpWebRequest = CType(WebRequest.Create("http://" & Host & ":" & EFSTA_Port & "/" & Pfad), HttpWebRequest)
        Anfrage.Proxy = Nothing
        Anfrage.Timeout = TimeoutMs
        Anfrage.ReadWriteTimeout = TimeoutMs
        If Inhalt IsNot Nothing Then
            Dim Daten As Byte() = Encoding.UTF8.GetBytes(Inhalt)
            Anfrage.Method = "POST"
            Anfrage.ContentType = "text/xml; charset=utf-8"
            Anfrage.ContentLength = Daten.Length
            Using Strom As Stream = Anfrage.GetRequestStream()
                Strom.Write(Daten, 0, Daten.Length)
            End Using
        End If
        Try
            Using Antwort As WebResponse = Anfrage.GetResponse(), Leser As New StreamReader(Antwort.GetResponseStream(), Encoding.UTF8)
                Return Leser.ReadToEnd()
            End Using
        Catch ex As WebException When Inhalt IsNot Nothing AndAlso ex.Response IsNot Nothing
            ' Ablehnung (HTTP 400) beim Registrieren: die Antwort enthält den Grund
            Using Antwort As WebResponse = ex.Response, Leser As New StreamReader(Antwort.GetResponseStream(), Encoding.UTF8)
                Return Leser.ReadToEnd()
            End Using
        End Try
    End Function

    Private Function Attribut(Element As XElement, Name As String) As String
        If Element Is Nothing OrElse Element.Attribute(Name) Is Nothing Then Return ""
        Return Element.Attribute(Name).Value
    End Function

End Module
