Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' The EFSTA stand-in (stubs/EfstaService) run as its own program on 127.0.0.1:5618 with a journal
''' in the test's folder; stopped (its process ended) on Dispose.
''' </summary>
Friend NotInheritable Class EfstaDienst
    Implements IDisposable
    ''' <summary>
    ''' The service's process, kept so that Dispose can end it; only the constructor starts it.
    ''' </summary>
    Private ReadOnly Dienst As Process

    ''' <summary>
    ''' Starts the service on port 5618 with its journal file and returns only once the port accepts
    ''' a connection, so each test inside the Using block can call the service at once.
    ''' </summary>
    Sub New()
        Dim Exe As String = Path.Combine(RepoWurzel(), "stubs", "EfstaService", "bin", "Debug", "net48", "EfstaService.exe")
        ' The program path and the journal path are each wrapped in quotes, so that a path with
        ' spaces stays one argument. GetFullPath resolves the journal against the current
        ' directory at the time of the call.
        Dienst = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ 5618 """ & Path.GetFullPath("efsta-journal.tsv") & """") With {
                               .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is redirected, so it has to be drained. Otherwise the service could
        ' block once the pipe's buffer is full.
        Dienst.BeginOutputReadLine()
        ' The service is started on 5618, but readiness is checked on EFSTA_Port, so the two must
        ' agree. A SocketException means the service is not listening yet and counts as false. Any
        ' other exception is not caught.
        WarteBis(Function()
                     Try
                         Using Verbindung As New TcpClient
                             Verbindung.Connect(IPAddress.Loopback, EFSTA_Port)
                             Return True
                         End Using
                     Catch ex As SocketException
                         Return False
                     End Try
                 End Function, "EFSTA-Dienst auf Port 5618")
    End Sub

    ''' <summary>
    ''' WaitForExit after Kill makes sure the process has ended before the code after the Using
    ''' block checks how the program behaves without the service.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dienst.Kill()
        Dienst.WaitForExit()
    End Sub
End Class

