Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

''' <summary>
''' Runs a small HTTP server on a background thread. StarteWebserver starts MainRequestLoop, which
''' creates the shared HttpListener, blocks in GetContext and hands each request to its own
''' HttpRequestWorker thread. A worker serves whitelisted files from baseDirectory under /bo/,
''' passing HTML through ReagiereUndModifiziereHTML and inlining two images, and answers every other
''' request except favicon ones with the start page from StartHTMLSeite, which is built from the
''' Benutzer entries. StoppeWebserver aborts the listener, which makes GetContext throw and ends the
''' loop, so it needs MainRequestLoop to have assigned listener first.
''' </summary>
Module MDL_WEBSERVER
    ''' <summary>
    ''' Assigned inside MainRequestLoop on the background thread, not by StarteWebserver.
    ''' </summary>
    Public listener As HttpListener
    Public mainThread As Threading.Thread 'Main request loop.

    ''' <summary>
    ''' Compared against an upper-cased extension, so entries must be upper case with a leading dot.
    ''' </summary>
    Public validExtensions As String() = New String() {".HTM", ".HTML", ".JPG", ".PNG", ".GIF", ".CSS"}
    ''' <summary>
    ''' Must be the first path segment of a file request, as in /bo/index.html.
    ''' </summary>
    Public Const basePath As String = "bo"
    Public Const baseDirectory As String = "C:\TalveLia\WSRV"

    Public GlobalDebugInfo As String = ""
    Sub StarteWebserver()

        mainThread = New Thread(New ThreadStart(AddressOf MainRequestLoop))
        mainThread.Start()
    End Sub

    Sub StoppeWebserver()
        ' The abort makes the blocked GetContext throw, ending the loop through its Catch; Join
        ' then waits for that thread to finish.
        listener.Abort()
        mainThread.Join()
    End Sub
    Private Sub MainRequestLoop()
        listener = New HttpListener()
        ' Registers eleven prefixes, ports 9089 through 9099, each under /bo/, plus one that takes
        ' every path on port 80.
        For Port As Integer = 9089 To 9099
            listener.Prefixes.Add("http://*:" & Port.ToString & "/" & basePath & "/")
        Next
        listener.Prefixes.Add("http://*:" & 80 & "/")

        listener.Start()
        Try
            Do
                Dim context As HttpListenerContext = listener.GetContext()

                Dim worker As New HttpRequestWorker(context, FRM_ParallelWorkerHilfsForm)

                ' Each request gets its own thread with no upper limit, and the loop goes straight
                ' back to GetContext.
                Dim t As New Threading.Thread(AddressOf worker.ProcessRequest)
                t.Start()
            Loop
        Catch ex As Exception
            ' Any exception here ends the loop, including the one caused by StoppeWebserver.
            GlobalDebugInfo += "gestoppt" & vbCrLf
        End Try

    End Sub

    Function StartHTMLSeite(URL As String) As String
        Dim Startseite As String = "c:/TalveLia/WSRV/start.html"

        Dim HostName As String = ""
        Dim HostIP As String = URL.Replace("http://", "")

        Dim intpos As Integer
        intpos = InStr(HostIP, "/")
        If intpos = 0 Then
            HostName = URL
        Else
            HostName = "http://" & Left(HostIP, intpos - 1)
        End If

        Debug.Print(HostName)
        Dim GesamtSeite As String = ""
        ' The template is read from disk on every call.
        GesamtSeite = My.Computer.FileSystem.ReadAllText(Startseite)

        GesamtSeite = GesamtSeite.Replace("#URL#", WebUtility.HtmlEncode(HostName))

        ' The closing # keeps #NAME1# from matching inside #NAME10#.
        For i As Integer = 1 To 10

            If Benutzer(i).Aktiv Then
                If Benutzer(i).VonIP <> "" Then
                    GesamtSeite = GesamtSeite.Replace("#NAME" & i.ToString & "#", Benutzer(i).Name & "<br>(" & Benutzer(i).VonIP & ")")
                    GesamtSeite = GesamtSeite.Replace("#CLASS" & i.ToString & "#", "BTNRED")
                Else
                    ' CInt rounds to the nearest whole number, so 2.6 days shows as 3, and a date
                    ' already passed gives a negative count.
                    Dim DeltaTage As Integer = CInt(Benutzer(i).LizenzlaufzeitBis.Subtract(Now).TotalDays)
                    GesamtSeite = GesamtSeite.Replace("#NAME" & i.ToString & "#", Benutzer(i).Name & "<br>(noch " & DeltaTage.ToString & " Tage)")
                    GesamtSeite = GesamtSeite.Replace("#CLASS" & i.ToString & "#", "BTNGREEN")
                End If
            Else
                GesamtSeite = GesamtSeite.Replace("#NAME" & i.ToString & "#", Benutzer(i).Name & "<br>(inaktiv)")
                GesamtSeite = GesamtSeite.Replace("#CLASS" & i.ToString & "#", "BTNGRAY")
            End If
        Next
        Return GesamtSeite

    End Function


    Public Class HttpRequestWorker
        Public context As HttpListenerContext
        Public caller As FRM_ParallelWorkerHilfsForm
        Public Sub New(context As HttpListenerContext, f As FRM_ParallelWorkerHilfsForm)
            Me.context = context
            caller = f
        End Sub

        Public Sub ProcessRequest()
            Dim requestedFile As Uri = context.Request.Url
            ' The Path component has no leading slash, so "/bo/index.html" becomes "bo/index.html"
            ' and splits into two fragments; the root "/" gives an empty path.
            Dim urlPath As String = requestedFile.GetComponents(UriComponents.Path, UriFormat.SafeUnescaped)

            Dim urIP As String = context.Request.RemoteEndPoint.ToString

            Dim fragments As String() = New String(-1) {}

            Dim absolutePath As String = String.Empty
            Dim extension As String = String.Empty

            Dim response As HttpListenerResponse = context.Response

            Try
                Dim invalidRequest As Boolean = context.Request.HttpMethod.ToUpper <> "GET" OrElse String.IsNullOrEmpty(urlPath)

                If Not invalidRequest Then
                    fragments = urlPath.Split("/".ToCharArray)
                    ' Exactly two segments are accepted, so subfolders are rejected, and "bo/"
                    ' yields an empty name that fails the extension check.
                    invalidRequest = fragments.Count <> 2 OrElse fragments(0) <> basePath
                End If

                If Not invalidRequest Then
                    absolutePath = Path.Combine(baseDirectory, fragments(1))
                    extension = Path.GetExtension(fragments(1).ToUpper)
                    invalidRequest = Not validExtensions.Contains(extension) OrElse Not File.Exists(absolutePath)
                End If

                If Not invalidRequest And context.Request.Url.Port <> 0 Then
                    response.AddHeader("Cache-Control", "no-cache")
                    response.AddHeader("Pragma", "no-cache")

                    response.StatusCode = HttpStatusCode.OK

                    Dim fileContents As String
                    ' The text is read as UTF-8 but sent with Encoding.Default, which is also set
                    ' as the response encoding.
                    Dim defaultEncoding = Encoding.Default
                    Dim encodedBytesToOutput As Byte()

                    Select Case extension
                        Case ".PNG", ".JPG", ".GIF" ' Image files are sent as they are.
                            response.ContentEncoding = defaultEncoding
                            response.ContentType = "image/*"

                            encodedBytesToOutput = System.IO.File.ReadAllBytes(absolutePath)

                        Case Else ' For any other request use standard encoding.

                            response.ContentEncoding = defaultEncoding
                            response.ContentType = "text/html"
                            fileContents = System.IO.File.ReadAllText(absolutePath, Encoding.UTF8)

                            ' Receives the file name, the query, the port, the full URL and the
                            ' client's address and port.
                            fileContents = ReagiereUndModifiziereHTML(fileContents, fragments(1), context.Request.QueryString, context.Request.Url.Port, requestedFile.ToString, urIP)
                            ' These images are embedded as base64 data URIs from the resources, so
                            ' no file for them is needed in baseDirectory.
                            fileContents = fileContents.Replace("talvelialogo.png", "data:image/png;base64," & My.Resources.talvelialogobase64)
                            fileContents = fileContents.Replace("refresh.png", "data:image/png;base64," & My.Resources.refreshbase64)
                            fileContents = fileContents.Replace(vbCrLf, "")
                            ' Each pair of spaces is removed, so four spaces disappear entirely
                            ' and three collapse to one.
                            fileContents = fileContents.Replace("  ", "")

                            fileContents = fileContents.Replace("#SPERRERECHTSKLICK#", "oncontextmenu=""return false""")
                            encodedBytesToOutput = defaultEncoding.GetBytes(fileContents)

                    End Select

                    ' The length must be set before the body is written.
                    response.ContentLength64 = encodedBytesToOutput.Length

                    Dim output As Stream = response.OutputStream
                    output.Write(encodedBytesToOutput, 0, encodedBytesToOutput.Length)
                    output.Close()
                Else
                    ' Wrong methods, unknown files and bad paths all get the start page with
                    ' status 200; only favicon requests get 404.
                    If Not requestedFile.ToString.ToUpper.Contains("FAVICON") Then
                        Dim fileContents As String
                        Dim defaultEncoding = Encoding.Default

                        response.StatusCode = HttpStatusCode.OK
                        fileContents = StartHTMLSeite(requestedFile.ToString)
                        Dim encodedBytesToOutput As Byte() = defaultEncoding.GetBytes(fileContents)
                        response.ContentLength64 = encodedBytesToOutput.Length

                        Dim output As Stream = response.OutputStream
                        output.Write(encodedBytesToOutput, 0, encodedBytesToOutput.Length)
                        output.Close()

                    Else
                        response.StatusCode = HttpStatusCode.NotFound
                    End If
                End If
            Catch ex As Exception
                ' Once the answer has begun (e.g. the device left in the middle), its status is fixed.
                Try
                    response.StatusCode = HttpStatusCode.InternalServerError
                Catch
                End Try

            Finally
                ' Runs on every path, so each response is ended even after the 404 or 500
                ' branches.
                response.Close()
            End Try
        End Sub

    End Class

End Module
