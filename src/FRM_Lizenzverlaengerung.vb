''' <summary>
''' Asks a web page how many monthly licenses can be added for this program's serial prefix, shows
''' the outcome in a message box and closes itself. Activation starts both the page request and a
''' timer. Whichever finishes first, DocumentCompleted or the timer's second tick, stops the timer
''' and closes the form. The month count is left in the shared VerlaengertUmMonate, which is set to
''' 0 on timeout.
''' </summary>
Public Class FRM_Lizenzverlaengerung
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag makes any later activation
    ''' close the form instead of repeating the request.
    ''' </summary>
    Dim SchonEinmal As Boolean = False

    Private Sub FRM_Lizenzverlaengerung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FRM_Lizenzverlaengerung_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Timer1.Enabled = False
    End Sub

    Private Sub FRM_Lizenzverlaengerung_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If SchonEinmal Then
            Me.Close()
        End If

        SchonEinmal = True

        Label_Title.Text = "Lizenzablgeich ..."
        Application.DoEvents()

        Timer1.Interval = 10000
        Timer1.Enabled = True
        WebBrowser1.Navigate("https://www.torlevia.at/FlexXOnlineLizenzVerlaengerung.asp?sn=" + Programmseriennummer.Prefix5Stellig.ToString)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The interval doubles as a stage marker: the first tick, after 10 s, only switches it to
        ' 10001 and updates the label, and the second, about 20 s in, counts as a timeout.
        If Timer1.Interval = 10000 Then
            Timer1.Interval = 10001
            Label_Title.Text = "Dauert noch etwas ..."
        Else
            Timer1.Enabled = False
            WebBrowser1.Stop()
            VerlaengertUmMonate = 0
            Label_Title.Text = "Fehlgeschlagen ..."
            Warte(2)
            Me.Close()
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        Dim Ergebnis As String = Trim(WebBrowser1.Document.Body.InnerText)

        ' The check is case-insensitive; otherwise the whole trimmed body is read as the month
        ' count, so a body of " 3 " yields 3.
        If Not (Ergebnis.ToUpper().Contains("ERROR") Or Ergebnis.ToUpper().Contains("TORLEVIA.MESSAGE")) Then
            ' hier die Monatsanzahl ermitteln
            VerlaengertUmMonate = CType(Ergebnis, Integer)

            If VerlaengertUmMonate = 0 Then
                MessageBoxOwn("Keine Monatslizenzen online verfügbar, bereits abgeholt oder noch nicht bezahlt.",
                              "Verlängerungsprüfung", MessageBoxButtons.OK)
            Else
                MessageBoxOwn(VerlaengertUmMonate.ToString() + " Monatslizenzen wurden hinzugefügt.",
                              "Verlängerungsprüfung", MessageBoxButtons.OK)
            End If
        Else
            MessageBoxOwn("Keine Lizenzverlängerung verfügbar oder TalveLia Server nicht online!", "Verlängerungsprüfung", MessageBoxButtons.OK)
        End If

        Timer1.Enabled = False
        Me.Close()


    End Sub
End Class
