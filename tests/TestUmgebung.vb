Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Xunit

' The program keeps its state in module fields and works in the current directory: no two tests at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared helpers of the tests: a fresh working directory laid out like stubs/start.sh, the program's
''' data reset and loaded by its own LadeDaten, and one window thread on which all forms live.
''' </summary>
Friend Module TestUmgebung

    <DllImport("libc", EntryPoint:="symlink", SetLastError:=True)>
    Private Function LinkAnlegen(Ziel As String, Link As String) As Integer
    End Function

    ''' <summary>The repository: the first folder above the test binaries that holds src/WSRV.</summary>
    Function RepoWurzel() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(d.FullName, "src", "WSRV"))
            d = d.Parent
        End While
        If d Is Nothing Then Throw New DirectoryNotFoundException("src/WSRV not found above " & AppDomain.CurrentDomain.BaseDirectory)
        Return d.FullName
    End Function

    ''' <summary>
    ''' Makes a fresh working directory (c:/TalveLia with WSRV copied from src/WSRV, the links
    ''' c:/talvelia and C:\TalveLia\WSRV), makes it the current directory and loads the program's
    ''' data as at a first start. Returns the directory.
    ''' </summary>
    Function NeueUmgebung() As String
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "talvelia-test-" & Guid.NewGuid().ToString("N"))
        Dim Daten As String = Path.Combine(Ordner, "c:", "TalveLia")
        Directory.CreateDirectory(Daten)
        Dim Quelle As String = Path.Combine(RepoWurzel(), "src", "WSRV")
        For Each Datei As String In Directory.GetFiles(Quelle, "*", SearchOption.AllDirectories)
            Dim Ziel As String = Path.Combine(Daten, "WSRV", Datei.Substring(Quelle.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Ziel))
            File.Copy(Datei, Ziel)
        Next
        If LinkAnlegen("TalveLia", Path.Combine(Ordner, "c:", "talvelia")) <> 0 Then Throw New IOException("symlink c:/talvelia")
        If LinkAnlegen("c:/TalveLia/WSRV", Path.Combine(Ordner, "C:\TalveLia\WSRV")) <> 0 Then Throw New IOException("symlink C:\TalveLia\WSRV")
        Environment.CurrentDirectory = Ordner
        My.Settings.PasswortErforderlich = False
        My.Settings.EFSTA_active = False
        NeuLaden()
        Return Ordner
    End Function

    ''' <summary>
    ''' Empties the program's data in memory and loads it from the files with the program's own
    ''' LadeDaten, as a start of the program does.
    ''' </summary>
    Sub NeuLaden()
        Benutzer = New BenutzerDaten(10) {}
        Artikel = New ArtikelDaten(600) {}
        Artikelgruppen = New ArtikelgruppenDaten(6) {}
        Tischliste = New TischlistenDaten(201) {}
        Tisch = New TischDaten(10) {}
        Global_Nutzeranfrage = New Boolean(10) {}
        Programmseriennummer = New SeriennummerDaten
        IsDemo = True
        LizenzJetztAbrufen = False
        LadeDaten()
    End Sub

    Private Fensterthread As Thread
    Private Vermittler As Control

    ''' <summary>
    ''' Runs the code on the one window thread (an STA thread with its message loop), so that the
    ''' program's forms, their default instances and timers all live on one thread as in the
    ''' program. Exceptions and failed asserts come back to the test.
    ''' </summary>
    Sub ImFenster(Aktion As Action)
        If Fensterthread Is Nothing Then
            Dim Bereit As New ManualResetEvent(False)
            Fensterthread = New Thread(Sub()
                                           Vermittler = New Control
                                           Vermittler.CreateControl()
                                           Dim h As IntPtr = Vermittler.Handle
                                           Bereit.Set()
                                           Application.Run()
                                       End Sub)
            Fensterthread.SetApartmentState(ApartmentState.STA)
            Fensterthread.IsBackground = True
            Fensterthread.Start()
            Bereit.WaitOne()
        End If
        Dim Fehler As Exception = Nothing
        Vermittler.Invoke(New MethodInvoker(Sub()
                                                Try
                                                    Aktion()
                                                Catch ex As Exception
                                                    Fehler = ex
                                                End Try
                                            End Sub))
        If Fehler IsNot Nothing Then ExceptionDispatchInfo.Capture(Fehler).Throw()
    End Sub

    ''' <summary>
    ''' Watches (on the window thread) for a shown form of type T, e.g. a modal dialog that the code
    ''' under test opens, and runs Aktion on it once. Dispose the returned timer when done.
    ''' </summary>
    Function BeiDialog(Of T As Form)(Aktion As Action(Of T)) As IDisposable
        Return Beobachte(Function(f) TypeOf f Is T, Sub(f) Aktion(CType(f, T)))
    End Function

    ''' <summary>Like BeiDialog, for a shown form found by its title (e.g. the box of InputBox).</summary>
    Function BeiFenster(Titel As String, Aktion As Action(Of Form)) As IDisposable
        Return Beobachte(Function(f) f.Text = Titel, Aktion)
    End Function

    ''' <summary>
    ''' Acts on the form as a user does: once it is in front (Mono ignores Close on a form while another
    ''' modal form is the active one), or after 3 s without a window manager's activation. Afterwards
    ''' an empty message is posted: under Mono a Tick runs inside the wait for the next message, so a
    ''' dialog closed in a Tick is only noticed when a message comes.
    ''' </summary>
    Private Function Beobachte(Passt As Func(Of Form, Boolean), Aktion As Action(Of Form)) As IDisposable
        Dim Uhr As New Windows.Forms.Timer With {.Interval = 100}
        Dim Gesehen As Integer = 0
        AddHandler Uhr.Tick, Sub()
                                 Dim Gefunden As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso Passt(f))
                                 If Gefunden Is Nothing Then Exit Sub
                                 Gesehen += 1
                                 If Form.ActiveForm IsNot Gefunden AndAlso Gesehen < 30 Then Exit Sub
                                 Uhr.Stop()
                                 Aktion(Gefunden)
                                 Vermittler.BeginInvoke(New MethodInvoker(Sub()
                                                                          End Sub))
                             End Sub
        Uhr.Start()
        Return Uhr
    End Function

    ''' <summary>
    ''' The program's start (ProgrammStart) on the window thread; its registration window is closed
    ''' as soon as it shows, as when the vendor's page has loaded (here it never loads).
    ''' </summary>
    Sub StarteProgramm()
        ImFenster(Sub()
                      Using BeiDialog(Of Frm_WebbrowserFormular)(Sub(w) w.Close())
                          ProgrammStart()
                      End Using
                  End Sub)
    End Sub

    ''' <summary>Types the PIN on the code box's keys and confirms it.</summary>
    Sub TippePin(c As FRM_Codebox, Pin As String)
        For Each Ziffer As Char In Pin
            CType(c.Controls.Find("Button_" & Ziffer, True)(0), Button).PerformClick()
        Next
        c.Button_ok.PerformClick()
    End Sub

    ''' <summary>A click as the user makes it, also on controls without PerformClick (a check box toggles).</summary>
    Sub Klicke(c As Control)
        Loese(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Raises a control's input event as the user does, e.g. Loese(box, "OnKeyUp", New KeyEventArgs(Keys.A)).</summary>
    Sub Loese(c As Control, Methode As String, e As EventArgs)
        c.GetType().GetMethod(Methode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Waits until the condition holds (the window thread keeps working meanwhile); fails after the time.</summary>
    Sub WarteBis(Bedingung As Func(Of Boolean), Was As String, Optional Sekunden As Double = 15)
        Dim Ende As DateTime = Now.AddSeconds(Sekunden)
        While Not Bedingung()
            If Now > Ende Then Throw New TimeoutException("Gewartet auf: " & Was)
            If Thread.CurrentThread Is Fensterthread Then Application.DoEvents()
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>True when both print workers have taken every slip and invoice from their queues.</summary>
    Function WarteschlangenLeer() As Boolean
        Return DruckerStack.All(Function(d) String.IsNullOrEmpty(d.ID)) AndAlso RechnungsStack.All(Function(r) String.IsNullOrEmpty(r.ID))
    End Function

    ''' <summary>
    ''' The slips and invoices printed on the printer (spool/&lt;printer&gt;/, oldest first); with Anzahl,
    ''' waits until that many are there and the print queues are empty.
    ''' </summary>
    Function Belege(Drucker As String, Optional Anzahl As Integer = 0) As String()
        Dim Ordner As String = Path.Combine("spool", Drucker)
        Dim Dateien As Func(Of String()) = Function() If(Directory.Exists(Ordner), Directory.GetFiles(Ordner).OrderBy(Function(f) f).ToArray(), New String() {})
        If Anzahl > 0 Then
            WarteBis(Function() Dateien().Length >= Anzahl, Anzahl & " Beleg(e) auf " & Drucker)
            WarteBis(AddressOf WarteschlangenLeer, "leere Druckwarteschlangen")
            Thread.Sleep(200)
        End If
        Return Dateien().Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    Private Hauptfenster As FRM_Hauptform

    ''' <summary>
    ''' The program's main window, shown as at the start. Its Load starts the web server and the two
    ''' print workers, which run until the program ends; as in the program there is one main window
    ''' per run, shared by the tests and closed (which stops the web server) when the run ends.
    ''' </summary>
    Function ZeigeHauptform() As FRM_Hauptform
        If Hauptfenster Is Nothing Then
            Hauptfenster = My.Forms.FRM_Hauptform
            Hauptfenster.Show()
            Dim Ende As DateTime = Now.AddSeconds(10)
            While Not (listener IsNot Nothing AndAlso listener.IsListening)
                If Now > Ende Then Throw New TimeoutException("web server did not start")
                Application.DoEvents()
                Thread.Sleep(10)
            End While
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                                 Try
                                                                     Vermittler.Invoke(New MethodInvoker(AddressOf Hauptfenster.Close))
                                                                 Catch
                                                                 End Try
                                                             End Sub
        End If
        Hauptfenster.Show()
        Return Hauptfenster
    End Function
End Module

''' <summary>Base of the test classes: each test gets its own fresh working directory.</summary>
Public MustInherit Class TestBasis
    Implements IDisposable
    Protected ReadOnly Arbeitsordner As String = NeueUmgebung()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The slips and invoices of this test are printed into its own folder; what no worker takes
        ' (a fault) is dropped, so that it does not print in the next test.
        Try
            WarteBis(AddressOf WarteschlangenLeer, "leere Druckwarteschlangen", 10)
        Catch ex As TimeoutException
            DruckerStack = New DruckerStackDaten(1999) {}
            RechnungsStack = New RechnungsStackDaten(1999) {}
        End Try
        ImFenster(Sub()
                      ' What is open is closed; dialogs already closed stay, as in the program.
                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                          If f.Visible AndAlso TypeOf f IsNot FRM_Hauptform Then f.Close()
                      Next
                  End Sub)
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            Directory.Delete(Arbeitsordner, True)
        Catch
        End Try
    End Sub
End Class