''' <summary>Fiscal signing with the EFSTA service.</summary>
Public Class EfstaTests
    Inherits TestBasis

    ''' <summary>
    ''' Every test talks to the loopback address, and every QR code and label asserted below carries
    ''' the register number K1 set here.
    ''' </summary>
    Public Sub New()
        My.Settings.EFSTA_IP = "127.0.0.1"
        My.Settings.EFSTA_Kassennummer = "K1"
    End Sub

    ''' <summary>The settings dialog on its fiscal panel, unlocked with the admin entry.</summary>
    Private Shared Function Fiskalpanel() As FRM_System
        ' The form is shown before the menu button is clicked, so that the fiscal panel is
        ' switched to on a live window. The admin entry is filled in last.
        Dim f As New FRM_System
        f.Show()
        f.ButtonMenueFiskal.PerformClick()
        f.TextBox_AdminFiscal.Text = "**********"
        Return f
    End Function

    <Fact>
    Public Sub Statustest_ZeigtDieAntwortDesDienstes_OhneDienstNichtGefunden()
        ' With the service running, the state query returns XML with a State element, and the
        ' register number read back is the K1 set in the constructor.
        Using New EfstaDienst()
            Assert.Contains("<State ", GetEFSTA_STATE_V2())
            Assert.Equal("K1", EFSTA_STATE_RNcloud)
            ImFenster(Sub()
                          Dim f As FRM_System = Fiskalpanel()
                          Dim Gezeigt As Boolean = False
                          ' The result window is caught by its title and closed from the handler,
                          ' so that the click returns. Gezeigt proves that the window actually
                          ' appeared.
                          Using BeiFenster("EFR Register Test-Ergebnis", Sub(m)
                                                                             Gezeigt = True
                                                                             m.Close()
                                                                         End Sub)
                              f.Btn_statetest.PerformClick()
                          End Using
                          Assert.True(Gezeigt)
                          ' The node label is "Register " followed by the register number reported
                          ' by the service.
                          Assert.Equal("Register K1", f.lbl_node.Text)
                          f.Close()
                      End Sub)
        End Using

        ' Once the service has been ended, both values come back empty. The same state test then
        ' shows a message box instead of the result window.
        Assert.Equal("", GetEFSTA_STATE_V2())
        Assert.Equal("", EFSTA_STATE_RNcloud)
        ImFenster(Sub()
                      Dim f As FRM_System = Fiskalpanel()
                      Dim Meldung As String = ""
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                Meldung = m.Label_Message.Text
                                                                m.ButtonJa.PerformClick()
                                                            End Sub)
                          f.Btn_statetest.PerformClick()
                      End Using
                      Assert.Equal("EFSTA nicht gefunden.", Meldung)
                      f.Close()
                  End Sub)
    End Sub

    <Fact>
    Public Sub Statustest_UngueltigeIP_WirdAbgelehnt()
        ImFenster(Sub()
                      Dim f As FRM_System = Fiskalpanel()
                      ' An address that does not parse is refused before any connection is tried.
                      ' The setting keeps the constructor's value, as the check after the window
                      ' shows.
                      f.TextBox_EFSTA_IP.Text = "1.2.3.x"
                      Dim Meldung As String = ""
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                Meldung = m.Label_Message.Text
                                                                m.ButtonJa.PerformClick()
                                                            End Sub)
                          f.Btn_statetest.PerformClick()
                      End Using
                      f.Close()
                      Assert.Equal("Ungültige IP-Adresse!", Meldung)
                  End Sub)
        Assert.Equal("127.0.0.1", My.Settings.EFSTA_IP)
    End Sub

    <Fact>
    Public Sub Barrechnung_WirdSigniert_LabelUndQrCodeVomDienst_AufBelegInDatenbankUndImBrowser()
        RichteKasseEin()
        My.Settings.EFSTA_active = True
        Using New EfstaDienst()
            ' Two Cola at 3,50 and one Schnitzel at 12,90 are booked from the phone on table 5.
            Buche(5, 1, 1, 2)
            Seite("/bo/tische.html?TABLE=2001")
            ' Exactly one receipt has to reach "Kasse", the invoice printer of slot 1.
            Dim Rechnung As String = Belege("Kasse", 1).Single()

            Dim Kopf As Dictionary(Of String, Object) = Zeilen("SELECT * FROM Rechnungen").Single()
            Dim Code As String = Kopf("FiskalQRCode_memo").ToString()
            Assert.StartsWith("_R1-AT1_K1_1_", Code)
            ' Worked example: 2 × 3,50 = 7,00 for the Cola and 12,90 for the Schnitzel. The three
            ' remaining amounts are 0,00.
            Assert.Contains("_7,00_12,90_0,00_0,00_0,00_", Code)
            ' The fiscal text must be exactly two lines: the register line, then "Signatur: "
            ' followed by exactly 16 characters. Group 1 is the whole second line, and it is empty
            ' on any other shape, which the next assertion rejects.
            Dim Label As String = Regex.Match(Kopf("FiskalText").ToString(), "^Kassen-ID: K1\r\n(Signatur: .{16})$").Groups(1).Value
            Assert.NotEqual("", Label)
            ' The code has to appear in the service's journal for K1. This shows that it is the
            ' code the service signed.
            Assert.Contains(Code, New WebClient().DownloadString("http://127.0.0.1:5618/journal?TT=K1"))

            Assert.Contains("Kassen-ID: K1", Rechnung)
            Assert.Contains(Label, Rechnung)
            Assert.Contains("[QR: " & Code & "]", Rechnung)
            Dim Html As String = Seite("/bo/druck.html?RECNR=1")
            ' In the print page the register line and the signature line follow each other with no
            ' separator between them.
            Assert.Contains("Kassen-ID: K1" & Label, Html)
            Assert.Contains("data-qr=""" & Code & """", Html)
            ' The QR code for invoice 1 is rendered as the image 1.png, and that file has to exist
            ' in the web server's folder.
            Assert.Contains("<img src='1.png'", Html)
            Assert.True(File.Exists("c:/TalveLia/WSRV/1.png"))
        End Using
    End Sub

    <Fact>
    Public Sub OhneDienst_BekommtDieRechnungDenAusfalltext()
        RichteKasseEin()
        My.Settings.EFSTA_active = True

        ' No service is started here, so signing fails. The invoice gets the fallback text and an
        ' empty QR code.
        StelleRechnung(1, "RECHNUNG BAR", Now, 1)

        Dim Kopf As Dictionary(Of String, Object) = Zeilen("SELECT * FROM Rechnungen").Single()
        Assert.Equal("Kassen-ID: K1" & vbCrLf & "Sicherheitseinrichtung ausgefallen", Kopf("FiskalText"))
        Assert.Equal("", Kopf("FiskalQRCode_memo"))
        Assert.Contains("Sicherheitseinrichtung ausgefallen", Belege("Kasse", 1).Single())
    End Sub

    <Fact>
    Public Sub DepExport_SchreibtDieSigniertenBelegeInReihenfolge_OhneDienstKeineDatei()
        RichteKasseEin()
        My.Settings.EFSTA_active = True
        Dim Dep As String = Path.Combine(Arbeitsordner, "DEP.json")
        Using New EfstaDienst()
            ' The first invoice holds two Cola lines paid in cash. The second holds one Schnitzel
            ' paid by card.
            StelleRechnung(1, "RECHNUNG BAR", Now, 1, 1)
            StelleRechnung(1, "RECHNUNG KARTE", Now, 2)
            EfstaDEPExport(Arbeitsordner)
        End Using

        Dim Inhalt As String = File.ReadAllText(Dep)
        ' The transaction numbers in the export must be exactly 1 then 2, in that order.
        Assert.Equal({"1", "2"}, Regex.Matches(Inhalt, """TN"":""(\d+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        Dim Codes As String() = Zeilen("SELECT FiskalQRCode_memo FROM Rechnungen ORDER BY Rechnungsnummer").Select(Function(z) z("FiskalQRCode_memo").ToString()).ToArray()
        ' The first invoice's code must lie at position 0 or later and strictly before the second
        ' invoice's code. This checks the order of the two invoices in the file.
        Assert.InRange(Inhalt.IndexOf(Codes(0)), 0, Inhalt.IndexOf(Codes(1)) - 1)

        ' The file is deleted first, so that the final check cannot be satisfied by the earlier
        ' export. Without the service the export throws and writes nothing.
        File.Delete(Dep)
        Dim Fehler As Exception = Assert.ThrowsAny(Of Exception)(Sub() EfstaDEPExport(Arbeitsordner))
        Assert.StartsWith("DEP Export fehlgeschlagen", Fehler.Message)
        Assert.False(File.Exists(Dep))
    End Sub

    <Fact>
    Public Sub Abschalten_GehtNurSolangeKeineSigniertenBuchungenDaSind()
        RichteKasseEin()
        My.Settings.EFSTA_active = True
        ' The same form stays open across both windows: it is toggled before any invoice is signed
        ' and again after one has been.
        Dim f As FRM_System = Nothing
        ImFenster(Sub()
                      f = Fiskalpanel()
                      Assert.True(f.CheckBox_EFSTAverwenden.Checked)
                      ' With no signed booking yet, unchecking turns the setting off and checking
                      ' turns it back on.
                      Klicke(f.CheckBox_EFSTAverwenden)
                      Assert.False(My.Settings.EFSTA_active)
                      Klicke(f.CheckBox_EFSTAverwenden)
                      Assert.True(My.Settings.EFSTA_active)
                  End Sub)
        Using New EfstaDienst()
            StelleRechnung(1, "RECHNUNG BAR", Now, 1)
        End Using

        ImFenster(Sub()
                      Dim Titel As String = ""
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                Titel = m.Label_Title.Text
                                                                m.ButtonJa.PerformClick()
                                                            End Sub)
                          ' Now that a signed invoice exists, unchecking is refused with a
                          ' message. Both the check box and the setting stay on.
                          Klicke(f.CheckBox_EFSTAverwenden)
                      End Using
                      Assert.Equal("Finanztechnisch nicht erlaubt!", Titel)
                      Assert.True(f.CheckBox_EFSTAverwenden.Checked)
                      f.Close()
                  End Sub)
        Assert.True(My.Settings.EFSTA_active)
    End Sub

    <Fact>
    Public Sub Nullbeleg_UndGedruckterBericht_TragenDenQrCodeDesDienstes_DieVorschauNicht()
        RichteKasseEin()
        My.Settings.EFSTA_active = True
        Using New EfstaDienst()
            ImFenster(Sub()
                          Dim f As FRM_System = Fiskalpanel()
                          ' No printer is installed here: the print dialog is closed as it is and
                          ' the receipt goes to the default device.
                          Using BeiFenster("Print", Sub(d) d.Close())
                              ' Real signing prints a zero receipt. It arrives on the "Standard"
                              ' device once the print dialog has been closed.
                              f.Btn_Echtsignatur.PerformClick()
                          End Using
                          f.Close()
                      End Sub)
            Dim Nullbeleg As String = Belege("Standard", 1).Single()
            Assert.Matches("(?m)^Nullbeleg\r?$", Nullbeleg)
            Assert.Matches("(?m)^Kassen-ID: +K1\r?$", Nullbeleg)
            Assert.Matches("(?m)^EFR Register: +K1\r?$", Nullbeleg)
            Assert.Matches("(?m)^EFR Version: +\S", Nullbeleg)
            ' The QR code is the one the service signed for this zero receipt.
            Dim Signiert As Action(Of String) = Sub(Beleg)
                                                    ' The code must start with the register prefix and
                                                    ' "Nullbeleg" plus 12 digits. Group 1 takes
                                                    ' everything up to the closing bracket, and an empty
                                                    ' group fails the check.
                                                    Dim Code As String = Regex.Match(Beleg, "\[QR: (_R1-AT1_K1_Nullbeleg\d{12}_[^\]]+)\]").Groups(1).Value
                                                    Assert.NotEqual("", Code)
                                                    Assert.Contains(Code, New WebClient().DownloadString("http://127.0.0.1:5618/journal?TT=K1"))
                                                End Sub
            Signiert(Nullbeleg)

            ' One signed invoice is booked before the day report is built.
            StelleRechnung(1, "RECHNUNG BAR", Now, 1)
            Dim Vorschau As String = ""
            ' The preview text is captured before the print button is pressed, so the two outputs
            ' can be compared.
            BerichtTests.ImBerichtsdialog(Sub(b)
                                              b.ButtonTag.PerformClick()
                                              Vorschau = BerichtTests.Vorschau(b)
                                              b.Button_Druck.PerformClick()
                                          End Sub)
            Dim Bericht As String = Belege("Drucker", 1).Single()
            Assert.Contains("EFSTA RKSV aktiv", Bericht)
            Assert.Matches("(?m)^Kassen-ID: +K1\r?$", Bericht)
            Signiert(Bericht)
            ' Only the printed report on "Drucker" carries the EFSTA lines and the signed QR code.
            ' The preview shows the day report without them.
            Assert.Contains("Tagesbericht", Vorschau)
            Assert.DoesNotContain("EFSTA", Vorschau)
            Assert.DoesNotContain("[QR:", Vorschau)
        End Using
    End Sub
End Class
