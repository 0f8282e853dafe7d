' Runs the main control screen: it starts the web server and two endless print loops, then shows
' ten device buttons bound to the Benutzer slots 1 to 10, plus a browser button bound to slot 0.
' Two timers repaint the button texts and colours, show battery and Wi-Fi state, and deactivate
' slots whose license date has passed. Clicking a device button or the browser button can use up a
' monthly license and clears a pending access request. The Paint handlers draw each slot's status
' from the same Benutzer data. MouseDown stores the pressed button's tag in LastButtonTag, which
' the Click handler and the context-menu disconnect read afterwards.
Imports System.IO
Public Class FRM_Hauptform
    Private Sub FRM_Hauptform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A screen exactly 720 pixels wide gets the form pinned to the top-left corner and
        ' maximized.
        If My.Computer.Screen.Bounds.Width = 720 Then
            Me.Left = 0
            Me.Top = 0
            Me.WindowState = FormWindowState.Maximized
        End If

        ' The size is set after the maximize step and scales a 720x1280 portrait layout; with
        ' ScaleFactor 0.5 the form becomes 360 wide and 640 high.
        Me.Height = 1280 * ScaleFactor
        Me.Width = 720 * ScaleFactor

        ' The server is started before the button texts are filled in, and it is stopped again in
        ' FormClosing.
        StarteWebserver()


        AktiviereBenutzerAnfrage()

        RoundButton(Button_Artikel, " ", " ")
        RoundButton(Button_Support, " ", " ")
        RoundButton(ButtonSCHLIESSEN, " ", " ")
        RoundButton(ButtonBUCHENBrowser, " ", " ")
        RoundButton(ButtonBERICHTE, " ", " ")
        RoundButton(ButtonEINSTELLUNGEN, " ", " ")
        RoundButton(ButtonNachdruck, " ", " ")

        ' The second argument matches each button's Tag value, which the Click and Paint handlers
        ' convert to the Benutzer index.
        RoundButton(Button_Benutzer1, "1", "Gerät 1")
        RoundButton(Button_Benutzer2, "2", "Gerät 2")
        RoundButton(Button_Benutzer3, "3", "Gerät 3")
        RoundButton(Button_Benutzer4, "4", "Gerät 4")
        RoundButton(Button_Benutzer5, "5", "Gerät 5")
        RoundButton(Button_Benutzer6, "6", "Gerät 6")
        RoundButton(Button_Benutzer7, "7", "Gerät 7")
        RoundButton(Button_Benutzer8, "8", "Gerät 8")
        RoundButton(Button_Benutzer9, "9", "Gerät 9")
        RoundButton(Button_Benutzer10, "10", "Gerät 10")

        ' Calls the timer handler directly so battery, Wi-Fi, license label and expiry state are
        ' filled in before the first timer tick.
        Timer_BatterieUndAnderes_Tick(sender, e)
        Label_IP.Text = "Smart Server IP: " & LokaleIPAdresse

        ' Each worker is started only if it is not already running, because RunWorkerAsync throws
        ' on a busy worker.
        If Not (BackgroundWorkerInternerDruck.IsBusy) = True Then
            BackgroundWorkerInternerDruck.RunWorkerAsync()
        End If
        If Not (BackgroundWorkerRechnungsDruck.IsBusy) = True Then
            BackgroundWorkerRechnungsDruck.RunWorkerAsync()
        End If

    End Sub
    Private Sub FRM_Hauptform_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        StoppeWebserver()
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Every tick also refreshes the device buttons, so access requests raised outside this
        ' form show up without any click.
        Label_Time.Text = Now.ToString("HH:mm")
        AktiviereBenutzerAnfrage()
    End Sub
    Private Sub ButtonBUCHEN_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub ButtonSCHLIESSEN_Click(sender As Object, e As EventArgs) Handles ButtonSCHLIESSEN.Click
        TouchBeep()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds every device button from the Benutzer and Global_Nutzeranfrage arrays, and only
    ''' slots 1 to 10. Green is reset first so that a request cleared since the last call turns its
    ''' button back from blue.
    ''' </summary>
    Sub AktiviereBenutzerAnfrage()
        Button_Benutzer1.Text = Benutzer(1).Name
        Button_Benutzer2.Text = Benutzer(2).Name
        Button_Benutzer3.Text = Benutzer(3).Name
        Button_Benutzer4.Text = Benutzer(4).Name
        Button_Benutzer5.Text = Benutzer(5).Name
        Button_Benutzer6.Text = Benutzer(6).Name
        Button_Benutzer7.Text = Benutzer(7).Name
        Button_Benutzer8.Text = Benutzer(8).Name
        Button_Benutzer9.Text = Benutzer(9).Name
        Button_Benutzer10.Text = Benutzer(10).Name

        Button_Benutzer1.BackColor = Color.MediumSeaGreen
        Button_Benutzer2.BackColor = Color.MediumSeaGreen
        Button_Benutzer3.BackColor = Color.MediumSeaGreen
        Button_Benutzer4.BackColor = Color.MediumSeaGreen
        Button_Benutzer5.BackColor = Color.MediumSeaGreen
        Button_Benutzer6.BackColor = Color.MediumSeaGreen
        Button_Benutzer7.BackColor = Color.MediumSeaGreen
        Button_Benutzer8.BackColor = Color.MediumSeaGreen
        Button_Benutzer9.BackColor = Color.MediumSeaGreen
        Button_Benutzer10.BackColor = Color.MediumSeaGreen


        ' A pending request overrides the green set above. For example, if only
        ' Global_Nutzeranfrage(3) is True, button 3 turns DodgerBlue and the other nine stay
        ' green.
        If Global_Nutzeranfrage(1) = True Then Button_Benutzer1.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(2) = True Then Button_Benutzer2.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(3) = True Then Button_Benutzer3.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(4) = True Then Button_Benutzer4.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(5) = True Then Button_Benutzer5.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(6) = True Then Button_Benutzer6.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(7) = True Then Button_Benutzer7.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(8) = True Then Button_Benutzer8.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(9) = True Then Button_Benutzer9.BackColor = Color.DodgerBlue
        If Global_Nutzeranfrage(10) = True Then Button_Benutzer10.BackColor = Color.DodgerBlue

        ' An inactive (unlicensed or expired) slot gets grey text, and an active one gets white
        ' text, whatever its background colour.
        If Benutzer(1).Aktiv = False Then
            Button_Benutzer1.ForeColor = Color.Gray
        Else
            Button_Benutzer1.ForeColor = Color.White
        End If
        If Benutzer(2).Aktiv = False Then
            Button_Benutzer2.ForeColor = Color.Gray
        Else
            Button_Benutzer2.ForeColor = Color.White
        End If
        If Benutzer(3).Aktiv = False Then
            Button_Benutzer3.ForeColor = Color.Gray
        Else
            Button_Benutzer3.ForeColor = Color.White
        End If
        If Benutzer(4).Aktiv = False Then
            Button_Benutzer4.ForeColor = Color.Gray
        Else
            Button_Benutzer4.ForeColor = Color.White
        End If
        If Benutzer(5).Aktiv = False Then
            Button_Benutzer5.ForeColor = Color.Gray
        Else
            Button_Benutzer5.ForeColor = Color.White
        End If
        If Benutzer(6).Aktiv = False Then
            Button_Benutzer6.ForeColor = Color.Gray
        Else
            Button_Benutzer6.ForeColor = Color.White
        End If
        If Benutzer(7).Aktiv = False Then
            Button_Benutzer7.ForeColor = Color.Gray
        Else
            Button_Benutzer7.ForeColor = Color.White
        End If
        If Benutzer(8).Aktiv = False Then
            Button_Benutzer8.ForeColor = Color.Gray
        Else
            Button_Benutzer8.ForeColor = Color.White
        End If
        If Benutzer(9).Aktiv = False Then
            Button_Benutzer9.ForeColor = Color.Gray
        Else
            Button_Benutzer9.ForeColor = Color.White
        End If
        If Benutzer(10).Aktiv = False Then
            Button_Benutzer10.ForeColor = Color.Gray
        Else
            Button_Benutzer10.ForeColor = Color.White
        End If

    End Sub
    ''' <summary>
    ''' Shared Click handler for the ten device buttons. It may activate the slot's license and then
    ''' accepts any pending request for that slot.
    ''' </summary>
    Private Sub Button_Benutzer_Click(sender As Object, e As EventArgs) Handles Button_Benutzer9.Click, Button_Benutzer8.Click, Button_Benutzer7.Click, Button_Benutzer6.Click, Button_Benutzer5.Click, Button_Benutzer4.Click, Button_Benutzer3.Click, Button_Benutzer2.Click, Button_Benutzer10.Click, Button_Benutzer1.Click
        TouchBeep()
        ' The button's Tag is converted to the Benutzer index. Button_Benutzer3 carries Tag 3 and
        ' therefore works on Benutzer(3).
        Dim UserIndex As Integer = CType(sender, Button).Tag
        If Benutzer(UserIndex).Aktiv = False Then

            ' With no monthly licenses left, only demo mode activates the slot. It then runs for
            ' five minutes and takes nothing from the pool, and the handler exits before the
            ' request handling below.
            If Programmseriennummer.VerfuegbareMonatsLizenzen = 0 Then
                If IsDemo = True Then
                    MessageBoxOwn("In der Demoversion wird die Gerätelizenz für 2 Minuten Testlaufzeit aktiviert." & vbCrLf & vbCrLf & "In der Vollversion 31 Tage pro Lizenz.", "Demoversion", MessageBoxButtons.OK)
                Else
                    MessageBoxOwn("Leider haben Sie keine Monatslizenzen mehr übrig." & vbCrLf & vbCrLf & "Erwerben Sie weitere Monatspakete.", "Keine Lizenzen übrig", MessageBoxButtons.OK)
                End If
                If IsDemo = True Then
                    Benutzer(UserIndex).Aktiv = True
                    Benutzer(UserIndex).LizenzlaufzeitBis = Now.AddMinutes(5)
                    AktiviereBenutzerAnfrage()
                    SchreibeBenutzer()
                End If
                Exit Sub
            Else
                ' Answering No leaves the slot inactive and also skips the request handling below.
                Dim Antwort As DialogResult = MessageBoxOwn("Soll dieser mobile Kanal mit einer Lizenz aus dem Lizenzpool aktiviert werden?" & vbCrLf & vbCrLf & "Sie haben noch " & Programmseriennummer.VerfuegbareMonatsLizenzen.ToString & " Monatslizenzen übrig.", "Kanal aktivieren", MessageBoxButtons.YesNo)
                If Antwort = DialogResult.No Then Exit Sub
                ' A license is taken from the pool and the slot activated for 31 days only when
                ' PruefeDongle returns False.
                If PruefeDongle() = True Then

                Else
                    VerbraucheEineMonatsLizenz()
                    Benutzer(UserIndex).LizenzlaufzeitBis = Now.AddDays(31)
                    Benutzer(UserIndex).Aktiv = True
                    ' Re-runs the timer logic so the license-count label shows the reduced pool at
                    ' once.
                    Timer_BatterieUndAnderes_Tick(sender, e)
                End If


            End If
        End If
        ' Accepting a request stamps LetzterZugriff with the current time. The Paint handler
        ' measures its three-hour window from this stamp.
        If Global_Nutzeranfrage(UserIndex) = True Then
            ' MouseDown fires before Click, so LastButtonTag normally holds this same button's tag
            ' here.
            EventLog("ADD NEW USER " & LastButtonTag.ToString)
            Benutzer(UserIndex).LetzterZugriff = Now
            Global_Nutzeranfrage(UserIndex) = False
        End If

        AktiviereBenutzerAnfrage()
        ' Every click that reaches this point refreshes the buttons and persists the Benutzer data
        ' through SchreibeBenutzer.
        SchreibeBenutzer()


    End Sub

    Private Sub ButtonBUCHENBrowser_Click(sender As Object, e As EventArgs) Handles ButtonBUCHENBrowser.Click
        TouchBeep()
        ' Bildschirmkleiner lets the user continue or cancel before anything else is checked.
        If Bildschirmkleiner = True Then

            Dim Antwort As DialogResult = MessageBoxOwn("Der Bildschirm ist für eine optimale Anzeige zu klein (kleinerer Browser Zoom als 50% erforderlich)." & vbCrLf & vbCrLf & "Möchten Sie die lokale Bonieranzeige dennoch aufrufen? ", "Auflösung nicht 720x1280", MessageBoxButtons.YesNo)
            If Antwort = DialogResult.No Then Exit Sub

        End If


        ' The browser button always works on slot 0, whichever user's password matched below.
        Dim UserIndex As Integer = 0
        If My.Settings.PasswortErforderlich = True Then
            Dim Akzeptiert As Boolean = False
            ' The code box puts the typed digits into GlobalNummernEingabe, which is compared
            ' after a short wait.
            FRM_Codebox.ShowDialog()

            Warte(0.2)

            ' Slots 0 to 10 are all searched. The input passes if it equals any slot's
            ' LoginPasswort or the fixed code, and a failed match ends the handler silently.
            For n = 0 To 10
                If Benutzer(n).LoginPasswort = GlobalNummernEingabe Or GlobalNummernEingabe = "<MASTERCODE>" Then Akzeptiert = True : Exit For
            Next
            If Akzeptiert = False Then Exit Sub
        End If

        ' Slot 0 uses the same license flow as a device slot but has no demo branch, so an empty
        ' pool always ends here.
        If Benutzer(UserIndex).Aktiv = False Then

            If Programmseriennummer.VerfuegbareMonatsLizenzen = 0 Then
                MessageBoxOwn("Leider haben Sie keine Monatslizenzen mehr übrig." & vbCrLf & vbCrLf & "Erwerben Sie weitere Monatspakete.", "Keine Lizenzen übrig", MessageBoxButtons.OK)
                Exit Sub
            Else
                Dim Antwort As DialogResult = MessageBoxOwn("Soll dieser lokale Kanal mit einer Lizenz aus dem Lizenzpool aktiviert werden?" & vbCrLf & vbCrLf & "Sie haben noch " & Programmseriennummer.VerfuegbareMonatsLizenzen.ToString & " Monatslizenzen übrig.", "Kanal aktivieren", MessageBoxButtons.YesNo)
                If Antwort = DialogResult.No Then Exit Sub
                If PruefeDongle() = True Then


                Else

                    VerbraucheEineMonatsLizenz()
                    Benutzer(UserIndex).LizenzlaufzeitBis = Now.AddDays(31)
                    Benutzer(UserIndex).Aktiv = True
                    Timer_BatterieUndAnderes_Tick(sender, e)
                End If



            End If

        End If

        ' Opens the local page in the default browser, whether the slot was just activated or was
        ' already active.
        Process.Start("http://localhost:9089/bo/tische.html")
    End Sub

    ''' <summary>
    ''' Gives press feedback for every menu and device button and records the last device tag for
    ''' the later Click and context-menu handlers.
    ''' </summary>
    Private Sub ButtonDruecken(sender As Object, e As MouseEventArgs) Handles Button_Benutzer1.MouseDown, Button_Benutzer10.MouseDown, Button_Benutzer2.MouseDown, Button_Benutzer3.MouseDown, Button_Benutzer4.MouseDown, Button_Benutzer5.MouseDown, Button_Benutzer6.MouseDown, Button_Benutzer7.MouseDown, Button_Benutzer8.MouseDown, Button_Benutzer9.MouseDown, ButtonBERICHTE.MouseDown, ButtonBUCHENBrowser.MouseDown, ButtonEINSTELLUNGEN.MouseDown, ButtonNachdruck.MouseDown, ButtonSCHLIESSEN.MouseDown, Button_Artikel.MouseDown, Button_Support.MouseDown
        Dim btn As Button = CType(sender, Button)

        ' A blank tag keeps the previous LastButtonTag.
        If Trim(btn.Tag.ToString) <> "" Then LastButtonTag = btn.Tag
        ' BackupColor is a single shared value. MouseUp writes it back onto whichever button is
        ' released.
        BackupColor = btn.BackColor
        btn.BackColor = Color.DarkSlateGray
    End Sub

    Private Sub ButtonLoslassen(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Button_Benutzer10.MouseUp, Button_Benutzer9.MouseUp, Button_Benutzer8.MouseUp, Button_Benutzer7.MouseUp, Button_Benutzer6.MouseUp, Button_Benutzer5.MouseUp, Button_Benutzer4.MouseUp, Button_Benutzer3.MouseUp, Button_Benutzer2.MouseUp, Button_Benutzer1.MouseUp, ButtonBUCHENBrowser.MouseUp, ButtonBERICHTE.MouseUp, ButtonEINSTELLUNGEN.MouseUp, ButtonNachdruck.MouseUp, ButtonSCHLIESSEN.MouseUp, Button_Support.MouseUp, Button_Artikel.MouseUp
        Dim btn As Button = CType(sender, Button)
        btn.BackColor = BackupColor
    End Sub

    ''' <summary>
    ''' For an active slot 0, draws the remaining license days over the gradient. Converting
    ''' TotalDays to Integer rounds to the nearest value, so 30.6 days shows as 31.
    ''' </summary>
    Private Sub ButtonBUCHENBrowser_Paint(sender As Object, e As PaintEventArgs) Handles ButtonBUCHENBrowser.Paint
        Dim btn As Button = CType(sender, Button)
        FarbVerlauf(btn, e)
        If Benutzer(0).Aktiv = True Then
            Dim Tage As Integer = Benutzer(0).LizenzlaufzeitBis.Subtract(Now).TotalDays
            e.Graphics.DrawString("Laufzeit " & Tage.ToString & " Tage", New Font(btn.Font.Name, 8, FontStyle.Regular), Brushes.White, New Point(30 * ScaleFactor, 9 * ScaleFactor))
        End If


    End Sub
    Private Sub Button_Allgemein_Paint(sender As Object, e As PaintEventArgs) Handles ButtonBERICHTE.Paint, ButtonEINSTELLUNGEN.Paint, ButtonNachdruck.Paint, ButtonSCHLIESSEN.Paint, Button_Artikel.Paint, Button_Support.Paint
        Dim btn As Button = CType(sender, Button)
        FarbVerlauf(btn, e)

    End Sub
    ''' <summary>
    ''' Draws each device slot's status over the gradient. Inactive slots show only the button name
    ''' in grey.
    ''' </summary>
    Private Sub Button_Benutzer_Paint(sender As Object, e As PaintEventArgs) Handles Button_Benutzer9.Paint, Button_Benutzer8.Paint, Button_Benutzer7.Paint, Button_Benutzer6.Paint, Button_Benutzer5.Paint, Button_Benutzer4.Paint, Button_Benutzer3.Paint, Button_Benutzer2.Paint, Button_Benutzer10.Paint, Button_Benutzer1.Paint


        Dim btn As Button = CType(sender, Button)
        Dim Index As Integer = CType(btn.Tag, Integer)
        FarbVerlauf(btn, e)
        ' Bildschirmkleiner shrinks the status text from 16 to 10 points so it fits the smaller
        ' layout.
        Dim SchriftGroesse As Integer = 16
        If Bildschirmkleiner = True Then SchriftGroesse = 10

        If Benutzer(Index).Aktiv = True Then


            e.Graphics.DrawString(btn.Name, New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.White, New Point(10 * ScaleFactor, 7 * ScaleFactor))
            If Global_Nutzeranfrage(Index) = True Then
                e.Graphics.DrawString("erwarte Freigabe", New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.White, New Point(145 * ScaleFactor, 7 * ScaleFactor))
            Else
                ' With no client IP, the slot shows "frei" once three hours have passed since
                ' LetzterZugriff and "....." before that.
                If Benutzer(Index).VonIP = "" Then
                    If Benutzer(Index).LetzterZugriff.AddHours(3) < Now Then

                        e.Graphics.DrawString("frei", New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.White, New Point(285 * ScaleFactor, 7 * ScaleFactor))
                    Else
                        e.Graphics.DrawString(".....", New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.White, New Point(285 * ScaleFactor, 7 * ScaleFactor))
                    End If

                Else
                    ' Drawing "aktiv" also turns the text yellow. AktiviereBenutzerAnfrage sets it
                    ' back to white or grey on the next timer tick.
                    e.Graphics.DrawString("aktiv", New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.Yellow, New Point(270 * ScaleFactor, 7 * ScaleFactor))
                    btn.ForeColor = Color.Yellow
                    ' Minutes left in the three-hour window after LetzterZugriff. A last access
                    ' 2.5 hours ago gives 30.
                    Dim Minuten As Integer = Benutzer(Index).LetzterZugriff.AddHours(3).Subtract(Now).TotalMinutes
                    If Minuten > 0 Then
                        e.Graphics.DrawString(Minuten.ToString, New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.White, New Point(280 * ScaleFactor, 75 * ScaleFactor))
                    Else
                        ' When the window has run out, painting releases the slot by clearing
                        ' VonIP, so later paints show "frei".
                        Benutzer(Index).VonIP = ""
                    End If

                End If
            End If


            e.Graphics.DrawString(Benutzer(Index).VonIP, New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.White, New Point(10 * ScaleFactor, 75 * ScaleFactor))
            ' Remaining license days drawn as a small "nT" label next to the name.
            Dim Tage As Integer = Benutzer(Index).LizenzlaufzeitBis.Subtract(Now).TotalDays
            e.Graphics.DrawString(Tage.ToString & "T", New Font(btn.Font.Name, 8, FontStyle.Regular), Brushes.White, New Point(107 * ScaleFactor, 14 * ScaleFactor))

        Else
            e.Graphics.DrawString(btn.Name, New Font(btn.Font.Name, SchriftGroesse, FontStyle.Regular), Brushes.Gray, New Point(10 * ScaleFactor, 7 * ScaleFactor))
        End If

    End Sub

    ''' <summary>
    ''' With passwords on, the reports form opens only for a matching user with Rechte above 1, or
    ''' for the fixed code. Otherwise it opens directly.
    ''' </summary>
    Private Sub ButtonBERICHTE_Click(sender As Object, e As EventArgs) Handles ButtonBERICHTE.Click
        TouchBeep()
        If My.Settings.PasswortErforderlich = True Then
            FRM_Codebox.ShowDialog()

            Warte(0.2)

            For n = 0 To 10
                ' And binds tighter than Or, so the fixed code passes on its own while a user
                ' password also needs Rechte greater than 1.
                If Benutzer(n).LoginPasswort = GlobalNummernEingabe And Benutzer(n).Rechte > 1 Or GlobalNummernEingabe = "<MASTERCODE>" Then FRM_Berichte.ShowDialog() : Exit Sub
            Next
        Else
            FRM_Berichte.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' The settings form needs Rechte above 2, one level higher than reports, articles and reprint.
    ''' Settings are saved after the dialog closes.
    ''' </summary>
    Private Sub ButtonEINSTELLUNGEN_Click(sender As Object, e As EventArgs) Handles ButtonEINSTELLUNGEN.Click
        TouchBeep()
        If My.Settings.PasswortErforderlich = True Then
            FRM_Codebox.ShowDialog()

            For n = 0 To 10
                If Benutzer(n).LoginPasswort = GlobalNummernEingabe And Benutzer(n).Rechte > 2 Or GlobalNummernEingabe = "<MASTERCODE>" Then FRM_System.ShowDialog() : My.Settings.Save() : Exit Sub
            Next
        Else
            FRM_System.ShowDialog() : My.Settings.Save()
        End If


    End Sub


#Region "Verschieben ohne Rand"
    ''' <summary>
    ''' Cursor position within the pressed control at the moment the left button went down.
    ''' MouseMove uses it to compute the form's new position.
    ''' </summary>
    Private ptMouseDownPos As Point
    Private Sub FRM_Hauptform_MouseDown(sender As Object,
                              e As MouseEventArgs) Handles MyBase.MouseDown,
                              Label_Time.MouseDown, Label_MobileBenutzersteuerung.MouseDown,
                              Label_Grundfunktionen.MouseDown, Panel_Menue.MouseDown,
                              PictureBox_Batteriestand.MouseDown, PictureBox_Wifi.MouseDown, PictureBox_UnoLogo.MouseDown,
                              Panel_Benutzer.MouseDown
        ' Merken der aktuellen Position.
        If e.Button = MouseButtons.Left Then
            ptMouseDownPos = e.Location
        End If

    End Sub

    Private Sub FRM_Hauptform_MouseMove(sender As Object,
                              e As MouseEventArgs) Handles MyBase.MouseMove, Label_Time.MouseMove,
                              Label_MobileBenutzersteuerung.MouseMove, Label_Grundfunktionen.MouseMove, Panel_Menue.MouseMove, PictureBox_Batteriestand.MouseMove, PictureBox_Wifi.MouseMove, PictureBox_UnoLogo.MouseMove, Panel_Benutzer.MouseMove
        ' Neue Position des Formulars errechnen.
        If (e.Button = MouseButtons.Left) Then
            ' Moves the form by the cursor's offset from the press point. Pressing at (50,20) and
            ' dragging to (60,25) shifts the form by (10,5), which lets the borderless window be
            ' dragged by its labels and panels.
            Dim ptNewPos As Point = e.Location _
                  - CType(ptMouseDownPos, Size) _
                  + CType(Me.Location, Size)
            ' Neue Position dem Formular zuweisen.
            Me.Location = ptNewPos
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Context-menu action for the device button last pressed, read from LastButtonTag. It
    ''' disconnects that client and drops its pending request.
    ''' </summary>
    Private Sub MobilenBenuzterTrennenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MobilenBenuzterTrennenToolStripMenuItem.Click
        Dim UserIndex As Integer = LastButtonTag
        EventLog("REMOVE USER " & LastButtonTag.ToString & " (" & Benutzer(UserIndex).VonIP & ")")
        Benutzer(UserIndex).VonIP = ""
        ' Backdating LetzterZugriff by four hours puts it beyond the three-hour window, so the
        ' button paints as "frei" at once.
        Benutzer(UserIndex).LetzterZugriff = Now.AddHours(-4)

        Global_Nutzeranfrage(UserIndex) = False

        Exit Sub
    End Sub

    ''' <summary>
    ''' Same as the single disconnect, for slots 1 to 10. Slot 0 (the local browser channel) is left
    ''' untouched.
    ''' </summary>
    Private Sub AlleMobilenBenutzerTrennenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleMobilenBenutzerTrennenToolStripMenuItem.Click
        EventLog("REMOVE ALL USERS")
        For n = 1 To 10
            Benutzer(n).VonIP = ""
            Benutzer(n).LetzterZugriff = Now.AddHours(-4)

            Global_Nutzeranfrage(n) = False
        Next
    End Sub

    ''' <summary>
    ''' Starts a program file from the current user's desktop folder.
    ''' </summary>
    Private Sub Button_Support_Click(sender As Object, e As EventArgs) Handles Button_Support.Click
        TouchBeep()
        Dim desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

        Process.Start(Path.Combine(desktop, "AnyDesk Fernwartung.exe"))
    End Sub

    Private Sub Button_Artikel_Click(sender As Object, e As EventArgs) Handles Button_Artikel.Click
        TouchBeep()
        If My.Settings.PasswortErforderlich = True Then
            FRM_Codebox.ShowDialog()

            Warte(0.2)

            For n = 0 To 10
                If Benutzer(n).LoginPasswort = GlobalNummernEingabe And Benutzer(n).Rechte > 1 Or GlobalNummernEingabe = "<MASTERCODE>" Then FRM_Artikel.ShowDialog() : Exit Sub
            Next
        Else
            FRM_Artikel.ShowDialog()
        End If

    End Sub

    Private Sub ButtonNachdruck_Click(sender As Object, e As EventArgs) Handles ButtonNachdruck.Click
        TouchBeep()
        If My.Settings.PasswortErforderlich = True Then
            FRM_Codebox.ShowDialog()

            Warte(0.2)

            For n = 0 To 10
                If Benutzer(n).LoginPasswort = GlobalNummernEingabe And Benutzer(n).Rechte > 1 Or GlobalNummernEingabe = "<MASTERCODE>" Then FRM_Nachdruck.ShowDialog() : Exit Sub
            Next
        Else
            FRM_Nachdruck.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Runs at load, after each license activation, and on its own timer. It updates the battery
    ''' and Wi-Fi icons and the license label, then expires slots.
    ''' </summary>
    Private Sub Timer_BatterieUndAnderes_Tick(sender As Object, e As EventArgs) Handles Timer_BatterieUndAnderes.Tick
        PruefeBatteriestand()
        ' A reading of 101 or more hides the battery icon.
        If GlobalBatStand < 101 Then


            PictureBox_Batteriestand.Visible = True

            ' Value ranges map to icons: above 90 gives akku100, below 5 gives akku0, 5–39 gives
            ' akku25, 40–59 gives akku50, and 60–90 gives akku75. For example, 45 shows akku50 and
            ' 90 shows akku75.
            If GlobalBatStand > 90 Then PictureBox_Batteriestand.Image = My.Resources.akku100 Else If GlobalBatStand < 5 Then PictureBox_Batteriestand.Image = My.Resources.akku0 Else If GlobalBatStand > 4 And GlobalBatStand < 40 Then PictureBox_Batteriestand.Image = My.Resources.akku25 Else If GlobalBatStand > 39 And GlobalBatStand < 60 Then PictureBox_Batteriestand.Image = My.Resources.akku50 Else If GlobalBatStand > 59 And GlobalBatStand < 91 Then PictureBox_Batteriestand.Image = My.Resources.akku75
        Else
            PictureBox_Batteriestand.Visible = False
        End If

        If WIFI = True Then PictureBox_Wifi.Image = My.Resources.wifi3 Else PictureBox_Wifi.Image = My.Resources.wifi0

        If IsDemo = True Then
            Label_Lizenzlaufzeit.Text = "Verfügbare Monatslizenzen: DEMOVERSION"
        Else
            Label_Lizenzlaufzeit.Text = "Verfügbare Monatslizenzen: " & Programmseriennummer.VerfuegbareMonatsLizenzen.ToString
        End If

        ' Every slot from 0 to 10 whose LizenzlaufzeitBis has passed is made inactive. This is how
        ' both the 31-day and the demo activations end.
        For n = 0 To 10   'das entfernen abgelaufener benutzer
            If Benutzer(n).LizenzlaufzeitBis < Now Then
                Benutzer(n).Aktiv = False
            End If
        Next
    End Sub

    Private Sub Panel_Menue_Paint(sender As Object, e As PaintEventArgs) Handles Panel_Menue.Paint

    End Sub

    Private Sub Label_MobileBenutzersteuerung_Click(sender As Object, e As EventArgs) Handles Label_MobileBenutzersteuerung.Click

    End Sub

    ''' <summary>
    ''' Druckt laufend die Küchenbelege aus dem DruckerStack.
    ''' </summary>
    Private Sub BackgroundWorkerInternerDruck_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerInternerDruck.DoWork
        ' The loop never exits. An exception from one print pass is logged so that the next pass
        ' still runs.
        Do
            Try
                InternerBelegdruck()
            Catch ex As Exception
                EventLog("INTERNER DRUCK: " & ex.Message)
            End Try
            ' A 200 ms pause between passes keeps this background thread from spinning.
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    ''' <summary>
    ''' Erstellt und druckt laufend die Rechnungen aus dem RechnungsStack.
    ''' </summary>
    Private Sub BackgroundWorkerRechnungsDruck_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerRechnungsDruck.DoWork
        ' Same loop pattern as the internal print worker, applied to RechnungsdruckAusListe.
        Do
            Try
                RechnungsdruckAusListe()
            Catch ex As Exception
                EventLog("RECHNUNGSDRUCK: " & ex.Message)
            End Try
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    ''' <summary>
    ''' Public, and written by ButtonDruecken on every press of a tagged button. It holds the
    ''' Benutzer index that the context-menu disconnect acts on.
    ''' </summary>
    Public LastButtonTag As Integer
End Class
