Imports System.Drawing.Text
Imports Bytescout.BarCode
Imports System.Net
Imports IDEALSoftware.VpeProfessional
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.IO
Imports System.IO.Compression
Imports System.Text


Partial Public Class FRM_System
    Inherits System.Windows.Forms.Form

#Region "Artikelguppen"
    ''' <summary>
    ''' The selected index is 0-based and the group number is one higher, e.g. index 4 loads group
    ''' 5. Name, tax and printer are copied from the in-memory group into the editors.
    ''' </summary>
    Private Sub ComboBox_AGListe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_AGListe.SelectedIndexChanged
        Dim Nummer As Integer
        Nummer = ComboBox_AGListe.SelectedIndex + 1

        TextBox_AGName.Text = Artikelgruppen(Nummer).Name
        ' The tax is shown with two decimals in the current culture, e.g. 20 under a German
        ' culture becomes "20,00".
        ComboBox_AGSteuer.Text = FormatNumber(Artikelgruppen(Nummer).Steuer, 2)
        ComboBox_AGDrucker.Text = Artikelgruppen(Nummer).Drucker

        ' A colour name that matches none of these cases, including an empty one, leaves the panel
        ' showing whatever colour it had before.
        Select Case Artikelgruppen(Nummer).Farbe
            Case "GREEN"
                Panel_AGFarbe.BackColor = Color.MediumSeaGreen
            Case "RED"
                Panel_AGFarbe.BackColor = Color.OrangeRed
            Case "GOLD"
                Panel_AGFarbe.BackColor = Color.Orange
            Case "BLACK"
                Panel_AGFarbe.BackColor = Color.Black
            Case "BLUE"
                Panel_AGFarbe.BackColor = Color.DodgerBlue
            Case "GRAY"
                Panel_AGFarbe.BackColor = Color.DarkGray
        End Select

    End Sub

    Private Sub TextBox_AGName_TextChanged(sender As Object, e As EventArgs) Handles TextBox_AGName.TextChanged

    End Sub

    ''' <summary>
    ''' The name is copied into the in-memory group on every key release. It reaches storage only
    ''' when SchreibeArtikelgruppen runs, from the save button or the colour panel.
    ''' </summary>
    Private Sub TextBox_AGName_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox_AGName.KeyUp
        Dim Nummer As Integer
        Nummer = ComboBox_AGListe.SelectedIndex + 1

        Artikelgruppen(Nummer).Name = TextBox_AGName.Text
    End Sub
    ''' <summary>
    ''' The combo text goes straight into the group in memory and waits there for the next
    ''' SchreibeArtikelgruppen call, like the name and printer.
    ''' </summary>
    Private Sub ComboBox_AGSteuer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_AGSteuer.SelectedIndexChanged
        Dim Nummer As Integer
        Nummer = ComboBox_AGListe.SelectedIndex + 1

        Artikelgruppen(Nummer).Steuer = ComboBox_AGSteuer.Text
    End Sub
    Private Sub ComboBox_AGDrucker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_AGDrucker.SelectedIndexChanged
        Dim Nummer As Integer
        Nummer = ComboBox_AGListe.SelectedIndex + 1

        Artikelgruppen(Nummer).Drucker = ComboBox_AGDrucker.Text
    End Sub

    ''' <summary>
    ''' Resetting passes two gates before anything is deleted: first an authorisation check, then a
    ''' confirmation code. Only after both does it archive and delete the sales database, clear the
    ''' fiscal settings and end the program.
    ''' </summary>
    Private Sub Button_SOReset_Click(sender As Object, e As EventArgs) Handles Button_SOReset.Click
        Dim BerechtigungOk As Boolean

        Call TouchBeep()

        ' With the fiscal device active, only the fixed service code entered in the code box lets
        ' the reset continue. Otherwise the admin path below applies.
        If My.Settings.EFSTA_active Then
            Call MessageBoxOwn("Technische Sicherheitseinrichtung ist aktiviert. Ein Reset ist nur durch Ihren Kassenbetreuer möglich", "RKSV Aktiv", MessageBoxButtons.OK)

            FRM_Codebox.Label_Title.Text = "Betreuercode"
            Call FRM_Codebox.ShowDialog()
            FRM_Codebox.Label_Title.Text = "Codeeingabe"

            ' GlobalNummernEingabe is read only after ShowDialog returns, so it holds what was
            ' typed in this dialog.
            If GlobalNummernEingabe <> "**********" Then Exit Sub
        Else
            BerechtigungOk = False
            FRM_Codebox.Label_Title.Text = "Adminberechtigung"
            Call FRM_Codebox.ShowDialog()
            FRM_Codebox.Label_Title.Text = "Codeeingabe"

            ' All 11 slots are checked without stopping early. One slot whose password equals the
            ' entry and whose rights exceed 1, i.e. 2 or 3, is enough.
            For i = 0 To 10
                If Benutzer(i).LoginPasswort = GlobalNummernEingabe And Benutzer(i).Rechte > 1 Then BerechtigungOk = True
            Next i

            If Not BerechtigungOk Then
                Call MessageBoxOwn("Erforderliche Rechte fehlen!", "Rechte fehlen", MessageBoxButtons.OK)
                Exit Sub
            End If

        End If


        ' The confirmation code is shown in the message itself. Any other entry skips the whole
        ' block below and nothing is changed.
        Call MessageBoxOwn("Geben Sie zur Bestätigung im folgenden Dialogfeld '124578' ein.", "Sicherheitsabfrage", MessageBoxButtons.OK)
        FRM_Codebox.Label_Title.Text = "124578 eingeben"
        Call FRM_Codebox.ShowDialog()
        FRM_Codebox.Label_Title.Text = "Codeeingabe"


        If GlobalNummernEingabe = "124578" Then

            Call EventLog("### SYSTEMREST durch USER### ")

            ' Endlich wirds ernst! Systemrest
            Dim DatenbankPfad As String = Path.Combine(TalveLia_Datenverzeichnis, "Umsaetze.mdb")

            If System.IO.File.Exists(DatenbankPfad) Then
                ' The database is copied before it is deleted. The copy's name is the full path
                ' with twelve timestamp digits (ddMMyyHHmmss) appended directly after ".mdb".
                File.Copy(DatenbankPfad, DatenbankPfad & Now.ToString("ddMMyyHHmmss"))
                File.Delete(DatenbankPfad)
            End If

            ' Kassennummer Reset
            My.Settings.EFSTA_active = False
            ' The cleared number does not stay blank once SpeichereEFSTAEinstellungen saves again,
            ' because that method turns a blank number into "1".
            My.Settings.EFSTA_Kassennummer = ""
            My.Settings.Save()

            ' The End that follows stops the process at once after this message, so no other form
            ' code runs after the reset.
            Call MessageBoxOwn("Das System wurde resettet / scharf geschalten." & vbCrLf & vbCrLf & "Starten Sie nun TalveLia neu.", "Reset erfolgreich", MessageBoxButtons.OK)
            End
        End If
    End Sub

    ''' <summary>
    ''' The setting is written only on a user click. When the Sonstiges panel opens, it sets Checked
    ''' from the setting without writing it back.
    ''' </summary>
    Private Sub CheckBox_SOInternerBelegdruck_Click(sender As Object, e As EventArgs) Handles CheckBox_SOInternerBelegdruck.Click
        My.Settings.Belegdruck = CheckBox_SOInternerBelegdruck.Checked
    End Sub

    Private Sub CheckBox_SOAnmeldungErforderlich_Click(sender As Object, e As EventArgs) Handles CheckBox_SOAnmeldungErforderlich.Click
        My.Settings.PasswortErforderlich = CheckBox_SOAnmeldungErforderlich.Checked
    End Sub

    ''' <summary>
    ''' The label is rebuilt from scratch in a fixed line order: edition, "unlimitiert", available
    ''' monthly licences, version, and expiry as day, full month name and year.
    ''' </summary>
    Public Sub GeneriereLizenzLabel()
        Label_Lizenz_Infos.Text = ""
        If IsDemo Then Label_Lizenz_Infos.Text &= "Demoversion" & vbCrLf Else Label_Lizenz_Infos.Text &= "Vollversion" & vbCrLf
        Label_Lizenz_Infos.Text &= "unlimitiert" & vbCrLf
        Label_Lizenz_Infos.Text &= Programmseriennummer.VerfuegbareMonatsLizenzen.ToString & vbCrLf
        Label_Lizenz_Infos.Text &= Versionsnummer & vbCrLf
        Label_Lizenz_Infos.Text &= Ablaufdatum.ToString("dd. MMMM yyyy")
    End Sub

#Region "Farbverlauf"
    ''' <summary>
    ''' The group colour panel is drawn with the same gradient routine as the menu buttons.
    ''' </summary>
    Private Sub Panel_AGFarbe_Paint(sender As Object, e As PaintEventArgs) Handles Panel_AGFarbe.Paint
        Dim Panel As Panel

        Panel = sender
        Call FarbVerlauf(Panel, e)
    End Sub
