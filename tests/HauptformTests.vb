Imports System.Net.Sockets
Imports Xunit

''' <summary>The main window: device slots and the PIN protection of its dialogs.</summary>
Public Class HauptformTests
    Inherits TestBasis

    <Fact>
    Public Sub Slot_InDerDemo_LaeuftFuenfMinuten_UndUeberstehtNeuladen()
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      ' Vorher and Nachher enclose the click, which lets the expiry be checked as
                      ' a range. For example, a click between 10:00:00 and 10:00:02 must give an
                      ' expiry between 10:05:00 and 10:05:02.
                      Dim Vorher As DateTime = Now
                      Dim Titel As String = Nothing
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                Titel = m.Label_Title.Text
                                                                m.ButtonJa.PerformClick()
                                                            End Sub)
                          Haupt.Button_Benutzer3.PerformClick()
                      End Using
                      Dim Nachher As DateTime = Now

                      Assert.Equal("Demoversion", Titel)
                      Assert.True(Benutzer(3).Aktiv)
                      Assert.InRange(Benutzer(3).LizenzlaufzeitBis, Vorher.AddMinutes(5), Nachher.AddMinutes(5))
                      ' The demo slot is granted without drawing from the monthly pool, which
                      ' stays at 0.
                      Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
                  End Sub)
        Dim Bis As DateTime = Benutzer(3).LizenzlaufzeitBis

        ' After reloading, slot 3 must still be active with exactly the same expiry as before.
        NeuLaden()

        Assert.True(Benutzer(3).Aktiv)
        Assert.Equal(Bis, Benutzer(3).LizenzlaufzeitBis)
    End Sub

    <Fact>
    Public Sub Slot_MitLizenzAusDemPoolAberOhneDongle_WirdNichtAktiviert()
        ' The program starts out as non-demo with 3 licences in the pool. The click leaves slot 4
        ' inactive, switches back to demo and sets the pool to 0.
        IsDemo = False
        Programmseriennummer.VerfuegbareMonatsLizenzen = 3
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m) m.ButtonJa.PerformClick())
                          Haupt.Button_Benutzer4.PerformClick()
                      End Using
                  End Sub)

        Assert.False(Benutzer(4).Aktiv)
        Assert.True(IsDemo)
        Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
    End Sub

    <Fact>
    Public Sub PinPflicht_FalscherPinOeffnetNichts_DerPinDesAdministratorsDieArtikel()
        ' Slot 1 holds PIN 1234. With PasswortErforderlich set, the articles button asks for a PIN
        ' in FRM_Codebox before it opens FRM_Artikel.
        Benutzer(1).Name = "Anna" : Benutzer(1).LoginPasswort = "1234" : Benutzer(1).Rechte = 3
        My.Settings.PasswortErforderlich = True
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      Dim Geoeffnet As Integer = 0
                      ' The outer handler counts every article dialog that opens across both
                      ' attempts, while the inner handlers type the PIN.
                      Using BeiDialog(Of FRM_Artikel)(Sub(f)
                                                          Geoeffnet += 1
                                                          f.Close()
                                                      End Sub)
                          Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "9999"))
                              Haupt.Button_Artikel.PerformClick()
                          End Using
                          Assert.Equal(0, Geoeffnet)

                          Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "1234"))
                              Haupt.Button_Artikel.PerformClick()
                          End Using
                          Assert.Equal(1, Geoeffnet)
                      End Using

                      ' On the keyboard only the digits count: Backspace and a letter are ignored.
                      Using BeiDialog(Of FRM_Artikel)(Sub(f)
                                                          Geoeffnet += 1
                                                          f.Close()
                                                      End Sub)
                          Using BeiDialog(Of FRM_Codebox)(Sub(c)
                                                              ' Trace: 1, 2, Backspace, 3, x, 4 gives 1234 only
                                                              ' because Backspace does not remove the 2. Enter
                                                              ' then submits the PIN, and the count rises to 2.
                                                              For Each Taste As Char In "12" & ChrW(8) & "3x4" & ChrW(Keys.Enter)
                                                                  Loese(c, "OnKeyPress", New KeyPressEventArgs(Taste))
                                                              Next
                                                          End Sub)
                              Haupt.Button_Artikel.PerformClick()
                          End Using
                      End Using
                      Assert.Equal(2, Geoeffnet)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Kontextmenue_TrenntEinenOderAlleMobilenBenutzer_SchliessenStopptDenWebserver()
        RichteKasseEin()
        With Benutzer(2)
            .Name = "Bert" : .Aktiv = True : .LizenzlaufzeitBis = Now.AddDays(31) : .LetzterZugriff = Now
        End With
        Seite("/bo/tische.html")
        Seite("/bo/tische.html", 9091, "127.0.0.3")
        Assert.Contains("NUR 1 BENUTZER PRO PORT", Seite("/bo/tische.html", 9091, "127.0.0.4"))

        ' The menu entry acts on the slot pressed last (its MouseDown).
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      ' The right-button MouseDown and MouseUp on slot 2 make it the last pressed
                      ' slot, which the menu entry then disconnects.
                      Loese(Haupt.Button_Benutzer2, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                      Loese(Haupt.Button_Benutzer2, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                      Haupt.MobilenBenuzterTrennenToolStripMenuItem.PerformClick()
                  End Sub)
        ' Only slot 2 loses its address. Slot 1 keeps 127.0.0.2.
        Assert.Equal("", Benutzer(2).VonIP)
        Assert.Equal("127.0.0.2", Benutzer(1).VonIP)
        ' Another device may now ask for the slot.
        Assert.Contains("FREIGABE NOTWENDIG", Seite("/bo/tische.html", 9091, "127.0.0.4"))

        ' Disconnecting all also clears slot 1, so a new address on the default port 9090 is asked
        ' for approval.
        ImFenster(Sub() ZeigeHauptform().AlleMobilenBenutzerTrennenToolStripMenuItem.PerformClick())
        Assert.Equal("", Benutzer(1).VonIP)
        Assert.Contains("FREIGABE NOTWENDIG", Seite("/bo/tische.html", Von:="127.0.0.4"))

        ' Schließen: the window's closing stops the web server. The close itself is held back
        ' after the program's own handler has run, because the tests share this one window (and
        ' its print workers); the web server is then started again.
        Dim Grund As CloseReason = CloseReason.None
        ' Fehler records what a request to port 80 throws after the close. A SocketException there
        ' shows that the web server has stopped listening.
        Dim Fehler As Exception = Nothing
        Try
            ImFenster(Sub()
                          Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                          Dim Zurueckhalten As FormClosingEventHandler = Sub(s, e)
                                                                             Grund = e.CloseReason
                                                                             e.Cancel = True
                                                                         End Sub
                          AddHandler Haupt.FormClosing, Zurueckhalten
                          Haupt.ButtonSCHLIESSEN.PerformClick()
                          ' The cancelling handler is removed again, so that later closes of the
                          ' shared window are not held back.
                          RemoveHandler Haupt.FormClosing, Zurueckhalten
                      End Sub)
            Fehler = Record.Exception(Sub() Seite("/", 80))
        Finally
            ' The server is restarted only when it was actually stopped. The wait lasts until the
            ' listener is a new instance that is listening.
            If TypeOf Fehler Is SocketException Then
                Dim Alt As Net.HttpListener = listener
                StarteWebserver()
                WarteBis(Function() listener IsNot Alt AndAlso listener.IsListening, "Webserver wieder gestartet")
            End If
        End Try
        ' The click must close the window as a user close.
        Assert.Equal(CloseReason.UserClosing, Grund)
        Assert.IsType(Of SocketException)(Fehler)
    End Sub
End Class
