' Lists the invoices of one chosen month from the Umsaetze.mdb Access database and lets the user
' reprint one, reprint it with an edited address, or cancel it after a code check. Loading the
' form runs the "today" handler, which sets the month and year combo boxes and then fills the list
' through ZeigeRechnungen. Selecting a row enables the action buttons. Each action reads the
' invoice number from the first column of the selected row. The nochnichtsmachen flag blocks list
' reloads while the combo boxes are being set in code.
Imports System.Data.OleDb

Public Class FRM_Nachdruck
    ''' <summary>
    ''' While True, ZeigeRechnungen disables the buttons and returns without querying. This stops
    ''' each programmatic combo change from reloading with a half-set month and year.
    ''' </summary>
    Private nochnichtsmachen As Boolean = True

    Private Sub FRM_Nachdruck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Screens narrower than 721 pixels place the form at the origin. Otherwise it lines up
        ' with the main form.
        If My.Computer.Screen.Bounds.Width < 721 Then
            Me.Left = 0
            Me.Top = 0
        Else
            Me.Top = FRM_Hauptform.Top
            Me.Left = FRM_Hauptform.Left
        End If

        ' The base size is 720 by 1280, scaled by ScaleFactor. For example, a factor of 0.5 gives
        ' 360 by 640.
        Me.Height = CInt(1280.0 * ScaleFactor)
        Me.Width = CInt(720.0 * ScaleFactor)


        nochnichtsmachen = True
        Call RoundButton(Button_Heute, " ", " ")
        Call RoundButton(ButtonRechnungskopie, " ", " ")
        Call RoundButton(Button_KopieMitAdresse, " ", " ")
        Call RoundButton(Button_Storno, " ", " ")
        Call RoundButton(Button_Abbruch, " ", " ")
        Call RoundButton(Button_DruckeMitAdresse, " ", " ")

        Call RoundTextBoxen(TextBox_Rechnungskopf)
        Call RoundTextBoxen(ComboBox_Monat)
        Call RoundTextBoxen(ComboBox_Jahr)

        ' Called directly so the current month is listed as soon as the form opens.
        Button_Heute_Click(sender, e)
    End Sub

    Private Sub Button_Paint(sender As Object, e As PaintEventArgs) Handles Button_Heute.Paint,
             ButtonRechnungskopie.Paint,
             Button_KopieMitAdresse.Paint, Button_Storno.Paint


        Dim b As Button = sender
        Call FarbVerlauf(b, e)

    End Sub

    Private Sub ButtonDruecken(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonRechnungskopie.MouseDown, Button_KopieMitAdresse.MouseDown,
        Button_Storno.MouseDown, Button_Heute.MouseDown

        Dim b As Button = sender

        ' BackupColor is shared by every button. It holds the colour saved on MouseDown until the
        ' matching MouseUp restores it.
        BackupColor = b.BackColor
        b.BackColor = Color.DarkSlateGray

    End Sub
    Private Sub ButtonLoslassen(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonRechnungskopie.MouseUp, Button_KopieMitAdresse.MouseUp,
        Button_Storno.MouseUp, Button_Heute.MouseUp

        Dim b As Button = sender

        b.BackColor = BackupColor

    End Sub


    Private Sub ComboBox_GotFocus(sender As Object, e As EventArgs) Handles ComboBox_Jahr.GotFocus, ComboBox_Monat.GotFocus
        Dim c As ComboBox
        c = sender
        ' The list opens on focus and again on mouse up, so a touch shows the choices without a
        ' click on the arrow.
        c.DroppedDown = True

    End Sub
    Private Sub ComboBox_MouseUp(sender As Object, e As MouseEventArgs) Handles ComboBox_Jahr.MouseUp, ComboBox_Monat.MouseUp
        Dim c As ComboBox
        c = sender
        c.DroppedDown = True

    End Sub

    Private Sub Panel_Back_Click(sender As Object, e As EventArgs) Handles Panel_Back.Click, Label_System.Click, PictureBox_PfeilBack.Click
        Call TouchBeep()
        Me.Close()
    End Sub

    Private Sub Button_Heute_Click(sender As Object, e As EventArgs) Handles Button_Heute.Click
        Call TouchBeep()

        nochnichtsmachen = True
        Panel_Adresse.Visible = False

        ' Month index 0 to 11 maps to January to December. Year index 0 is 2023, so 2025 becomes
        ' index 2. The year combo must hold an entry for the current year.
        ComboBox_Monat.SelectedIndex = Month(Now) - 1
        ComboBox_Jahr.SelectedIndex = Year(Now) - 2023

        ' The flag is cleared only after both indexes are set, so their change events did not
        ' reload the list. The single explicit call below does the reload.
        nochnichtsmachen = False

        Call ZeigeRechnungen()

    End Sub

    Private Sub ButtonRechnungskopie_Click(sender As Object, e As EventArgs) Handles ButtonRechnungskopie.Click
        Cursor = Cursors.WaitCursor

        Panel_Adresse.Visible = False
        Call TouchBeep()
        If Listview_rechnungen.SelectedItems.Count > 0 Then
            ' The first column holds the invoice number, parsed as Long. The third argument False
            ' marks this as a plain copy, unlike the cancel path.
            Call RechnungsNachdruckServer(0, CLng(Listview_rechnungen.Items(Listview_rechnungen.SelectedItems(0).Index).SubItems(0).Text), False)
        End If

        Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Zeigt sämtliche Rechnungen eines gewählten Monats im FRM_Nachdruck an
    ''' </summary>
    Private Sub ZeigeRechnungen()
        Panel_Adresse.Visible = False
        ' The buttons are disabled before the early exit. Only a new row selection enables them
        ' again.
        ButtonRechnungskopie.Enabled = False
        Button_KopieMitAdresse.Enabled = False
        Button_Storno.Enabled = False

        If nochnichtsmachen Then Exit Sub

        With Listview_rechnungen
            ' Clear also removes the columns, so they are rebuilt on every reload. The zero-width
            ' "Addresse" column hides Gast_memo, which Button_KopieMitAdresse_Click reads back as
            ' SubItems(6).
            .Clear()
            .Columns.Add("Rec.", 70, HorizontalAlignment.Left)
            .Columns.Add("T", 60, HorizontalAlignment.Center)
            .Columns.Add("Datum", 200, HorizontalAlignment.Left)
            .Columns.Add("User", 160, HorizontalAlignment.Left)
            .Columns.Add("Zahlart", 80, HorizontalAlignment.Left)
            .Columns.Add("Summe", 90, HorizontalAlignment.Right)
            .Columns.Add("Addresse", 0, HorizontalAlignment.Left)

        End With

        Call Listview_rechnungen.Items.Clear()

        Dim cn As OleDbConnection
        Dim cmD As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim zeile As ListViewItem

        cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & TalveLia_Datenverzeichnis & "Umsaetze.mdb; Jet OLEDB:Database Password=" & DatenbankPasswort & ";")

        cmD = New OleDbCommand()
        cmD.Connection = cn

        Dim jahr As Integer
        Dim monat As Integer
        Dim tage As Integer
        Dim datum1 As Date
        Dim datum2 As Date

        ' This reverses the index mapping set up in Button_Heute_Click. DaysInMonth gives the last
        ' day, for example 29 for February 2024.
        jahr = ComboBox_Jahr.SelectedIndex + 2023
        monat = ComboBox_Monat.SelectedIndex + 1
        tage = Date.DaysInMonth(jahr, monat)

        ' The first second of the first day to the last second of the last day. BETWEEN is inclusive.
        ' For February 2024 this is 01.02.2024 00:00:00 to 29.02.2024 23:59:59. The strings are in
        ' day.month.year order, so Date.Parse depends on the current culture reading them that
        ' way.
        datum1 = Date.Parse("01." & monat.ToString("00") & "." & jahr.ToString("0000") & " 00:00:00")
        datum2 = Date.Parse(tage.ToString("00") & "." & monat.ToString("00") & "." & jahr.ToString("0000") & " 23:59:59")


        ' Jet date literals go between # signs in year-month-day form, independent of culture. TOP
        ' 10000 caps the rows, and the highest invoice number comes first.
        cmD.CommandText = ("SELECT TOP 10000 * FROM Rechnungen WHERE Datum" & " BETWEEN #" & datum1.ToString("yyyy-MM-dd HH:mm:ss") & "# AND #" & datum2.ToString("yyyy-MM-dd HH:mm:ss") & "#" & " ORDER by " & "Rechnungsnummer DESC")

        cn.Open()
        rdr = cmD.ExecuteReader()


        Do While rdr.Read()

            ' Zeile hinzufügen
            zeile = Listview_rechnungen.Items.Add(rdr("Rechnungsnummer").ToString())
            zeile.UseItemStyleForSubItems = False

            ' Spalten 
            zeile.SubItems.Add(rdr("Tisch").ToString)
            zeile.SubItems.Add(rdr("Datum").ToString)
            zeile.SubItems.Add(rdr("BedienerName").ToString)

            ' The word RECHNUNG is removed from the payment type and the rest is trimmed. For
            ' example, "RECHNUNG BAR" becomes "BAR".
            zeile.SubItems.Add(Trim(rdr("Zahlart").ToString.Replace("RECHNUNG", "")))

            ' The shown total is cash plus non-cash, with two decimals. For example, 12.5 plus 7.3
            ' gives 19.80 in the current number format.
            zeile.SubItems.Add(FormatNumber(CDbl(rdr("SummeBar")) + CDbl(rdr("SummeUnBar")), 2))
            zeile.SubItems.Add(rdr("Gast_memo").ToString)


        Loop

        rdr.Close()
        cn.Close()

    End Sub

    Private Sub ComboBox_Monat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Monat.SelectedIndexChanged
        Call ZeigeRechnungen()

    End Sub

    Private Sub ComboBox_Jahr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Jahr.SelectedIndexChanged

        Call ZeigeRechnungen()

    End Sub

    Private Sub FRM_Nachdruck_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' Activation clears the flag again, so later combo changes by the user reload the list.
        nochnichtsmachen = False

    End Sub

    Private Sub Listview_rechnungen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Listview_rechnungen.SelectedIndexChanged

        ' Enabling happens here only. Disabling happens in ZeigeRechnungen on each reload.
        If Listview_rechnungen.SelectedItems.Count > 0 Then
            ButtonRechnungskopie.Enabled = True
            Button_KopieMitAdresse.Enabled = True
            Button_Storno.Enabled = True
        End If

    End Sub

    Private Sub Button_KopieMitAdresse_Click(sender As Object, e As EventArgs) Handles Button_KopieMitAdresse.Click

        If Listview_rechnungen.SelectedItems.Count > 0 Then
            ' The address editor is prefilled with the Gast_memo text stored in the hidden seventh
            ' column.
            TextBox_Rechnungskopf.Text = Listview_rechnungen.Items(Listview_rechnungen.SelectedItems(0).Index).SubItems(6).Text
        End If

        Panel_Adresse.Visible = True

        TextBox_Rechnungskopf.Focus()

    End Sub

    Private Sub Button_DruckeMitAdresse_Click(sender As Object, e As EventArgs) Handles Button_DruckeMitAdresse.Click

        Cursor = Cursors.WaitCursor

        Panel_Adresse.Visible = False

        Call TouchBeep()
        If Listview_rechnungen.SelectedItems.Count > 0 Then
            ' The log entry and the address write both happen before the reprint is requested for
            ' the same invoice number.
            Call EventLog("ADD ADDRESS REC " & CLng(Listview_rechnungen.Items(Listview_rechnungen.SelectedItems(0).Index).SubItems(0).Text).ToString & ": " & TextBox_Rechnungskopf.Text)

            Call SchreibeAdresseInRechnungsEintrag(CLng(Listview_rechnungen.Items(Listview_rechnungen.SelectedItems(0).Index).SubItems(0).Text), TextBox_Rechnungskopf.Text)

            Call RechnungsNachdruckServer(0, CLng(Listview_rechnungen.Items(Listview_rechnungen.SelectedItems(0).Index).SubItems(0).Text), False)


        End If

        ' Afterwards the list jumps back to the current month. This reloads the rows and disables
        ' the buttons until a new selection.
        Call Button_Heute_Click(sender, e)

        Cursor = Cursors.Default

    End Sub

    Private Sub Button_Abbruch_Click(sender As Object, e As EventArgs) Handles Button_Abbruch.Click

        Call TouchBeep()
        Panel_Adresse.Visible = False

    End Sub

    Private Sub Panel_Adresse_Paint(sender As Object, e As PaintEventArgs) Handles Panel_Adresse.Paint

    End Sub

    Private Sub Button_Storno_Click(sender As Object, e As EventArgs) Handles Button_Storno.Click

        ' Only an explicit No stops the cancel at this point. The code check follows.
        Dim ret As DialogResult = MessageBoxOwn("Diese Rechnung wirklich unwiderruflich stornieren?", "Stornieren", MessageBoxButtons.YesNo)
        If ret = DialogResult.No Then Exit Sub

        Dim rights As Boolean = False

        ' The modal code box leaves the entered number in GlobalNummernEingabe. It is compared
        ' with the login password of users 0 to 10, and any match with Rechte above 1 allows the
        ' cancel. Otherwise the method returns without a message.
        FRM_Codebox.ShowDialog()

        For i = 0 To 10
            If Benutzer(i).LoginPasswort = GlobalNummernEingabe And Benutzer(i).Rechte > 1 Then rights = True
        Next

        If Not rights Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        Panel_Adresse.Visible = False
        Call TouchBeep()
        If Listview_rechnungen.SelectedItems.Count > 0 Then
            ' True as the third argument is what separates the cancel from the copy calls.
            Call RechnungsNachdruckServer(0, CLng(Listview_rechnungen.Items(Listview_rechnungen.SelectedItems(0).Index).SubItems(0).Text), True)
        End If
        Call Button_Heute_Click(sender, e)

        Cursor = Cursors.Default

    End Sub
End Class
