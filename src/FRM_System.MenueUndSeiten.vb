' Drives the system settings form, where menu buttons switch between pages. Each page handler
' places its panel 5 px below the fiscal menu button at 696x975, so the page clicked last sits on
' top. It then loads the page's values from My.Settings or the shared Benutzer and Artikelgruppen
' arrays, and the edit handlers write changes back. Several handlers share state: BackupColor
' holds a button's colour while it is pressed, BenutzerInBearbeitung holds the user entry being
' edited, and EFSTAIDWurdeGeaendert controls a one-time warning. Every EFSTA action first saves
' its settings through SpeichereEFSTAEinstellungen and then checks the IP address again before it
' does anything.
Imports System.IO
Imports System.Net
Imports Bytescout.BarCode
Partial Public Class FRM_System
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the shared BackupColor, which ButtonLoslassen writes back onto a released button, and
    ''' then closes the form. The arrow picture, the label and the panel all lead here.
    ''' </summary>
    Private Sub Panel_Back_Click(sender As Object, e As EventArgs) Handles PictureBox_PfeilBack.Click, Label_System.Click, Panel_Back.Click
        BackupColor = Color.DodgerBlue
        Call TouchBeep()
        Call Me.Close()
    End Sub


    ''' <summary>
    ''' Shows the licence page, loads the stored serial number into its box and shows the save
    ''' button again.
    ''' </summary>
    Private Sub ButtonMenueLizenz_Click(sender As Object, e As EventArgs) Handles ButtonMenueLizenz.Click
        Call TouchBeep()
        With Me.Panel_Lizenz
            .Left = 12
            .Top = ButtonMenueFiskal.Top + ButtonMenueFiskal.Height + 5
            .Width = 696
            .Height = 975
            .Visible = True
            .BringToFront()
        End With
        TextBox_Lizenz_Seriennummer.Text = My.Settings.ProgrammSeriennummer
        Call GeneriereLizenzLabel()
        Me.Button_Lizenz_Speichern.Visible = True
    End Sub
    ''' <summary>
    ''' Sizes and positions the form, rounds the controls and opens the licence page as the start
    ''' page.
    ''' </summary>
    Private Sub FRM_System_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EFSTAIDWurdeGeaendert = False
        ' On screens narrower than 721 px the form goes to the origin. Otherwise it takes the main
        ' form's position so it covers it.
        If My.Computer.Screen.Bounds.Width < 721 Then
            Me.Left = 0
            Me.Top = 0
        Else
            Me.Top = FRM_Hauptform.Top
            Me.Left = FRM_Hauptform.Left
        End If
        ' The 720x1280 design size is multiplied by ScaleFactor. For example, a factor of 0.5
        ' gives 360x640.
        Me.Height = 1280 * ScaleFactor
        Me.Width = 720 * ScaleFactor
        'Funktions Buttons (Vordergrund)
        Call RoundButton(Button_ArtGruppenSpeichern, " ", " ")


        ' Menü Funktions Buttons (Vordergrund)
        Call RoundButton(ButtonMenueBenutzer, " ", " ")
        Call RoundButton(ButtonMenueRechnungen, " ", " ")
        Call RoundButton(ButtonMenueFiskal, " ", " ")
        Call RoundButton(ButtonMenueLizenz, " ", " ")
        Call RoundButton(Button_Lizenz_Speichern, " ", " ")
        Call RoundButton(ButtonMenueSonstiges, " ", " ")

        Call RoundButton(Button_Update, " ", " ")
        Call RoundButton(Button_Datensicherung, " ", " ")
        Call RoundButton(Button_Finanzexport, " ", " ")

        Call RoundButton(Btn_statetest, " ", " ")
        Call RoundButton(Btn_EFSTAProtokoll, " ", " ")
        Call RoundButton(Btn_Echtsignatur, " ", " ")

        Call RoundTextBoxen(TextBox_AdminFiscal)
        Call RoundTextBoxen(TextBox_EFSTA_IP)
        Call RoundTextBoxen(TextBox_Kassennummer)

        Call RoundButton(Button_LogoAendern, " ", " ")
        Call RoundTextBoxen(TextBox_Rechnungskopf)
        Call RoundTextBoxen(TextBox_RechnungFusszeile)
        Call RoundTextBoxen(CheckBox_EsBedienteSie)
        Call RoundButton(Button_SOReset, " ", " ")

        Call RoundTextBoxen(CheckBox_SOInternerBelegdruck)
        Call RoundTextBoxen(CheckBox_SOAnmeldungErforderlich)
        Call RoundTextBoxen(CheckBox_Handelsmodus)
        Call RoundTextBoxen(TextBox_PaymentLink)
        Call RoundTextBoxen(ComboBox_AGListe)
        Call RoundTextBoxen(TextBox_AGName)
        Call RoundTextBoxen(ComboBox_AGSteuer)
        Call RoundTextBoxen(ComboBox_AGDrucker)
        Call RoundTextBoxen(Panel_AGFarbe)

        ' Calls the licence handler directly to choose the first page, so its TouchBeep also
        ' sounds on load.
        Call ButtonMenueLizenz_Click(sender, e)

        Call RoundButton(Button_Benutzer_Speichern, " ", " ")
        Call RoundTextBoxen(ComboBox_Benutzer_Benutzer)
        Call RoundTextBoxen(TextBox_Benutzer_Name)
        Call RoundTextBoxen(TextBox_Benutzer_Passwort)
        Call RoundTextBoxen(ComboBox_Benutzer_Rechte)
        Call RoundTextBoxen(ComboBox_Benutzer_Rechnungsdrucker)
        Call RoundTextBoxen(ComboBox_Benutzer_Druckeroptionen)


        Call RoundTextBoxen(ComboBox_Anzeige)

    End Sub

    ''' <summary>
    ''' Shows the user page, fills the printer list and rebuilds the user list. It then selects
    ''' entry 0 so the fields show the first user.
    ''' </summary>
    Private Sub ButtonMenueBenutzer_Click(sender As Object, e As EventArgs) Handles ButtonMenueBenutzer.Click
        Call TouchBeep()
        'Benutzer
        With Me.Panel_Benutzer
            .Left = 12
            .Top = ButtonMenueFiskal.Top + ButtonMenueFiskal.Height + 5
            .Width = 696
            .Height = 975
            .Visible = True
            .BringToFront()
        End With
        Call BefuelleComboMitDruckern(ComboBox_Benutzer_Rechnungsdrucker)
        Me.ComboBox_Benutzer_Rechnungsdrucker.DropDownWidth = 670
        Call AktualisiereBenutzer()
        ' Clearing the list in AktualisiereBenutzer drops the selection, so setting index 0 raises
        ' SelectedIndexChanged. The call after it fills the fields again in any case.
        Me.ComboBox_Benutzer_Benutzer.SelectedIndex = 0
        Call Zeigebenutzer()

    End Sub
    ''' <summary>
    ''' Shows the invoice page and loads header, footer and the "served by" flag from settings.
    ''' Setting Checked also restyles the checkbox through its CheckedChanged handler.
    ''' </summary>
    Private Sub ButtonMenueRechnungen_Click(sender As Object, e As EventArgs) Handles ButtonMenueRechnungen.Click
        Call TouchBeep()
        'Rechnungskopf
        With Me.Panel_Rechnung
            .Left = 12
            .Top = ButtonMenueFiskal.Top + ButtonMenueFiskal.Height + 5
            .Width = 696
            .Height = 975
            .Visible = True
            .BringToFront()
        End With
        Me.TextBox_Rechnungskopf.Text = My.Settings.Rechnungskopf
        Me.TextBox_RechnungFusszeile.Text = My.Settings.Rechnungsfuss
        Me.CheckBox_EsBedienteSie.Checked = My.Settings.EsBedienteSieAndrucken
        Call ZeigeRechnungsLogo()

    End Sub

    ''' <summary>
    ''' Shows the fiscal page and loads register number, EFSTA address and the active flag from
    ''' settings.
    ''' </summary>
    Private Sub ButtonMenueFiskal_Click(sender As Object, e As EventArgs) Handles ButtonMenueFiskal.Click
        Call TouchBeep()
        'Fiskal
        With Me.Panel_Fiskal
            .Left = 12
            .Top = ButtonMenueFiskal.Top + ButtonMenueFiskal.Height + 5
            .Width = 696
            .Height = 975
            .Visible = True
            .BringToFront()
        End With
        TextBox_Kassennummer.Text = My.Settings.EFSTA_Kassennummer
        TextBox_EFSTA_IP.Text = My.Settings.EFSTA_IP
        CheckBox_EFSTAverwenden.Checked = My.Settings.EFSTA_active
        LinkLabel_EFSTADienst.Text = "http://" & TextBox_EFSTA_IP.Text & ":" & EFSTA_Port & "/config"
    End Sub
    ''' <summary>
    ''' Draws the colour gradient on every listed button. The sender is cast to Button, so only
    ''' Button controls may be attached to this handler.
    ''' </summary>
    Private Sub Button_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles ButtonMenueRechnungen.Paint, ButtonMenueBenutzer.Paint, ButtonMenueFiskal.Paint, ButtonMenueLizenz.Paint, Button_Lizenz_Speichern.Paint, Button_Benutzer_Speichern.Paint, ButtonMenueSonstiges.Paint, Button_Datensicherung.Paint, Button_Finanzexport.Paint, Button_Update.Paint
        Dim Button As Button = sender
        Call FarbVerlauf(Button, e)
    End Sub
    ''' <summary>
    ''' Keeps the button's current colour in the single shared BackupColor, then darkens the button
    ''' while it is held. Only one colour is stored at a time, so this relies on each MouseDown
    ''' being followed by MouseUp on the same button.
    ''' </summary>
    Private Sub ButtonDruecken(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ButtonMenueRechnungen.MouseDown, ButtonMenueBenutzer.MouseDown, ButtonMenueFiskal.MouseDown, ButtonMenueLizenz.MouseDown, Button_Lizenz_Speichern.MouseDown, Button_Benutzer_Speichern.MouseDown, ButtonMenueSonstiges.MouseDown, Button_Datensicherung.MouseDown, Button_Finanzexport.MouseDown, Button_Update.MouseDown
        Dim Button As Button = sender
        BackupColor = Button.BackColor
        Button.BackColor = Color.DarkSlateGray

    End Sub
    ''' <summary>
    ''' Restores the colour saved by ButtonDruecken.
    ''' </summary>
    Private Sub ButtonLoslassen(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ButtonMenueRechnungen.MouseUp, ButtonMenueBenutzer.MouseUp, ButtonMenueFiskal.MouseUp, ButtonMenueLizenz.MouseUp, Button_Lizenz_Speichern.MouseUp, Button_Benutzer_Speichern.MouseUp, ButtonMenueSonstiges.MouseUp, Button_Datensicherung.MouseUp, Button_Finanzexport.MouseUp, Button_Update.MouseUp
        Dim Button As Button = sender
        Button.BackColor = BackupColor
    End Sub

    Private Sub TextBox_Lizenz_Seriennummer_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Lizenz_Seriennummer.TextChanged


    End Sub
    ''' <summary>
    ''' Any key release in the serial box makes the save button visible, even if the text is
    ''' unchanged.
    ''' </summary>
    Private Sub TextBox_Lizenz_Seriennummer_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox_Lizenz_Seriennummer.KeyUp
        Me.Button_Lizenz_Speichern.Visible = True
    End Sub
    ''' <summary>
    ''' Stores the serial number in settings and in Programmseriennummer, and sets
    ''' LizenzJetztAbrufen before PruefeDongle runs. The licence label is rebuilt after that check.
    ''' </summary>
    Private Sub Button_Lizenz_Speichern_Click(sender As Object, e As EventArgs) Handles Button_Lizenz_Speichern.Click
        Call TouchBeep()
        My.Settings.ProgrammSeriennummer = Me.TextBox_Lizenz_Seriennummer.Text
        Programmseriennummer.Seriennummer = My.Settings.ProgrammSeriennummer
        LizenzJetztAbrufen = True
        Call PruefeDongle()
        Call GeneriereLizenzLabel()
    End Sub
    ''' <summary>
    ''' Opens the drop-down list as soon as a combo box gets focus. The MouseUp handler further down
    ''' does the same, so a tap opens the list.
    ''' </summary>
    Private Sub ComboBox_GotFocus(sender As Object, e As EventArgs) Handles ComboBox_Benutzer_Druckeroptionen.GotFocus, ComboBox_Benutzer_Rechnungsdrucker.GotFocus, ComboBox_Benutzer_Benutzer.GotFocus, ComboBox_Benutzer_Rechte.GotFocus, ComboBox_Anzeige.GotFocus, ComboBox_AGSteuer.GotFocus, ComboBox_AGDrucker.GotFocus, ComboBox_AGListe.GotFocus
        Dim ComboBox1 As ComboBox = sender
        ComboBox1.DroppedDown = True
    End Sub
    Private Sub ComboBox_Benutzer_Benutzer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Benutzer_Benutzer.SelectedIndexChanged
        Call Zeigebenutzer()
    End Sub
    ''' <summary>
    ''' Loads the selected user entry into the fields and records its index in
    ''' BenutzerInBearbeitung, which is the entry the save handler later writes. A selection is
    ''' required, because with SelectedIndex -1 the lookup in Benutzer is out of range.
    ''' </summary>
    Sub Zeigebenutzer()
        BenutzerInBearbeitung = Me.ComboBox_Benutzer_Benutzer.SelectedIndex
        Me.TextBox_Benutzer_Name.Text = Benutzer(BenutzerInBearbeitung).Name
        Me.TextBox_Benutzer_Passwort.Text = Benutzer(BenutzerInBearbeitung).LoginPasswort
        Me.ComboBox_Benutzer_Rechte.SelectedIndex = Benutzer(BenutzerInBearbeitung).Rechte
        Me.ComboBox_Benutzer_Rechnungsdrucker.Text = Benutzer(BenutzerInBearbeitung).Rechnungsdrucker
        Me.ComboBox_Benutzer_Druckeroptionen.SelectedIndex = Benutzer(BenutzerInBearbeitung).RechnungsdruckerOptionen
        Me.ComboBox_Anzeige.SelectedIndex = Benutzer(BenutzerInBearbeitung).Anzeige

        ' Entry 0 is always shown with rights index 3 and its rights box is locked. Saving then
        ' stores 3 for it whatever was stored before.
        If BenutzerInBearbeitung = 0 Then
            ComboBox_Benutzer_Rechte.Enabled = False
            ComboBox_Benutzer_Rechte.SelectedIndex = 3
        Else
            ComboBox_Benutzer_Rechte.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Lists exactly 11 entries, 0 to 10, each with a two-digit prefix such as "03 - Name".
    ''' Benutzer must therefore hold at least 11 elements.
    ''' </summary>
    Sub AktualisiereBenutzer()
        Me.ComboBox_Benutzer_Benutzer.Items.Clear()
        For X = 0 To 10
            Me.ComboBox_Benutzer_Benutzer.Items.Add(X.ToString("00") & " - " & Benutzer(X).Name)
        Next
    End Sub
    ''' <summary>
    ''' Copies the fields into the entry being edited and saves all users with SchreibeBenutzer. It
    ''' then rebuilds the list so a changed name shows, and logs the change.
    ''' </summary>
    Sub Button_Benutzer_Speichern_Click(sender As Object, e As EventArgs) Handles Button_Benutzer_Speichern.Click
        Call TouchBeep()
        Benutzer(BenutzerInBearbeitung).Name = Me.TextBox_Benutzer_Name.Text
        Benutzer(BenutzerInBearbeitung).LoginPasswort = Me.TextBox_Benutzer_Passwort.Text
        Benutzer(BenutzerInBearbeitung).Rechte = Me.ComboBox_Benutzer_Rechte.SelectedIndex
        Benutzer(BenutzerInBearbeitung).Rechnungsdrucker = Me.ComboBox_Benutzer_Rechnungsdrucker.Text
        Benutzer(BenutzerInBearbeitung).RechnungsdruckerOptionen = Me.ComboBox_Benutzer_Druckeroptionen.SelectedIndex
        Benutzer(BenutzerInBearbeitung).Anzeige = Me.ComboBox_Anzeige.SelectedIndex
        Call SchreibeBenutzer()
        Me.ComboBox_Benutzer_Benutzer.Items.Clear()
        For X = 0 To 10
            Me.ComboBox_Benutzer_Benutzer.Items.Add(X.ToString("00") & " - " & Benutzer(X).Name)
        Next
        ' Selecting the edited entry again raises SelectedIndexChanged, which reloads the fields
        ' from the saved entry.
        Me.ComboBox_Benutzer_Benutzer.SelectedIndex = BenutzerInBearbeitung

        ' The logged number is 9089 plus the entry index, so entry 2 logs "CONFIG USER 9091: …".
        ' Name, rights, the active flag and the printer follow, separated by "|".
        Call EventLog("CONFIG USER " & (9089 + BenutzerInBearbeitung).ToString & ": " & Benutzer(BenutzerInBearbeitung).Name & "|" & Benutzer(BenutzerInBearbeitung).Rechte.ToString & "|" & Benutzer(BenutzerInBearbeitung).Aktiv.ToString & "|" & Benutzer(BenutzerInBearbeitung).Rechnungsdrucker)
    End Sub

    ''' <summary>
    ''' Any key release in the user list jumps back to entry 0 and reloads its fields.
    ''' </summary>
    Private Sub ComboBox_Benutzer_Benutzer_KeyUp(sender As Object, e As KeyEventArgs) Handles ComboBox_Benutzer_Benutzer.KeyUp
        Me.ComboBox_Benutzer_Benutzer.SelectedIndex = 0
        Call Zeigebenutzer()

    End Sub

    Private Sub ComboBox_MouseUp(sender As Object, e As MouseEventArgs) Handles ComboBox_Benutzer_Druckeroptionen.MouseUp, ComboBox_Benutzer_Rechnungsdrucker.MouseUp, ComboBox_Benutzer_Benutzer.MouseUp, ComboBox_Benutzer_Rechte.MouseUp, ComboBox_Anzeige.MouseUp, ComboBox_AGSteuer.MouseUp, ComboBox_AGDrucker.MouseUp, ComboBox_AGListe.MouseUp
        Dim ComboBox1 As ComboBox = sender
        ComboBox1.DroppedDown = True
    End Sub

    ''' <summary>
    ''' Unlocks the inner fiscal panel only when the text matches the fixed string exactly. Nothing
    ''' in this handler locks it again.
    ''' </summary>
    Private Sub TextBox_AdminFiscal_TextChanged(sender As Object, e As EventArgs) Handles TextBox_AdminFiscal.TextChanged
        If TextBox_AdminFiscal.Text = "**********" Then
            Panel_FiscalInner.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Passes the link text to Process.Start, which opens the URL with the system's default
    ''' handler.
    ''' </summary>
    Private Sub LinkLabel_EFSTADienst_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_EFSTADienst.LinkClicked
        System.Diagnostics.Process.Start(LinkLabel_EFSTADienst.Text)
    End Sub

    ''' <summary>
    ''' Saves the EFSTA settings first; an invalid IP already shows a message there. The IP is then
    ''' parsed again, and an invalid one ends the test without another message. An empty IP skips
    ''' the check and still runs the query.
    ''' </summary>
    Private Sub Btn_statetest_Click(sender As Object, e As EventArgs) Handles Btn_statetest.Click
        Call TouchBeep()
        Call SpeichereEFSTAEinstellungen()
        If TextBox_EFSTA_IP.Text <> "" Then
            Try
                Dim NotUsed As IPAddress = IPAddress.Parse(TextBox_EFSTA_IP.Text)
            Catch
                Exit Sub
            End Try
        End If

        ' The form is disabled and shows a wait cursor because GetEFSTA_STATE_V2 runs on the UI
        ' thread. Both are reset afterwards.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Dim EFSTAANTWORT = GetEFSTA_STATE_V2()
        ' InStr returns the position of "STATE", found without regard to case, and any non-zero
        ' position counts as reachable. Only a successful test enables the checkbox for turning
        ' EFSTA on.
        If InStr(UCase(EFSTAANTWORT), "STATE") Then
            MessageBox.Show("Die Technische Sicherheitseinrichtung EFSTA ist erreichbar!" + vbCrLf + vbCrLf + EFSTAANTWORT, "EFR Register Test-Ergebnis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            CheckBox_EFSTAverwenden.Enabled = True
        Else
            MessageBoxOwn("EFSTA nicht gefunden.", "Test-Ergebnis", MessageBoxButtons.OK)
        End If
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        ' The node label is refreshed from EFSTA_STATE_RNcloud whether the test succeeded or not.
        lbl_node.Text = "Register" + " " + EFSTA_STATE_RNcloud
    End Sub

    ''' <summary>
    ''' Click fires after the checkbox has already toggled, while My.Settings.EFSTA_active still
    ''' holds the old value. A true value therefore means the user is switching EFSTA off.
    ''' </summary>
    Private Sub CheckBox_EFSTAverwenden_Click(sender As Object, e As EventArgs) Handles CheckBox_EFSTAverwenden.Click
        If My.Settings.EFSTA_active Then   'deaktivieren - CheckBox war vorher aktiviert, jetzt deaktiviert
            ' Switching off is refused once signed bookings exist. The box is ticked again and
            ' nothing is saved.
            If PruefeObBereitsEFSTABuchungenVorhandenSind() Then
                MessageBoxOwn("Die technische Sicherheitseinrichtung kann nicht deaktiviert werden, da bereits signierte Buchungen vorhanden sind!", "Finanztechnisch nicht erlaubt!", MessageBoxButtons.OK)
                CheckBox_EFSTAverwenden.Checked = True
                Exit Sub
            End If
        End If
        Call SpeichereEFSTAEinstellungen()
        Call EventLog("EFSTA Konfig geändert: " & My.Settings.EFSTA_Kassennummer & ", " & My.Settings.EFSTA_IP & ", aktiv:" & My.Settings.EFSTA_active.ToString)
        My.Settings.EFSTA_active = Me.CheckBox_EFSTAverwenden.Checked

    End Sub

    ''' <summary>
    ''' Saves and logs the EFSTA settings whenever the register-number box loses focus.
    ''' </summary>
    Private Sub TextBox_Kassennummer_LostFocus(sender As Object, e As EventArgs) Handles TextBox_Kassennummer.LostFocus
        Call SpeichereEFSTAEinstellungen()
        Call EventLog("EFSTA Konfig geändert: " & My.Settings.EFSTA_Kassennummer & ", " & My.Settings.EFSTA_IP & ", aktiv:" & My.Settings.EFSTA_active.ToString)

        ' The flag is cleared here and on load, so the warning about a zero receipt appears once
        ' each time the flag is set.
        If EFSTAIDWurdeGeaendert Then
            EFSTAIDWurdeGeaendert = False
            MessageBoxOwn("Wenn Sie die Kassen-ID geändert haben, dann müssen Sie vor der ersten Buchung einen Nullbeleg erstellen!", "Kassen ID geändert", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Writes register number, active flag and IP to My.Settings and saves them. A blank or
    ''' whitespace-only register number becomes "1".
    ''' </summary>
    Private Sub SpeichereEFSTAEinstellungen()
        If Trim(TextBox_Kassennummer.Text) = "" Then TextBox_Kassennummer.Text = "1"
        My.Settings.EFSTA_Kassennummer = TextBox_Kassennummer.Text
        My.Settings.EFSTA_active = CheckBox_EFSTAverwenden.Checked

        ' An empty IP is accepted and stored without parsing. A non-empty one must parse as an
        ' IPAddress.
        If TextBox_EFSTA_IP.Text = "" Then

        Else
            Try
                Dim NotUsed As IPAddress = IPAddress.Parse(TextBox_EFSTA_IP.Text)
            Catch
                Call MessageBoxOwn("Ungültige IP-Adresse!", "Ungültige IP", MessageBoxButtons.OK)
                ' On an invalid IP, register number and active flag are already set in memory, but
                ' EFSTA_IP stays unchanged and Save is not reached.
                Exit Sub
            End Try
        End If
        My.Settings.EFSTA_IP = TextBox_EFSTA_IP.Text

        My.Settings.Save()


    End Sub

    Private Sub TextBox_EFSTA_IP_TextChanged(sender As Object, e As EventArgs) Handles TextBox_EFSTA_IP.TextChanged

    End Sub

    ''' <summary>
    ''' Exports the data capture log. It requires a valid or empty IP and EFSTA switched on both in
    ''' the checkbox and in settings.
    ''' </summary>
    Private Sub Btn_EFSTAProtokoll_Click(sender As Object, e As EventArgs) Handles Btn_EFSTAProtokoll.Click
        SpeichereEFSTAEinstellungen()
        If TextBox_EFSTA_IP.Text <> "" Then
            Try
                Dim NotUsed As IPAddress = IPAddress.Parse(TextBox_EFSTA_IP.Text)
            Catch
                Exit Sub
            End Try
        End If
        If CheckBox_EFSTAverwenden.Checked = False Or My.Settings.EFSTA_active = False Then
            MessageBoxOwn("EFSTA Funktion nicht aktiv.", "Nicht möglich", MessageBoxButtons.OK)
            Exit Sub

        End If

        ' The folder dialog starts at the backup path. EfstaDEPExport writes into the chosen
        ' folder and the message names DEP.json there. Cancelling exports nothing.
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = My.Settings.DatensicherungsPfad
        'Selectedpath für Exportpfad einrichten
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            EfstaDEPExport(FolderBrowserDialog1.SelectedPath)
            MessageBoxOwn("Das Datenerfassungsprotokoll 'DEP.json' wurde unter " + FolderBrowserDialog1.SelectedPath + " im JSON Format gespeichert.", "DEP Export vollständig", MessageBoxButtons.OK)
        End If


    End Sub

    Private Sub CheckBox_EFSTAverwenden_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_EFSTAverwenden.CheckedChanged

    End Sub

    ''' <summary>
    ''' Creates a zero receipt under the same IP and active checks as the export, and logs the
    ''' current register number and IP before the call.
    ''' </summary>
    Private Sub Btn_Echtsignatur_Click(sender As Object, e As EventArgs) Handles Btn_Echtsignatur.Click
        SpeichereEFSTAEinstellungen()
        If TextBox_EFSTA_IP.Text <> "" Then
            Try
                Dim NotUsed As IPAddress = IPAddress.Parse(TextBox_EFSTA_IP.Text)
            Catch
                Exit Sub
            End Try
        End If
        If CheckBox_EFSTAverwenden.Checked = False Or My.Settings.EFSTA_active = False Then
            MessageBoxOwn("EFSTA Funktion nicht aktiv.", "Nicht möglich", MessageBoxButtons.OK)
            Exit Sub
        Else
            Call EventLog("Nullbeleg: " & My.Settings.EFSTA_Kassennummer & ", " & My.Settings.EFSTA_IP & ", aktiv:" & My.Settings.EFSTA_active.ToString)
            Call MDL_VPE.ErstelleEFSTANullBeleg()
        End If

    End Sub

    ''' <summary>
    ''' Click stores the new state in settings. CheckedChanged below handles only the look, and it
    ''' also fires when the page loads the value.
    ''' </summary>
    Private Sub CheckBox_EsBedienteSie_Click(sender As Object, e As EventArgs) Handles CheckBox_EsBedienteSie.Click
        My.Settings.EsBedienteSieAndrucken = CheckBox_EsBedienteSie.Checked
    End Sub

    Private Sub CheckBox_EsBedienteSie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_EsBedienteSie.CheckedChanged
        ' A ticked box shows a check mark on blue, an unticked one a dash in grey on black. The
        ' two other option boxes further down use the same style.
        If CheckBox_EsBedienteSie.Checked Then
            CheckBox_EsBedienteSie.Text = "✓ 'Es bediente Sie ..' andrucken"
            CheckBox_EsBedienteSie.BackColor = Color.DodgerBlue
            CheckBox_EsBedienteSie.ForeColor = Color.Black
        Else
            CheckBox_EsBedienteSie.Text = " -  'Es bediente Sie ..' andrucken"
            CheckBox_EsBedienteSie.BackColor = Color.Black
            CheckBox_EsBedienteSie.ForeColor = Color.Gray
        End If
    End Sub

    Private Sub TextBox_RechnungFusszeile_TextChanged(sender As Object, e As EventArgs) Handles TextBox_RechnungFusszeile.TextChanged

    End Sub

    ''' <summary>
    ''' Every key release in header or footer copies both texts into My.Settings. Save is not called
    ''' in this handler.
    ''' </summary>
    Private Sub TextBox_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox_RechnungFusszeile.KeyUp, TextBox_Rechnungskopf.KeyUp
        My.Settings.Rechnungskopf = TextBox_Rechnungskopf.Text
        My.Settings.Rechnungsfuss = TextBox_RechnungFusszeile.Text
    End Sub

    ''' <summary>
    ''' Shows the page for other settings. It fills printer, tax-rate and article-group lists and
    ''' selects the first group, which needs at least one group in the list.
    ''' </summary>
    Private Sub ButtonMenueSonstiges_Click(sender As Object, e As EventArgs) Handles ButtonMenueSonstiges.Click
        Call TouchBeep()
        With Me.Panel_Sonstiges
            .Left = 12
            .Top = ButtonMenueFiskal.Top + ButtonMenueFiskal.Height + 5
            .Width = 696
            .Height = 975
            .Visible = True
            .BringToFront()
        End With
        Call BefuelleComboMitDruckern(ComboBox_AGDrucker)
        Me.ComboBox_AGDrucker.DropDownWidth = 670
        Call BefuelleComboMitSteuersaetzen(ComboBox_AGSteuer)
        Call BefuelleComboMitArtikelgruppen(ComboBox_AGListe)
        ComboBox_AGListe.SelectedIndex = 0
        CheckBox_SOInternerBelegdruck.Checked = My.Settings.Belegdruck
        CheckBox_SOAnmeldungErforderlich.Checked = My.Settings.PasswortErforderlich
        CheckBox_Handelsmodus.Checked = My.Settings.Handelskasse
        ' The style handlers are called directly because setting Checked to its current value
        ' raises no CheckedChanged. Without this the text and colours could stay at the designer
        ' state.
        CheckBox_SOInternerBelegdruck_CheckedChanged(sender, e)
        CheckBox_SOAnmeldungErforderlich_CheckedChanged(sender, e)
        CheckBox_Handelsmodus_CheckedChanged(sender, e)
        TextBox_PaymentLink.Text = My.Settings.Paymentlink
    End Sub
    ''' <summary>
    ''' Shows the invoice logo when the setting is on and the file exists, and disposes the old
    ''' image first. A missing file switches the setting off, so the button then offers activation.
    ''' </summary>
    Private Sub ZeigeRechnungsLogo()
        If My.Settings.RechnungsLogo Then
            If File.Exists(RechnungsLogoDatei) Then
                Me.PictureBox_Logo.Image?.Dispose()
                Me.PictureBox_Logo.Image = Image.FromFile(RechnungsLogoDatei)
                Me.Button_LogoAendern.Text = "Logo deaktivieren"
            Else
                My.Settings.RechnungsLogo = False
                Me.Button_LogoAendern.Text = "Logo aktivieren"
            End If
        Else
            ' With the logo off, the displayed image is disposed and removed. Image.FromFile keeps
            ' the file open while the image is in use.
            If Not (Me.PictureBox_Logo.Image Is Nothing) Then Me.PictureBox_Logo.Image.Dispose() : Me.PictureBox_Logo.Image = Nothing
            Me.Button_LogoAendern.Text = "Logo aktivieren"
        End If
    End Sub
    Private Sub Button_LogoAendern_Click(sender As Object, e As EventArgs) Handles Button_LogoAendern.Click
        Call TouchBeep()
        ' Toggles the setting. ZeigeRechnungsLogo may turn it straight back off if the logo file
        ' is missing.
        My.Settings.RechnungsLogo = Not My.Settings.RechnungsLogo
        Call ZeigeRechnungsLogo()
    End Sub

    ''' <summary>
    ''' Opens the colour dialog, shows the colour taken from GlobalColor and stores its name on the
    ''' selected article group. The groups are then written with SchreibeArtikelgruppen.
    ''' </summary>
    Private Sub Panel_AGFarbe_Click(sender As Object, e As EventArgs) Handles Panel_AGFarbe.Click
        TextBox_AGName.Focus()
        Call TouchBeep()
        FRM_Farbe.ShowDialog()
        Panel_AGFarbe.BackColor = GlobalColor
        ' Groups are numbered from 1, so the first list entry (index 0) updates Artikelgruppen(1).
        Dim AGNummer As Integer = ComboBox_AGListe.SelectedIndex + 1
        ' Color equality in .NET also compares the known-colour name, so only these exact named
        ' colours match. Any other colour leaves Farbe unchanged, but the groups are still
        ' written.
        Select Case Panel_AGFarbe.BackColor
            Case Color.MediumSeaGreen
                Artikelgruppen(AGNummer).Farbe = "GREEN"
            Case Color.OrangeRed
                Artikelgruppen(AGNummer).Farbe = "RED"
            Case Color.Orange
                Artikelgruppen(AGNummer).Farbe = "GOLD"
            Case Color.Black
                Artikelgruppen(AGNummer).Farbe = "BLACK"
            Case Color.DodgerBlue
                Artikelgruppen(AGNummer).Farbe = "BLUE"
            Case Color.DarkGray
                Artikelgruppen(AGNummer).Farbe = "GRAY"
            Case Else
        End Select
        Call SchreibeArtikelgruppen()

    End Sub


    ''' <summary>
    ''' Restyles the internal receipt-print option to match its state. The page handler also calls
    ''' it directly after loading the setting.
    ''' </summary>
    Private Sub CheckBox_SOInternerBelegdruck_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SOInternerBelegdruck.CheckedChanged
        With CheckBox_SOInternerBelegdruck
            If .Checked Then
                .Text = "✓ interner Belegdruck aktiv"
                .BackColor = Color.DodgerBlue
                .ForeColor = Color.Black
            Else
                .Text = " -  interner Belegdruck inaktiv"
                .BackColor = Color.Black
                .ForeColor = Color.Gray
            End If
        End With
    End Sub

    ''' <summary>
    ''' Restyles the password option the same way. Only the label changes, from a check mark to a
    ''' dash; the wording stays the same.
    ''' </summary>
    Private Sub CheckBox_SOAnmeldungErforderlich_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SOAnmeldungErforderlich.CheckedChanged
        With CheckBox_SOAnmeldungErforderlich
            If .Checked Then
                .Text = "✓ Passwörter erforderlich"
                .BackColor = Color.DodgerBlue
                .ForeColor = Color.Black
            Else
                .Text = " -  Passwörter erforderlich"
                .BackColor = Color.Black
                .ForeColor = Color.Gray
            End If
        End With
    End Sub
End Class
