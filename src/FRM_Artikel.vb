' Lets the user edit the item table (Artikel), which is split into six groups of 100 numbers each,
' one group chosen at a time. ArtikelInbearbeitung holds the number of the item on screen.
' ZeigeArtikelInBearbeitungsForm copies that item into the controls, filling gaps from its group
' (Artikelgruppen). SpeichereArtikelInBearbeitungAusForm copies the controls back and calls
' SchreibeArtikel. The group and item combo boxes must be filled before an item is shown, because
' the show step reads the group's SelectedIndex.
Imports System.Drawing.Drawing2D

Public Class FRM_Artikel

    ''' <summary>
    ''' Item number, 1-based; group index g covers 1+g*100 to 100+g*100.
    ''' </summary>
    Public ArtikelInbearbeitung As Integer

    ''' <summary>
    ''' Closing does not keep the edited fields; only Save and Delete write them back.
    ''' </summary>
    Private Sub Panel_Back_Click(sender As Object, e As EventArgs) Handles Label_System.Click, PictureBox_PfeilBack.Click, Panel_Back.Click
        TouchBeep()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the list on release so a single tap is enough to choose.
    ''' </summary>
    Private Sub ComboBox_MouseUp(sender As Object, e As MouseEventArgs) Handles ComboBox_AG.MouseUp, ComboBox_Artikel.MouseUp, ComboBox_Belegdrucker.MouseUp, ComboBox_Steuer.MouseUp
        DirectCast(sender, ComboBox).DroppedDown = True
    End Sub

    Private Sub FRM_Artikel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Screens narrower than 721 pixels get the form at the top left; wider ones align it with
        ' the main form.
        If My.Computer.Screen.Bounds.Width < 721 Then
            Me.Left = 0
            Me.Top = 0
        Else
            Me.Top = FRM_Hauptform.Top
            Me.Left = FRM_Hauptform.Left
        End If

        ' The base size is 720x1280 scaled; a ScaleFactor of 0.5 gives 360x640.
        Me.Height = CInt(1280 * ScaleFactor)
        Me.Width = CInt(720 * ScaleFactor)


        RoundButton(Button_Speichern, " ", " ")
        RoundButton(Button_Loeschen, " ", " ")
        RoundTextBoxen(ComboBox_AG)
        RoundTextBoxen(ComboBox_Artikel)
        RoundTextBoxen(TextBox_Artikelbezeichnung)
        RoundTextBoxen(TextBox_Tastenbeschriftung)
        RoundTextBoxen(TextBox_Preis)
        RoundTextBoxen(ComboBox_Steuer)
        RoundTextBoxen(Panel_AGFarbe)
        RoundTextBoxen(ComboBox_Belegdrucker)
        RoundTextBoxen(TextBox_Folgeartikel)
        RoundTextBoxen(TextBox_Mengenvorwahl)
        BefuelleComboMitDruckern(ComboBox_Belegdrucker)
        BefuelleComboMitSteuersaetzen(ComboBox_Steuer)
        BefuelleComboMitArtikelgruppenInArtikelBearbeitung(ComboBox_AG)
        ' Group 0 is selected, so the item list and ArtikelInbearbeitung = 1 both point at the
        ' first item of the first group.
        ComboBox_AG.SelectedIndex = 0
        BefuelleComboMitArtikel(ComboBox_Artikel, ComboBox_AG.SelectedIndex)
        ArtikelInbearbeitung = 1
        ZeigeArtikelInBearbeitungsForm()

    End Sub

    ''' <summary>
    ''' Artikelgruppen is read from 1 to 6, so a combo index is the group number minus one; for i =
    ''' 3 the entry starts "201-300 - ".
    ''' </summary>
    Public Sub BefuelleComboMitArtikelgruppenInArtikelBearbeitung(cb As ComboBox)

        cb.Items.Clear()

        For i As Integer = 1 To 6
            cb.Items.Add(((i * 100) - 100 + 1).ToString("000") + "-" + (i * 100).ToString() + " - " + Artikelgruppen(i).Name)
        Next

    End Sub

    ''' <summary>
    ''' Artikelgruppe is the 0-based combo index; index 2 lists items 201 to 300.
    ''' </summary>
    Public Sub BefuelleComboMitArtikel(cb As ComboBox, Artikelgruppe As Integer)

        cb.Items.Clear()

        Dim LoopStart As Integer = 1 + (Artikelgruppe * 100)
        Dim LoopEnde As Integer = 100 + Artikelgruppe * 100

        For i As Integer = LoopStart To LoopEnde
            cb.Items.Add(i.ToString("000") + " - " + Artikel(i).Artikelbezeichnung)
        Next

        ' Shows the group's first item as the text, which matches the number set for editing after
        ' a group change.
        cb.Text = (1 + Artikelgruppe * 100).ToString("000") + " - " + Artikel((1 + Artikelgruppe * 100)).Artikelbezeichnung

    End Sub

    Private Sub ComboBox_AG_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox_AG.SelectionChangeCommitted

        BefuelleComboMitArtikel(ComboBox_Artikel, ComboBox_AG.SelectedIndex)
        ' The list now shows the group's first item, so that item is the one in editing.
        ArtikelInbearbeitung = 1 + ComboBox_AG.SelectedIndex * 100
        ZeigeArtikelInBearbeitungsForm()

    End Sub

    Private Sub ComboBox_Artikel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Artikel.SelectedIndexChanged

    End Sub

    Private Sub ComboBox_Artikel_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox_Artikel.SelectionChangeCommitted

        ' List position plus one plus the group offset; position 4 in group index 2 gives 4+1+200
        ' = 205.
        ArtikelInbearbeitung = ComboBox_Artikel.SelectedIndex + 1 + (ComboBox_AG.SelectedIndex * 100)
        ZeigeArtikelInBearbeitungsForm()

    End Sub

    Public Sub ZeigeArtikelInBearbeitungsForm()

        ' A price of 0 with an empty key label marks an unused item, which takes its group's tax
        ' and printer. This changes the array entry itself, and the change is only passed to
        ' SchreibeArtikel on a later save.
        If Artikel(ArtikelInbearbeitung).Preis = 0 And Artikel(ArtikelInbearbeitung).Tastenbezeichnung = "" Then
            Artikel(ArtikelInbearbeitung).Steuer = Artikelgruppen(ComboBox_AG.SelectedIndex + 1).Steuer
            Artikel(ArtikelInbearbeitung).Drucker = Artikelgruppen(ComboBox_AG.SelectedIndex + 1).Drucker
        End If

        ' A quantity preset of 0 is shown and kept as 1.
        If Artikel(ArtikelInbearbeitung).MengenVorwahl = 0 Then Artikel(ArtikelInbearbeitung).MengenVorwahl = 1

        If Artikel(ArtikelInbearbeitung).Farbe = "" Then Artikel(ArtikelInbearbeitung).Farbe = Artikelgruppen(ComboBox_AG.SelectedIndex + 1).Farbe


        TextBox_Artikelbezeichnung.Text = Artikel(ArtikelInbearbeitung).Artikelbezeichnung
        TextBox_Tastenbeschriftung.Text = Artikel(ArtikelInbearbeitung).Tastenbezeichnung
        ' Price is shown with three decimals, tax with two.
        TextBox_Preis.Text = FormatNumber(Artikel(ArtikelInbearbeitung).Preis, 3)
        ComboBox_Steuer.Text = FormatNumber(Artikel(ArtikelInbearbeitung).Steuer, 2)

        ' A colour name outside these six leaves the panel showing whatever colour it had before.
        Select Case Artikel(ArtikelInbearbeitung).Farbe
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

        ComboBox_Belegdrucker.Text = Artikel(ArtikelInbearbeitung).Drucker

        TextBox_Folgeartikel.Text = Artikel(ArtikelInbearbeitung).Folgeartikel

        TextBox_Mengenvorwahl.Text = Artikel(ArtikelInbearbeitung).MengenVorwahl.ToString()

    End Sub

    ''' <summary>
    ''' The name and label are stored first. If the price, tax or preset text is not a number, CDbl
    ''' or CInt throws after those two are set and before SchreibeArtikel runs.
    ''' </summary>
    Public Sub SpeichereArtikelInBearbeitungAusForm()
        Artikel(ArtikelInbearbeitung).Artikelbezeichnung = TextBox_Artikelbezeichnung.Text
        Artikel(ArtikelInbearbeitung).Tastenbezeichnung = TextBox_Tastenbeschriftung.Text
        Artikel(ArtikelInbearbeitung).Preis = CDbl(TextBox_Preis.Text)
        Artikel(ArtikelInbearbeitung).Steuer = CDbl(ComboBox_Steuer.Text)
        Artikel(ArtikelInbearbeitung).Drucker = ComboBox_Belegdrucker.Text
        ' Spaces are removed from the follow-up item text before it is stored.
        Artikel(ArtikelInbearbeitung).Folgeartikel = TextBox_Folgeartikel.Text.Replace(" ", "")
        Artikel(ArtikelInbearbeitung).MengenVorwahl = CInt(TextBox_Mengenvorwahl.Text)
        ' The reverse of the name-to-colour table above. A back colour outside the six leaves
        ' Farbe as it was.
        Select Case Panel_AGFarbe.BackColor
            Case Color.MediumSeaGreen
                Artikel(ArtikelInbearbeitung).Farbe = "GREEN"
            Case Color.OrangeRed
                Artikel(ArtikelInbearbeitung).Farbe = "RED"
            Case Color.Orange
                Artikel(ArtikelInbearbeitung).Farbe = "GOLD"
            Case Color.Black
                Artikel(ArtikelInbearbeitung).Farbe = "BLACK"
            Case Color.DodgerBlue
                Artikel(ArtikelInbearbeitung).Farbe = "BLUE"
            Case Color.DarkGray
                Artikel(ArtikelInbearbeitung).Farbe = "GRAY"
        End Select

        SchreibeArtikel()
    End Sub

    Private Sub Panel_AGFarbe_Click(sender As Object, e As EventArgs) Handles Panel_AGFarbe.Click
        ' The dialog is modal, so GlobalColor is read only after the choice is made. The colour
        ' reaches the item only on a later save.
        FRM_Farbe.ShowDialog()
        Panel_AGFarbe.BackColor = GlobalColor
    End Sub

    ''' <summary>
    ''' Delete resets the fields to the group's defaults and saves at once. The follow-up item and
    ''' the colour panel keep their current values.
    ''' </summary>
    Private Sub Button_Loeschen_Click(sender As Object, e As EventArgs) Handles Button_Loeschen.Click
        TouchBeep()
        TextBox_Artikelbezeichnung.Text = ""
        TextBox_Tastenbeschriftung.Text = ""
        TextBox_Preis.Text = "0"
        ComboBox_Steuer.Text = FormatNumber(Artikelgruppen(ComboBox_AG.SelectedIndex + 1).Steuer, 2)
        ComboBox_Belegdrucker.Text = Artikelgruppen(ComboBox_AG.SelectedIndex + 1).Drucker
        TextBox_Mengenvorwahl.Text = "1"
        SpeichereArtikelInBearbeitungAusForm()
    End Sub

    Private Sub Button_Speichern_Click(sender As Object, e As EventArgs) Handles Button_Speichern.Click
        TouchBeep()
        SpeichereArtikelInBearbeitungAusForm()
        ' The log entry is built from the text boxes after saving, so it shows the text as typed,
        ' not the converted numbers.
        EventLog("ARTIKEL geändert: " + TextBox_Artikelbezeichnung.Text + "|" + TextBox_Preis.Text + "€|" + ComboBox_Steuer.Text + "%")
    End Sub

    Private Sub TextBox_Artikelbezeichnung_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Artikelbezeichnung.TextChanged

    End Sub

    Private Sub TextBox_Artikelbezeichnung_LostFocus(sender As Object, e As EventArgs) Handles TextBox_Artikelbezeichnung.LostFocus
        ' Copies the name into the key label on leaving the name box, but only while the label is
        ' still empty.
        If TextBox_Tastenbeschriftung.Text = "" Then TextBox_Tastenbeschriftung.Text = TextBox_Artikelbezeichnung.Text
    End Sub

    Private Sub Button_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Button_Speichern.Paint, Button_Loeschen.Paint
        Dim btn As Button = DirectCast(sender, Button)
        FarbVerlauf(btn, e)
    End Sub

    Private Sub ButtonDruecken(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Button_Speichern.MouseDown, Button_Loeschen.MouseDown

        Dim btn As Button = DirectCast(sender, Button)
        ' BackupColor is shared between the two buttons and holds the colour until MouseUp
        ' restores it.
        BackupColor = btn.BackColor
        btn.BackColor = Color.DarkSlateGray
    End Sub

    Private Sub ButtonLoslassen(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Button_Speichern.MouseUp, Button_Loeschen.MouseUp

        Dim btn As Button = DirectCast(sender, Button)
        btn.BackColor = BackupColor

    End Sub

    Private Sub Panel_AGFarbe_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel_AGFarbe.Paint
        Dim Panel As Panel = DirectCast(sender, Panel)
        FarbVerlauf(Panel, e)
    End Sub

    Private Sub ComboBox_Steuer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Steuer.SelectedIndexChanged
    End Sub
    Private Sub ComboBox_Steuer_KeyUp(sender As Object, e As KeyEventArgs) Handles ComboBox_Steuer.KeyUp
        ' Any key released in the tax box replaces the typed text with SteuerA, formatted with two
        ' decimals.
        ComboBox_Steuer.Text = FormatNumber(SteuerA, 2)
    End Sub
End Class
