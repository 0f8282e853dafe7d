Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

''' <summary>
''' Turns each web page request into the final HTML for one user slot. ReagiereUndModifiziereHTML
''' first maps the port to a slot and passes the request through an access gate: local or remote
''' mode, one IP per slot, activation, and a three-hour inactivity window. It then dispatches on the
''' requested file name. The handlers share module-level arrays indexed by slot and follow a
''' load–modify–save cycle: LadeTisch fills Tisch(slot) for the current table, the booking, marking
''' and splitting helpers change its 200 parallel positions, and SchreibeTisch stores it again.
''' Kitchen and bill lines are written into the first free rows of DruckerStack and RechnungsStack,
''' and stored bills are read back from the sales database to render or re-queue receipts. Pages are
''' built by replacing #NAME# placeholders in template text, so the order of the Replace calls
''' decides which placeholders are still present when a later step runs.
''' </summary>
Module MDL_HTTPProcessing
    'FUNKTIONEN für NetworkRequests

    Public HapticFeedback As String = "onclick=" & Chr(34) & "window.navigator.vibrate(50);" & Chr(34)
    ''' <summary>
    ''' The four table-cell templates differ only in their CSS class. Funktion_Tischwahl picks
    ''' green, gold or red by table status, fills #TABLE# and #TABLELABEL#, and then turns the
    ''' single quotes into double quotes. No code here chooses the blue variant.
    ''' </summary>
    Public HTML_TableListTD_GREEN As String = "<td " & HapticFeedback & " class='BTNGREEN' width='50%'><a href='buchen.html?TABLE=#TABLE#' target='_top'><div>#TABLELABEL#</div></a></td>"
    Public HTML_TableListTD_GOLD As String = "<td " & HapticFeedback & " class='BTNGOLD' width='50%'><a href='buchen.html?TABLE=#TABLE#' target='_top'><div>#TABLELABEL#</div></a></td>"
    Public HTML_TableListTD_BLUE As String = "<td " & HapticFeedback & " class='BTNBLUE' width='50%'><a href='buchen.html?TABLE=#TABLE#' target='_top'><div>#TABLELABEL#</div></a></td>"
    Public HTML_TableListTD_RED As String = "<td " & HapticFeedback & " class='BTNRED' width='50%'><a href='buchen.html?TABLE=#TABLE#' target='_top'><div>#TABLELABEL#</div></a></td>"
    ''' <summary>
    ''' Article button cell. Funktion_ArtikelListe strips the anchor for positions without an
    ''' article name, so those render as inert coloured cells. The target 'gebuchteartikel' loads
    ''' the booking into that named frame instead of replacing the whole page.
    ''' </summary>
    Public HTML_Artikel_BUTTON As String = "<td " & HapticFeedback & " class='BTN#COLOR#' width='50%'><a href='gebuchteartikel.html?ART=#ARTNR#' target='gebuchteartikel'><div>#ARTNAME#</div></a></td>"

    ''' <summary>
    ''' Footer row of the booking screen. FERTIG requests tische.html with TABLE=2000, which the
    ''' TISCHE.HTML branch handles as "close the table, print pending items, no bill". The
    ''' #TISCHNUMMER# and #GEBUCHTERARTIKEL# placeholders inside it are filled only after this row
    ''' has been inserted into the page.
    ''' </summary>
    Public HTML_RechnungFertigTasten As String = "<tr><td width='40%' class='klein'><img src='talvelialogo.png' style='width:220px;'><br>#TISCHNUMMER# #GEBUCHTERARTIKEL#</td><td width='33%' class='RechnungButton'><a " & HapticFeedback & " href='rechnung.html' target='_top'><div class='TASTdiv'>RECHNUNG</div></a></td><td width='27%' class='FertigButton'><a " & HapticFeedback & " href='tische.html?TABLE=2000' target='_top'><div class='TASTdiv'>FERTIG</div></a></td></tr>"

    ''' <summary>
    ''' Returns the page to send back. This is either the processed template htmlstring that belongs
    ''' to dateiname, or a replacement page (start, local-only, login or table overview) when a gate
    ''' or a handler redirects. Endpoint is the remote endpoint text in the form "ip:port".
    ''' </summary>
    Public Function ReagiereUndModifiziereHTML(htmlstring As String, dateiname As String, querystring As System.Collections.Specialized.NameValueCollection, Portnummer As Integer, URL As String, Endpoint As String) As String
        Dim Endpointpos As Integer = InStr(Endpoint, ":") - 1
        Dim IPAdresse As String = ""
        If Endpointpos > 4 Then
            IPAdresse = Left(Endpoint, Endpointpos)
        End If
        If IPAdresse = "" Then IPAdresse = "localhost"

        Dim urlProt As String = ""

        Dim RESTURL As String = URL.Replace("http://", "")
        Dim RESTURLpos As Integer = InStr(RESTURL, ":")
        If RESTURLpos = 0 Then
            urlProt = URL
        Else
            urlProt = "http://" & Left(RESTURL, RESTURLpos - 1)
        End If

        ' Only ports 9089 to 9099 map to user slots 0 to 10. Every other port gets the start page
        ' and skips the gate and all handlers.
        If Portnummer < 9089 Or Portnummer > 9099 Then
            Return StartHTMLSeite(URL)
        End If

        'AUTHORISIERUNG-FREIGABE-FILTER
        '-------------------
        LAST_Port = Portnummer - 9089
        ' LAST_Port is module-level, not local. DruckeAlleArtikelNachFertig, ErstelleRechnung and
        ' the split handling read it directly instead of their user argument, so it must be set
        ' before any handler runs. The display-mode placeholders are resolved here, before any
        ' page-specific replacement.
        htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)

        'NUR 4 Pfade sind im local-Modus erlaubt
        If Benutzer(LAST_Port).Anzeige <> 4 Then
            ' Outside display mode 4, everything between the #NOLOCAL# and #NOLOCAL1# markers
            ' becomes an HTML comment and is hidden. Mode 4 only removes the markers and keeps the
            ' content.
            htmlstring = htmlstring.Replace("#NOLOCAL#", "<!--")
            htmlstring = htmlstring.Replace("#NOLOCAL1#", "-->")
        Else
            htmlstring = htmlstring.Replace("#NOLOCAL#", "")
            htmlstring = htmlstring.Replace("#NOLOCAL1#", "")
        End If

        'Bei Lokaler Zugriff auf falsche Anzeigeart splitten
        If URL.ToUpper().Contains("LOCALHOST") Or URL.ToUpper().Contains("127.0.0.1") Then
            If Portnummer <> 9089 Then
                htmlstring = My.Computer.FileSystem.ReadAllText("c:/TalveLia/WSRV/lokal.html")
                EventLog(Portnummer.ToString & ": REJECTED USER REQUEST FROM IP:" & IPAdresse)
                Return htmlstring
            End If
        Else
            If Portnummer = 9089 Then
                htmlstring = My.Computer.FileSystem.ReadAllText("c:/TalveLia/WSRV/lokal.html")
                EventLog(Portnummer.ToString & ": REJECTED USER REQUEST FROM IP:" & IPAdresse)
                Return htmlstring
            End If
        End If


        'Nur ein User pro Port gleichzeitig erlaubt.
        If Benutzer(LAST_Port).VonIP <> IPAdresse And Benutzer(LAST_Port).VonIP <> "" Then
            ' A slot is owned by the IP stored in VonIP, and an empty VonIP means the slot is
            ' free. A different IP gets a notice page with refresh value 20000 and does not take
            ' over the slot; the current owner stays bound.
            htmlstring = My.Computer.FileSystem.ReadAllText("c:/TalveLia/WSRV/login.html")
            htmlstring = htmlstring.Replace("#TITLE#", "NUR 1 BENUTZER PRO PORT MÖGLICH")
            htmlstring = htmlstring.Replace("#SUBTITLE#", "Pro Portnummer darf nur ein Gerät (eine IP) zugreifen. Konfigurieren Sie auf den Endgeräten eine fixe IP-Adresse")
            htmlstring = htmlstring.Replace("#USERNAME#", "")
            htmlstring = htmlstring.Replace("#URL#", urlProt)
            htmlstring = htmlstring.Replace("#REFRESH#", "20000")
            EventLog(Portnummer.ToString & ": USER COLLISION: OLD:" & Benutzer(LAST_Port).VonIP & " NEW:" & IPAdresse)
            Return htmlstring
        Else
            ' Slot 0 is stamped with the current time here, before the inactivity check below, so
            ' the local user never fails the three-hour test.
            If Portnummer = 9089 Then Benutzer(0).LetzterZugriff = Now
        End If

        ' A slot that is not active releases its IP binding and sets Global_Nutzeranfrage for the
        ' slot. The login page it returns carries the slot's user name.
        If Benutzer(LAST_Port).Aktiv = False Then
            htmlstring = My.Computer.FileSystem.ReadAllText("c:/TalveLia/WSRV/login.html")
            htmlstring = htmlstring.Replace("#TITLE#", "BENUTZER NICHT VERFÜGBAR")
            htmlstring = htmlstring.Replace("#SUBTITLE#", "Benutzer am TalveLia Server in den Einstellungen lizenzieren und aktivieren!")
            htmlstring = htmlstring.Replace("#USERNAME#", Benutzer(LAST_Port).Name)
            htmlstring = htmlstring.Replace("#URL#", urlProt)
            htmlstring = htmlstring.Replace("#REFRESH#", "20000")
            EventLog(Portnummer.ToString & ": REJECTED USER REQUEST FROM IP:" & IPAdresse)
            Benutzer(LAST_Port).VonIP = ""
            Global_Nutzeranfrage(LAST_Port) = True
            Return htmlstring

        End If

        ' An owner whose last access is more than three hours old must log in again: the binding
        ' is released and the page refreshes after 5. Otherwise the timestamp is renewed, so every
        ' accepted request starts a new three-hour window.
        If Benutzer(LAST_Port).LetzterZugriff.AddHours(3) < Now Then
            htmlstring = My.Computer.FileSystem.ReadAllText("c:/TalveLia/WSRV/login.html")
            htmlstring = htmlstring.Replace("#TITLE#", "FREIGABE NOTWENDIG")
            htmlstring = htmlstring.Replace("#SUBTITLE#", "Wegen längerer Inaktivität ist ein erneutes Anmelden am TalveLia Server erforderlich!")
            htmlstring = htmlstring.Replace("#USERNAME#", Benutzer(LAST_Port).Name)
            htmlstring = htmlstring.Replace("#URL#", urlProt)
            htmlstring = htmlstring.Replace("#REFRESH#", "5")
            EventLog(Portnummer.ToString & ": REJECTED USER REQUEST FROM IP:" & IPAdresse)
            Global_Nutzeranfrage(LAST_Port) = True
            Benutzer(LAST_Port).VonIP = ""
            Return htmlstring
        Else
            Benutzer(LAST_Port).LetzterZugriff = Now
        End If

        ' The IP is bound only after every gate has passed, so rejected requests never claim a
        ' free slot.
        If Benutzer(LAST_Port).VonIP = "" Then
            Benutzer(LAST_Port).VonIP = IPAdresse
            EventLog(Portnummer.ToString & ": NEW IP = " & IPAdresse)
        End If


        '-------------------------------------------------------------------

        Select Case dateiname.ToUpper
            Case "FUNKTIONEN.HTML"
                ' Logout releases the IP and backdates LetzterZugriff by one day. The next request
                ' from any IP therefore fails the three-hour test and gets the login page again.
                ' Global_Nutzeranfrage is cleared for the slot.
                If querystring("ACTION") = "LOGOUT" Then
                    htmlstring = htmlstring.Replace("Rechnungsnachdrucke:", "Logout:")
                    htmlstring = StartHTMLSeite(LokaleIPAdresse & "/start.html")
                    EventLog(Portnummer.ToString & " LOGOUT")
                    Benutzer(LAST_Port).VonIP = ""
                    Benutzer(LAST_Port).LetzterZugriff = Now.AddDays(-1)
                    Global_Nutzeranfrage(LAST_Port) = False
                    Return htmlstring
                End If


                Dim tisch1 As Integer
                Dim tisch2 As Integer

                If querystring("ACTION") = "UMSETZEN" Then
                    ' Prefixing "0" turns a missing parameter into 0 and leaves digits intact:
                    ' "12" becomes "012", which is 12. TischUmsetzen rejects 0, so a missing table
                    ' number ends in the "nicht möglich" text.
                    tisch1 = CInt("0" & querystring("QUELLTISCH"))
                    tisch2 = CInt("0" & querystring("ZIELTISCH"))
                    ' ErstelleFunktionen only builds lists for the actions "", PRINTTEST and
                    ' BEDSUM. With "UMSETZEN" it just clears the list placeholder and fills the
                    ' user name, and the move result is then written into the "Tisch umsetzen"
                    ' label.
                    htmlstring = ErstelleFunktionen(LAST_Port, htmlstring, querystring("ACTION"))

                    If TischUmsetzen(LAST_Port, tisch1, tisch2) Then
                        htmlstring = htmlstring.Replace("Tisch umsetzen", "Tisch umsetzen " & tisch1.ToString & ">" & tisch2.ToString & " erfolgreich!")
                        htmlstring = htmlstring.Replace("#UMSETZENERGEBNIS#", "FertigButton")
                    Else
                        htmlstring = htmlstring.Replace("Tisch umsetzen", "Tisch umsetzen " & tisch1.ToString & ">" & tisch2.ToString & " nicht möglich!")
                        htmlstring = htmlstring.Replace("#UMSETZENERGEBNIS#", "AbbruchButton")
                    End If
                    ' The label is renamed after the result text was appended. "Tisch umsetzen 3>5
                    ' erfolgreich!" therefore becomes "Kunde transferieren 3>5 erfolgreich!" in
                    ' retail mode.
                    If My.Settings.Handelskasse = True Then htmlstring = htmlstring.Replace("Tisch umsetzen", "Kunde transferieren")
                    EventLog(Portnummer.ToString & " TISCH UMSETEN " & tisch1.ToString & ">" & tisch2.ToString)
                Else
                    ' #UMSETZENERGEBNIS# is a CSS class slot. It gets neutral BTNBLACK here, and
                    ' FertigButton or AbbruchButton after a move attempt.
                    htmlstring = ErstelleFunktionen(LAST_Port, htmlstring, querystring("ACTION"))
                    htmlstring = htmlstring.Replace("#UMSETZENERGEBNIS#", "BTNBLACK")
                    EventLog(Portnummer.ToString & " FUNKTIONEN")
                End If

            Case "DRUCK.HTML"
                ' ACTION=LAST prints the slot's most recent invoice. Every other action takes the
                ' number from RECNR. The number is kept per slot in ID_RECHNUNGSDRUCKNUMMER.
                If querystring("ACTION") = "LAST" Then
                    ID_RECHNUNGSDRUCKNUMMER(LAST_Port) = ErmittleLetzteRecNr(LAST_Port)
                Else
                    ID_RECHNUNGSDRUCKNUMMER(LAST_Port) = CLng(querystring("RECNR"))
                End If
                htmlstring = DruckeHTMLRechnung(LAST_Port, ID_RECHNUNGSDRUCKNUMMER(LAST_Port), htmlstring)

                ' PRINTLOCAL and LAST make the page call window.print on load, so the browser
                ' prints it. PRINT renders without auto-print and re-queues the stored bill on the
                ' server through RechnungsNachdruckServer. Any other action only displays the
                ' bill.
                If querystring("ACTION") = "PRINTLOCAL" Or querystring("ACTION") = "LAST" Then
                    htmlstring = htmlstring.Replace("#ONPRINTLOAD#", "onload=" & Chr(34) & "window.print();" & Chr(34))
                ElseIf querystring("ACTION") = "PRINT" Then
                    htmlstring = htmlstring.Replace("#ONPRINTLOAD#", "")
                    RechnungsNachdruckServer(LAST_Port, ID_RECHNUNGSDRUCKNUMMER(LAST_Port))
                Else
                    htmlstring = htmlstring.Replace("#ONPRINTLOAD#", "")
                End If
                htmlstring = htmlstring.Replace("#NOLOCAL2#", "")
                htmlstring = htmlstring.Replace("#NOLOCAL3#", "")

                ' When no invoice lines were found, the reset stack holds default dates, which
                ' DruckeHTMLRechnung formats as "01.01.01 00:00:00". Finding that text means the
                ' number did not exist, and the functions page with the reprint list is shown
                ' instead.
                If htmlstring.Contains("01.01.01 00") Then
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/funktionen.html", System.Text.Encoding.UTF8)
                    htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)
                    htmlstring = ErstelleFunktionen(LAST_Port, htmlstring, "")
                End If

            Case "TISCHEHEADER.HTML"
                htmlstring = htmlstring.Replace("#USERNAME#", Benutzer(LAST_Port).Name)

            Case "TISCHWAHL.HTML"
                htmlstring = Funktion_Tischwahl(htmlstring)

            Case "BUCHEN.HTML"
                ' The table number comes from the link. Table 0 means no table is chosen, and the
                ' user is sent back to the overview. Otherwise the table is set to status 1 (gold
                ' in the overview) while it is being edited.
                Benutzer(LAST_Port).LetzterTisch = querystring("TABLE")
                If Benutzer(LAST_Port).LetzterTisch = 0 Then
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/tische.html", System.Text.Encoding.UTF8)
                    htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)
                    Return htmlstring
                End If
                EventLog(Portnummer.ToString & ": OPEN TABLE " & Benutzer(LAST_Port).LetzterTisch.ToString)
                Tischliste(Benutzer(LAST_Port).LetzterTisch).Status = 1

            Case "RECHNUNG.HTML"

                ' Every table-bound page first checks LetzterTisch, because the TISCHE.HTML branch
                ' resets it to 0 after each table command.
                If Benutzer(LAST_Port).LetzterTisch = 0 Then
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/tische.html", System.Text.Encoding.UTF8)
                    htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)
                    Return htmlstring
                End If

                ' The table is reloaded from storage on every request, and unprinted bookings are
                ' queued before any split marking. Queued items are therefore never lost when the
                ' bill screen opens.
                LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                DruckeAlleArtikelNachFertig(LAST_Port)

                ID_ACTION(LAST_Port) = querystring("ACTION")
                ID_ARTID(LAST_Port) = querystring("ARTID")

                ' In split view, MARKMENGE lowers a row's split count by one and MARKTEXT raises
                ' it, each time for the row whose HauptID is in ARTID. Any other action only
                ' renders the list.
                Select Case ID_ACTION(LAST_Port)
                    Case "MARKMENGE"
                        MarkiereArtikelFuerSplitt(LAST_Port, ID_ARTID(LAST_Port), -1)
                        htmlstring = GeneriereAktionsTastenFuerMarkierteArtikel(htmlstring, LAST_Port)
                        htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, True)
                    Case "MARKTEXT"
                        MarkiereArtikelFuerSplitt(LAST_Port, ID_ARTID(LAST_Port), +1)
                        htmlstring = GeneriereAktionsTastenFuerMarkierteArtikel(htmlstring, LAST_Port)
                        htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, True)
                    Case Else
                        htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, True)
                End Select
                ' Saved after rendering, because the split-view rendering clears every Markierung,
                ' and that cleared state has to persist as well.
                SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                htmlstring = htmlstring.Replace("#GEBUCHTERARTIKEL#", "")
                htmlstring = htmlstring.Replace("#TISCHNUMMER#", "T" & Benutzer(LAST_Port).LetzterTisch.ToString & " RECHNUNG")
                htmlstring = htmlstring.Replace("#TABLE#", Benutzer(LAST_Port).LetzterTisch.ToString)
                htmlstring = htmlstring.Replace("#PAYMENTLINK#", My.Settings.Paymentlink)

            Case "EMAIL.HTML"
                ' RECNR is HTML-encoded because it is echoed back into the page.
                If querystring("RECNR") <> "" Then
                    htmlstring = htmlstring.Replace("#RECHNUNGSNUMMER#", WebUtility.HtmlEncode(querystring("RECNR")))
                    htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)
                End If


                ID_ACTION(LAST_Port) = querystring("ACTION")
                ID_EMAIL(LAST_Port) = querystring("EMAILADDRESSE")

                ' On this page ACTION carries the invoice number, not a verb. It is converted to
                ' Long for RechnungPerEmailVersenden, and the user then returns to the table
                ' overview.
                If ID_ACTION(LAST_Port) <> "" And ID_EMAIL(LAST_Port) <> "" Then
                    Dim RnrMail As Long
                    RnrMail = ID_ACTION(LAST_Port)
                    RechnungPerEmailVersenden(LAST_Port, RnrMail, ID_EMAIL(LAST_Port))
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/tische.html", System.Text.Encoding.UTF8)
                    htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)
                    Return htmlstring
                End If

            Case "GEBUCHTEARTIKEL.HTML"
                If Benutzer(LAST_Port).LetzterTisch = 0 Then
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/tische.html", System.Text.Encoding.UTF8)
                    htmlstring = SetMETAundFontSize(LAST_Port, htmlstring)
                    Return htmlstring
                End If

                ' All request parameters are copied into per-slot ID_ arrays, so the helpers below
                ' read them from there instead of from the query string.
                ID_ART(LAST_Port) = CInt(querystring("ART"))
                ID_ACTION(LAST_Port) = querystring("ACTION")
                ID_ARTID(LAST_Port) = querystring("ARTID")
                ID_ARTPLUSMINUS(LAST_Port) = querystring("ARTPLUSMINUS")
                ID_FORMULAR(LAST_Port) = querystring("FORMULAR")
                ID_PRICE(LAST_Port) = If(querystring("PRICE"), "")
                ID_ArtText(LAST_Port) = If(querystring("ARTTEXT"), "")

                ' Prices are normalised to comma decimals: "12.50" becomes "12,50", spaces are
                ' removed, and an encoded comma "%2C" becomes ",".
                ' AendereArtikelPreisDesMarkiertenArtikels then checks the text with IsNumeric.
                ID_PRICE(LAST_Port) = ID_PRICE(LAST_Port).Replace(".", ",").Replace(" ", "").Replace("%2C", ",")

                ' MARKMENGE loads the table and first applies any submitted price or text form to
                ' the marked row. It then applies ARTPLUSMINUS to the marked row (-1, +1, or DEL
                ' for quantity 0). Without ARTPLUSMINUS it toggles the marking of the ARTID row.
                ' The table is saved before rendering.
                Select Case ID_ACTION(LAST_Port)
                    Case "MARKMENGE"
                        LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                        If ID_FORMULAR(LAST_Port) = "AENDERN" And ID_PRICE(LAST_Port) <> "" Then
                            AendereArtikelPreisDesMarkiertenArtikels(LAST_Port, ID_PRICE(LAST_Port))
                        End If
                        If ID_FORMULAR(LAST_Port) = "AENDERN" And ID_ArtText(LAST_Port) <> "" Then
                            AendereArtikelTextDesMarkiertenArtikels(LAST_Port, ID_ArtText(LAST_Port))
                        End If

                        Select Case ID_ARTPLUSMINUS(LAST_Port)
                            Case "-1"
                                BucheMarkiertenArtikel(LAST_Port, -1)
                            Case "1"
                                BucheMarkiertenArtikel(LAST_Port, 1)
                            Case "DEL"
                                BucheMarkiertenArtikel(LAST_Port, 0)
                            Case Else
                                MarkiereArtikel(LAST_Port, ID_ARTID(LAST_Port))
                        End Select
                        SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                        ' The action buttons must be inserted before the list is rendered, because
                        ' they bring in the price form whose #PR_ARTIKEL# placeholders the list
                        ' fills from the marked row.
                        htmlstring = GeneriereAktionsTastenFuerMarkierteArtikel(htmlstring, LAST_Port)
                        htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, False)

                        'Wichtig, da MDL_HTML über #VARIABLE of den vom User erlaubten Modus gesetzt wird.
                        htmlstring = htmlstring.Replace("MARKTEXT", "MARKMENGE")
                        htmlstring = htmlstring.Replace("MARKPREIS", "MARKMENGE")

                    ' MARKTEXT only toggles the marking. No action buttons are inserted, so the
                    ' footer placeholder later receives the default bill and done buttons.
                    Case "MARKTEXT"
                        LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        MarkiereArtikel(LAST_Port, ID_ARTID(LAST_Port))
                        SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, False)

                    Case Else
                        ' Booking branch: the article given by ART is booked only when it has a
                        ' name. ART 0 or missing just shows the current list.
                        htmlstring = htmlstring.Replace("#RECHNUNGFERTIGTASTEN#", HTML_RechnungFertigTasten)
                        If ID_ART(LAST_Port) > 0 Then
                            If Artikel(ID_ART(LAST_Port)).Artikelbezeichnung <> "" Then
                                LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                                ' Children picked on the modifier page are booked on behalf of the
                                ' parent row whose HauptID matches LetzterPopupArtikelID. Marking
                                ' that row makes BucheArtikel insert the new article directly
                                ' below it as a child. A normal booking clears the popup context.
                                If querystring("MAINID") <> "" Then 'Serves to add child-articels from the popUpScreen
                                    For i As Integer = 1 To 200
                                        If Tisch(LAST_Port).HauptID(i) = LetzterPopupArtikelID(LAST_Port) Then
                                            Tisch(LAST_Port).Markierung(i) = True 'startes a receive-mode for child artikels
                                            Tisch(LAST_Port).HatKinder(i) = True
                                            Exit For
                                        End If
                                    Next
                                Else
                                    LetzterPopupArtikelID(LAST_Port) = ""
                                End If

                                ' BucheArtikel sets LetzterPopupArtikelID when the booked article
                                ' has follow-up articles. In that case the modifier page replaces
                                ' the booking page.
                                BucheArtikel(LAST_Port, ID_ART(LAST_Port))
                                SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                                If LetzterPopupArtikelID(LAST_Port) <> "" Then
                                    htmlstring = ZeigeModifikationenHTML(LAST_Port)
                                    Return htmlstring
                                Else
                                    htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, False)
                                End If
                                ' Long names are cut to 14 characters plus "...": a 20-character
                                ' name shows its first 14 characters followed by "...".
                                If Artikel(ID_ART(LAST_Port)).Artikelbezeichnung.Length > 14 Then
                                    htmlstring = htmlstring.Replace("#GEBUCHTERARTIKEL#", "| " & Left(Artikel(ID_ART(LAST_Port)).Artikelbezeichnung, 14) & "...")
                                Else
                                    htmlstring = htmlstring.Replace("#GEBUCHTERARTIKEL#", "| " & Artikel(ID_ART(LAST_Port)).Artikelbezeichnung)
                                End If
                                EventLog(Portnummer.ToString & ": BOOKING T" & Benutzer(LAST_Port).LetzterTisch.ToString & " ART:" & ID_ART(LAST_Port).ToString & ":" & Artikel(ID_ART(LAST_Port)).Artikelbezeichnung & "|€" & Artikel(ID_ART(LAST_Port)).Preis.ToString & "|" & Artikel(ID_ART(LAST_Port)).Steuer.ToString & "%")
                            End If
                        Else
                            LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                            htmlstring = GeneriereGebuchteArtikelListe(htmlstring, LAST_Port, False)
                        End If
                End Select

                ' The footer placeholder is replaced only if no earlier step consumed it. For
                ' display modes 3 and 4, SetMETAundFontSize has already used #ONLOAD#, so this
                ' scroll-to-bottom handler applies only to the other modes.
                htmlstring = htmlstring.Replace("#RECHNUNGFERTIGTASTEN#", HTML_RechnungFertigTasten)
                htmlstring = htmlstring.Replace("#GEBUCHTERARTIKEL#", "")
                htmlstring = htmlstring.Replace("#TISCHNUMMER#", "T" & Benutzer(LAST_Port).LetzterTisch.ToString)
                htmlstring = htmlstring.Replace("#PREISAENDERUNGPLATZHALTER#", "")
                htmlstring = htmlstring.Replace("#ONLOAD#", "onload=" & Chr(34) & "window.scrollTo({ top: document.body.scrollHeight, behavior: 'auto' })" & Chr(34))

            Case "TISCHE.HTML"
                ' Table commands: 2000 closes without billing, 2001 and 2002 bill the whole table
                ' cash or card, 2011 and 2012 bill only the split rows cash or card, and 3000
                ' creates an info receipt. Any other number only shows the overview.
                Dim Befehl As Integer = querystring("TABLE")
                Select Case Befehl

                    ' Closing a table clears all markings, queues unprinted items and saves the
                    ' table. The bookings stay on the table.
                    Case 2000
                        ID_ART(LAST_Port) = 0
                        EventLog(Portnummer.ToString & ": READY TABLE " & Benutzer(LAST_Port).LetzterTisch.ToString)
                        LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        MarkierungAufheben(LAST_Port)
                        DruckeAlleArtikelNachFertig(LAST_Port)
                        SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                    ' A full bill needs this order: pending items are printed first,
                    ' ErstelleRechnung copies the rows, and only then are the arrays wiped, the
                    ' table marked free with sum 0, and the empty table saved.
                    Case 2001, 2002
                        LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        DruckeAlleArtikelNachFertig(LAST_Port)
                        ErstelleRechnung(LAST_Port, Befehl)
                        TischInhaltRedimen(LAST_Port)
                        Tischliste(Benutzer(LAST_Port).LetzterTisch).Status = 0
                        Tischliste(Benutzer(LAST_Port).LetzterTisch).Summe = 0
                        SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                        ' In display mode 4 the request thread polls every 50 ms, with no time
                        ' limit, until LetzteUsereRechnung for the slot becomes non-zero.
                        ' ErstelleRechnung has just set it to 0.
                        If Benutzer(LAST_Port).Anzeige = 4 Then
                            While LetzteUsereRechnung(LAST_Port) = 0
                                Thread.Sleep(50)
                            End While
                            htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/printforward.html", System.Text.Encoding.UTF8)
                            htmlstring = htmlstring.Replace("#WAITTEXT#", "Rechnung wird erstellt")
                        End If

                    ' A split bill bills only the rows with a split count. ErstelleRechnung
                    ' reduces their quantities, emptied rows are removed, and the status and sum
                    ' are recomputed from what is left.
                    Case 2011, 2012
                        LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        DruckeAlleArtikelNachFertig(LAST_Port)
                        ErstelleRechnung(LAST_Port, Befehl)
                        EntferneUndSortiereArtikel(LAST_Port)
                        SetzeTischStatus(LAST_Port)
                        SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        If Benutzer(LAST_Port).Anzeige = 4 Then
                            While LetzteUsereRechnung(LAST_Port) = 0
                                Thread.Sleep(50)
                            End While
                            htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/printforward.html", System.Text.Encoding.UTF8)
                            htmlstring = htmlstring.Replace("#WAITTEXT#", "Rechnung wird erstellt")
                        End If

                    ' The info receipt bills every row but leaves the table contents unchanged.
                    Case 3000 'INFOBELEG
                        LadeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)
                        DruckeAlleArtikelNachFertig(LAST_Port)
                        ErstelleRechnung(LAST_Port, Befehl)
                        SetzeTischStatus(LAST_Port)
                        SchreibeTisch(LAST_Port, Benutzer(LAST_Port).LetzterTisch)

                End Select
                ' After every command the status is recomputed and the current table is cleared.
                ' Table-bound pages then redirect to the overview until a table is opened again.
                SetzeTischStatus(LAST_Port)
                Benutzer(LAST_Port).LetzterTisch = 0

            Case "ARTIKEL.HTML"
                If Benutzer(LAST_Port).LetzterTisch = 0 Then
                    'Seite Speern
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/tische.html", System.Text.Encoding.UTF8)
                    Return htmlstring
                End If
                ' A missing or zero group falls back to group 1.
                ID_GROUP(LAST_Port) = CInt(querystring("GROUP"))
                If ID_GROUP(LAST_Port) = 0 Then
                    ID_GROUP(LAST_Port) = 1
                End If

                htmlstring = Funktion_ArtikelListe(htmlstring, ID_GROUP(LAST_Port))
            Case "MENUE.HTML"
                If Benutzer(LAST_Port).LetzterTisch = 0 Then
                    'Seite Speern
                    htmlstring = System.IO.File.ReadAllText("c:/talvelia/WSRV/tische.html", System.Text.Encoding.UTF8)
                    Return htmlstring
                End If

                ' The menu shows the first six article groups. Each one supplies a colour and a
                ' name placeholder.
                htmlstring = htmlstring.Replace("#COL1#", Artikelgruppen(1).Farbe)
                htmlstring = htmlstring.Replace("#COL2#", Artikelgruppen(2).Farbe)
                htmlstring = htmlstring.Replace("#COL3#", Artikelgruppen(3).Farbe)
                htmlstring = htmlstring.Replace("#COL4#", Artikelgruppen(4).Farbe)
                htmlstring = htmlstring.Replace("#COL5#", Artikelgruppen(5).Farbe)
                htmlstring = htmlstring.Replace("#COL6#", Artikelgruppen(6).Farbe)

                htmlstring = htmlstring.Replace("#GROUP1#", Artikelgruppen(1).Name)
                htmlstring = htmlstring.Replace("#GROUP2#", Artikelgruppen(2).Name)
                htmlstring = htmlstring.Replace("#GROUP3#", Artikelgruppen(3).Name)
                htmlstring = htmlstring.Replace("#GROUP4#", Artikelgruppen(4).Name)
                htmlstring = htmlstring.Replace("#GROUP5#", Artikelgruppen(5).Name)
                htmlstring = htmlstring.Replace("#GROUP6#", Artikelgruppen(6).Name)
        End Select
        Return htmlstring


    End Function

    ''' <summary>
    ''' Group g owns article numbers (g-1)*100+1 to g*100: group 2 covers 101 to 200, rendered as 50
    ''' rows of two buttons (i and i+1).
    ''' </summary>
    Public Function Funktion_ArtikelListe(htmlstring As String, Artikelgruppe As Integer) As String
        If Artikelgruppe = 0 Then Artikelgruppe = 1
        Dim ArtikelliStr As String = ""
        Dim I1 As Integer = Artikelgruppe * 100 - 100

        For i As Integer = I1 + 1 To I1 + 100 Step 2
            ArtikelliStr = ArtikelliStr & "<tr>"
            ' Positions without an article name are rendered without a link, as coloured cells
            ' showing only their key label.
            If Artikel(i).Artikelbezeichnung = "" Then
                ArtikelliStr = ArtikelliStr & HTML_Artikel_BUTTON.Replace("<a href='gebuchteartikel.html?ART=#ARTNR#' target='gebuchteartikel'>", "").Replace("</a>", "").Replace("#COLOR#", Artikel(i).Farbe).Replace("'", Chr(34)).Replace("#ARTNR#", i.ToString).Replace("#ARTNAME#", Artikel(i).Tastenbezeichnung)
            Else
                ArtikelliStr = ArtikelliStr & HTML_Artikel_BUTTON.Replace("#COLOR#", Artikel(i).Farbe).Replace("'", Chr(34)).Replace("#ARTNR#", i.ToString).Replace("#ARTNAME#", Artikel(i).Tastenbezeichnung)

            End If

            ' An empty key label on the right-hand position is replaced with a non-breaking space
            ' in the shared Artikel record itself, not only in the output.
            If Artikel(i + 1).Tastenbezeichnung = "" Then Artikel(i + 1).Tastenbezeichnung = "&nbsp;"
            If Artikel(i + 1).Artikelbezeichnung = "" Then
                ArtikelliStr = ArtikelliStr & HTML_Artikel_BUTTON.Replace("<a href='gebuchteartikel.html?ART=#ARTNR#' target='gebuchteartikel'>", "").Replace("</a>", "").Replace("#COLOR#", Artikel(i + 1).Farbe).Replace("'", Chr(34)).Replace("#ARTNR#", (i + 1).ToString).Replace("#ARTNAME#", Artikel(i + 1).Tastenbezeichnung)
            Else
                ArtikelliStr = ArtikelliStr & HTML_Artikel_BUTTON.Replace("#COLOR#", Artikel(i + 1).Farbe).Replace("'", Chr(34)).Replace("#ARTNR#", (i + 1).ToString).Replace("#ARTNAME#", Artikel(i + 1).Tastenbezeichnung)
            End If

            ArtikelliStr = ArtikelliStr & "</tr>"

        Next
        htmlstring = htmlstring.Replace("#ARTIKELLISTE#", ArtikelliStr)

        Return htmlstring

    End Function


    ''' <summary>
    ''' Builds the overview of 200 tables as 100 rows of two cells, labelled TISCH or KUNDE in
    ''' retail mode. Status 0 is green, 1 gold and 2 red. Gold and red cells append the sum with two
    ''' decimals, for example " | 12,50", and only when it is non-zero. A status outside 0 to 2
    ''' produces no cell for that table.
    ''' </summary>
    Public Function Funktion_Tischwahl(htmlstring As String) As String
        Dim TischTRStr As String = ""
        Dim TischSummeStr As String
        Dim Kundestring = "TISCH "
        If My.Settings.Handelskasse Then Kundestring = "KUNDE "
        Dim lLauf As Integer = 0

        For lLauf = 1 To 200 Step 2
            TischSummeStr = ""
            TischTRStr = TischTRStr & "<tr>"
            Select Case Tischliste(lLauf).Status
                Case 0
                    TischTRStr = TischTRStr & HTML_TableListTD_GREEN.Replace("#TABLE#", lLauf.ToString).Replace("'", Chr(34)).Replace("#TABLELABEL#", Kundestring & lLauf.ToString)
                Case 1
                    If Tischliste(lLauf).Summe <> 0 Then TischSummeStr = " | " & FormatNumber(Tischliste(lLauf).Summe, 2)
                    TischTRStr = TischTRStr & HTML_TableListTD_GOLD.Replace("#TABLE#", lLauf.ToString).Replace("'", Chr(34)).Replace("#TABLELABEL#", Kundestring & lLauf.ToString & TischSummeStr)
                Case 2
                    If Tischliste(lLauf).Summe <> 0 Then TischSummeStr = " | " & FormatNumber(Tischliste(lLauf).Summe, 2)
                    TischTRStr = TischTRStr & HTML_TableListTD_RED.Replace("#TABLE#", lLauf.ToString).Replace("'", Chr(34)).Replace("#TABLELABEL#", Kundestring & lLauf.ToString & TischSummeStr)

            End Select
            TischSummeStr = ""
            Select Case Tischliste(lLauf + 1).Status
                Case 0
                    TischTRStr = TischTRStr & HTML_TableListTD_GREEN.Replace("#TABLE#", (lLauf + 1).ToString).Replace("'", Chr(34)).Replace("#TABLELABEL#", Kundestring & (lLauf + 1).ToString & TischSummeStr)
                Case 1
                    If Tischliste(lLauf + 1).Summe <> 0 Then TischSummeStr = " | " & FormatNumber(Tischliste(lLauf + 1).Summe, 2)
                    TischTRStr = TischTRStr & HTML_TableListTD_GOLD.Replace("#TABLE#", (lLauf + 1).ToString).Replace("'", Chr(34)).Replace("#TABLELABEL#", Kundestring & (lLauf + 1).ToString & TischSummeStr)
                Case 2
                    If Tischliste(lLauf + 1).Summe <> 0 Then TischSummeStr = " | " & FormatNumber(Tischliste(lLauf + 1).Summe, 2)
                    TischTRStr = TischTRStr & HTML_TableListTD_RED.Replace("#TABLE#", (lLauf + 1).ToString).Replace("'", Chr(34)).Replace("#TABLELABEL#", Kundestring & (lLauf + 1).ToString & TischSummeStr)

            End Select
            TischTRStr = TischTRStr & "</tr>"
        Next
        htmlstring = htmlstring.Replace("#TABLELIST#", TischTRStr)

        Return htmlstring
    End Function

    ''' <summary>
    ''' Renders every table row with an article number as one HTML row. The row links carry the
    ''' row's HauptID and refer to booking actions, or to split actions when
    ''' BeruecksichtigeSplitFlag is set. The running total goes to #GESAMT# and the split total to
    ''' #TEILBETRAG#.
    ''' </summary>
    Public Function GeneriereGebuchteArtikelListe(htmlstring As String, user As Integer, Optional BeruecksichtigeSplitFlag As Boolean = False) As String
        Dim ZeilenHTML As String = "<tr bgcolor='#ZEILENFARBE#'><td width='10%'><a href='gebuchteartikel.html?ARTID=#ART#&ACTION=MARKMENGE' target='_top'><font color='#COLOR#'>#MENGE#x</font></a></td><td width='60%'><a href='gebuchteartikel.html?ARTID=#ART#&ACTION=MARKTEXT'><font color='#COLOR#'>#ARTSTRING#</font></a></td><td width='20%' style='text-align:right;'><a href='gebuchteartikel.html?ARTID=#ART#&ACTION=MARKMENGE' target='_top'><font color='#COLOR#'>#SUMM#</font></a></td></tr>"
        ' The split template shows "remaining x | split x". Both of its links go to rechnung.html,
        ' where MARKMENGE lowers the split count and MARKTEXT raises it.
        If BeruecksichtigeSplitFlag = True Then
            'Beim SPLITT und Rechnungsbildschirm "the-buttons" off
            ZeilenHTML = "<tr bgcolor='#ZEILENFARBE#'><td width='10%'><a href='rechnung.html?ARTID=#ART#&ACTION=MARKMENGE' target='_top'><font color='#COLOR#'>#MENGE#x</font></a>&nbsp;|&nbsp;<a href='rechnung.html?ARTID=#ART#&ACTION=MARKTEXT' target='_top'><font color='#COLOR#'>#SPLITTMENGE#x</font></a>&nbsp;</td><td width='60%'><a href='rechnung.html?ARTID=#ART#&ACTION=MARKTEXT'><font color='#COLOR#'>#ARTSTRING#</font></a></td><td width='20%' style='text-align:right;'><a href='rechnung.html?ARTID=#ART#&ACTION=MARKMENGE' target='_top'><font color='#COLOR#'>#SUMM#</font></a></td></tr>"

        End If

        Dim ArtikelListe As String = ""
        Dim ArtikelPreise As Double
        Dim ArtikelSplit As Double
        Dim ArtikelGesamt As Double
        Dim ArtikelColor As String
        Dim ArtikelString As String
        Dim ArtikelMenge As Integer
        Dim Teilbetrag As Double = 0
        ' The two background shades alternate by row position, and positions without an article
        ' also flip the shade.
        Dim LaufFarbe(2) As String
        LaufFarbe(0) = "#000000"
        LaufFarbe(1) = "#333333"
        Dim LaufFarbeindex As Integer = 0

        For i As Integer = 1 To 200
            If LaufFarbeindex = 0 Then
                LaufFarbeindex = 1
            Else
                LaufFarbeindex = 0
            End If
            If Tisch(user).Artikelnummer(i) <> 0 Then
                ' Example: price 3.50, quantity 4, split count 1 gives a line value of 14.00 and a
                ' split value of 3.50. With split count 0 the split value falls back to the full
                ' line value.
                ArtikelPreise = Tisch(user).Preis(i) * Tisch(user).Menge(i)
                ArtikelSplit = Tisch(user).Preis(i) * Tisch(user).SplitMenge(i)
                If ArtikelSplit = 0 Then ArtikelSplit = ArtikelPreise 'Splittmengenangabe == 0 -> gesamter Artikel vorhanden, Menge nicht relevant.
                ArtikelGesamt += ArtikelPreise
                ' Rows whose quantity differs from the printed quantity are shown yellowgreen,
                ' meaning they are not yet fully sent to the printer queue.
                If Tisch(user).MengeGedruckt(i) <> Tisch(user).Menge(i) Then
                    ArtikelColor = "yellowgreen"
                Else
                    ArtikelColor = "white"
                End If
                ' The name is encoded before any markup is added. Children are indented with a
                ' box-drawing corner, and top-level rows are bold.
                ArtikelString = WebUtility.HtmlEncode(Tisch(user).Artikelbezeichnung(i))
                If Tisch(user).ParrentID(i) <> "" Then
                    ArtikelString = "&nbsp;&boxur; " & ArtikelString
                Else
                    ArtikelString = "<b>" & ArtikelString & "</b>"
                End If

                ' Split view discards all markings as it renders. The caller saves the table
                ' afterwards, so the cleared markings persist.
                If BeruecksichtigeSplitFlag = True Then Tisch(user).Markierung(i) = False

                ' The first marked row fills the price form's #PR_ARTIKEL# and #PR_ARTIKELPREIS#
                ' placeholders. Once they are replaced, later rows find nothing left to replace.
                If Tisch(user).Markierung(i) = True Then
                    ArtikelColor = "orangered"
                    htmlstring = htmlstring.Replace("#PR_ARTIKEL#", WebUtility.HtmlEncode(Tisch(user).Artikelbezeichnung(i)))
                    htmlstring = htmlstring.Replace("#PR_ARTIKELPREIS#", FormatNumber(Tisch(user).Preis(i), 2))
                End If

                ' In split view, a split row turns yellow and adds to the split total with the
                ' sign of its quantity. Quantity -2 with split count 1 at price 5 adds -5. Split
                ' counts themselves are never negative.
                If Tisch(user).SplitMenge(i) <> 0 And BeruecksichtigeSplitFlag = True Then
                    ArtikelColor = "yellow"
                    htmlstring = htmlstring.Replace("#PR_ARTIKEL#", "-")
                    htmlstring = htmlstring.Replace("#PR_ARTIKELPREIS#", "0")
                    If Tisch(user).Menge(i) < 0 Then
                        Teilbetrag += (Tisch(user).SplitMenge(i) * -1) * Tisch(user).Preis(i)
                    Else
                        Teilbetrag += Tisch(user).SplitMenge(i) * Tisch(user).Preis(i)
                    End If
                End If

                If BeruecksichtigeSplitFlag = True Then
                    ' Split view shows the absolute quantity minus the split count: quantity -3
                    ' with split count 1 shows 2.
                    ArtikelMenge = Tisch(user).Menge(i)
                    If ArtikelMenge < 0 Then ArtikelMenge *= -1
                    ArtikelListe = ArtikelListe & ZeilenHTML.Replace("#ART#", Tisch(user).HauptID(i)).Replace("#ARTSTRING#", ArtikelString).Replace("#SUMM#", FormatNumber(ArtikelSplit, 2)).Replace("#MENGE#", (ArtikelMenge - Tisch(user).SplitMenge(i)).ToString).Replace("#COLOR#", ArtikelColor).Replace("#SPLITTMENGE#", FormatNumber(Tisch(user).SplitMenge(i), 0)).Replace("#ZEILENFARBE#", LaufFarbe(LaufFarbeindex))
                Else
                    ArtikelListe = ArtikelListe & ZeilenHTML.Replace("#ART#", Tisch(user).HauptID(i)).Replace("#ARTSTRING#", ArtikelString).Replace("#SUMM#", FormatNumber(ArtikelPreise, 2)).Replace("#MENGE#", Tisch(user).Menge(i).ToString).Replace("#COLOR#", ArtikelColor).Replace("#ZEILENFARBE#", LaufFarbe(LaufFarbeindex))
                End If
            End If

        Next
        htmlstring = htmlstring.Replace("#ALLART#", ArtikelListe)
        htmlstring = htmlstring.Replace("#GESAMT#", FormatNumber(ArtikelGesamt, 2))
        htmlstring = htmlstring.Replace("#TEILBETRAG#", FormatNumber(Teilbetrag, 2))

        ' Once the price form placeholders have been filled, every "display:none;" in the page is
        ' removed, which reveals the form.
        If Not htmlstring.Contains("#PR_ARTIKEL#") Then htmlstring = htmlstring.Replace("display:none;", "")

        Return htmlstring
    End Function

    ''' <summary>
    ''' Books one unit set of an article into the first free table position. A marked row becomes
    ''' the parent, and the new row is inserted directly below it with ParrentID set to the parent's
    ''' HauptID.
    ''' </summary>
    Public Sub BucheArtikel(user As Integer, artikelnummer As Integer)
        LetzterGebuchterArtikelGenerell(user) = artikelnummer
        Dim HauptID As String = ""

        'Setz den Markieren Artikel zurück
        For i As Integer = 1 To 200
            ' Only the first marked row is used. It is unmarked and flagged HatKinder, and this
            ' flag excludes it from merging in DruckeAlleArtikelNachFertig.
            If Tisch(user).Markierung(i) = True Then
                Tisch(user).Markierung(i) = False
                HauptID = Tisch(user).HauptID(i)
                Tisch(user).HatKinder(i) = True
                Exit For
            End If
        Next

        'RESORTING, wenn Artikel hinzugefügt wird.
        If HauptID <> "" Then
            ' Positions after the parent are shifted up by one, into the spare position 201, and
            ' position i+1 is emptied so the fill loop below takes it. A second child is inserted
            ' above the first, so the newest child sits directly below the parent. SplitMenge,
            ' Markierung and HatKinder are not shifted.
            For i As Integer = 1 To 200
                If Tisch(user).HauptID(i) = HauptID Then
                    For x As Integer = 200 To (i + 1) Step -1
                        Tisch(user).Artikelnummer(x + 1) = Tisch(user).Artikelnummer(x)
                        Tisch(user).Artikelbezeichnung(x + 1) = Tisch(user).Artikelbezeichnung(x)
                        Tisch(user).Preis(x + 1) = Tisch(user).Preis(x)
                        Tisch(user).Menge(x + 1) = Tisch(user).Menge(x)
                        Tisch(user).MengeGedruckt(x + 1) = Tisch(user).MengeGedruckt(x)
                        Tisch(user).Normalpreis(x + 1) = Tisch(user).Normalpreis(x)
                        Tisch(user).Steuer(x + 1) = Tisch(user).Steuer(x)
                        Tisch(user).Drucker(x + 1) = Tisch(user).Drucker(x)
                        Tisch(user).Zusatztext(x + 1) = Tisch(user).Zusatztext(x)
                        Tisch(user).HauptID(x + 1) = Tisch(user).HauptID(x)
                        Tisch(user).ParrentID(x + 1) = Tisch(user).ParrentID(x)
                    Next
                    Tisch(user).Artikelnummer(i + 1) = 0
                    Exit For
                End If
            Next
        End If

        ' The first position with article number 0 is filled. When all 200 are used, nothing is
        ' booked.
        For i As Integer = 1 To 200
            If Tisch(user).Artikelnummer(i) = 0 Then
                Tisch(user).Artikelnummer(i) = artikelnummer
                Tisch(user).Artikelbezeichnung(i) = Artikel(artikelnummer).Artikelbezeichnung
                Tisch(user).Preis(i) = Artikel(artikelnummer).Preis
                ' A preset quantity of 0 is replaced by 1 in the shared article record itself.
                If Artikel(artikelnummer).MengenVorwahl = 0 Then Artikel(artikelnummer).MengenVorwahl = 1
                Tisch(user).Menge(i) = Artikel(artikelnummer).MengenVorwahl
                Tisch(user).MengeGedruckt(i) = 0
                Tisch(user).Normalpreis(i) = Artikel(artikelnummer).Preis
                Tisch(user).Steuer(i) = Artikel(artikelnummer).Steuer
                Tisch(user).Drucker(i) = Artikel(artikelnummer).Drucker
                Tisch(user).Zusatztext(i) = ""
                ' The row identity is a millisecond timestamp in yyMMddHHmmssfff format. Links,
                ' parent references and popup context all refer to rows by this value, not by
                ' position.
                Tisch(user).HauptID(i) = Now.ToString("yyMMddHHmmssfff")
                If HauptID <> "" Then Tisch(user).ParrentID(i) = HauptID
                ' A non-blank follow-up list opens popup mode for this row, and the booking page
                ' then shows the modifier page instead of the list.
                If Trim(Artikel(artikelnummer).Folgeartikel) <> "" Then LetzterPopupArtikelID(user) = Tisch(user).HauptID(i)
                Exit For
            End If
        Next
    End Sub

    Public Sub MarkierungAufheben(user As Integer)
        For i As Integer = 1 To 200
            Tisch(user).Markierung(i) = False
        Next
    End Sub

    ''' <summary>
    ''' Sends unprinted quantities to the printer queue in three passes: identical pending rows are
    ''' merged, pending increases are offset against pending cancellations, and the remaining
    ''' differences are queued. Rows that have a parent or children are never merged or offset.
    ''' </summary>
    Public Sub DruckeAlleArtikelNachFertig(user As Integer)
        'Summieren von Artikeln
        For i As Integer = 1 To 200
            ' Pass 1: a pending top-level row absorbs later pending rows with the same article
            ' number, name and price. Two separate bookings of one article, each quantity 1 and
            ' printed 0, become one row with quantity 2 and one with quantity 0.
            If Tisch(user).Menge(i) <> 0 And Tisch(user).Artikelnummer(i) <> 0 And Tisch(user).HatKinder(i) = False And Tisch(user).ParrentID(i) = "" And Tisch(user).Menge(i) <> Tisch(user).MengeGedruckt(i) Then
                For x As Integer = i + 1 To 200
                    If Tisch(user).Menge(x) <> 0 And Tisch(user).Artikelnummer(x) <> 0 And Tisch(user).HatKinder(x) = False _
                    And Tisch(user).ParrentID(x) = "" And Tisch(user).Artikelnummer(x) = Tisch(user).Artikelnummer(i) And Tisch(user).Artikelbezeichnung(x) = Tisch(user).Artikelbezeichnung(i) _
                    And Tisch(user).Preis(x) = Tisch(user).Preis(i) And Tisch(user).Menge(x) <> Tisch(user).MengeGedruckt(x) Then
                        Tisch(user).Menge(i) += Tisch(user).Menge(x)
                        Tisch(user).Menge(x) = 0 'CountedFFromDoubleClick
                    End If

                Next
            End If
        Next
        'Duplikate bereinigen
        For i As Integer = 1 To 200
            ' Pass 2 offsets opposite pending changes. Row A has quantity 1 and printed 0; row B
            ' has quantity 0 and printed 1, because it was printed and then deleted. A's printed
            ' count becomes 0 - (0 - 1) = 1 and B's becomes 0, so both are balanced and nothing is
            ' printed for them.
            If Tisch(user).Menge(i) <> Tisch(user).MengeGedruckt(i) And Tisch(user).Artikelnummer(i) <> 0 And Tisch(user).ParrentID(i) = "" And Tisch(user).HatKinder(i) = False Then
                For x As Integer = 1 To 200
                    If Tisch(user).Menge(x) <> Tisch(user).MengeGedruckt(x) And Tisch(user).Artikelnummer(x) = Tisch(user).Artikelnummer(i) _
                        And Tisch(user).ParrentID(x) = "" And Tisch(user).Preis(x) = Tisch(user).Preis(i) _
                        And Tisch(user).Artikelbezeichnung(x) = Tisch(user).Artikelbezeichnung(i) And x <> i And Tisch(user).HatKinder(x) = False Then
                        Tisch(user).MengeGedruckt(i) -= (Tisch(user).Menge(x) - Tisch(user).MengeGedruckt(x))
                        Tisch(user).MengeGedruckt(x) = Tisch(user).Menge(x)

                    End If
                Next
            End If
        Next

        ' All entries of this call share one timestamp ID, which groups them as one print job. The
        ' port number is used only for the log text.
        Dim UserPort As Integer = 9089 + user
        Dim TS As String = Now.ToString("HHmmssfff")

        ' An exception ends this pass without an error. Rows not yet reached keep their difference
        ' and are queued on a later call.
        Try
            For i As Integer = 1 To 200
                If Tisch(user).Artikelnummer(i) <> 0 Then
                    If Tisch(user).MengeGedruckt(i) <> Tisch(user).Menge(i) Then
                        EventLog(UserPort.ToString & ": PRINT " & (Tisch(user).Menge(i) - Tisch(user).MengeGedruckt(i)).ToString & "x " & Tisch(user).Artikelbezeichnung(i) & " on printer '" & Tisch(user).Drucker(i) & "'")
                        ' Each pending row takes the first free queue slot from 1 to 1999 with the
                        ' difference as its quantity, which is negative for reductions. The row is
                        ' marked as printed even when no slot was free.
                        For x As Integer = 1 To 1999
                            If DruckerStack(x).ID = "" Then
                                DruckerStack(x).User = user
                                DruckerStack(x).ID = TS
                                DruckerStack(x).Drucker = Tisch(user).Drucker(i)
                                DruckerStack(x).Menge = Tisch(user).Menge(i) - Tisch(user).MengeGedruckt(i)
                                DruckerStack(x).Artikelnummer = Tisch(user).Artikelnummer(i)
                                DruckerStack(x).Artikelbezeichnung = Tisch(user).Artikelbezeichnung(i)
                                DruckerStack(x).Preis = Tisch(user).Preis(i)
                                DruckerStack(x).Tisch = Benutzer(LAST_Port).LetzterTisch
                                DruckerStack(x).Steuer = Tisch(user).Steuer(i)
                                If Tisch(user).ParrentID(i) = "" Then
                                    DruckerStack(x).IsChild = False
                                Else
                                    DruckerStack(x).IsChild = True
                                End If
                                Exit For
                            End If
                        Next
                        Tisch(user).MengeGedruckt(i) = Tisch(user).Menge(i)
                    End If
                End If
            Next
        Catch
        End Try

        ' Rows left at quantity 0 by the merging are removed afterwards. This uses the table of
        ' LAST_Port, not the user argument.
        EntferneUndSortiereArtikel(LAST_Port)

    End Sub

    ''' <summary>
    ''' Copies table rows into the first free RechnungsStack slots, each with invoice number 0 and
    ''' one shared ID, and a label chosen from the command. LetzteUsereRechnung is reset to 0 first,
    ''' and the display-mode-4 wait in the table handler depends on that reset.
    ''' </summary>
    Public Sub ErstelleRechnung(User As Integer, Befehl As Integer)
        LetzteUsereRechnung(User) = 0
        Dim UserPort As Integer = 9089 + User
        Dim ZahlArt As String = "RECHNUNG"
        Dim Summe As Double = 0
        Select Case Befehl
            Case 2001
                ZahlArt = "RECHNUNG BAR"
            Case 2002
                ZahlArt = "RECHNUNG KARTE"
            Case 2011
                ZahlArt = "RECHNUNG BAR"
            Case 2012
                ZahlArt = "RECHNUNG KARTE"
            Case 3000
                ZahlArt = "INFOBELEG"
        End Select

        Dim T_ID As String = ""
        ' The bill ID is the time followed by the user slot: "143005123" for 14:30:05.123 and slot
        ' 3 gives "1430051233".
        T_ID = Now.ToString("HHmmssfff") & User.ToString
        Dim Rechnungsdatum As DateTime = Now

        ' Full bills and the info receipt copy every row with a non-zero quantity. The Summe total
        ' is written only to the info-receipt log line.
        Select Case Befehl
            Case 2001, 2002
                For i As Integer = 1 To 200
                    If Tisch(User).Menge(i) <> 0 Then
                        Summe += Tisch(LAST_Port).Menge(i) * Tisch(LAST_Port).Preis(i)
                        For x As Integer = 1 To 1999
                            If RechnungsStack(x).ID = "" Then
                                RechnungsStack(x).Gesamt += Tisch(User).Preis(i) * Tisch(User).Menge(i)
                                RechnungsStack(x).ID = T_ID
                                RechnungsStack(x).User = User
                                RechnungsStack(x).Zahlart = ZahlArt
                                RechnungsStack(x).Rechnungsnummer = 0
                                RechnungsStack(x).Datum = Rechnungsdatum
                                RechnungsStack(x).Empfaenger = ""
                                RechnungsStack(x).Menge = Tisch(User).Menge(i)
                                RechnungsStack(x).Artikelnummer = Tisch(User).Artikelnummer(i)
                                RechnungsStack(x).Artikelbezeichnung = Tisch(User).Artikelbezeichnung(i)
                                RechnungsStack(x).Preis = Tisch(User).Preis(i)
                                RechnungsStack(x).SteuerDesArtikels = Tisch(User).Steuer(i)
                                RechnungsStack(x).Tisch = Benutzer(LAST_Port).LetzterTisch
                                RechnungsStack(x).FiskalQRCode = ""
                                RechnungsStack(x).FiskalText = ""
                                If Tisch(User).ParrentID(i) = "" Then
                                    RechnungsStack(x).IsChild = False
                                Else
                                    RechnungsStack(x).IsChild = True
                                End If
                                Exit For
                            End If

                        Next
                    End If
                Next


            ' Split bills copy only rows with a positive split count. A row with quantity 4 and
            ' split count 1 bills 1, keeps 3, and sets its printed count to 3, so the remainder is
            ' not sent to print again. For a negative quantity the billed amount is the negated
            ' split count, and the quantity moves toward zero.
            Case 2011, 2012
                For i As Integer = 1 To 200
                    If Tisch(User).SplitMenge(i) > 0 Then
                        If Tisch(LAST_Port).Menge(i) < 0 Then
                            Summe += (Tisch(LAST_Port).SplitMenge(i) * -1) * Tisch(LAST_Port).Preis(i)
                            For x As Integer = 1 To 1999
                                If RechnungsStack(x).ID = "" Then
                                    RechnungsStack(x).Gesamt += Tisch(User).Preis(i) * Tisch(User).SplitMenge(i) * -1
                                    RechnungsStack(x).ID = T_ID
                                    RechnungsStack(x).User = User
                                    RechnungsStack(x).Zahlart = ZahlArt
                                    RechnungsStack(x).Rechnungsnummer = 0
                                    RechnungsStack(x).Datum = Rechnungsdatum
                                    RechnungsStack(x).Empfaenger = ""
                                    RechnungsStack(x).Menge = Tisch(User).SplitMenge(i) * -1
                                    RechnungsStack(x).Artikelnummer = Tisch(User).Artikelnummer(i)
                                    RechnungsStack(x).Artikelbezeichnung = Tisch(User).Artikelbezeichnung(i)
                                    RechnungsStack(x).Preis = Tisch(User).Preis(i)
                                    RechnungsStack(x).SteuerDesArtikels = Tisch(User).Steuer(i)
                                    RechnungsStack(x).Tisch = Benutzer(LAST_Port).LetzterTisch
                                    RechnungsStack(x).FiskalQRCode = ""
                                    RechnungsStack(x).FiskalText = ""
                                    If Tisch(User).ParrentID(i) = "" Then
                                        RechnungsStack(x).IsChild = False
                                    Else
                                        RechnungsStack(x).IsChild = True
                                    End If
                                    Exit For
                                End If

                            Next
                            Tisch(LAST_Port).Menge(i) += Tisch(LAST_Port).SplitMenge(i)
                            Tisch(LAST_Port).MengeGedruckt(i) = Tisch(LAST_Port).Menge(i)
                        Else
                            Summe += Tisch(LAST_Port).SplitMenge(i) * Tisch(LAST_Port).Preis(i)
                            For x As Integer = 1 To 1999
                                If RechnungsStack(x).ID = "" Then
                                    RechnungsStack(x).Gesamt += Tisch(User).Preis(i) * Tisch(User).SplitMenge(i)
                                    RechnungsStack(x).ID = T_ID
                                    RechnungsStack(x).User = User
                                    RechnungsStack(x).Zahlart = ZahlArt
                                    RechnungsStack(x).Rechnungsnummer = 0
                                    RechnungsStack(x).Datum = Rechnungsdatum
                                    RechnungsStack(x).Empfaenger = ""
                                    RechnungsStack(x).Menge = Tisch(User).SplitMenge(i)
                                    RechnungsStack(x).Artikelnummer = Tisch(User).Artikelnummer(i)
                                    RechnungsStack(x).Artikelbezeichnung = Tisch(User).Artikelbezeichnung(i)
                                    RechnungsStack(x).Preis = Tisch(User).Preis(i)
                                    RechnungsStack(x).SteuerDesArtikels = Tisch(User).Steuer(i)
                                    RechnungsStack(x).Tisch = Benutzer(LAST_Port).LetzterTisch
                                    RechnungsStack(x).FiskalQRCode = ""
                                    RechnungsStack(x).FiskalText = ""
                                    If Tisch(User).ParrentID(i) = "" Then
                                        RechnungsStack(x).IsChild = False
                                    Else
                                        RechnungsStack(x).IsChild = True
                                    End If
                                    Exit For
                                End If

                            Next
                            Tisch(LAST_Port).Menge(i) -= Tisch(LAST_Port).SplitMenge(i)
                            Tisch(LAST_Port).MengeGedruckt(i) = Tisch(LAST_Port).Menge(i)
                        End If
                        ' The split count is cleared after billing, so the next split starts from
                        ' zero.
                        Tisch(LAST_Port).SplitMenge(i) = 0
                    End If
                Next
                EventLog(UserPort.ToString & ": SPLITT T" & Benutzer(LAST_Port).LetzterTisch.ToString)

            Case 3000
                For i As Integer = 1 To 200
                    If Tisch(User).Menge(i) <> 0 Then
                        Summe += Tisch(LAST_Port).Menge(i) * Tisch(LAST_Port).Preis(i)
                        For x As Integer = 1 To 1999
                            If RechnungsStack(x).ID = "" Then
                                RechnungsStack(x).Gesamt += Tisch(User).Preis(i) * Tisch(User).Menge(i)
                                RechnungsStack(x).ID = T_ID
                                RechnungsStack(x).User = User
                                RechnungsStack(x).Zahlart = ZahlArt
                                RechnungsStack(x).Rechnungsnummer = 0
                                RechnungsStack(x).Datum = Rechnungsdatum
                                RechnungsStack(x).Empfaenger = ""
                                RechnungsStack(x).Menge = Tisch(User).Menge(i)
                                RechnungsStack(x).Artikelnummer = Tisch(User).Artikelnummer(i)
                                RechnungsStack(x).Artikelbezeichnung = Tisch(User).Artikelbezeichnung(i)
                                RechnungsStack(x).Preis = Tisch(User).Preis(i)
                                RechnungsStack(x).SteuerDesArtikels = Tisch(User).Steuer(i)
                                RechnungsStack(x).Tisch = Benutzer(LAST_Port).LetzterTisch
                                RechnungsStack(x).FiskalQRCode = ""
                                RechnungsStack(x).FiskalText = ""
                                If Tisch(User).ParrentID(i) = "" Then
                                    RechnungsStack(x).IsChild = False
                                Else
                                    RechnungsStack(x).IsChild = True
                                End If
                                Exit For
                            End If

                        Next
                    End If
                Next
                EventLog(UserPort.ToString & ": T" & Benutzer(LAST_Port).LetzterTisch.ToString & "| " & FormatNumber(Summe, 2) & " | " & ZahlArt)

        End Select

    End Sub

    ''' <summary>
    ''' Toggles the row whose HauptID matches and unmarks every other row, so at most one row with
    ''' that ID ends up marked.
    ''' </summary>
    Public Sub MarkiereArtikel(User As Integer, ArtikelId As String)
        For i As Integer = 1 To 200
            If Tisch(User).HauptID(i) = ArtikelId Then
                If Tisch(User).Markierung(i) = False Then
                    Tisch(User).Markierung(i) = True
                Else
                    Tisch(User).Markierung(i) = False
                End If
            Else
                Tisch(User).Markierung(i) = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splitting -1 lowers the count but not below 0. Splitting +1 raises it only up to the
    ''' absolute quantity: with quantity -2 the count stops at 2, and with quantity 0 it stays 0.
    ''' </summary>
    Public Sub MarkiereArtikelFuerSplitt(User As Integer, ArtikelId As String, PLUSODERMINUS As Integer)
        For i As Integer = 1 To 200
            If Tisch(User).HauptID(i) = ArtikelId Then
                Select Case PLUSODERMINUS
                    Case -1
                        If Tisch(User).SplitMenge(i) > 0 Then Tisch(User).SplitMenge(i) -= 1
                    Case +1
                        If Tisch(User).Menge(i) > 0 Then
                            If Tisch(User).SplitMenge(i) + 1 > Tisch(User).Menge(i) Then
                            Else
                                Tisch(User).SplitMenge(i) += 1
                            End If
                        Else
                            If Tisch(User).SplitMenge(i) + 1 > Tisch(User).Menge(i) * -1 Then
                            Else
                                Tisch(User).SplitMenge(i) += 1
                            End If
                        End If

                End Select

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the footer with the delete, -1, +1, done and back-to-booking buttons, and inserts
    ''' the price and name form. The form starts hidden and becomes visible only when the list
    ''' rendering fills its placeholders.
    ''' </summary>
    Public Function GeneriereAktionsTastenFuerMarkierteArtikel(htmlstring As String, user As Integer) As String
        Dim AktionsTasten As String = " <tr><td width='33%' class='klein'><img src='talvelialogo.png' style='width:220px;'><br>#TISCHNUMMER# #GEBUCHTERARTIKEL#</td><td width='33%' class='RechnungButton'><a href='gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=DEL'><div class='TASTdiv'>ARTIKEL<br>LÖSCHEN</div></a></td><td width='34%' class='FertigButton'><a href='tische.html?TABLE=2000' target='_top'><div class='TASTdiv'>FERTIG</div></a></td></tr><tr><td width='33%' class='FertigButton'><a href='gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=-1'><div class='TASTdiv'>-1 STÜCK<br>(WENIGER)</div></a></td><td width='33%' class='FertigButton'><a href='gebuchteartikel.html?ACTION=MARKMENGE&ARTPLUSMINUS=1'><div class='TASTdiv'>+1 STÜCK<br>(MEHR)</div></a></td><td width='34%' class='RechnungButton'><a href='buchen.html?TABLE=#TABLE#' target='_top'><div class='TASTdiv'>BUCHUNGS-<br>ANSICHT</div></a></td></tr>"

        AktionsTasten = AktionsTasten.Replace("#TABLE#", Benutzer(user).LetzterTisch.ToString)

        htmlstring = htmlstring.Replace("#RECHNUNGFERTIGTASTEN#", AktionsTasten)

        Dim PreisAendernSTR As String = "<div style='height:10px'></div><table style='display:none;' width=100% padding='5' aling='center'><tr><td><form name='form1' method='GET' action='gebuchteartikel.html'><center>&nbsp;<br>PREIS '#PR_ARTIKEL#':<br><input type=number step='.01' name='PRICE' id='PRICE' style='text-align:center;' value='#PR_ARTIKELPREIS#'>&nbsp;<br><br>Bezeichnung '#PR_ARTIKEL#':<br><input name='ARTTEXT' id='ARTTEXT' style='text-align:center;width:85%;' value='#PR_ARTIKEL#'><div style='height:5;'></div><input class='inputTaste' style='width:50%;height:100px;' type='submit' name='FORMULAR' id='FORMULAR' value='AENDERN'><input type='hidden' name='ACTION' ID='ACTION' value='MARKMENGE'></center></form></td></tr></table>"



        htmlstring = htmlstring.Replace("#PREISAENDERUNGPLATZHALTER#", PreisAendernSTR)


        Return htmlstring
    End Function

    ''' <summary>
    ''' Acts on the first marked row only. Lowering or deleting requires Rechte above 0, or a
    ''' quantity above the printed quantity: with quantity 3 and printed 2, a basic user can go to 2
    ''' but not lower. Adding one is always allowed.
    ''' </summary>
    Public Sub BucheMarkiertenArtikel(user As Integer, menge As Integer)
        For i As Integer = 1 To 200
            If Tisch(user).Markierung(i) = True Then
                Select Case menge
                    Case -1
                        If Benutzer(user).Rechte > 0 Or Tisch(user).Menge(i) > Tisch(user).MengeGedruckt(i) Then
                            Tisch(user).Menge(i) -= 1
                        End If
                    Case +1
                        Tisch(user).Menge(i) += 1
                    Case 0
                        If Benutzer(user).Rechte > 0 Or Tisch(user).Menge(i) > Tisch(user).MengeGedruckt(i) Then
                            Tisch(user).Menge(i) = 0
                        End If
                End Select

                ' When a parent reaches quantity 0, all its children are set to quantity 0 as
                ' well. The rows themselves are removed later by EntferneUndSortiereArtikel.
                If Tisch(user).Menge(i) = 0 Then 'LÖSCHT, wenn Mengen aufgelöst werden!
                    For x As Integer = 1 To 200
                        If Tisch(user).ParrentID(x) = Tisch(user).HauptID(i) And Tisch(user).ParrentID(x) <> "" Then
                            Tisch(user).Menge(x) = 0
                        End If
                    Next
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Needs Rechte of at least 1. Only Preis of the first marked row changes, and Normalpreis
    ''' keeps the catalogue price. Text that fails IsNumeric is ignored.
    ''' </summary>
    Public Sub AendereArtikelPreisDesMarkiertenArtikels(user As Integer, PreisString As String)
        If Benutzer(user).Rechte < 1 Then Exit Sub
        For i As Integer = 1 To 200
            If Tisch(user).Markierung(i) = True Then
                If IsNumeric(PreisString) Then
                    Tisch(user).Preis(i) = PreisString
                    ID_ARTID(user) = Tisch(user).HauptID(i)
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Needs Rechte of at least 1. The new name is stored as given and is encoded later, when the
    ''' list renders it.
    ''' </summary>
    Public Sub AendereArtikelTextDesMarkiertenArtikels(user As Integer, TextString As String)
        If Benutzer(user).Rechte < 1 Then Exit Sub
        For i As Integer = 1 To 200
            If Tisch(user).Markierung(i) = True Then
                Tisch(user).Artikelbezeichnung(i) = TextString
                ID_ARTID(user) = Tisch(user).HauptID(i)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Repeatedly finds the first row with quantity 0 and an article number, shifts all later
    ''' positions down by one (reading up to the spare position 201), and starts again until none is
    ''' left. SplitMenge, Markierung and HatKinder are not shifted with the rows.
    ''' </summary>
    Public Sub EntferneUndSortiereArtikel(user As Integer)
        Dim RESORT As Boolean
        Do
            RESORT = False
            For i As Integer = 1 To 200
                If Tisch(user).Menge(i) = 0 And Tisch(user).Artikelnummer(i) <> 0 Then
                    For x As Integer = i To 200
                        Tisch(user).Artikelnummer(x) = Tisch(user).Artikelnummer(x + 1)
                        Tisch(user).Artikelbezeichnung(x) = Tisch(user).Artikelbezeichnung(x + 1)
                        Tisch(user).Preis(x) = Tisch(user).Preis(x + 1)
                        Tisch(user).Menge(x) = Tisch(user).Menge(x + 1)
                        Tisch(user).MengeGedruckt(x) = Tisch(user).MengeGedruckt(x + 1)
                        Tisch(user).Normalpreis(x) = Tisch(user).Normalpreis(x + 1)
                        Tisch(user).Steuer(x) = Tisch(user).Steuer(x + 1)
                        Tisch(user).Drucker(x) = Tisch(user).Drucker(x + 1)
                        Tisch(user).Zusatztext(x) = Tisch(user).Zusatztext(x + 1)
                        Tisch(user).HauptID(x) = Tisch(user).HauptID(x + 1)
                        Tisch(user).ParrentID(x) = Tisch(user).ParrentID(x + 1)
                    Next
                    RESORT = True
                    Exit For
                End If

            Next
        Loop While RESORT = True
    End Sub
    ''' <summary>
    ''' ReDim without Preserve resets all fourteen arrays to their defaults. Bounds 0 to 201 leave
    ''' position 201 as the spare used by the shifting routines.
    ''' </summary>
    Public Sub TischInhaltRedimen(user As Integer)
        ReDim Tisch(user).Artikelnummer(201)
        ReDim Tisch(user).Artikelbezeichnung(201)
        ReDim Tisch(user).Preis(201)
        ReDim Tisch(user).Normalpreis(201)
        ReDim Tisch(user).Steuer(201)
        ReDim Tisch(user).Menge(201)
        ReDim Tisch(user).SplitMenge(201)
        ReDim Tisch(user).MengeGedruckt(201)
        ReDim Tisch(user).Drucker(201)
        ReDim Tisch(user).Zusatztext(201)
        ReDim Tisch(user).Markierung(201)
        ReDim Tisch(user).HauptID(201)
        ReDim Tisch(user).ParrentID(201)
        ReDim Tisch(user).HatKinder(201)
    End Sub

    ''' <summary>
    ''' Reads one stored invoice and fills the receipt template. The header table supplies payment
    ''' type, guest, waiter and fiscal data, and the line table supplies the items. Each slot
    ''' renders into its own 200-entry window of the shared array.
    ''' </summary>
    Public Function DruckeHTMLRechnung(user As Integer, Rechnungsnummer As Long, htmlstring As String) As String
        Dim FiskalText(11) As String
        Dim FiskalQRCode(11) As String
        Dim Gast(11) As String
        Dim ZAHLART(11) As String
        Dim BedienerNummer(11) As Integer
        Dim BedienerName(11) As String

        ' Slot 3 uses positions 601 to 800. The ReDim below empties the whole array on every call,
        ' including the other slots' windows.
        Dim NextFree As Integer = 1 + user * 200

        ReDim RechnungsStackForHTML(2201)

        Dim CN As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader
        CN = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & TalveLia_Datenverzeichnis & "Umsaetze.mdb; Jet OLEDB:Database Password=" & DatenbankPasswort & ";")
        cmd = New OleDb.OleDbCommand
        cmd.Connection = CN
        cmd.CommandText = "SELECT * FROM Rechnungen WHERE Rechnungsnummer=" & Rechnungsnummer.ToString
        CN.Open()
        rdr = cmd.ExecuteReader
        ' When several header rows match, the last one read wins. When none match, the header
        ' values stay empty.
        Do While rdr.Read
            FiskalText(user) = rdr("FiskalText").ToString
            FiskalQRCode(user) = rdr("FiskalQRCode_memo").ToString
            Gast(user) = rdr("Gast_memo").ToString
            ZAHLART(user) = rdr("Zahlart").ToString
            BedienerNummer(user) = CInt(rdr("BedienerNummer"))
            BedienerName(user) = rdr("BedienerName").ToString
        Loop
        rdr.Close()

        cmd.Connection = CN
        cmd.CommandText = "SELECT * FROM Umsaetze WHERE Rechnungsnummer=" & Rechnungsnummer.ToString
        rdr = cmd.ExecuteReader
        Do While rdr.Read
            RechnungsStackForHTML(NextFree).ID = rdr("ID").ToString
            RechnungsStackForHTML(NextFree).User = BedienerNummer(user)
            RechnungsStackForHTML(NextFree).Zahlart = ZAHLART(user)
            RechnungsStackForHTML(NextFree).Rechnungsnummer = Rechnungsnummer
            RechnungsStackForHTML(NextFree).Datum = rdr("Datum")
            RechnungsStackForHTML(NextFree).Empfaenger = Gast(user)
            RechnungsStackForHTML(NextFree).Menge = rdr("Menge")
            RechnungsStackForHTML(NextFree).Artikelnummer = rdr("PLU")
            RechnungsStackForHTML(NextFree).Artikelbezeichnung = rdr("Bezeichnung").ToString
            RechnungsStackForHTML(NextFree).Preis = rdr("Preis")
            RechnungsStackForHTML(NextFree).SteuerDesArtikels = rdr("Steuer")
            RechnungsStackForHTML(NextFree).Tisch = rdr("Tisch")
            RechnungsStackForHTML(NextFree).FiskalQRCode = FiskalQRCode(user)
            RechnungsStackForHTML(NextFree).FiskalText = FiskalText(user)
            If rdr("isChild").ToString.ToUpper.Contains("TRUE") Then
                RechnungsStackForHTML(NextFree).IsChild = True
            End If
            NextFree += 1
        Loop
        rdr.Close()
        CN.Close()

        If My.Settings.RechnungsLogo = True Then
            htmlstring = htmlstring.Replace("#LOGO#", "<img src='logo.jpg' width=90%>")
        Else
            htmlstring = htmlstring.Replace("#LOGO#", "")
        End If

        htmlstring = htmlstring.Replace("#KOPFTEXT#", My.Settings.Rechnungskopf.Replace(vbNewLine, "<br>"))
        htmlstring = htmlstring.Replace("#RECHNUNGSBEZEICHNUNG#", ZAHLART(user))
        htmlstring = htmlstring.Replace("#RECHNUNGSNUMMER#", Rechnungsnummer.ToString)
        ' Table and date come from the first entry of the window. Without invoice lines these are
        ' the defaults 0 and "01.01.01 00:00:00", which the druck.html handler detects.
        htmlstring = htmlstring.Replace("#TISCHNUMMER#", " " & RechnungsStackForHTML(1 + user * 200).Tisch.ToString)
        ' Retail mode replaces every "Tisch" in the page, not only the table label.
        If My.Settings.Handelskasse = True Then htmlstring = htmlstring.Replace("Tisch", "Kunde")
        htmlstring = htmlstring.Replace("#RECHNUNGSDATUM#", RechnungsStackForHTML(1 + user * 200).Datum.ToString("dd.MM.yy HH:mm:ss"))

        If RechnungsStackForHTML(1 + user * 200).Empfaenger <> "" Then
            htmlstring = htmlstring.Replace("#RECHNUNGSEMPFAENGER#", "Rechnungsempfänger:<br>" & RechnungsStackForHTML(1 + user * 200).Empfaenger.Replace(vbNewLine, "<br>"))
        Else
            htmlstring = htmlstring.Replace("#RECHNUNGSEMPFAENGER#", "")
        End If

        Dim RechnungsZeile As String = "<tr><td width='70%' align='left'>#B##PRODUKT##BB#</td><td align='left' style='text-align:right'>#PREIS##STEUERFLAG#</td></tr>"

        Dim Artikelposten As String = ""
        Dim GesammtBetraege As Double = 0
        Dim SteuerListe(7) As Double

        Dim SteuerZeilenLinks As String
        Dim SteuerZeilenrechts As String
        Dim LaufString As String
        For i As Integer = 1 + user * 200 To (1 + user * 200) + 199
            If RechnungsStackForHTML(i).ID <> "" Then
                ' The total is gross: quantity times unit price, summed over all lines.
                GesammtBetraege += RechnungsStackForHTML(i).Menge * RechnungsStackForHTML(i).Preis
                LaufString = ""

                If RechnungsStackForHTML(i).IsChild = True Then
                    If RechnungsStackForHTML(i).Menge < 0 Then
                        LaufString = RechnungsZeile.Replace("#PRODUKT#", "&boxur;" & "&nbsp;" & RechnungsStackForHTML(i).Menge.ToString & " " & WebUtility.HtmlEncode(RechnungsStackForHTML(i).Artikelbezeichnung)).Replace("#PREIS#", FormatNumber(RechnungsStackForHTML(i).Menge * RechnungsStackForHTML(i).Preis, 2)).Replace("#B#", "").Replace("#BB#", "")
                    Else
                        LaufString = RechnungsZeile.Replace("#PRODUKT#", "&boxur;" & "&nbsp;" & RechnungsStackForHTML(i).Menge.ToString & " " & WebUtility.HtmlEncode(RechnungsStackForHTML(i).Artikelbezeichnung)).Replace("#PREIS#", FormatNumber(RechnungsStackForHTML(i).Menge * RechnungsStackForHTML(i).Preis, 2)).Replace("#B#", "").Replace("#BB#", "")
                    End If
                Else
                    LaufString = RechnungsZeile.Replace("#PRODUKT#", RechnungsStackForHTML(i).Menge.ToString & " " & WebUtility.HtmlEncode(RechnungsStackForHTML(i).Artikelbezeichnung)).Replace("#PREIS#", FormatNumber(RechnungsStackForHTML(i).Menge * RechnungsStackForHTML(i).Preis, 2)).Replace("#B#", "<b>").Replace("#BB#", "</b>")
                End If

                ' Each line is assigned to a tax bucket by its rate, and the bucket collects
                ' quantity × price / (100 + rate). A line of 11.00 at 10% adds 0.1; ×100 gives
                ' 10.00 net and ×10 gives 1.00 tax below. Rates matching none of A to E go to
                ' bucket 6.
                Select Case RechnungsStackForHTML(i).SteuerDesArtikels
                    Case SteuerA
                        LaufString = LaufString.Replace("#STEUERFLAG#", "&nbsp;A")
                        SteuerListe(1) += RechnungsStackForHTML(i).Menge * (RechnungsStackForHTML(i).Preis / (100 + RechnungsStackForHTML(i).SteuerDesArtikels))
                    Case SteuerB
                        LaufString = LaufString.Replace("#STEUERFLAG#", "&nbsp;B")
                        SteuerListe(2) += RechnungsStackForHTML(i).Menge * (RechnungsStackForHTML(i).Preis / (100 + RechnungsStackForHTML(i).SteuerDesArtikels))
                    Case SteuerC
                        LaufString = LaufString.Replace("#STEUERFLAG#", "&nbsp;C")
                        SteuerListe(3) += RechnungsStackForHTML(i).Menge * (RechnungsStackForHTML(i).Preis / (100 + RechnungsStackForHTML(i).SteuerDesArtikels))
                    Case SteuerD
                        LaufString = LaufString.Replace("#STEUERFLAG#", "&nbsp;D")
                        SteuerListe(4) += RechnungsStackForHTML(i).Menge * (RechnungsStackForHTML(i).Preis / (100 + RechnungsStackForHTML(i).SteuerDesArtikels))
                    Case SteuerE
                        LaufString = LaufString.Replace("#STEUERFLAG#", "&nbsp;E")
                        SteuerListe(5) += RechnungsStackForHTML(i).Menge * (RechnungsStackForHTML(i).Preis / (100 + RechnungsStackForHTML(i).SteuerDesArtikels))
                    Case Else
                        LaufString = LaufString.Replace("#STEUERFLAG#", "&nbsp;*")
                        SteuerListe(6) += RechnungsStackForHTML(i).Menge * (RechnungsStackForHTML(i).Preis / (100 + RechnungsStackForHTML(i).SteuerDesArtikels))
                End Select

                Artikelposten = Artikelposten & LaufString


            End If
        Next

        htmlstring = htmlstring.Replace("#ARTIKEL#", Artikelposten)

        htmlstring = htmlstring.Replace("#ENDBETRAEGE#", "Gesamtbetrag:")
        ' In demo mode the total is replaced by the word DEMO.
        If IsDemo Then
            htmlstring = htmlstring.Replace("#ENDBETRAEGESUMM#", "DEMO")
        Else
            htmlstring = htmlstring.Replace("#ENDBETRAEGESUMM#", "&euro;&nbsp;" & FormatNumber(GesammtBetraege, 2))
        End If


        SteuerZeilenLinks = ""
        SteuerZeilenrechts = ""

        ' Only buckets with a non-zero sum produce a tax line, with the net amount on the left and
        ' the tax amount on the right.
        If SteuerListe(1) <> 0 Then
            SteuerZeilenLinks = SteuerZeilenLinks & "A: " & SteuerA.ToString & "% Steuer auf " & FormatNumber(SteuerListe(1) * 100, 2) & " netto:<br>"
            SteuerZeilenrechts = SteuerZeilenrechts & FormatNumber(SteuerListe(1) * SteuerA, 2) & "<br>"
        End If
        If SteuerListe(2) <> 0 Then
            SteuerZeilenLinks = SteuerZeilenLinks & "B: " & SteuerB.ToString & "% Steuer auf " & FormatNumber(SteuerListe(2) * 100, 2) & " netto:<br>"
            SteuerZeilenrechts = SteuerZeilenrechts & FormatNumber(SteuerListe(2) * SteuerB, 2) & "<br>"
        End If
        If SteuerListe(3) <> 0 Then
            SteuerZeilenLinks = SteuerZeilenLinks & "C: " & SteuerC.ToString & "% Steuer auf " & FormatNumber(SteuerListe(3) * 100, 2) & " netto:<br>"
            SteuerZeilenrechts = SteuerZeilenrechts & FormatNumber(SteuerListe(3) * SteuerC, 2) & "<br>"
        End If
        If SteuerListe(4) <> 0 Then
            SteuerZeilenLinks = SteuerZeilenLinks & "D: " & SteuerD.ToString & "% Steuer auf " & FormatNumber(SteuerListe(4) * 100, 2) & " netto:<br>"
            SteuerZeilenrechts = SteuerZeilenrechts & FormatNumber(SteuerListe(4) * SteuerD, 2) & "<br>"
        End If
        If SteuerListe(5) <> 0 Then
            SteuerZeilenLinks = SteuerZeilenLinks & "E: " & SteuerE.ToString & "% Steuer auf " & FormatNumber(SteuerListe(5) * 100, 2) & " netto:<br>"
            SteuerZeilenrechts = SteuerZeilenrechts & FormatNumber(SteuerListe(5) * SteuerE, 2) & "<br>"
        End If


        htmlstring = htmlstring.Replace("#STEUER#", SteuerZeilenLinks)
        htmlstring = htmlstring.Replace("#STEUERSUMM#", SteuerZeilenrechts)

        If My.Settings.EsBedienteSieAndrucken Then
            htmlstring = htmlstring.Replace("#SCHLUSSTEXT#", "Es bediente Sie " & BedienerName(user) & ".<br>" & My.Settings.Rechnungsfuss)
        Else
            htmlstring = htmlstring.Replace("#SCHLUSSTEXT#", My.Settings.Rechnungsfuss)
        End If

        ' In fiscal mode the QR image is written as "<slot>.png" into the web folder, and the page
        ' links to it by that relative name. The raw code text also fills #QRCODE64#.
        If My.Settings.EFSTA_active = True Then
            Dim Pfad As String = System.IO.Path.Combine(TalveLia_Datenverzeichnis, "WSRV", user.ToString & ".png")
            Call ErstelleQRCode(FiskalQRCode(user), Pfad)
            htmlstring = htmlstring.Replace("#QRCODE64#", FiskalQRCode(user))
            htmlstring = htmlstring.Replace("#QRCODE#", "<img src='" & user.ToString & ".png' width=60%> ")
            htmlstring = htmlstring.Replace("#FISKALTEXT#", FiskalText(user))
        Else
            htmlstring = htmlstring.Replace("#QRCODE#", "")
            htmlstring = htmlstring.Replace("#FISKALTEXT#", "")
        End If

        Return htmlstring

    End Function
    ''' <summary>
    ''' Fills the functions page according to ACTION. An empty action lists reprintable invoices,
    ''' PRINTTEST sends a test print, and BEDSUM lists sales per user. Any other action only clears
    ''' the list placeholder and sets the user name.
    ''' </summary>
    Public Function ErstelleFunktionen(user As Integer, htmlstring As String, ACTION As String) As String

        'Rechnungsnachdrucke

        Dim LAufSTR = "<tr bgcolor='#BGCOLOR#'><td><a href='druck.html?RECNR=#RECHNUNGSNUMMER#'>#RECHNUNGSNUMMER# | </a></td><td style='text-align: left;'><a href='druck.html?RECNR=#RECHNUNGSNUMMER#'>#RECHNUNGSDATUM#</a></td><td style='text-align: right;'><a href='druck.html?RECNR=#RECHNUNGSNUMMER#'>#RECHNUNGSSUMME#</a></td></tr>"
        Dim LAufSTRnolink = "<tr bgcolor='#BGCOLOR#'><td>#RECHNUNGSNUMMER# | </td><td style='text-align: left;'>#RECHNUNGSDATUM#</td><td style='text-align: right;'>#RECHNUNGSSUMME#</td></tr>"

        Dim NACHDRUCKSTR As String = ""
        Dim StringFarbe = "#000"
        ' The header row reuses the linked template, and renaming href to internalid turns its
        ' links into plain text.
        If ACTION = "" Then 'reiter auf funktionen gewechselt

            HoleListeMitRechnungen(user)

            NACHDRUCKSTR = NACHDRUCKSTR & LAufSTR.Replace("#RECHNUNGSNUMMER#", "<font color=#0f0>Rechn</font>").Replace("#RECHNUNGSDATUM#", "<font color=#0f0>Tisch</font> | <font color=#0f0>Datum</font>").Replace("#RECHNUNGSSUMME#", "<font color=#0f0>Summe</font>").Replace("#BGCOLOR#", StringFarbe)
            'do not forget A href to internal
            NACHDRUCKSTR = NACHDRUCKSTR.Replace("href", "internalid")
            For x As Integer = 1 To 99
                If RechnungsNachdruck(x).Rechnungsnummer <> 0 Then
                    If StringFarbe = "#000" Then StringFarbe = "#333" Else StringFarbe = "#000"
                    ' Each non-zero entry of the reprint list from 1 to 99 becomes a linked row.
                    ' The number is zero-padded to five digits (42 becomes "00042") and the row
                    ' colours alternate.
                    NACHDRUCKSTR = NACHDRUCKSTR & LAufSTR.Replace("#RECHNUNGSNUMMER#", RechnungsNachdruck(x).Rechnungsnummer.ToString("00000")).Replace("#RECHNUNGSDATUM#", "T" & RechnungsNachdruck(x).Tisch.ToString & " | " & RechnungsNachdruck(x).Datum).Replace("#RECHNUNGSSUMME#", FormatNumber(RechnungsNachdruck(x).RechnungsSumme, 2)).Replace("#BGCOLOR#", StringFarbe)
                End If
            Next
            htmlstring = htmlstring.Replace("#RECHNUNGSNACHDRUCKE#", NACHDRUCKSTR)
            htmlstring = htmlstring.Replace("Rechnungsnachdrucke:", "Rechnungsnachdrucke:<br><br>")


        End If
        If ACTION = "PRINTTEST" Then
            htmlstring = htmlstring.Replace("Rechnungsnachdrucke:", "Testdruck wurde zum Drucker <font color='#0c0'>'" & Benutzer(user).Rechnungsdrucker & "'</font> gesendet. <br><br>Passen Sie die Einstellungen ggf. in den Benutzereinstellungen am TalveLia Server an.")
            Call Testdruck(user)
        End If

        ' Users with Rechte above 1 see every active slot from 0 to 10 plus a grand total.
        ' Everyone else sees only their own sales. Each figure is recomputed on every request.
        If ACTION = "BEDSUM" Then

            If Benutzer(user).Rechte > 1 Then
                htmlstring = htmlstring.Replace("Rechnungsnachdrucke:", "Mitarbeiterumsätze:<br><br>")
            Else
                htmlstring = htmlstring.Replace("Rechnungsnachdrucke:", "Mein eigener Umsatz:<br><br>")
            End If

            Dim BTGesamtsumme = 0.0
            If Benutzer(user).Rechte > 1 Then
                For i As Integer = 0 To 10
                    If Benutzer(i).Aktiv Then
                        Benutzer(i).Umsatz = ErmittleBenutzerUmsatz(i)
                        BTGesamtsumme += Benutzer(i).Umsatz
                        If StringFarbe = "#000" Then StringFarbe = "#333" Else StringFarbe = "#000"
                        NACHDRUCKSTR = NACHDRUCKSTR & LAufSTRnolink.Replace("#RECHNUNGSNUMMER#", i.ToString).Replace("#RECHNUNGSDATUM#", Benutzer(i).Name).Replace("#RECHNUNGSSUMME#", FormatNumber(Benutzer(i).Umsatz, 2)).Replace("#BGCOLOR#", StringFarbe)
                    End If
                Next
            Else
                If Benutzer(user).Aktiv Then
                    Benutzer(user).Umsatz = ErmittleBenutzerUmsatz(user)
                    If StringFarbe = "#000" Then StringFarbe = "#333" Else StringFarbe = "#000"
                    NACHDRUCKSTR = NACHDRUCKSTR & LAufSTRnolink.Replace("#RECHNUNGSNUMMER#", user.ToString).Replace("#RECHNUNGSDATUM#", Benutzer(user).Name).Replace("#RECHNUNGSSUMME#", FormatNumber(Benutzer(user).Umsatz, 2)).Replace("#BGCOLOR#", StringFarbe)
                End If
            End If

            If Benutzer(user).Rechte > 1 Then
                NACHDRUCKSTR = NACHDRUCKSTR & LAufSTRnolink.Replace("#RECHNUNGSNUMMER#", "<font color=#0f0>G</font>").Replace("#RECHNUNGSDATUM#", "<font color=#0f0>Gesamtumsatz heute</font>").Replace("#RECHNUNGSSUMME#", "<font color=#0f0>" & FormatNumber(BTGesamtsumme, 2) & "</font>").Replace("#BGCOLOR#", StringFarbe)
            End If
            htmlstring = htmlstring.Replace("#RECHNUNGSNACHDRUCKE#", NACHDRUCKSTR)

        End If

        ' Clears the list placeholder when no branch above filled it.
        htmlstring = htmlstring.Replace("#RECHNUNGSNACHDRUCKE#", "")
        htmlstring = htmlstring.Replace("#BENUTZER#", Benutzer(user).Name)

        Return htmlstring

    End Function
    ''' <summary>
    ''' The table sum is quantity × price over all rows. A sum of 0 marks the table free, so
    ''' bookings of +5 and -5 that cancel out also show the table as free. A non-zero sum sets
    ''' status 1 and stores the sum.
    ''' </summary>
    Public Sub SetzeTischStatus(user As Integer)
        Dim Geldbetrag As Double
        Try
            For i As Integer = 1 To 200
                If Tisch(user).Menge(i) <> 0 Then Geldbetrag += Tisch(user).Menge(i) * Tisch(user).Preis(i)
            Next
        Catch
        End Try
        If Geldbetrag = 0 Then
            Tischliste(Benutzer(user).LetzterTisch).Status = 0
            Tischliste(Benutzer(user).LetzterTisch).Summe = 0
        Else
            Tischliste(Benutzer(user).LetzterTisch).Status = 1
            Tischliste(Benutzer(user).LetzterTisch).Summe = Geldbetrag
        End If
    End Sub

    ''' <summary>
    ''' Re-queues a stored invoice into RechnungsStack using the first free slots from 1 to 200.
    ''' With Storno the quantities are negated, the date becomes now, the invoice number is left as
    ''' the slot already holds it, the fiscal fields stay empty, and the guest text gains a credit
    ''' note naming the original invoice.
    ''' </summary>
    Public Sub RechnungsNachdruckServer(user As Integer, Rechnungsnummer As Long, Optional Storno As Boolean = False)
        EventLog((user + 9089).ToString & " " & "DRUCK SERVER R" & Rechnungsnummer.ToString & " >>>")
        Dim FiskalText As String = ""
        Dim FiskalQRCode As String = ""
        Dim Gast As String = ""
        Dim ZAHLART As String = ""
        Dim BedienerNummer As Integer = 0
        Dim BedienerName As String
        ' This also resets the array that DruckeHTMLRechnung fills, shrinking it to 202 entries,
        ' until the next render enlarges it again.
        ReDim RechnungsStackForHTML(201)

        Dim CN As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim rdr As OleDb.OleDbDataReader
        CN = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & TalveLia_Datenverzeichnis & "Umsaetze.mdb; Jet OLEDB:Database Password=" & DatenbankPasswort & ";")
        cmd = New OleDb.OleDbCommand
        cmd.Connection = CN
        cmd.CommandText = "SELECT * FROM Rechnungen WHERE Rechnungsnummer=" & Rechnungsnummer.ToString
        CN.Open()
        rdr = cmd.ExecuteReader
        Do While rdr.Read
            If Storno = False Then
                FiskalText = rdr("FiskalText").ToString
                FiskalQRCode = rdr("FiskalQRCode_memo").ToString
                Gast = rdr("Gast_memo").ToString
            Else
                Gast = rdr("Gast_memo").ToString & vbNewLine & "GUTSCHRIFT " & vbNewLine & "aus Rechnung " & CLng(rdr("Rechnungsnummer")).ToString & " vom " & CDate(rdr("Datum")).ToString("dd.MM.yyy HH:mm")
            End If

            ZAHLART = rdr("Zahlart").ToString
            BedienerNummer = CInt(rdr("BedienerNummer"))
            BedienerName = rdr("BedienerName").ToString
        Loop
        rdr.Close()

        cmd.Connection = CN
        cmd.CommandText = "SELECT * FROM Umsaetze WHERE Rechnungsnummer=" & Rechnungsnummer.ToString
        rdr = cmd.ExecuteReader
        Dim T_ID = Now.ToString("yyMMddHHmmssfff")
        Do While rdr.Read
            For i As Integer = 1 To 200
                If RechnungsStack(i).ID = "" Then
                    RechnungsStack(i).ID = T_ID
                    RechnungsStack(i).User = BedienerNummer
                    ' A normal reprint requested from slot 0 is attributed to user 0 instead of
                    ' the original waiter.
                    If user = 0 And Storno = False Then RechnungsStack(i).User = 0
                    RechnungsStack(i).Zahlart = ZAHLART
                    If Storno = False Then RechnungsStack(i).Rechnungsnummer = Rechnungsnummer
                    If Storno = False Then RechnungsStack(i).Datum = rdr("Datum") Else RechnungsStack(i).Datum = Now
                    RechnungsStack(i).Empfaenger = Gast
                    If Storno = False Then RechnungsStack(i).Menge = rdr("Menge") Else RechnungsStack(i).Menge = CDbl(rdr("Menge")) * -1
                    RechnungsStack(i).Artikelnummer = rdr("PLU")
                    RechnungsStack(i).Artikelbezeichnung = rdr("Bezeichnung").ToString
                    RechnungsStack(i).Preis = rdr("Preis")
                    RechnungsStack(i).SteuerDesArtikels = rdr("Steuer")
                    RechnungsStack(i).Tisch = rdr("Tisch")
                    RechnungsStack(i).FiskalQRCode = FiskalQRCode
                    RechnungsStack(i).FiskalText = FiskalText
                    If rdr("isChild").ToString.ToUpper.Contains("TRUE") Then
                        RechnungsStack(i).IsChild = True
                    End If
                    Exit For
                End If
            Next
        Loop
        rdr.Close()
        CN.Close()

    End Sub

    ''' <summary>
    ''' Moves the stored contents of one table file to another empty one, together with its status
    ''' and sum. It returns False for equal or out-of-range numbers (valid range 1 to 200), for a
    ''' target with an article in positions 0 to 20, or on any file error.
    ''' </summary>
    Public Function TischUmsetzen(user As Integer, QuellTisch As Integer, Zieltisch As Integer) As Boolean

        If QuellTisch = Zieltisch Or QuellTisch < 1 Or QuellTisch > 200 Or Zieltisch < 1 Or Zieltisch > 200 Then
            Return False
        End If

        ' Loading the target overwrites Tisch(user), so after the call the slot no longer holds
        ' the table it was editing.
        LadeTisch(user, Zieltisch)
        For i As Integer = 0 To 20
            If Tisch(user).Artikelnummer(i) <> 0 Then
                Return False
            End If
        Next

        Try
            Dim QUELLTischDAT As String = System.IO.Path.Combine("c:/talvelia/tische/Tisch" & QuellTisch.ToString & ".dat")
            Dim ZIELTischDat As String = System.IO.Path.Combine("c:/talvelia/tische/Tisch" & Zieltisch.ToString & ".dat")

            If System.IO.File.Exists(QUELLTischDAT) Then
                System.IO.File.Copy(QUELLTischDAT, ZIELTischDat, True)
            End If

            ' The source file is deleted after copying, so the source table starts empty. A source
            ' without a file still moves its status and sum.
            If System.IO.File.Exists(QUELLTischDAT) Then System.IO.File.Delete(QUELLTischDAT)

            Tischliste(Zieltisch).Status = Tischliste(QuellTisch).Status
            Tischliste(Zieltisch).Summe = Tischliste(QuellTisch).Summe
            Tischliste(QuellTisch).Status = 0
            Tischliste(QuellTisch).Summe = 0
        Catch
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Builds the modifier page for the row waiting in popup mode. Up to five follow-up articles
    ''' become buttons, and #MAINID# sends the parent's HauptID back, so the next booking is
    ''' inserted as that parent's child.
    ''' </summary>
    Public Function ZeigeModifikationenHTML(user As Integer) As String
        Dim ArtikelID_mitPopUp As Integer = 0
        For i As Integer = 0 To 199
            If LetzterPopupArtikelID(user) = Tisch(user).HauptID(i) Then
                ArtikelID_mitPopUp = Tisch(user).Artikelnummer(i)
                Exit For
            End If
        Next


        Dim newhtmlstring As String = System.IO.File.ReadAllText("c:/talvelia/WSRV/modifikationen.html", System.Text.Encoding.UTF8)
        newhtmlstring = SetMETAundFontSize(user, newhtmlstring)

        Dim SubID(200) As Integer

        ' The follow-up list is comma-separated and trimmed: "12, 15,30" gives 12, 15 and 30 for
        ' buttons 1 to 3. Buttons 4 and 5 keep ID 0 and show article 0. Entries after the fifth
        ' are stored but never shown.
        Dim Values() As String = Artikel(ArtikelID_mitPopUp).Folgeartikel.Split(",")
        For a As Integer = 0 To Values.Count - 1
            Values(a) = Trim(Values(a))
            SubID(a + 1) = Values(a)
        Next

        For i As Integer = 1 To 5
            newhtmlstring = newhtmlstring.Replace("#MOD" & i.ToString & "#", Artikel(SubID(i)).Tastenbezeichnung)
            newhtmlstring = newhtmlstring.Replace("#ARTNR" & i.ToString & "#", SubID(i).ToString)
            newhtmlstring = newhtmlstring.Replace("#COL" & i.ToString & "#", Artikel(SubID(i)).Farbe)
        Next

        For i As Integer = 0 To 199
            If LetzterPopupArtikelID(user) = Tisch(user).HauptID(i) Then
                newhtmlstring = newhtmlstring.Replace("#HAUPTARTIKEL#", WebUtility.HtmlEncode(Tisch(user).Artikelbezeichnung(i)))
                newhtmlstring = newhtmlstring.Replace("#MAINID#", Tisch(user).HauptID(i))
                ' If the last booked article is the parent itself, the title asks for a choice.
                ' Otherwise it shows the name of the child that was just added.
                If LetzterGebuchterArtikelGenerell(user) = Tisch(user).Artikelnummer(i) Then
                    newhtmlstring = newhtmlstring.Replace("#MODIF#", " (Änderung wählen)")
                Else
                    newhtmlstring = newhtmlstring.Replace("#MODIF#", " (" & Artikel(LetzterGebuchterArtikelGenerell(user)).Artikelbezeichnung & ")")
                End If
                Exit For
            End If
        Next

        Return newhtmlstring


    End Function

    ''' <summary>
    ''' Sets the viewport scale and the two font-size placeholders by display mode, with defaults
    ''' for unknown modes. Modes 3 and 4 also replace #ONLOAD# with a jump to the #ENDE anchor,
    ''' which takes precedence over any later #ONLOAD# replacement.
    ''' </summary>
    Public Function SetMETAundFontSize(user As Integer, htmlstring As String) As String

        Select Case Benutzer(user).Anzeige
            Case 1
                htmlstring = htmlstring.Replace("#META#", "<meta name = 'viewport' content = 'width = 320, initial-scale = 0.35, user-scalable = no'>")
                htmlstring = htmlstring.Replace("#TDFONTSIZE#", "30")
                htmlstring = htmlstring.Replace("#TDFONTSIZE_1#", "30")

            Case 2
                htmlstring = htmlstring.Replace("#META#", "<meta name = 'viewport' content = 'width = 320, initial-scale = 0.50, user-scalable = no'>")
                htmlstring = htmlstring.Replace("#TDFONTSIZE#", "30")
                htmlstring = htmlstring.Replace("#TDFONTSIZE_1#", "30")

            Case 3
                htmlstring = htmlstring.Replace("#META#", "<meta name = 'viewport' content = 'width = 320, initial-scale = 0.40, user-scalable = no'>")
                htmlstring = htmlstring.Replace("#TDFONTSIZE#", "40")
                htmlstring = htmlstring.Replace("#TDFONTSIZE_1#", "48")
                htmlstring = htmlstring.Replace("#ONLOAD#", "onload=" & Chr(34) & "window.location='#ENDE';" & Chr(34))

            Case 4
                htmlstring = htmlstring.Replace("#META#", "<meta name = 'viewport' content = 'width = 320, initial-scale = 0.37, user-scalable = no'>")
                htmlstring = htmlstring.Replace("#TDFONTSIZE#", "40")
                htmlstring = htmlstring.Replace("#TDFONTSIZE_1#", "48")
                htmlstring = htmlstring.Replace("#ONLOAD#", "onload=" & Chr(34) & "window.location='#ENDE';" & Chr(34))

            Case Else
                htmlstring = htmlstring.Replace("#META#", "<meta name = 'viewport' content = 'user-scalable = no'>")
                htmlstring = htmlstring.Replace("#TDFONTSIZE#", "30")
                htmlstring = htmlstring.Replace("#TDFONTSIZE_1#", "30")

        End Select


        Return htmlstring

    End Function

End Module
