Public Class Frm_WebbrowserFormular
    Private Sub Frm_WebbrowserFormular_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Zero size at the origin keeps the page out of view.
        Me.Left = 0
        Me.Top = 0
        Me.Height = 0
        Me.Width = 0
    End Sub

    Private Sub Frm_WebbrowserFormular_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Timer1.Interval = 10000
        Timer1.Enabled = True
        ' Every activation starts a new navigation, with the timer as its deadline.
        WebBrowser2.Navigate(GlobalRegistUrl)

        ' Bei allem unvorhergesehenen soll das Programm die Anmeldung nicht verweigern
    End Sub

    Private Sub WebBrowser2_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser2.DocumentCompleted
        ' Disabled first so no later tick closes the form again.
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The interval serves as a first-tick flag, so the form closes on the second tick, about
        ' 20 seconds after activation.
        If Timer1.Interval = 10000 Then
            Timer1.Interval = 10001
        Else
            Timer1.Enabled = False
            WebBrowser2.Stop()
            Me.Close()
        End If
    End Sub

End Class