#End Region

#End Region

#Region "Details Unternehmensdaten"

    Private Sub TextBox_Kassennummer_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Kassennummer.TextChanged

    End Sub

    ''' <summary>
    ''' Any key release sets the flag, including arrow keys. TextBox_Kassennummer_LostFocus then
    ''' shows the zero-receipt warning once and clears the flag.
    ''' </summary>
    Private Sub TextBox_Kassennummer_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox_Kassennummer.KeyUp
        EFSTAIDWurdeGeaendert = True
    End Sub

#End Region

#Region "Push Buttons"

    ''' <summary>
    ''' On its normal path Datensicherung restores the cursor and re-enables the form itself. The
    ''' catch handles exceptions that escape it, such as a failed file copy.
    ''' </summary>
    Private Sub Button_Datensicherung_Click(sender As Object, e As EventArgs) Handles Button_Datensicherung.Click
        Call TouchBeep()

        Try
            If Datensicherung() Then Call MessageBoxOwn("Die Datensicherung wurde durchgeführt.", "Datensicherung", MessageBoxButtons.OK)
        Catch ex As Exception
            ' A file that can't be copied ends the backup; the form is usable again.
            Me.Cursor = Cursors.Default
            Me.Enabled = True
            Call MessageBoxOwn("Es ist ein Problem bei der Datensicherung aufgetreten:" & vbCrLf & vbCrLf & ex.Message, "Fehler", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The export is written into a TalveLiaExport subfolder of the chosen folder, which is created
    ''' when missing. Unlike the backup, the chosen folder is not stored in the settings.
    ''' </summary>
    Private Sub Button_Finanzexport_Click(sender As Object, e As EventArgs) Handles Button_Finanzexport.Click
        Call TouchBeep()

        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = My.Settings.DatensicherungsPfad
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            If Not Directory.Exists(IO.Path.Combine(FolderBrowserDialog1.SelectedPath, "TalveLiaExport")) Then Directory.CreateDirectory(IO.Path.Combine(FolderBrowserDialog1.SelectedPath, "TalveLiaExport"))
            Call ExportiereAusgewaehlteDatenCSVXML(IO.Path.Combine(FolderBrowserDialog1.SelectedPath, "TalveLiaExport"))
            Call MessageBoxOwn("Der Finanzexport wurde erfolgreich durchgeführt.", "Finanzexport", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>True when the zip file was written.</summary>
    Public Function Datensicherung() As Boolean
        ' Files are staged in a temp folder, zipped into the folder the user picks, and that
        ' folder is remembered for the next dialog. The function returns True only when the zip
        ' was written.
        Dim Freespace As Long
        Dim Sicherungsordner As String
        Dim Files() As String
        Dim Path, Pfad, Dateiname, Zielname As String

        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = My.Settings.DatensicherungsPfad

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then

            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            ' Datenpfad ermitteln
            Dim Laufwerk As DriveInfo

            ' Wenn Ordnerpfad angegeben ist (Laufwerkbuchstabe: ist zweiters Zeichen)
            If Mid(FolderBrowserDialog1.SelectedPath, 2, 1) = ":" Then
                ' A drive is looked up only when the second character is a colon, e.g. "D:\Backup"
                ' gives drive D. A share path such as "\\host\share" skips this.
                Laufwerk = New DriveInfo(Mid(FolderBrowserDialog1.SelectedPath, 1, 1))
                Freespace = Laufwerk.AvailableFreeSpace

            End If

            ' Datensicherung
            Sicherungsordner = System.IO.Path.Combine(System.IO.Path.GetTempPath, "FlexXSicherung")

            ' The staging folder is emptied of any previous run. A delete error, such as a missing
            ' folder, is ignored, and the folder is created again below.
            Try
                Directory.Delete(Sicherungsordner, True)
            Catch ex As Exception

            End Try
            If Not Directory.Exists(Sicherungsordner) Then Directory.CreateDirectory(Sicherungsordner)

            ' Every file under the data directory is collected, including files in all subfolders.
            Files = Directory.GetFiles(TalveLia_Datenverzeichnis, "*.*", SearchOption.AllDirectories)

            Pfad = ""
            Dateiname = ""
            Zielname = ""
            Path = ""

            For Each Path In Files
                Pfad = Path
                ' Dateiname is the path relative to the data directory, e.g. "C:\Daten\" and
                ' "C:\Daten\Sub\a.mdb" give "Sub\a.mdb".
                Dateiname = Strings.Right(Pfad, Len(Pfad) - Len(TalveLia_Datenverzeichnis))
                ' Exclusions match a substring anywhere in the full path. So "\Hand" skips any
                ' folder or file whose name starts with Hand, and ".xml" also matches names like
                ' "x.xml.bak".
                If InStr(Pfad, "\Download\") = 0 And InStr(Pfad, "\Hand") = 0 And InStr(Pfad, "\PDF\") = 0 And InStr(Pfad, "\Mobile\") = 0 And InStr(Pfad, "\Temp\") = 0 And InStr(Pfad, ".exe") = 0 And InStr(Pfad, ".ico") = 0 And InStr(Pfad, ".tmp") = 0 And InStr(Pfad, ".dll") = 0 And InStr(Pfad, ".xml") = 0 Then
                    Zielname = System.IO.Path.GetFileName(Dateiname)
                    ' X is the relative folder part, e.g. "Sub\" for "Sub\a.mdb", or empty for
                    ' files at the top level. The loop creates it in the staging folder before
                    ' copying.
                    Dim X As String = Strings.Left(Dateiname, Len(Dateiname) - Len(Zielname))

                    If Not Directory.Exists(System.IO.Path.Combine(Sicherungsordner, X)) Then
                        Directory.CreateDirectory(System.IO.Path.Combine(Sicherungsordner, X))
                    End If

                    'Kopieren nach Datensicherung
                    FileCopy(Pfad, System.IO.Path.Combine(Sicherungsordner, Dateiname))
                End If
            Next

            Dim ZipDateiname As String

            ' The name combines machine name and short date, so there is one backup per machine
            ' and day. An existing zip of that name is deleted first and thus replaced.
            ZipDateiname = "Smart_Sicherung_" & Environment.MachineName & "_" & Now.ToShortDateString & ".zip"
            If File.Exists(System.IO.Path.Combine(FolderBrowserDialog1.SelectedPath, ZipDateiname)) Then File.Delete(System.IO.Path.Combine(FolderBrowserDialog1.SelectedPath, ZipDateiname))

            Try
                ' The staging folder's contents go to the zip root because includeBaseDirectory is
                ' False. Entry names are encoded with code page 850.
                System.IO.Compression.ZipFile.CreateFromDirectory(Sicherungsordner, System.IO.Path.Combine(FolderBrowserDialog1.SelectedPath, ZipDateiname), CompressionLevel.Optimal, False, System.Text.Encoding.GetEncoding(850))
                Call EventLog("Datensicherung " & ZipDateiname)
                ' The result is set only here. Any failure leaves the function's default False, so
                ' the caller shows no success message.
                Datensicherung = True
            Catch ex As Exception
                Call MessageBoxOwn("Es ist ein Problem bei der Datensicherung aufgetreten:" & vbCrLf & vbCrLf & ex.Message, "Fehler", MessageBoxButtons.OK)
            End Try

            ' The folder is remembered even if zipping failed, so the next dialog opens there
            ' again.
            My.Settings.DatensicherungsPfad = FolderBrowserDialog1.SelectedPath
        End If

        ' This also runs when the dialog was cancelled, leaving the form enabled either way.
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Function

#Region "Update / Upgrade"

    ''' <summary>
    ''' The installer is downloaded asynchronously into the temp folder. The progress handler
    ''' updates the bar, and the completion handler starts the installer and then ends the program.
    ''' </summary>
    Private Sub Button_Update_Click(sender As Object, e As EventArgs) Handles Button_Update.Click
        Call TouchBeep()

        Dim path As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "_TalveLiaSetup.exe")

        BODrawProgress(Panel_Progressbar, 0, Color.GreenYellow, Color.YellowGreen, 12, 1, "herunterladen")

        Dim wcl As New WebClient
        AddHandler wcl.DownloadProgressChanged, (AddressOf Client_ProgressChanged)
        AddHandler wcl.DownloadFileCompleted, (AddressOf Client_DownloadCompleted)
        wcl.DownloadFileAsync(New Uri("https://www.vendor.example/download/Setup.exe"), path)
    End Sub
    Private Sub Client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' IsInProgress drops progress events that arrive while an earlier one is still being
        ' drawn, so redraws never overlap.
        If IsInProgress Then
            Exit Sub
        End If

        IsInProgress = True
        Dim bytesIn As Double = CDbl(e.BytesReceived)
        Dim totalBytes As Double = CDbl(e.TotalBytesToReceive)
        ' The percentage is bytes received over the total, e.g. 512000 of 2048000 gives 25.
        Dim percentage As Double = bytesIn / totalBytes * 100

        Call Warte(0.1)
        ' The caption shows whole kilobytes, e.g. 512000 bytes gives "500kb".
        BODrawProgress(Panel_Progressbar, CInt(percentage), Nothing, Nothing, 0, 0, FormatNumber(bytesIn / 1024, 0) & "kb")
        IsInProgress = False
    End Sub
    Private Sub Client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        BODrawProgress(Panel_Progressbar, 100, Color.Orange, Color.OrangeRed, 12, 0, "starten")
        Dim path As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "_TalveLiaSetup.exe")


        ' Programm starten
        Dim p As New Process
        With p.StartInfo
            .FileName = path
            .CreateNoWindow = False
            .RedirectStandardInput = False
            .RedirectStandardOutput = False
            .RedirectStandardError = False
            .UseShellExecute = True
            ' With UseShellExecute on, the "runas" verb asks Windows to start the installer with
            ' elevated rights.
            .Verb = "runas"
        End With

        Try
            ' A failed download is reported as a failed start; nothing left in the temp folder is run.
            If e.Error IsNot Nothing Then Throw e.Error
            p.Start()

        Catch ex As Exception
            Call MessageBoxOwn("Ein Fehler ist aufgetreten." & vbCrLf & "Möglicherweise keine Internetverbindung vorhanden oder der der Downloadserver temporär nicht erreichbar.", "Updatefehler", MessageBoxButtons.OK)
        End Try

        ' The settings are saved and the program ends whether the installer started or not.
        My.Settings.Save()
        End


    End Sub

#End Region

#End Region

#Region "Startseite"
    Private Sub TextBox_Benutzer_Passwort_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Benutzer_Passwort.TextChanged

    End Sub


    ''' <summary>
    ''' A right click reveals the password by clearing PasswordChar. Nothing in this form sets it
    ''' back while the form stays open.
    ''' </summary>
    Private Sub TextBox_Benutzer_Passwort_MouseDown(sender As Object, e As MouseEventArgs) Handles TextBox_Benutzer_Passwort.MouseDown
            If e.Button = Windows.Forms.MouseButtons.Right Then
                TextBox_Benutzer_Passwort.PasswordChar = ""
            End If
    End Sub
#End Region

#Region "HandelsModusCheckBox"
    Private Sub CheckBox_Handelsmodus_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Handelsmodus.CheckedChanged
        With CheckBox_Handelsmodus
            If .Checked Then
                .Text = "✓ Handelskasse aktiv"
                .BackColor = Color.DodgerBlue
                .ForeColor = Color.Black
            Else
                .Text = " -  Handelskasse aktiv"
                .BackColor = Color.Black
                .ForeColor = Color.Gray
            End If
        End With
    End Sub
    ''' <summary>
    ''' As with the other option boxes, only a user click stores the value. CheckedChanged only
    ''' restyles the box.
    ''' </summary>
    Private Sub CheckBox_Handelsmodus_Click(sender As Object, e As EventArgs) Handles CheckBox_Handelsmodus.Click
        My.Settings.Handelskasse = CheckBox_Handelsmodus.Checked
    End Sub
#End Region

#Region "PaymentLink"
    Private Sub TextBox_PaymentLink_TextChanged(sender As Object, e As EventArgs) Handles TextBox_PaymentLink.TextChanged

    End Sub

    ''' <summary>
    ''' The link is stored on every key release, so no separate save step exists for it.
    ''' </summary>
    Private Sub TextBox_PaymentLink_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox_PaymentLink.KeyUp
        My.Settings.Paymentlink = TextBox_PaymentLink.Text
    End Sub

    Private Sub GlobalpaymentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GlobalpaymentsToolStripMenuItem.Click
        ' The menu entry fills in a fixed payment-app link and stores it at once.
        TextBox_PaymentLink.Text = "https://play.google.com/store/apps/details?id=com.globalpayments.atom"
        My.Settings.Paymentlink = TextBox_PaymentLink.Text
    End Sub
#End Region

    ''' <summary>
    ''' After the groups are written, the list is refilled so that renamed groups appear in it.
    ''' </summary>
    Private Sub Button_ArtGruppenSpeichern_Click(sender As Object, e As EventArgs) Handles Button_ArtGruppenSpeichern.Click
        Call TouchBeep()
        Call SchreibeArtikelgruppen()
        Call BefuelleComboMitArtikelgruppen(ComboBox_AGListe)

    ' Setting Text to the edited name selects the matching refilled item. That raises
    ' SelectedIndexChanged and reloads the editors for it.
    ComboBox_AGListe.Text = TextBox_AGName.Text
    End Sub
End Class
