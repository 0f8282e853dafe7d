''' <summary>
''' Lets the user choose a day, month, year or free time range, turns that choice into start and end
''' timestamps and passes them to ErstelleBericht to show, print or email the report. BerichtsModus
''' is the shared state: the Tag, Monat, Jahr, Anzeigen and Zurück buttons set it, and ZeigeBericht
''' reads it to pick the range. Button_Zeit fills the von/bis pickers with a default range and shows
''' Panel_Zeit for mode 3. Zurück hides that panel and restores the layout. Email builds the report
''' first, then attaches GlobalBerichtsDatei.
''' </summary>
Public Class FRM_Berichte
    ''' <summary>
    ''' 0 = day, 1 = month, 2 = year, 3 = free range from the von/bis pickers; the form starts in
    ''' day mode.
    ''' </summary>
    Dim BerichtsModus As Integer = 0

    Private Sub Panel_Back_Click(sender As Object, e As EventArgs) Handles Panel_Back.Click, PictureBox_PfeilBack.Click, Label_System.Click
        ' BackupColor is the shared value that ButtonLoslassen restores, so it is set back to
        ' orange before the form closes.
        BackupColor = Color.Orange '  Orange
        Panel_Zeit.Visible = False
        TouchBeep()
        Close()
    End Sub

    Private Sub ButtonTag_Click(sender As Object, e As EventArgs) Handles ButtonTag.Click
        TouchBeep()
        BerichtsModus = 0
        ZeigeBericht("")
    End Sub

    Private Sub Button_Druck_Click(sender As Object, e As EventArgs) Handles Button_Druck.Click
        TouchBeep()
        ZeigeBericht("Drucker")
    End Sub

    Private Sub FRM_Berichte_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Screens narrower than 721 pixels put the form in the top-left corner; wider ones line it
        ' up with FRM_Hauptform.
        If My.Computer.Screen.Bounds.Width < 721 Then
            Me.Left = 0
            Me.Top = 0
        Else
            Me.Top = FRM_Hauptform.Top
            Me.Left = FRM_Hauptform.Left
        End If

        ' Base size is 720 x 1280 scaled by ScaleFactor, e.g. 1.5 gives 1080 x 1920.
        Me.Height = 1280 * ScaleFactor
        Me.Width = 720 * ScaleFactor

        RoundButton(ButtonTag, " ", " ")
        RoundButton(ButtonMonat, " ", " ")
        RoundButton(ButtonJahr, " ", " ")
        RoundButton(Button_Zeit, " ", " ")
        RoundButton(Button_Email, " ", " ")
        RoundButton(Button_Druck, " ", " ")
        RoundButton(Button_Zurueck, " ", " ")
        RoundButton(Button_Anzeigen, " ", " ")

        RoundTextBoxen(DateTimePicker1)
        RoundTextBoxen(Panel_Bericht)
        RoundTextBoxen(DateTimePicker_von)
        RoundTextBoxen(DateTimePicker_bis)
        RoundTextBoxen(ComboBox_Benutzer)

        ' Entries 0 to 10 are the eleven Benutzer names and "alle" lands at index 11, so
        ' SelectedIndex maps straight onto a user index, and 11 matches the fixed value passed for
        ' modes 0 to 2.
        ComboBox_Benutzer.Items.Clear()
        For a = 0 To 10
            ComboBox_Benutzer.Items.Add(Benutzer(a).Name)
        Next
        ComboBox_Benutzer.Items.Add("alle")

        DateTimePicker1.Value = Now()

        Panel_Bericht.Top = ButtonTag.Top + ButtonTag.Height + 5
        Panel_Bericht.Height = 884

    End Sub

    Sub ZeigeBericht(Anzeige As String)
        ' DoEvents lets the wait cursor appear before the report build blocks the UI thread.
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Select Case BerichtsModus
            Case 0 ' Tag
                ' The date is formatted as dd.MM.yyyy and parsed back, so Date.Parse must accept
                ' that layout under the current culture; the range runs from 00:00:00 to 23:59:59
                ' of the chosen day.
                Dim StartZeit As Date = Date.Parse(DateTimePicker1.Value.ToString("dd.MM.yyyy") & " 00:00:00")
                Dim EndeZeit As Date = Date.Parse(DateTimePicker1.Value.ToString("dd.MM.yyyy") & " 23:59:59")
                ErstelleBericht(StartZeit, EndeZeit, "Tagesbericht " & DateTimePicker1.Value.ToString("dd.MM.yyyy"), Anzeige, Panel_Bericht, 11)
            Case 1 ' Monat
                Dim StartDatum As Date = Date.Parse(DateTimePicker1.Value.ToString("01.MM.yyyy") & " 00:00:00")
                ' The month's last day is written into the format string as literal digits, e.g.
                ' February 2024 gives DaysInMonth 29, format "29.MM.yyyy" and end "29.02.2024
                ' 23:59:59".
                Dim EndeDatum As Date = Date.Parse(DateTimePicker1.Value.ToString(DateTime.DaysInMonth(Year(DateTimePicker1.Value), Month(DateTimePicker1.Value)).ToString() & ".MM.yyyy") & " 23:59:59")
                ErstelleBericht(StartDatum, EndeDatum, "Monatsbericht " & DateTimePicker1.Value.ToString("MMMM"), Anzeige, Panel_Bericht, 11)
            Case 2 ' Jahr
                Dim StartDatum As Date = Date.Parse(DateTimePicker1.Value.ToString("01.01.yyyy") & " 00:00:00")
                Dim EndeDatum As Date = Date.Parse(DateTimePicker1.Value.ToString("31.12.yyyy") & " 23:59:59")
                ErstelleBericht(StartDatum, EndeDatum, "Jahresbericht " & DateTimePicker1.Value.ToString("yyyy"), Anzeige, Panel_Bericht, 11)
            Case 3
                ' The pickers are used as they are, with no snapping to midnight.
                Dim StartDatum As Date = DateTimePicker_von.Value
                Dim EndeDatum As Date = DateTimePicker_bis.Value

                ErstelleBericht(StartDatum, EndeDatum, "Universeller Bericht", Anzeige, Panel_Bericht, ComboBox_Benutzer.SelectedIndex)
        End Select
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonMonat_Click(sender As Object, e As EventArgs) Handles ButtonMonat.Click
        TouchBeep()
        BerichtsModus = 1
        ZeigeBericht("")
    End Sub

    Private Sub ButtonJahr_Click(sender As Object, e As EventArgs) Handles ButtonJahr.Click
        TouchBeep()
        BerichtsModus = 2
        ZeigeBericht("")
    End Sub


    Private Sub Button_Email_Click(sender As Object, e As EventArgs) Handles Button_Email.Click
        TouchBeep()
        ' The report is built with the EMAIL target before the recipient is asked for; the
        ' attachment below is read from GlobalBerichtsDatei.
        ZeigeBericht("EMAIL")

        ' InputBox returns "" on Cancel; the remembered address is kept then.
        Dim Empfaenger As String = InputBox("Bitte Empfänger Email eingeben:", "Empfänger-Email", My.Settings.EmailEmpfaenger)
        If Empfaenger = "" Then Exit Sub
        ' The address is stored only after non-empty input, so it becomes the default next time.
        My.Settings.EmailEmpfaenger = Empfaenger
        My.Settings.Save()

        ' Eleven slots (0 to 10); only index 1 is filled, and only when the report file exists,
        ' otherwise every slot stays Nothing.
        Dim AttachFiles(10) As String
        If IO.File.Exists(GlobalBerichtsDatei) Then AttachFiles(1) = GlobalBerichtsDatei

        Dim BodyTxt As String = My.Settings.Rechnungskopf
        BodyTxt &= vbCrLf
        BodyTxt &= vbCrLf
        BodyTxt &= "Sender ID: " & Programmseriennummer.Seriennummer & vbCrLf
        BodyTxt &= "Gesendet am : " & Now.ToString("dd. MMMM yyyy HH:mm") & vbCrLf
        BodyTxt &= "Inhalt: " & GlobalBerichtsDatei & vbCrLf
        BodyTxt &= vbCrLf
        BodyTxt &= "©" & Year(Now).ToString() & " www.kassensoftware.example"

        NeueEmailSenden(My.Settings.EmailEmpfaenger, "Ihr TalveLia Bericht", BodyTxt, AttachFiles, False)
        MessageBoxOwn("Der Bericht wurde an die Adresse " & My.Settings.EmailEmpfaenger & " gesendet.", "Email gesendet", MessageBoxButtons.OK)

    End Sub

    Private Sub Button_links_Click(sender As Object, e As EventArgs) Handles Button_links.Click
        TouchBeep()
        ' The arrows move one day in any mode, but only day mode rebuilds the report at once; the
        ' other modes wait for their button.
        DateTimePicker1.Value = DateTimePicker1.Value.AddDays(-1)
        If BerichtsModus = 0 Then ZeigeBericht("")
    End Sub

    Private Sub Button_rechts_Click(sender As Object, e As EventArgs) Handles Button_rechts.Click
        TouchBeep()
        DateTimePicker1.Value = DateTimePicker1.Value.AddDays(1)
        If BerichtsModus = 0 Then ZeigeBericht("")
    End Sub

    Private Sub Button_Paint(sender As Object, e As PaintEventArgs) Handles Button_Zeit.Paint, Button_Zurueck.Paint, Button_Email.Paint, Button_Druck.Paint, ButtonMonat.Paint, ButtonJahr.Paint, ButtonTag.Paint, Button_Anzeigen.Paint
        Dim B As Button = sender
        FarbVerlauf(B, e)
    End Sub

    ''' <summary>
    ''' The press darkens the button and keeps its old color in BackupColor; ButtonLoslassen puts
    ''' that color back, so each press relies on this one shared value.
    ''' </summary>
    Private Sub ButtonDruecken(sender As Object, e As MouseEventArgs) Handles ButtonJahr.MouseDown, Button_Zeit.MouseDown, ButtonMonat.MouseDown, ButtonTag.MouseDown, Button_Zurueck.MouseDown, Button_Druck.MouseDown, Button_Email.MouseDown, Button_Anzeigen.MouseDown
        Dim B As Button = sender
        BackupColor = B.BackColor
        B.BackColor = Color.DarkSlateGray
    End Sub
    Private Sub ButtonLoslassen(sender As Object, e As MouseEventArgs) Handles Button_Zeit.MouseUp, Button_Zurueck.MouseUp, ButtonTag.MouseUp, ButtonJahr.MouseUp, ButtonMonat.MouseUp, Button_Druck.MouseUp, Button_Email.MouseUp, Button_Anzeigen.MouseUp
        Dim B As Button = sender
        B.BackColor = BackupColor
    End Sub

    Private Sub Button_Zeit_Click(sender As Object, e As EventArgs) Handles Button_Zeit.Click
        TouchBeep()

        ' Default range runs from 05:00 yesterday to 05:00 today.
        DateTimePicker_von.Value = Date.Parse((Now().AddDays(-1)).ToString("dd.MM.yyyy") & " 05:00:00")
        DateTimePicker_bis.Value = Date.Parse(Now().ToString("dd.MM.yyyy") & " 05:00:00")

        ' Mode 3 is set, but no report is built here; Button_Anzeigen does that.
        BerichtsModus = 3
        Panel_Zeit.Visible = True
        Panel_Zeit.Left = Button_links.Left
        Panel_Zeit.Top = Button_links.Top
        ' Width is a fixed 682, while the height is scaled.
        Panel_Zeit.Width = 682
        Panel_Zeit.Height = 249 * ScaleFactor

        ' The report panel moves below Panel_Zeit and shrinks so both fit.
        Panel_Bericht.Top = Panel_Zeit.Top + Panel_Zeit.Height + 5
        Panel_Bericht.Height = 818 * ScaleFactor
    End Sub

    Private Sub Button_Anzeigen_Click(sender As Object, e As EventArgs) Handles Button_Anzeigen.Click
        TouchBeep()
        BerichtsModus = 3
        ZeigeBericht("")
    End Sub

    Private Sub Button_Zurueck_Click(sender As Object, e As EventArgs) Handles Button_Zurueck.Click
        TouchBeep()
        ' Returning switches back to day mode and restores the panel layout without rebuilding the
        ' report.
        BerichtsModus = 0
        Panel_Zeit.Visible = False

        Panel_Bericht.Top = 255 * ScaleFactor
        Panel_Bericht.Height = 950 * ScaleFactor
    End Sub
End Class
