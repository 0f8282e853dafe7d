Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            ' Every launch runs its own instance rather than handing off to a copy already
            ' running.
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            ' The application ends when the main form closes, even if other forms are still open.
            Me.ShutdownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TalveLia.FRM_Hauptform
        End Sub

        ''' <summary>
        ''' Bereitet das Datenverzeichnis vor und lädt Benutzer, Artikel, Artikelgruppen und offene Tische.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Startup is raised before OnCreateMainForm, so this data is loaded before the main
            ' form is built.
            ProgrammStart()
        End Sub
    End Class
End Namespace
