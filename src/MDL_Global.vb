Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Xml.Serialization

''' <summary>
''' Arrays sized (10) hold one entry per device slot 0 to 10, the same index as Benutzer.
''' </summary>
Public Module MDL_Global
    '********************************************************************************************************************
    '* Globale Daten: Benutzer (Geräte-Slots), Artikel, Artikelgruppen, Tische und die Druck-Warteschlangen
    '********************************************************************************************************************
    Public Structure BenutzerDaten
        Dim Name As String
        Dim LoginPasswort As String
        ' 0 Mitarbeiter, 1 Mitarbeiter Storno, 2 Assistent, 3 Administrator
        Dim Rechte As Integer
        Dim Rechnungsdrucker As String
        ' 0 = 80 mm Rolle, 1 = 58 mm Rolle
        Dim RechnungsdruckerOptionen As Integer
        ' 0..4 wie ComboBox_Anzeige, 4 = lokal ("Smart Mobile V")
        Dim Anzeige As Integer
        Dim Aktiv As Boolean
        Dim LizenzlaufzeitBis As DateTime
        Dim VonIP As String
        Dim LetzterZugriff As DateTime
        Dim LetzterTisch As Integer
        Dim Umsatz As Double
    End Structure

    ''' <summary>
    ''' Indexed by article number 0 to 600; LadeDaten turns missing text fields into empty strings
    ''' after loading.
    ''' </summary>
    Public Structure ArtikelDaten
        Dim Artikelbezeichnung As String
        Dim Tastenbezeichnung As String
        Dim Preis As Double
        Dim Steuer As Double
        ' GREEN, RED, GOLD, BLACK, BLUE, GRAY (CSS-Klasse BTN<Farbe>)
        Dim Farbe As String
        Dim Drucker As String
        ' z.B. "234,236"
        Dim Folgeartikel As String
        Dim MengenVorwahl As Integer
    End Structure

    ''' <summary>
    ''' Only entries 1 to 6 are used; LadeDaten gives an entry without a name the default name,
    ''' GREEN, SteuerA and no printer.
    ''' </summary>
    Public Structure ArtikelgruppenDaten
        Dim Name As String
        Dim Farbe As String
        Dim Steuer As Double
        Dim Drucker As String
    End Structure

    ''' <summary>
    ''' Rebuilt at start by LadeDaten from the table files: Status 1 when any row holds an article,
    ''' and Summe as the sum of Menge times Preis.
    ''' </summary>
    Public Structure TischlistenDaten
        ' 0 frei, 1 offen, 2 rot
        Dim Status As Integer
        Dim Summe As Double
    End Structure

    ''' <summary>
    ''' Arbeitskopie eines Tisches je Benutzer, Zeilen 1 bis 200 (Felder 0..201, siehe TischInhaltRedimen).
    ''' </summary>
    Public Structure TischDaten
        ''' <summary>
        ''' These are parallel arrays: one row is the same index in every array. LadeDaten treats a
        ''' row with Artikelnummer 0 as empty.
        ''' </summary>
        Dim Artikelnummer() As Integer
        Dim Artikelbezeichnung() As String
        Dim Preis() As Double
        Dim Normalpreis() As Double
        Dim Steuer() As Double
        Dim Menge() As Double
        Dim SplitMenge() As Double
        Dim MengeGedruckt() As Double
        Dim Drucker() As String
        Dim Zusatztext() As String
        Dim Markierung() As Boolean
        Dim HauptID() As String
        Dim ParrentID() As String
        Dim HatKinder() As Boolean
    End Structure

    Public Structure DruckerStackDaten
        Dim ID As String
        Dim User As Integer
        Dim Drucker As String
        Dim Menge As Double
        Dim Artikelnummer As Integer
        Dim Artikelbezeichnung As String
        Dim Preis As Double
        Dim Tisch As Integer
        Dim Steuer As Double
        Dim IsChild As Boolean
    End Structure

    Public Structure RechnungsStackDaten
        Dim ID As String
        Dim User As Integer
        Dim Zahlart As String
        Dim Rechnungsnummer As Long
        Dim Datum As DateTime
        Dim Gesamt As Double
        Dim FiskalText As String
        Dim FiskalQRCode As String
        Dim Empfaenger As String
        Dim Menge As Double
        Dim Artikelnummer As Integer
        Dim Artikelbezeichnung As String
        Dim Preis As Double
        Dim SteuerDesArtikels As Double
        Dim Tisch As Integer
        Dim IsChild As Boolean
    End Structure

    ''' <summary>
    ''' Filled by HoleListeMitRechnungen; Datum already holds formatted text, and RechnungsSumme is
    ''' cash plus non-cash.
    ''' </summary>
    Public Structure RechnungsNachdruckDaten
        Dim Rechnungsnummer As Long
        Dim Tisch As Integer
        Dim Datum As String
        Dim RechnungsSumme As Double
    End Structure

    ''' <summary>
    ''' PruefeDongle derives Prefix5Stellig from the first five characters of Seriennummer and uses
    ''' it to open the dongle.
    ''' </summary>
    Public Structure SeriennummerDaten
        Dim Seriennummer As String
        Dim Prefix5Stellig As Integer
        Dim VerfuegbareMonatsLizenzen As Integer
    End Structure

    ''' <summary>
    ''' Bounds are upper indices, so this gives 11 slots, 0 to 10, which LadeDaten loops over.
    ''' </summary>
    Public Benutzer(10) As BenutzerDaten
    Public Artikel(600) As ArtikelDaten
    Public Artikelgruppen(6) As ArtikelgruppenDaten
    ''' <summary>
    ''' LadeDaten loads tables 1 to 200; entries 0 and 201 are not filled there.
    ''' </summary>
    Public Tischliste(201) As TischlistenDaten
    ''' <summary>
    ''' There is one working copy per slot; LadeDaten also uses Tisch(0) as scratch while summing
    ''' the table files.
    ''' </summary>
    Public Tisch(10) As TischDaten
    ''' <summary>
    ''' Fixed capacity of 2000 entries, 0 to 1999.
    ''' </summary>
    Public DruckerStack(1999) As DruckerStackDaten
    Public RechnungsStack(1999) As RechnungsStackDaten
    Public RechnungsStackForHTML(201) As RechnungsStackDaten
    ''' <summary>
    ''' HoleListeMitRechnungen ReDims this to the same bound and fills entries 1 to 99.
    ''' </summary>
    Public RechnungsNachdruck(99) As RechnungsNachdruckDaten

    ' Zustand der Anfragen je Benutzer (Port 9089 + Benutzer)
    Public ID_ACTION(10) As String
    Public ID_ARTID(10) As String
    Public ID_ART(10) As Integer
    Public ID_ARTPLUSMINUS(10) As String
    Public ID_FORMULAR(10) As String
    Public ID_PRICE(10) As String
    Public ID_ArtText(10) As String
    Public ID_EMAIL(10) As String
    Public ID_GROUP(10) As Integer
    Public ID_RECHNUNGSDRUCKNUMMER(10) As Long
    Public LetzterPopupArtikelID(10) As String
    Public LetzterGebuchterArtikelGenerell(10) As Integer
    Public LetzteUsereRechnung(10) As Long
    Public Global_Nutzeranfrage(10) As Boolean
    Public LAST_Port As Integer

    ' Steuersätze Österreich in RKSV-Reihenfolge
    Public Const SteuerA As Double = 20
    ''' <summary>
    ''' BefuelleComboMitSteuersaetzen lists the rates in this A to E order, so a combo index maps to
    ''' the letter, e.g. index 2 is SteuerC with 13.
    ''' </summary>
    Public Const SteuerB As Double = 10
    Public Const SteuerC As Double = 13
    Public Const SteuerD As Double = 0
    Public Const SteuerE As Double = 19

    ''' <summary>
    ''' Paths are concatenated without separators, so both must keep their trailing slash; Windows
    ''' accepts forward slashes and ignores case in file names, so TischVerzeichnis lies inside this
    ''' directory.
    ''' </summary>
    Public Const TalveLia_Datenverzeichnis As String = "c:/TalveLia/"
    Public Const TischVerzeichnis As String = "c:/talvelia/tische/"
    Public DatenbankPasswort As String = ""
    ''' <summary>
    ''' Evaluated once when the module initialises, from the constant above.
    ''' </summary>
    Public RechnungsLogoDatei As String = TalveLia_Datenverzeichnis & "WSRV/logo.jpg"
    Public GlobalBerichtsDatei As String = ""
    Public LokaleIPAdresse As String = "127.0.0.1"
    ''' <summary>
    ''' Set by ProgrammStart; it stays 1 on screens of at least 720 by 1280.
    ''' </summary>
    Public ScaleFactor As Double = 1
    Public Bildschirmkleiner As Boolean = False

    ' Bildschirm-Hilfen
    Public BackupColor As Color = Color.DodgerBlue
    Public GlobalColor As Color = Color.MediumSeaGreen
    Public GlobalNummernEingabe As String = ""
    ''' <summary>
    ''' MessageBoxOwn sets this to No before showing its dialog and returns it afterwards for yes/no
    ''' questions.
    ''' </summary>
    Public OwnDialogResult As DialogResult
    ''' <summary>
    ''' 255 means no battery or no readable status, as set by PruefeBatteriestand.
    ''' </summary>
    Public GlobalBatStand As Integer = 255
    Public WIFI As Boolean = False

    ' Lizenz
    Public Programmseriennummer As SeriennummerDaten
    ''' <summary>
    ''' Stays True until PruefeDongle succeeds.
    ''' </summary>
    Public IsDemo As Boolean = True
    ''' <summary>
    ''' This is a one-shot flag: PruefeDongle resets it before showing the renewal dialog.
    ''' </summary>
    Public LizenzJetztAbrufen As Boolean = False
    Public VerlaengertUmMonate As Integer = 0
    Public Ablaufdatum As DateTime = Today
    Public Versionsnummer As String = ""
    Public GlobalRegistUrl As String = ""

    ''' <summary>
    ''' Holds the thread of ProgrammStart; Warte only pumps messages on this thread.
    ''' </summary>
    Private HauptThreadID As Integer
    ''' <summary>
    ''' Guards the log file so that appends from several threads do not interleave.
    ''' </summary>
    Private ReadOnly LogSperre As New Object

    '********************************************************************************************************************
    '* Programmstart (aus MyApplication_Startup)
    '********************************************************************************************************************
    Sub ProgrammStart()
        ' Recorded first so that Warte can tell the UI thread apart from others, which requires
        ' ProgrammStart to run on the UI thread.
        HauptThreadID = Threading.Thread.CurrentThread.ManagedThreadId
        ' These calls also create the data directory as parent before EventLog first writes its
        ' file there; existing directories are left as they are.
        Directory.CreateDirectory(TischVerzeichnis)
        Directory.CreateDirectory(TalveLia_Datenverzeichnis & "Berichte")
        EventLog("START")

        ' Die Oberfläche ist für 720 x 1280 gebaut; passt sie nicht, wird verkleinert.
        Dim Bereich As Rectangle = Screen.PrimaryScreen.Bounds
        ' The factor is the smaller of both ratios, capped at 1: 1080 x 1920 gives 1, and 600 x
        ' 1024 gives min(0.833, 0.8) = 0.8.
        ScaleFactor = Math.Min(1, Math.Min(Bereich.Width / 720, Bereich.Height / 1280))
        Bildschirmkleiner = ScaleFactor < 1

        Versionsnummer = My.Application.Info.Version.ToString
        LokaleIPAdresse = ErmittleLokaleIPAdresse()

        LadeDaten()
        ErstelleDatenbankWennNichtVorhanden()

        ' The serial number must be set before PruefeDongle, which derives the dongle prefix from
        ' it.
        Programmseriennummer.Seriennummer = My.Settings.ProgrammSeriennummer
        PruefeDongle()
        ' Built after Versionsnummer and the serial number are known, since both go into the query
        ' string.
        GlobalRegistUrl = "https://www.torlevia.at/FlexXRegistrierung.asp?sn=" & Programmseriennummer.Seriennummer & "&v=" & Versionsnummer
        ' Registrierung; das Formular schließt sich selbst, spätestens nach 20 Sekunden.
        Frm_WebbrowserFormular.ShowDialog()
    End Sub

    '********************************************************************************************************************
    '* Datendateien
    '********************************************************************************************************************
    Private Sub SchreibeDatei(Of T)(Daten As T, Dateiname As String)
        ' Overwrites the whole file with the XML form of the given value.
        Using sw As New StreamWriter(TalveLia_Datenverzeichnis & Dateiname, False, Text.Encoding.UTF8)
            Dim xs As New XmlSerializer(GetType(T))
            xs.Serialize(sw, Daten)
        End Using
    End Sub

    ''' <summary>
    ''' A missing file returns Vorgabe unchanged; a damaged file is not caught here, and its
    ''' exception reaches the caller.
    ''' </summary>
    Private Function LeseDatei(Of T)(Dateiname As String, Vorgabe As T) As T
        If Not File.Exists(TalveLia_Datenverzeichnis & Dateiname) Then Return Vorgabe
        Using sr As New StreamReader(TalveLia_Datenverzeichnis & Dateiname, Text.Encoding.UTF8)
            Dim xs As New XmlSerializer(GetType(T))
            Return CType(xs.Deserialize(sr), T)
        End Using
    End Function

    Sub SchreibeBenutzer()
        SchreibeDatei(Benutzer, "Benutzer.dat")
    End Sub

    Sub SchreibeArtikel()
        SchreibeDatei(Artikel, "Artikel.dat")
    End Sub

    Sub SchreibeArtikelgruppen()
        SchreibeDatei(Artikelgruppen, "Artikelgruppen.dat")
    End Sub

    ''' <summary>
    ''' Liest Benutzer, Artikel und Artikelgruppen (erster Start: leere Vorgaben) und baut die
    ''' Tischliste aus den Tischdateien auf.
    ''' </summary>
    Sub LadeDaten()
        ' The current arrays act as defaults. A loaded array replaces them, so the loops below
        ' need the files to hold at least 11, 601 and 7 entries.
        Benutzer = LeseDatei("Benutzer.dat", Benutzer)
        Artikel = LeseDatei("Artikel.dat", Artikel)
        Artikelgruppen = LeseDatei("Artikelgruppen.dat", Artikelgruppen)

        ' Text fields left Nothing are set to empty strings so that later comparisons and
        ' concatenations work; TischInhaltRedimen prepares each slot's table arrays.
        For i As Integer = 0 To 10
            If Benutzer(i).Name Is Nothing Then Benutzer(i).Name = ""
            If Benutzer(i).LoginPasswort Is Nothing Then Benutzer(i).LoginPasswort = ""
            If Benutzer(i).Rechnungsdrucker Is Nothing Then Benutzer(i).Rechnungsdrucker = ""
            If Benutzer(i).VonIP Is Nothing Then Benutzer(i).VonIP = ""
            TischInhaltRedimen(i)
        Next
        For i As Integer = 0 To 600
            If Artikel(i).Artikelbezeichnung Is Nothing Then Artikel(i).Artikelbezeichnung = ""
            If Artikel(i).Tastenbezeichnung Is Nothing Then Artikel(i).Tastenbezeichnung = ""
            If Artikel(i).Farbe Is Nothing Then Artikel(i).Farbe = ""
            If Artikel(i).Drucker Is Nothing Then Artikel(i).Drucker = ""
            If Artikel(i).Folgeartikel Is Nothing Then Artikel(i).Folgeartikel = ""
        Next
        ' Slot 0 is skipped; a group counts as unset when its Name is Nothing.
        For i As Integer = 1 To 6
            If Artikelgruppen(i).Name Is Nothing Then
                Artikelgruppen(i).Name = "Gruppe " & i.ToString
                Artikelgruppen(i).Farbe = "GREEN"
                Artikelgruppen(i).Steuer = SteuerA
                Artikelgruppen(i).Drucker = ""
            End If
        Next

        ' Only existing files are read. For example, rows with Menge 2 at 3.50 and Menge 1 at 4.00
        ' give Summe 11.00 and Status 1; Summe is added to, so it starts from the value already in
        ' Tischliste.
        For t As Integer = 1 To 200
            If File.Exists(TischVerzeichnis & "Tisch" & t.ToString & ".dat") Then
                LadeTisch(0, t)
                For i As Integer = 1 To 200
                    If Tisch(0).Artikelnummer(i) <> 0 Then
                        Tischliste(t).Status = 1
                        Tischliste(t).Summe += Tisch(0).Menge(i) * Tisch(0).Preis(i)
                    End If
                Next
            End If
        Next
        ' Clears the scratch copy so that slot 0 does not keep the last table read.
        TischInhaltRedimen(0)
    End Sub

    ''' <summary>
    ''' Lädt c:/talvelia/tische/Tisch&lt;N&gt;.dat mit allen Feldern in Tisch(user); ohne Datei ist der Tisch leer.
    ''' </summary>
    Sub LadeTisch(user As Integer, TischNr As Integer)
        Dim Datei As String = TischVerzeichnis & "Tisch" & TischNr.ToString & ".dat"
        ' The arrays are reset first, so a missing file leaves an empty table; a loaded structure
        ' replaces all arrays with the lengths stored in the file.
        TischInhaltRedimen(user)
        If Not File.Exists(Datei) Then Exit Sub
        Using sr As New StreamReader(Datei, Text.Encoding.UTF8)
            Tisch(user) = CType(New XmlSerializer(GetType(TischDaten)).Deserialize(sr), TischDaten)
        End Using
    End Sub

    Sub SchreibeTisch(user As Integer, TischNr As Integer)
        ' Overwrites the table file with the whole structure of Tisch(user), the counterpart of
        ' LadeTisch.
        Using sw As New StreamWriter(TischVerzeichnis & "Tisch" & TischNr.ToString & ".dat", False, Text.Encoding.UTF8)
            Dim xs As New XmlSerializer(GetType(TischDaten))
            xs.Serialize(sw, Tisch(user))
        End Using
    End Sub

    ''' <summary>
    ''' Hängt eine Zeile mit Zeitstempel an das Protokoll im Datenverzeichnis an.
    ''' </summary>
    Sub EventLog(Text As String)
        SyncLock LogSperre
            ' The time stamp is in sortable year-month-day form, and every line ends with CR LF.
            File.AppendAllText(TalveLia_Datenverzeichnis & "TalveLia.log", Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Text & vbCrLf)
        End SyncLock
    End Sub

    '********************************************************************************************************************
    '* Bildschirm-Hilfen
    '********************************************************************************************************************
    Function MessageBoxOwn(Text As String, Titel As String, Tasten As MessageBoxButtons) As DialogResult
        Using f As New FRM_MessageBoxOwn
            f.Label_Title.Text = Titel
            f.Label_Message.Text = Text
            ' Only YesNo shows two buttons; every other choice shows a single OK button.
            If Tasten = MessageBoxButtons.YesNo Then
                f.ButtonJa.Text = "JA"
                f.ButtonNein.Text = "NEIN"
            Else
                f.ButtonJa.Text = "OK"
                f.ButtonNein.Visible = False
            End If
            OwnDialogResult = DialogResult.No
            f.ShowDialog()
            ' Non-YesNo dialogs always report OK, whatever the form set.
            If Tasten <> MessageBoxButtons.YesNo Then Return DialogResult.OK
            Return OwnDialogResult
        End Using
    End Function

    Private Function RundePfad(r As Rectangle, Radius As Integer) As GraphicsPath
        Dim p As New GraphicsPath
        ' The diameter is twice the radius, limited to the shorter side and at least 1: radius 15
        ' on 100 x 40 gives 30, and on 20 x 10 gives 10.
        Dim d As Integer = Math.Max(1, Math.Min(Radius * 2, Math.Min(r.Width, r.Height)))
        ' The four arcs run clockwise from the top-left corner; CloseFigure joins them with
        ' straight edges.
        p.AddArc(r.X, r.Y, d, d, 180, 90)
        p.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        p.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        p.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        p.CloseFigure()
        Return p
    End Function

    ''' <summary>
    ''' Rundet die Ecken einer Taste. Bei den Geräte-Tasten sind Nummer und Bezeichnung die
    ''' Slotnummer und "Gerät N", die Button_Benutzer_Paint aus btn.Name zeichnet.
    ''' </summary>
    Sub RoundButton(btn As Button, Nummer As String, Bezeichnung As String)
        ' Blank arguments leave the current Tag and Name unchanged.
        If Trim(Nummer) <> "" Then btn.Tag = Nummer
        If Trim(Bezeichnung) <> "" Then btn.Name = Bezeichnung
        btn.FlatAppearance.BorderSize = 0
        RoundTextBoxen(btn)
    End Sub

    Sub RoundTextBoxen(c As Control)
        ' The region clips drawing and clicks to the rounded shape; it uses the current size, so
        ' it must be set again after a resize.
        c.Region = New Region(RundePfad(New Rectangle(0, 0, c.Width, c.Height), 15))
    End Sub

    ''' <summary>
    ''' Zeichnet die Hintergrundfarbe als Verlauf und den Text des Steuerelements darüber.
    ''' </summary>
    Sub FarbVerlauf(c As Control, e As PaintEventArgs)
        ' The rectangle is at least 1 by 1, because LinearGradientBrush rejects an empty rectangle
        ' when the control has zero size.
        Dim r As New Rectangle(0, 0, Math.Max(1, c.Width), Math.Max(1, c.Height))
        ' The gradient runs from light at the top to dark at the bottom, both derived from
        ' BackColor.
        Using b As New LinearGradientBrush(r, ControlPaint.Light(c.BackColor), ControlPaint.Dark(c.BackColor), LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, r)
        End Using
        If c.Text <> "" Then
            TextRenderer.DrawText(e.Graphics, c.Text, c.Font, r, c.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End If
    End Sub

    Private ProgressFarbe1 As Color = Color.GreenYellow
    Private ProgressFarbe2 As Color = Color.YellowGreen
    Private ProgressSchrift As Integer = 12

    ''' <summary>
    ''' Zeichnet einen Fortschrittsbalken mit Text in das Panel. Ohne Farben bzw. Schriftgröße
    ''' gelten die zuletzt übergebenen.
    ''' </summary>
    Sub BODrawProgress(p As Panel, Prozent As Integer, Farbe1 As Color, Farbe2 As Color, Schriftgroesse As Integer, Rahmen As Integer, Text As String)
        ' Color.Empty or a size of 0 keeps the last values, which are shared by every panel drawn
        ' through here.
        If Farbe1 <> Color.Empty Then ProgressFarbe1 = Farbe1
        If Farbe2 <> Color.Empty Then ProgressFarbe2 = Farbe2
        If Schriftgroesse > 0 Then ProgressSchrift = Schriftgroesse
        Prozent = Math.Max(0, Math.Min(100, Prozent))
        ' CreateGraphics draws at once and the drawing is not kept; the next repaint of the panel
        ' erases it.
        Using g As Graphics = p.CreateGraphics
            g.Clear(p.BackColor)
            ' The clamped percentage scales the width: 45 percent of a 300-pixel panel fills 135
            ' pixels, and 0 draws no bar.
            Dim Breite As Integer = CInt(p.Width * Prozent / 100)
            If Breite > 0 Then
                Using b As New LinearGradientBrush(New Rectangle(0, 0, Breite, Math.Max(1, p.Height)), ProgressFarbe1, ProgressFarbe2, LinearGradientMode.Vertical)
                    g.FillRectangle(b, 0, 0, Breite, p.Height)
                End Using
            End If
            If Rahmen > 0 Then g.DrawRectangle(New Pen(ProgressFarbe2, Rahmen), 0, 0, p.Width - 1, p.Height - 1)
            Using f As New Font("Arial", ProgressSchrift)
                TextRenderer.DrawText(g, Text, f, New Rectangle(0, 0, p.Width, p.Height), Color.Black, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
        End Using
    End Sub

    Sub TouchBeep()
        Beep()
    End Sub

    ''' <summary>
    ''' Wartet die angegebenen Sekunden; im Fenster-Thread bleibt die Oberfläche dabei bedienbar.
    ''' </summary>
    Sub Warte(Sekunden As Double)
        ' Polls every 10 ms. On the UI thread DoEvents keeps handling input, so other handlers can
        ' run during the wait; other threads just sleep.
        Dim Ende As DateTime = Now.AddSeconds(Sekunden)
        While Now < Ende
            If Threading.Thread.CurrentThread.ManagedThreadId = HauptThreadID Then Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Sub BefuelleComboMitDruckern(cb As ComboBox)
        cb.Items.Clear()
        For Each Drucker As String In PrinterSettings.InstalledPrinters
            cb.Items.Add(Drucker)
        Next
    End Sub

    Sub BefuelleComboMitSteuersaetzen(cb As ComboBox)
        cb.Items.Clear()
        ' Items are text with two decimals in A to E order, not sorted by value.
        For Each Satz As Double In {SteuerA, SteuerB, SteuerC, SteuerD, SteuerE}
            cb.Items.Add(FormatNumber(Satz, 2))
        Next
    End Sub

    Sub BefuelleComboMitArtikelgruppen(cb As ComboBox)
        cb.Items.Clear()
        ' Group 0 is skipped, so combo index k is group k + 1.
        For i As Integer = 1 To 6
            cb.Items.Add(Artikelgruppen(i).Name)
        Next
    End Sub

    Function DruckerExistiert(Name As String) As Boolean
        ' Requires an exact match against the installed printer names.
        For Each Drucker As String In PrinterSettings.InstalledPrinters
            If Drucker = Name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Setzt GlobalBatStand (über 100 = kein Akku) und WIFI (eine WLAN-Verbindung ist aktiv).
    ''' </summary>
    Sub PruefeBatteriestand()
        Try
            Dim Status As PowerStatus = SystemInformation.PowerStatus
            ' BatteryLifePercent is a fraction, e.g. 0.87 gives 87; a machine without a battery,
            ' or an error reading the status, gives 255.
            If Status.BatteryChargeStatus = BatteryChargeStatus.NoSystemBattery Then
                GlobalBatStand = 255
            Else
                GlobalBatStand = CInt(Status.BatteryLifePercent * 100)
            End If
        Catch
            GlobalBatStand = 255
        End Try

        ' True when at least one wireless interface is up, otherwise False.
        WIFI = False
        For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            If n.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 And n.OperationalStatus = OperationalStatus.Up Then WIFI = True
        Next
    End Sub

    Function ErmittleLokaleIPAdresse() As String
        ' Returns the first IPv4 address of the first interface that is up and not loopback, in
        ' enumeration order; IPv6 addresses are skipped, and without a match the loopback address
        ' is returned.
        For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            If n.OperationalStatus = OperationalStatus.Up And n.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                For Each a As UnicastIPAddressInformation In n.GetIPProperties.UnicastAddresses
                    If a.Address.AddressFamily = Sockets.AddressFamily.InterNetwork Then Return a.Address.ToString
                Next
            End If
        Next
        Return "127.0.0.1"
    End Function

    '********************************************************************************************************************
    '* Lizenz (USB-Dongle über MDL_LC)
    '********************************************************************************************************************
    ''' <summary>
    ''' Liest die Monatslizenzen aus dem Dongle. Gibt True zurück, wenn die Prüfung fehlschlägt
    ''' (dann Demo mit 0 Lizenzen). Mit LizenzJetztAbrufen werden gekaufte Monate online abgeholt.
    ''' </summary>
    Function PruefeDongle() As Boolean
        ' Starts as failure and is cleared only when the block is read and its first field equals
        ' the serial number.
        Dim Fehler As Boolean = True
        ' Val reads the leading digits of the first five characters, e.g. 12345-AB gives 12345,
        ' while letters first give 0.
        Programmseriennummer.Prefix5Stellig = CInt(Val(Left(Programmseriennummer.Seriennummer & "", 5)))
        Dim Handle As Integer
        Try
            If LC_open(Programmseriennummer.Prefix5Stellig, 0, Handle) = LC_SUCCESS Then
                Dim Block(511) As Byte
                If LC_read(Handle, 0, Block(0)) = LC_SUCCESS Then
                    ' Block 0: "Seriennummer;Monatslizenzen;Ablaufdatum yyyy-MM-dd"
                    Dim Felder() As String = Text.Encoding.ASCII.GetString(Block).TrimEnd(Chr(0)).Split(";"c)
                    ' Trailing zero bytes are trimmed before splitting on semicolons, e.g. a
                    ' second field of 12 gives 12 monthly licenses.
                    If Felder.Length >= 3 AndAlso Felder(0) = Programmseriennummer.Seriennummer Then
                        ' A non-numeric count or a date not in yyyy-MM-dd form throws here and is
                        ' caught below, so the check stays failed.
                        Programmseriennummer.VerfuegbareMonatsLizenzen = CInt(Felder(1))
                        Ablaufdatum = Date.ParseExact(Felder(2), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        Fehler = False
                    End If
                End If
                LC_close(Handle)
            End If
        Catch ex As Exception
            ' Ohne Dongle-Treiber wie ohne Dongle
            EventLog("DONGLE: " & ex.GetType.Name)
        End Try

        ' Bought months are only added and written back when the dongle check succeeded; otherwise
        ' the dialog result is dropped.
        If LizenzJetztAbrufen Then
            LizenzJetztAbrufen = False
            VerlaengertUmMonate = 0
            FRM_Lizenzverlaengerung.ShowDialog()
            If Not Fehler And VerlaengertUmMonate > 0 Then
                Programmseriennummer.VerfuegbareMonatsLizenzen += VerlaengertUmMonate
                SchreibeLizenzenInDongle()
            End If
        End If

        ' Demo mode always ends with 0 licenses and Ablaufdatum set to today, whatever was read
        ' before the failure.
        IsDemo = Fehler
        If Fehler Then
            Programmseriennummer.VerfuegbareMonatsLizenzen = 0
            Ablaufdatum = Today
        End If
        Return Fehler
    End Function

    Private Sub SchreibeLizenzenInDongle()
        Dim Handle As Integer
        ' Nothing is written when the dongle cannot be opened.
        If LC_open(Programmseriennummer.Prefix5Stellig, 0, Handle) <> LC_SUCCESS Then Exit Sub
        Dim Block(511) As Byte
        ' Uses the same text layout that PruefeDongle parses, with the current Ablaufdatum; the
        ' rest of the 512 bytes stays zero, and longer text is cut at 512.
        Dim Inhalt() As Byte = Text.Encoding.ASCII.GetBytes(Programmseriennummer.Seriennummer & ";" & Programmseriennummer.VerfuegbareMonatsLizenzen.ToString & ";" & Ablaufdatum.ToString("yyyy-MM-dd"))
        Array.Copy(Inhalt, Block, Math.Min(Inhalt.Length, 512))
        LC_write(Handle, 0, Block(0))
        LC_close(Handle)
    End Sub

    Sub VerbraucheEineMonatsLizenz()
        ' The new count is written to the dongle at once, and the remainder is logged.
        Programmseriennummer.VerfuegbareMonatsLizenzen -= 1
        SchreibeLizenzenInDongle()
        EventLog("LIZENZ VERBRAUCHT, REST " & Programmseriennummer.VerfuegbareMonatsLizenzen.ToString)
    End Sub
End Module
