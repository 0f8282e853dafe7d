Imports System.IO
Imports Xunit

''' <summary>The licence panel and its online extension, support, local booking.</summary>
Public Class LizenzTests
    Inherits TestBasis

    <Fact>
    Public Sub Seriennummer_Speichern_PrueftOnline_UndBleibtDemoOhneLizenzen()
        ' The test overwrites the stored serial number, so the old value is put back in Finally.
        Dim Vorher As String = My.Settings.ProgrammSeriennummer
        Try
            Dim Titel As New List(Of String)
            Dim Lizenzlabel As String = ""
            StarteProgramm()
            ImFenster(Sub()
                          Dim f As New FRM_System
                          f.Show()
                          ' What the extension window says while it checks (closed if it hangs).
                          Dim Ende As DateTime = Now.AddSeconds(60)
                          Using Uhr As New Windows.Forms.Timer With {.Interval = 200}
                              AddHandler Uhr.Tick, Sub()
                                                       For Each l As FRM_Lizenzverlaengerung In Application.OpenForms.OfType(Of FRM_Lizenzverlaengerung)().ToList()
                                                           If l.Visible AndAlso Not Titel.Contains(l.Label_Title.Text) Then Titel.Add(l.Label_Title.Text)
                                                           If Now > Ende Then l.Close()
                                                       Next
                                                   End Sub
                              ' The timer is started before the click, so that titles shown while
                              ' the check is still running are recorded.
                              Uhr.Start()
                              f.TextBox_Lizenz_Seriennummer.Text = "82001-12345678-00"
                              f.Button_Lizenz_Speichern.PerformClick()
                          End Using
                          Lizenzlabel = f.Label_Lizenz_Infos.Text
                          f.Close()
                      End Sub)

            Assert.Equal({"Lizenzablgeich ...", "Dauert noch etwas ...", "Fehlgeschlagen ..."}, Titel)
            ' The first three lines of the licence label must show the demo state, unlimited, and
            ' a count of 0.
            Assert.Equal({"Demoversion", "unlimitiert", "0"}, Lizenzlabel.Split({vbCrLf}, StringSplitOptions.None).Take(3))
            ' The serial number is stored in the setting and in Programmseriennummer even though
            ' the online check failed. The program stays in demo with no licences and no extra
            ' months.
            Assert.Equal("82001-12345678-00", My.Settings.ProgrammSeriennummer)
            Assert.Equal("82001-12345678-00", Programmseriennummer.Seriennummer)
            Assert.True(IsDemo)
            Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
            Assert.Equal(0, VerlaengertUmMonate)
        Finally
            My.Settings.ProgrammSeriennummer = Vorher
        End Try
    End Sub

    <Fact>
    Public Sub Support_StartetDieFernwartungVomDesktop()
        ' The support program is copied into a Desktop folder inside the test folder, and
        ' XDG_DESKTOP_DIR is pointed there. The support button starts the copy, which writes
        ' fernwartung.log in that folder. The variable is restored in Finally.
        Dim Desktop As String = Path.Combine(Arbeitsordner, "Desktop")
        Directory.CreateDirectory(Desktop)
        File.Copy(Path.Combine(RepoWurzel(), "stubs", "Fernwartung", "bin", "Debug", "net48", "AnyDesk Fernwartung.exe"), Path.Combine(Desktop, "AnyDesk Fernwartung.exe"))
        Dim Vorher As String = Environment.GetEnvironmentVariable("XDG_DESKTOP_DIR")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Desktop)
        Try
            ImFenster(Sub() ZeigeHauptform().Button_Support.PerformClick())

            Dim Protokoll As String = Path.Combine(Desktop, "fernwartung.log")
            WarteBis(Function() File.Exists(Protokoll), "Protokoll der Fernwartung")
            Assert.Contains("Fernwartung gestartet", File.ReadAllText(Protokoll))
        Finally
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Vorher)
        End Try
    End Sub

    <Fact>
    Public Sub LokalesBuchen_InDerDemoOhneLizenzen_KeineLizenzenUebrig()
        ' Booking locally in the demo with an empty pool gives the "Keine Lizenzen übrig" message.
        ' Slot 0 stays inactive and the program stays in demo.
        Dim Titel As String = ""
        ImFenster(Sub()
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                Titel = m.Label_Title.Text
                                                                m.ButtonJa.PerformClick()
                                                            End Sub)
                          ZeigeHauptform().ButtonBUCHENBrowser.PerformClick()
                      End Using
                  End Sub)

        Assert.Equal("Keine Lizenzen übrig", Titel)
        Assert.False(Benutzer(0).Aktiv)
        Assert.True(IsDemo)
    End Sub

    <Fact>
    Public Sub Update_OhneNetz_ZeigtDenUpdatefehler_DanachEndetDasProgramm()
        Dim Ablauf As New List(Of String)
        ' After the message the program saves its settings and ends (End): the test stops it in
        ' that save, so that the test run goes on.
        Dim KeinEnde As Configuration.SettingsSavingEventHandler = Sub(s, e)
                                                                       ' The save is logged and then stopped with an
                                                                       ' exception, so that the End after it does not end
                                                                       ' the test run.
                                                                       Ablauf.Add("Speichern")
                                                                       Throw New OperationCanceledException("Programmende")
                                                                   End Sub
        AddHandler My.Settings.SettingsSaving, KeinEnde
        Try
            ImFenster(Sub()
                          Dim f As New FRM_System
                          f.Show()
                          f.ButtonMenueSonstiges.PerformClick()
                          Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                    Ablauf.Add(m.Label_Title.Text & ": " & m.Label_Message.Text)
                                                                    m.ButtonJa.PerformClick()
                                                                End Sub)
                              f.Button_Update.PerformClick()
                              ' Waiting for the save shows that the download has finished and the
                              ' message has been answered.
                              WarteBis(Function() Ablauf.Contains("Speichern"), "Ende des Downloads", 60)
                          End Using
                          f.Close()
                      End Sub)
        Finally
            ' Should the download still be under way, the save stays stopped, or End would end the run.
            If Ablauf.Contains("Speichern") Then RemoveHandler My.Settings.SettingsSaving, KeinEnde
            ' A setup file that may have been left in the temp folder is removed.
            File.Delete(Path.Combine(Path.GetTempPath(), "_TalveLiaSetup.exe"))
        End Try

        ' Exactly two steps must happen, in this order: the update error with the no-internet
        ' hint, then the save.
        Assert.Equal(2, Ablauf.Count)
        Assert.StartsWith("Updatefehler: Ein Fehler ist aufgetreten.", Ablauf(0))
        Assert.Contains("keine Internetverbindung", Ablauf(0))
        Assert.Equal("Speichern", Ablauf(1))
    End Sub
End Class
