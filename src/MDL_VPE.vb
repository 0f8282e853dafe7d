' Lays out and prints internal slips, invoices, fiscal zero receipts, test pages and sales reports
' with the VPE report control. Each document is built top-down with a running vertical position
' that advances by the height of the last box written. The two print routines consume the shared
' fixed arrays DruckerStack and RechnungsStack. Each call takes the lowest-index slot whose ID is
' set, handles every slot sharing that ID and blanks those slots, so the next call finds the next
' document. Invoices can be sent to the fiscal interface through SendEFSTA_V2, which returns its
' results in EFSTA_TRAC_ globals, and final invoices are stored in the Jet database Umsaetze.mdb.
' ErstelleBericht reads that database back into a report shown in a preview inside a panel.
Imports VpeControl = IDEALSoftware.VpeProfessional.VpeControl

Module MDL_VPE

    ''' <summary>
    ''' Font for every slip, invoice, zero receipt and test print in this module; reports use
    ''' BerichtsSchriftart instead.
    ''' </summary>
    Public StandardSchriftart As String = "Verdana"
    Public BerichtsSchriftart As String = "Arial"
    ''' <summary>
    ''' A single report control shared by all calls to ErstelleBericht. It is hosted in the caller's
    ''' panel, so the preview stays on screen after the routine returns, and each new report first
    ''' closes whatever document the control still holds.
    ''' </summary>
    Public BERICHTSReport As New IDEALSoftware.VpeProfessional.VpeControl

    '********************************************************************************************************************
    '* SUB InternerBelegdruck()
    '* FUNKTION:
    '*       Druckt den Internen Beleg mit der kleinsten vorhandnen BelegID aus dem ARRAY DruckerStack
    '********************************************************************************************************************
    Sub InternerBelegdruck()

        Dim DruckerCode As String = ""
        Dim DruckerBez As String = ""
        Dim letzteID As Integer = 0
        Dim SchriftartBodyGroesse As Integer
        Dim SchriftartSpaltenGroesse As Integer

        ' Finds the first slot that holds a slip. The lowest index wins, so slips are printed in
        ' the order their rows sit in the array, and index 0 is never read. letzteID keeps that
        ' slot for the printer, table and user used below.
        For i As Integer = 1 To 1999
            If DruckerStack(i).ID <> "" Then
                DruckerCode = DruckerStack(i).ID
                DruckerBez = DruckerStack(i).Drucker
                letzteID = i
                Threading.Thread.Sleep(50)
                Exit For
            End If
        Next

        ' A slip with no printer name is dropped, so that it does not hold up the slips behind it.
        If DruckerCode <> "" And DruckerBez = "" Then DruckerStack(letzteID).ID = ""
        ' Leaves when the stack is empty or the first row has no printer. In the second case only
        ' that one slot was blanked, and the remaining rows of the ID are treated as separate
        ' slips on later calls.
        If DruckerCode = "" Or DruckerBez = "" Then Exit Sub


        ' The Using block disposes the control after printing, so each slip starts as a fresh
        ' document.
        Using Druck As New IDEALSoftware.VpeProfessional.VpeControl
            With Druck
                'Druckausgabe
                ' Variablen definieren und zuweisung typischer bzw. notwendiger Vpe-Objekteigenschaften
                .ExternalWindow = False
                .OpenDoc()
                .DevCopies = 1
                .PrintOptions = CType(20, IDEALSoftware.VpeProfessional.PrintOptions)
                .PrintScale = 100
                .Device = DruckerStack(letzteID).Drucker
                ' Custom page of 7.2 by 297 for both the layout and the device paper. Text boxes
                ' below take PageWidth as their width, so the narrow width is what makes long
                ' texts wrap.
                .PageFormat = IDEALSoftware.VpeProfessional.PageFormat.UserDefined
                .PageWidth = 7.2
                .PageHeight = 297
                .DevPaperWidth = 7.2
                .DevPaperHeight = 297

                ' The table number at the top uses the large size 24 and the body uses 9.
                ' PerformAutoScale runs after the paper size is set.
                SchriftartBodyGroesse = 9
                SchriftartSpaltenGroesse = 24
                .PerformAutoScale()


                'Drucken
                .SetPrintOffset(0, 0)
                .PenSize = 0
                .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                .TextBold = True
                Dim Reihe As Double = 0

                'Tische
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "T" & DruckerStack(letzteID).Tisch.ToString)
                Reihe += (.nHeight + 0.3)

                If IsDemo = True Then
                    .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                    .TextBold = True
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "DEMOVERSION")
                    Reihe += (.nHeight + 0.3)
                End If

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                .TextBold = False
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Datum: " & Now.ToString("dd.MM.yy HH:mm:ss"))
                Reihe += .nHeight
                ' The operator name is looked up in Benutzer by the User field of the first row
                ' only.
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Bediener: " & Benutzer(DruckerStack(letzteID).User).Name)
                Reihe += .nHeight
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Beleg-ID: " & DruckerCode)
                Reihe += (.nHeight + 0.3)

                .Line(0, Reihe, .PageWidth, Reihe)
                Reihe += .nHeight + 0.1

                ' ARTIKEL
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                ' zaehler totals the quantities of top-level rows only, so child rows do not raise
                ' the article count printed at the bottom. CInt rounds fractional quantities to
                ' the nearest integer, with halves going to even.
                Dim zaehler As Integer = 0
                For i As Integer = 1 To 1999
                    ' Collects every row with the same slip ID and the same printer, wherever it
                    ' sits in the array. Rows of that ID meant for another printer stay in the
                    ' stack, and a later call prints them as a slip of their own.
                    If DruckerStack(i).ID = DruckerCode And DruckerStack(i).Drucker = DruckerBez Then
                        ' Child rows are indented: quantity at 15% of the width and text at 30%,
                        ' where top-level rows use 0% and 15%. A negative quantity starts at 13%
                        ' so its minus sign sits left of the column. On width 7.2, 15% is 1.08 and
                        ' 13% is 0.936.
                        If DruckerStack(i).IsChild = True Then
                            .TextBold = False
                            If DruckerStack(i).Menge < 0 Then
                                .WriteBox(.PageWidth / 100 * 13, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(DruckerStack(i).Menge, 0) & "x")
                            Else
                                .WriteBox(.PageWidth / 100 * 15, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(DruckerStack(i).Menge, 0) & "x")
                            End If

                            .WriteBox(.PageWidth / 100 * 30, Reihe, .PageWidth, VpeControl.VFREE, DruckerStack(i).Artikelbezeichnung)
                        Else
                            zaehler += CInt(DruckerStack(i).Menge)
                            .TextBold = True
                            .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(DruckerStack(i).Menge, 0) & "x")
                            .WriteBox(.PageWidth / 100 * 15, Reihe, .PageWidth, VpeControl.VFREE, DruckerStack(i).Artikelbezeichnung)

                        End If
                        ' The description box is written last, so its height, including any
                        ' wrapping, sets how far the row advances.
                        Reihe += .nHeight
                        ' The slot is released during layout, before PrintDoc and whether or not
                        ' printing is enabled below. A slip is therefore consumed even when
                        ' nothing gets printed.
                        DruckerStack(i).Menge = 0
                        DruckerStack(i).ID = ""
                    End If
                Next

                Reihe += 0.3
                .Line(0, Reihe, .PageWidth, Reihe)
                Reihe += .nHeight + 0.1

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextBold = True
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center


                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, zaehler.ToString & " Artikel")
                Reihe += .nHeight

                If IsDemo = True Then
                    .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                    .TextBold = True
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "DEMOVERSION")
                    Reihe += (.nHeight + 0.3)
                End If

                ' The layout is always built but only sent when the Belegdruck setting is on. A
                ' missing printer is logged, and PrintDoc is still called.
                If My.Settings.Belegdruck = True Then
                    If DruckerExistiert(DruckerStack(letzteID).Drucker) = False Then EventLog("PRINTER NOT FOUND: " & DruckerStack(letzteID).Drucker)
                    .PrintDoc(False)
                End If

            End With
        End Using

    End Sub
    '********************************************************************************************************************
    '* SUB RechnungsdruckAusListe()
    '* FUNKTION:
    '*       Druckt die eigentliche Rechnung mit der kleinsten vorhandnen BelegsID aus dem ARRAY RechnungsStack
    '********************************************************************************************************************
    Sub RechnungsdruckAusListe()

        ' Fiscal text and QR code are picked up from the invoice rows while they are printed,
        ' since only one slot carries them.
        Dim FiskalText As String = ""
        Dim FiskalQRCode As String = ""

        ' MONEY is the invoice gross summed over all its rows. MONEY_A to MONEY_E collect the tax
        ' amount per group while the rows are printed, and MONEY_NEU sums the gross again for the
        ' printed total.
        Dim MONEY, MONEY_A, MONEY_B, MONEY_C, MONEY_D, MONEY_E As Double
        Dim MONEY_NEU As Double
        MONEY = 0
        MONEY_A = 0
        MONEY_B = 0
        MONEY_C = 0
        MONEY_D = 0
        MONEY_E = 0

        Dim BELEGS_ID As String = ""
        Dim letzteID As Integer = 0

        ' Tax and net per group for the fiscal message. They are only filled when the invoice is
        ' sent.
        Dim EFSTA_STEUER_A, EFSTA_STEUER_B, EFSTA_STEUER_C, EFSTA_NETTO_A, EFSTA_NETTO_B, EFSTA_NETTO_C, EFSTA_STEUER_D, EFSTA_STEUER_E, EFSTA_NETTO_D, EFSTA_NETTO_E As Double


        ' TestRechnung makes the invoice go to the fiscal interface. EndgueltigeRechnung makes it
        ' get a number and be stored in the database. GutschriftAusDruck sends the printout to the
        ' invoice printer of Benutzer(0).
        Dim TestRechnung As Boolean = False
        Dim EndgueltigeRechnung As Boolean = False
        Dim GutschriftAusDruck As Boolean = False
        Dim BENUTZER_ID As Integer

        ' Takes the lowest-index slot with an ID, as the slip routine does. That slot's user,
        ' payment type, recipient, date and number stand for the whole invoice. The GUTSCHRIFT
        ' check on the recipient is case-sensitive.
        For i As Integer = 1 To 1999
            If RechnungsStack(i).ID <> "" Then
                BELEGS_ID = RechnungsStack(i).ID
                letzteID = i
                BENUTZER_ID = RechnungsStack(i).User
                If RechnungsStack(i).Empfaenger.Contains("GUTSCHRIFT") = True Then GutschriftAusDruck = True
                Threading.Thread.Sleep(50)
                Exit For
            End If
        Next

        ' Nothing to print when the stack holds no invoice.
        If BELEGS_ID = "" Then Exit Sub

        ' Gross total over every row of the invoice, including rows with quantity 0. For example,
        ' 2 x 4.50 plus 1 x 3.00 gives 12.00.
        For i As Integer = 1 To 1999
            If RechnungsStack(i).ID = BELEGS_ID Then
                MONEY += RechnungsStack(i).Preis * RechnungsStack(i).Menge
            End If
        Next


        '*************************************************************************************************
        '* Ermittlung ob es sich um eine Testrechnung oder um die endgültige Rechnung handelt
        '*************************************************************************************************
        If RechnungsStack(letzteID).Rechnungsnummer = 0 Then
            If My.Settings.EFSTA_active = True Then
                ' EFSTA aktiv
                TestRechnung = True
            Else
                TestRechnung = False
            End If
            EndgueltigeRechnung = True
        End If

        ' A payment type containing INFOBELEG, in any case, clears both flags. Such slips are only
        ' logged and printed, never numbered, sent or stored.
        If RechnungsStack(letzteID).Zahlart.ToUpper.Contains("INFOBELEG") = True Then
            TestRechnung = False
            EndgueltigeRechnung = False
        End If

        ' RechnungsNr stays 0 unless a number is drawn here. The fiscal message and the database
        ' rows use this variable, while the printed header reads the number stored on the stack.
        Dim RechnungsNr As Long
        '*************************************************************************************************
        '* Die Endgültige Rechnung erhält ihre Rechnungsnummer
        '*************************************************************************************************
        If RechnungsStack(letzteID).Rechnungsnummer = 0 And EndgueltigeRechnung Then
            ' GetNextRechNr is called once per final invoice, and the number is stored on the
            ' first slot only.
            RechnungsNr = GetNextRechNr()
            RechnungsStack(letzteID).Rechnungsnummer = RechnungsNr
        End If

        ' The date comes from the stack, so a reprint shows and stores the original time, not the
        ' time of printing.
        Dim Datum As DateTime = RechnungsStack(letzteID).Datum

        '*************************************************************************************************
        '* Die Rechnung wird an EFSTA gesendet
        '*************************************************************************************************
        If TestRechnung = True Then

            ' Tax groups for the EFSTA message: gross, tax and net per group.
            Dim EFSTA_MONEY_A As Double = 0
            Dim EFSTA_MONEY_B As Double = 0
            Dim EFSTA_MONEY_C As Double = 0
            Dim EFSTA_MONEY_D As Double = 0
            Dim EFSTA_MONEY_E As Double = 0

            ' Prices are gross, so each group's tax is gross / (100 + rate) * rate and its net is
            ' gross / (100 + rate) * 100. For example, 12.00 at 20% gives tax 2.00 and net 10.00.
            ' The checks are separate Ifs, so a row is added to every group whose rate equals its
            ' own.
            For V As Integer = 1 To 1999
                If RechnungsStack(V).ID = BELEGS_ID Then
                    If RechnungsStack(V).SteuerDesArtikels = SteuerA Then
                        EFSTA_MONEY_A += RechnungsStack(V).Preis * RechnungsStack(V).Menge
                        EFSTA_STEUER_A += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerA) * SteuerA
                        EFSTA_NETTO_A += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerA) * 100
                    End If

                    If RechnungsStack(V).SteuerDesArtikels = SteuerB Then
                        EFSTA_MONEY_B += RechnungsStack(V).Preis * RechnungsStack(V).Menge
                        EFSTA_STEUER_B += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerB) * SteuerB
                        EFSTA_NETTO_B += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerB) * 100
                    End If

                    If RechnungsStack(V).SteuerDesArtikels = SteuerC Then
                        EFSTA_MONEY_C += RechnungsStack(V).Preis * RechnungsStack(V).Menge
                        EFSTA_STEUER_C += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerC) * SteuerC
                        EFSTA_NETTO_C += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerC) * 100
                    End If

                    If RechnungsStack(V).SteuerDesArtikels = SteuerD Then
                        EFSTA_MONEY_D += RechnungsStack(V).Preis * RechnungsStack(V).Menge
                        EFSTA_STEUER_D += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerD) * SteuerD
                        EFSTA_NETTO_D += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerD) * 100
                    End If

                    If RechnungsStack(V).SteuerDesArtikels = SteuerE Then
                        EFSTA_MONEY_E += RechnungsStack(V).Preis * RechnungsStack(V).Menge
                        EFSTA_STEUER_E += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerE) * SteuerE
                        EFSTA_NETTO_E += RechnungsStack(V).Preis * RechnungsStack(V).Menge / (100 + SteuerE) * 100
                    End If
                End If

            Next

            Dim EFSTA_Soap_out As String = ""
            Dim dt_str As String = "'" & Format(Datum, "yyyy-MM-ddTHH:mm:ss") & "'"

            ' Builds the transaction XML by string concatenation with single-quoted attributes. D
            ' carries the invoice date, TT the register number, TN RechnungsNr and T the gross
            ' total. Format "f" gives two decimals and any comma is turned into a point, so 12,5
            ' under a German culture is sent as 12.50.
            EFSTA_Soap_out = "<Tra>" +
                             "<ESR D=" & dt_str & " TT='" & My.Settings.EFSTA_Kassennummer & "' TN='" & RechnungsNr.ToString & "' T='" & Replace(Format(MONEY, "f"), ",", ".") & "'>" +
            "<TaxA>"

            ' A group gets a Tax element only when its gross is not zero. A group whose rows
            ' cancel each other out, such as a sale and its reversal, is left out.
            If EFSTA_MONEY_A <> 0 Then
                EFSTA_Soap_out += "<Tax TaxG='A' Prc='" & SteuerA.ToString & "' Net='" & Replace(Format(EFSTA_NETTO_A, "f"), ",", ".") & "' TAmt='" & Replace(Format(EFSTA_STEUER_A, "f"), ",", ".") & "' Amt='" & Replace(Format(EFSTA_MONEY_A, "f"), ",", ".") & "'/>"
            End If

            If EFSTA_MONEY_B <> 0 Then
                EFSTA_Soap_out += "<Tax TaxG='B' Prc='" & SteuerB.ToString & "' Net='" & Replace(Format(EFSTA_NETTO_B, "f"), ",", ".") & "' TAmt='" & Replace(Format(EFSTA_STEUER_B, "f"), ",", ".") & "' Amt='" & Replace(Format(EFSTA_MONEY_B, "f"), ",", ".") & "'/>"

            End If

            If EFSTA_MONEY_C <> 0 Then
                EFSTA_Soap_out += "<Tax TaxG='C' Prc='" & SteuerC.ToString & "' Net='" & Replace(Format(EFSTA_NETTO_C, "f"), ",", ".") & "' TAmt='" & Replace(Format(EFSTA_STEUER_C, "f"), ",", ".") & "' Amt='" & Replace(Format(EFSTA_MONEY_C, "f"), ",", ".") & "'/>"

            End If

            If EFSTA_MONEY_D <> 0 Then
                EFSTA_Soap_out += "<Tax TaxG='D' Prc='" & SteuerD.ToString & "' Net='" & Replace(Format(EFSTA_NETTO_D, "f"), ",", ".") & "' TAmt='" & Replace(Format(EFSTA_STEUER_D, "f"), ",", ".") & "' Amt='" & Replace(Format(EFSTA_MONEY_D, "f"), ",", ".") & "'/>"

            End If

            If EFSTA_MONEY_E <> 0 Then
                EFSTA_Soap_out += "<Tax TaxG='E' Prc='" & SteuerE.ToString & "' Net='" & Replace(Format(EFSTA_NETTO_E, "f"), ",", ".") & "' TAmt='" & Replace(Format(EFSTA_STEUER_E, "f"), ",", ".") & "' Amt='" & Replace(Format(EFSTA_MONEY_E, "f"), ",", ".") & "'/>"

            End If
            EFSTA_Soap_out += "</TaxA>" +
            "</ESR>" +
            "</Tra>"

            ' The fiscal text and QR code are read from the EFSTA_TRAC_ values right after this
            ' call.
            Call SendEFSTA_V2(EFSTA_Soap_out)

            ' Fiscal text and QR code go onto the first slot only. Warning and label are appended
            ' on new lines after the register number, each only when not empty.
            RechnungsStack(letzteID).FiskalText = "Kassen-ID: " + My.Settings.EFSTA_Kassennummer
            If EFSTA_TRAC_Warning <> "" Then
                RechnungsStack(letzteID).FiskalText += vbNewLine & EFSTA_TRAC_Warning
            End If
            If EFSTA_TRAC_Label <> "" Then
                RechnungsStack(letzteID).FiskalText += vbNewLine & EFSTA_TRAC_Label
            End If

            RechnungsStack(letzteID).FiskalQRCode = EFSTA_TRAC_Code

        End If


        '*************************************************************************************************
        '* Die Rechnung wird in die Tabelle "Umsaetze" geschrieben
        '*************************************************************************************************
        If EndgueltigeRechnung Then
            ' Same database file and password as ErstelleBericht reads.
            Dim objcn As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & TalveLia_Datenverzeichnis & "Umsaetze.mdb; Jet OLEDB:Database Password=" & DatenbankPasswort & ";")
            Dim objcom As New Data.OleDb.OleDbCommand()

            ' A busy database gets exactly one retry, after a message box and a two-second wait. A
            ' second failure throws out of this routine before anything is written or printed; the
            ' invoice gives its number back, so that the next run stores it as a final invoice.
            Try
                objcn.Open()
            Catch
                MsgBox("134 - Datenbank beschäftigt. Bitte klicken Sie auf 'OK' um fortzufahren!", vbInformation + vbOKOnly, "Datenbank beschäftigt")
                Warte(2)
                Try
                    objcn.Open()
                Catch
                    RechnungsStack(letzteID).Rechnungsnummer = 0
                    Throw
                End Try

            End Try

            Dim DB_STEUER_A As Double = 0
            Dim DB_STEUER_B As Double = 0
            Dim DB_STEUER_C As Double = 0
            Dim DB_STEUER_D As Double = 0
            Dim DB_STEUER_E As Double = 0
            Dim DB_SUMME As Double = 0
            Dim DB_SUMME_NETTO As Double = 0

            ' Rows with quantity 0 are skipped here although MONEY included them. They add nothing
            ' to the sums, so only the number of stored lines differs.
            For i As Integer = 1 To 1999
                If RechnungsStack(i).Menge <> 0 And RechnungsStack(i).ID = BELEGS_ID Then
                    DB_SUMME += RechnungsStack(i).Preis * RechnungsStack(i).Menge
                    ' Net per row is price / (100 + rate) * 100 * quantity. For example, 3 x 5.50
                    ' at 10% adds 15.00.
                    DB_SUMME_NETTO += RechnungsStack(i).Preis / (100 + RechnungsStack(i).SteuerDesArtikels) * 100 * RechnungsStack(i).Menge

                    ' Select Case takes the first group whose rate matches, so each row lands in
                    ' at most one group. The per-group sums stored here are gross amounts, not
                    ' tax.
                    Select Case RechnungsStack(i).SteuerDesArtikels
                        Case SteuerA
                            DB_STEUER_A += RechnungsStack(i).Menge * RechnungsStack(i).Preis
                        Case SteuerB
                            DB_STEUER_B += RechnungsStack(i).Menge * RechnungsStack(i).Preis
                        Case SteuerC
                            DB_STEUER_C += RechnungsStack(i).Menge * RechnungsStack(i).Preis
                        Case SteuerD
                            DB_STEUER_D += RechnungsStack(i).Menge * RechnungsStack(i).Preis
                        Case SteuerE
                            DB_STEUER_E += RechnungsStack(i).Menge * RechnungsStack(i).Preis
                    End Select

                    ' Positional OleDb parameters: the order of the AddWithValue calls must follow
                    ' the column list. All values are passed as strings, and the description is
                    ' trimmed and cut to 255 characters.
                    Dim objCom_STR As String = "INSERT INTO Umsaetze (Datum, Rechnungsnummer, Buchungsnummer, Tisch, BedienerNummer, PLU, Menge, Bezeichnung, Preis, Steuer, isChild) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);"
                    objcom = New Data.OleDb.OleDbCommand(objCom_STR, objcn)
                    objcom.Parameters.AddWithValue("?", Datum.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsNr.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).ID)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).Tisch.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).User.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).Artikelnummer.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).Menge.ToString)
                    objcom.Parameters.AddWithValue("?", Left(Trim(RechnungsStack(i).Artikelbezeichnung), 255))
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).Preis.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).SteuerDesArtikels.ToString)
                    objcom.Parameters.AddWithValue("?", RechnungsStack(i).IsChild.ToString)

                    ' A failed line insert is retried once after a message and a two-second wait.
                    ' A second failure propagates out of the routine.
                    Try
                        objcom.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("135 - Datenbank beschäftigt. Bitte klicken Sie auf 'OK' um fortzufahren!" & vbNewLine & ex.Message, vbInformation + vbOKOnly, "Datenbank beschäftigt")
                        Warte(2)
                        objcom.ExecuteNonQuery()
                    End Try
                End If
            Next

            '**********************************************************
            '* Rechnungskopf Datenbank
            '**********************************************************
            Dim TEMP_DB_KARTE As Double = 0
            Dim TEMP_DB_BAR As Double = 0
            ' The whole gross goes into one column. Payment types containing KARTE, in any case,
            ' count as cashless and all others as cash. For example, a 40.00 card payment stores 0
            ' as SummeBar and 40.00 as SummeUnbar.
            If RechnungsStack(letzteID).Zahlart.ToUpper.Contains("KARTE") Then
                TEMP_DB_KARTE = MONEY
                TEMP_DB_BAR = 0
            Else
                TEMP_DB_KARTE = 0
                TEMP_DB_BAR = MONEY
            End If
            ' Header row with 19 positional parameters, one for each listed column in the same
            ' order. SummeA to SummeE receive the per-group gross from the loop above.
            Dim objCom_Kopf As String = "INSERT INTO Rechnungen (Datum, Rechnungsnummer, Buchungsnummer, Tisch, BedienerNummer, BedienerName, Zahlart, SummeBar, SummeUnbar, Preis, PreisNetto, SummeA, SummeB, SummeC, SummeD, SummeE, Gast_memo, FiskalText, FiskalQRCode_memo) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);"
            objcom = New Data.OleDb.OleDbCommand(objCom_Kopf, objcn)
            objcom.Parameters.AddWithValue("?", Datum.ToString)
            objcom.Parameters.AddWithValue("?", RechnungsNr.ToString)
            objcom.Parameters.AddWithValue("?", RechnungsStack(letzteID).ID)
            objcom.Parameters.AddWithValue("?", RechnungsStack(letzteID).Tisch.ToString)
            objcom.Parameters.AddWithValue("?", RechnungsStack(letzteID).User.ToString)
            ' Falls back to an empty string when the user's name is Nothing. The fiscal text below
            ' is cut to 254 characters.
            objcom.Parameters.AddWithValue("?", If(Benutzer(RechnungsStack(letzteID).User).Name, ""))
            objcom.Parameters.AddWithValue("?", RechnungsStack(letzteID).Zahlart)
            objcom.Parameters.AddWithValue("?", TEMP_DB_BAR.ToString)
            objcom.Parameters.AddWithValue("?", TEMP_DB_KARTE.ToString)
            objcom.Parameters.AddWithValue("?", DB_SUMME.ToString)
            objcom.Parameters.AddWithValue("?", DB_SUMME_NETTO.ToString)
            objcom.Parameters.AddWithValue("?", DB_STEUER_A.ToString)
            objcom.Parameters.AddWithValue("?", DB_STEUER_B.ToString)
            objcom.Parameters.AddWithValue("?", DB_STEUER_C.ToString)
            objcom.Parameters.AddWithValue("?", DB_STEUER_D.ToString)
            objcom.Parameters.AddWithValue("?", DB_STEUER_E.ToString)
            objcom.Parameters.AddWithValue("?", RechnungsStack(letzteID).Empfaenger)
            objcom.Parameters.AddWithValue("?", Left(RechnungsStack(letzteID).FiskalText, 254))
            objcom.Parameters.AddWithValue("?", If(RechnungsStack(letzteID).FiskalQRCode, ""))

            ' A failed header insert is retried once after the message and a wait, as the line
            ' inserts are.
            Try
                objcom.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("149 - Datenbank beschäftigt. Bitte klicken Sie auf 'OK' um fortzufahren!" & vbNewLine & ex.Message, vbInformation + vbOKOnly, "Datenbank beschäftigt")
                Warte(2)
                objcom.ExecuteNonQuery()
            End Try

            objcn.Close()
            objcn.Dispose()

            ' Records the number just issued as this user's last invoice, but only for final
            ' invoices.
            LetzteUsereRechnung(BENUTZER_ID) = RechnungsNr

        End If

        ' Logged for every invoice that gets this far, including reprints and info slips. The
        ' number shown is the one on the stack, which stays 0 for an info slip that never had one.
        EventLog((RechnungsStack(letzteID).User + 9089).ToString & ": T" & RechnungsStack(letzteID).Tisch.ToString & "| " & FormatNumber(MONEY, 2) & " | REC " & RechnungsStack(letzteID).Rechnungsnummer.ToString & " | " & RechnungsStack(letzteID).Zahlart)

        Using Druck As New IDEALSoftware.VpeProfessional.VpeControl
            With Druck
                'Druckausgabe
                ' Variablen definieren und zuweisung typischer bzw. notwendiger Vpe-Objekteigenschaften
                .ExternalWindow = False
                .OpenDoc()
                .SaveFileName = "Test.pdf"
                .DevCopies = 1
                .PrintOptions = CType(20, IDEALSoftware.VpeProfessional.PrintOptions)
                .PrintScale = 100
                .Device = Benutzer(BENUTZER_ID).Rechnungsdrucker
                .PageFormat = IDEALSoftware.VpeProfessional.PageFormat.UserDefined

                Dim SchriftartBodyGroesse As Integer
                Dim SchriftartSpaltenGroesse As Integer
                Dim BoldToggle As Boolean
                ' Printer option 0 lays out for width 7.2 with fonts 9 and 10. Option 1 lays out
                ' for width 4.8 with fonts 6 and 7 and bold body text. Any other value sets
                ' neither the page size nor the font sizes.
                Select Case Benutzer(BENUTZER_ID).RechnungsdruckerOptionen
                    Case 0
                        .PageWidth = 7.2
                        .PageHeight = 297
                        .DevPaperWidth = 7.2
                        .DevPaperHeight = 297
                        SchriftartBodyGroesse = 9
                        SchriftartSpaltenGroesse = 10
                        BoldToggle = False
                    Case 1
                        .PageWidth = 4.8
                        .PageHeight = 297
                        .DevPaperWidth = 4.8
                        .DevPaperHeight = 297
                        SchriftartBodyGroesse = 6
                        SchriftartSpaltenGroesse = 7
                        BoldToggle = True
                    Case Else
                End Select
                .PerformAutoScale()


                'Drucken
                .SetPrintOffset(0, 0)
                .PenSize = 0

                Dim Reihe As Double = 0

                ' Optional logo scaled to the full page width; its height then advances Reihe.
                If My.Settings.RechnungsLogo Then
                    .Picture(0, Reihe, .PageWidth, VpeControl.VFREE, RechnungsLogoDatei)
                    Reihe += (.nHeight + 0.3)
                End If

                .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                .TextBold = True
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, My.Settings.Rechnungskopf)
                Reihe += (.nHeight + 0.3)

                ' Demo mode prints DEMOVERSION in place of the invoice number. In both cases KOPIE
                ' in the payment type is printed as copy.
                If IsDemo = True Then
                    .TextBold = False
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, RechnungsStack(letzteID).Zahlart.Replace("KOPIE", "copy") + " DEMOVERSION")
                    Reihe += (.nHeight + 0.3)

                Else
                    .TextBold = False
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, RechnungsStack(letzteID).Zahlart.Replace("KOPIE", "copy") + " " + RechnungsStack(letzteID).Rechnungsnummer.ToString)
                    Reihe += (.nHeight + 0.3)

                End If

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                .TextBold = BoldToggle

                'Get heading
                Dim Kopfzeile As String = "Tisch"
                ' The label reads Kunde instead of Tisch when the Handelskasse setting is on. The
                ' number after it is the Tisch field in both cases.
                If My.Settings.Handelskasse = True Then Kopfzeile = "Kunde"

                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Datum: " & RechnungsStack(letzteID).Datum.ToString("dd.MM.yy HH:mm:ss") & " | " & Kopfzeile & " " & RechnungsStack(letzteID).Tisch.ToString)
                Reihe += (.nHeight + 0.3)
                If RechnungsStack(letzteID).Empfaenger <> "" Then
                    .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                    .TextBold = BoldToggle
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Rechnungsempfänger:" & vbNewLine & RechnungsStack(letzteID).Empfaenger)
                    Reihe += (.nHeight + 0.3)

                End If

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                .TextBold = BoldToggle
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "- Produkte -")
                Reihe += (.nHeight + 0.1)

                .Line(0, Reihe, .PageWidth, Reihe)
                Reihe += .nHeight + 0.1

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                ' StB is the tax-group letter printed after each amount. A row whose rate matches
                ' no group keeps the asterisk.
                Dim StB As String = " *"

                For i As Integer = 1 To 1999
                    If RechnungsStack(i).ID = BELEGS_ID Then
                        StB = " *"

                        If RechnungsStack(i).SteuerDesArtikels = SteuerA Then
                            StB = " A"
                            ' Tax per group, derived from the gross. For example, Preis 6.00,
                            ' Menge 2 and rate 20 add 12 / 120 * 20 = 2.00 to the group.
                            MONEY_A += (RechnungsStack(i).Preis * RechnungsStack(i).Menge / (100 + RechnungsStack(i).SteuerDesArtikels) * RechnungsStack(i).SteuerDesArtikels)
                        End If

                        If RechnungsStack(i).SteuerDesArtikels = SteuerB Then
                            StB = " B"
                            MONEY_B += (RechnungsStack(i).Preis * RechnungsStack(i).Menge / (100 + RechnungsStack(i).SteuerDesArtikels) * RechnungsStack(i).SteuerDesArtikels)
                        End If

                        If RechnungsStack(i).SteuerDesArtikels = SteuerC Then
                            StB = " C"
                            MONEY_C += (RechnungsStack(i).Preis * RechnungsStack(i).Menge / (100 + RechnungsStack(i).SteuerDesArtikels) * RechnungsStack(i).SteuerDesArtikels)
                        End If

                        If RechnungsStack(i).SteuerDesArtikels = SteuerD Then
                            StB = " D"
                            MONEY_D += (RechnungsStack(i).Preis * RechnungsStack(i).Menge / (100 + RechnungsStack(i).SteuerDesArtikels) * RechnungsStack(i).SteuerDesArtikels)
                        End If

                        If RechnungsStack(i).SteuerDesArtikels = SteuerE Then
                            StB = " E"
                            MONEY_E += (RechnungsStack(i).Preis * RechnungsStack(i).Menge / (100 + RechnungsStack(i).SteuerDesArtikels) * RechnungsStack(i).SteuerDesArtikels)
                        End If

                        ' Amount and text are written as overlapping boxes on the same Reihe, one
                        ' right-aligned and one left-aligned. The description box is 75% wide so
                        ' it wraps before reaching the amount. Because it is written last, its
                        ' height sets the row advance.
                        If RechnungsStack(i).IsChild = True Then
                            .TextBold = False
                            .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                            .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(RechnungsStack(i).Preis * RechnungsStack(i).Menge, 2) & StB)
                            .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                            If RechnungsStack(i).Menge < 0 Then
                                .WriteBox(.PageWidth / 100 * 13, Reihe, .PageWidth / 100 * 75, VpeControl.VFREE, RechnungsStack(i).Menge.ToString & "x " & RechnungsStack(i).Artikelbezeichnung)
                            Else
                                .WriteBox(.PageWidth / 100 * 15, Reihe, .PageWidth / 100 * 75, VpeControl.VFREE, RechnungsStack(i).Menge.ToString & "x " & RechnungsStack(i).Artikelbezeichnung)

                            End If
                        Else
                            .TextBold = BoldToggle
                            .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                            .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(RechnungsStack(i).Preis * RechnungsStack(i).Menge, 2) & StB)
                            .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                            .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, RechnungsStack(i).Menge.ToString & "x ")
                            .WriteBox(.PageWidth / 100 * 15, Reihe, .PageWidth / 100 * 75, VpeControl.VFREE, RechnungsStack(i).Artikelbezeichnung)
                        End If

                        Reihe += .nHeight
                        MONEY_NEU += RechnungsStack(i).Preis * RechnungsStack(i).Menge

                        ' The fiscal values exist only on the first slot. That slot has the lowest
                        ' index, so it is read here before the clearing below blanks it.
                        If FiskalText = "" Then
                            FiskalText = RechnungsStack(i).FiskalText
                        End If
                        If FiskalQRCode = "" Then
                            FiskalQRCode = RechnungsStack(i).FiskalQRCode
                        End If

                        '****************************************
                        '*    [ID] Löschen von Records
                        '****************************************
                        RechnungsStack(i).ID = ""
                        ' Together with the blank ID above, these resets free the slot for reuse.
                        ' Slots are freed while the document is laid out, before any print call,
                        ' so the invoice leaves the stack even if printing fails later.
                        RechnungsStack(i).User = 0
                        RechnungsStack(i).Zahlart = ""
                        RechnungsStack(i).Rechnungsnummer = 0
                        RechnungsStack(i).Datum = Now
                        RechnungsStack(i).Gesamt = 0
                        RechnungsStack(i).FiskalText = ""
                        RechnungsStack(i).FiskalQRCode = ""

                        RechnungsStack(i).Empfaenger = ""
                        RechnungsStack(i).Menge = 0
                        RechnungsStack(i).Artikelnummer = 0
                        RechnungsStack(i).Artikelbezeichnung = ""
                        RechnungsStack(i).Preis = 0
                        RechnungsStack(i).Tisch = 0
                        RechnungsStack(i).IsChild = False

                        RechnungsStack(i).FiskalText = ""
                        RechnungsStack(i).FiskalQRCode = ""

                    End If

                    ' Starts a new page and moves back to the top once Reihe passes 24.
                    If Reihe > 24 Then
                        Reihe = 0
                        .PageBreak()
                    End If
                Next

                Reihe += 0.1
                .Line(0, Reihe, .PageWidth, Reihe)
                Reihe += .nHeight + 0.1

                'Grand Total
                If IsDemo Then
                    .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                    .TextBold = True
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "€ DEMO")
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left

                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Gesamtbetrag:")
                    Reihe += (.nHeight + 0.1)

                Else
                    .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                    .TextBold = True
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right

                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "€ " & (FormatNumber(MONEY_NEU, 2)))
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left

                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Gesamtbetrag:")
                    Reihe += (.nHeight + 0.1)

                End If

                If Reihe > 24 Then
                    Reihe = 0
                    .PageBreak()
                End If


                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextBold = BoldToggle
                ' A tax line appears only for a group with non-zero tax. It shows the tax amount,
                ' not the gross.
                If MONEY_A <> 0 Then
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(MONEY_A, 2))
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "A: " & SteuerA.ToString & "% Steuer:")
                    Reihe += (.nHeight + 0.01)
                End If

                If MONEY_B <> 0 Then
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(MONEY_B, 2))
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "B: " & SteuerB.ToString & "% Steuer:")
                    Reihe += (.nHeight + 0.01)
                End If

                If MONEY_C <> 0 Then
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(MONEY_C, 2))
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "C: " & SteuerC.ToString & "% Steuer:")
                    Reihe += (.nHeight + 0.01)
                End If

                If MONEY_D <> 0 Then
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(MONEY_D, 2))
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "D: " & SteuerD.ToString & "% Steuer:")
                    Reihe += (.nHeight + 0.01)
                End If

                If MONEY_E <> 0 Then
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(MONEY_E, 2))
                    .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "E: " & SteuerE.ToString & "% Steuer:")
                    Reihe += (.nHeight + 0.01)
                End If

                Reihe += 0.3

                If Reihe > 24 Then
                    Reihe = 0
                    .PageBreak()
                End If

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                .TextBold = BoldToggle

                ' The footer text comes from settings, optionally preceded by the serving user's
                ' name.
                If My.Settings.EsBedienteSieAndrucken Then
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Es bediente Sie " & Benutzer(BENUTZER_ID).Name & vbNewLine & My.Settings.Rechnungsfuss)
                Else
                    .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, My.Settings.Rechnungsfuss)
                End If

                Reihe += (.nHeight + 0.3)
                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                .TextBold = BoldToggle
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FiskalText)
                Reihe += .nHeight

                ' The QR box is given as left, top, right and bottom. For width 7.2 it spans 1.7
                ' to 5.4, and for width 4.8 it spans 0.6 to 4.1, roughly centred in both. Any
                ' other option value prints no code.
                Select Case Benutzer(BENUTZER_ID).RechnungsdruckerOptionen
                    Case 0
                        .QRCode(0 + 1.7, Reihe - 1, 5.4, Reihe + 4.8, FiskalQRCode)
                        Reihe += 4
                    Case 1
                        .QRCode(0 + 0.6, Reihe - 0.1, 4.1, Reihe + 3.3, FiskalQRCode)
                        Reihe += 4
                End Select

                ' Credit notes go to the invoice printer of Benutzer(0). For users whose Anzeige
                ' is 4, only non-final documents such as reprints and info slips are printed, so
                ' their new invoices are stored and sent but not printed. All other users print to
                ' their own invoice printer, after a missing printer is logged.
                If GutschriftAusDruck = True Then
                    If DruckerExistiert(Benutzer(0).Rechnungsdrucker) = False Then EventLog("PRINTER NOT FOUND: " & Benutzer(0).Rechnungsdrucker)
                    .Device = Benutzer(0).Rechnungsdrucker
                    .PrintDoc(False)
                Else
                    If Benutzer(BENUTZER_ID).Anzeige = 4 Then
                        If EndgueltigeRechnung = False Then
                            .PrintDoc(False)
                        End If
                    Else
                        If DruckerExistiert(Benutzer(BENUTZER_ID).Rechnungsdrucker) = False Then EventLog("PRINTER NOT FOUND: " & Benutzer(BENUTZER_ID).Rechnungsdrucker)
                        .PrintDoc(False)
                    End If
                End If

            End With
        End Using

    End Sub
    '********************************************************************************************************************
    '* SUB ErstelleEFSTANullBeleg()
    '********************************************************************************************************************
    Sub ErstelleEFSTANullBeleg()

        ' Prints a fiscal zero receipt showing the register and interface state, and its QR code.
        Using Druck As New IDEALSoftware.VpeProfessional.VpeControl
            With Druck
                Dim GesamtOben As Double = 0
                Dim GesamtLinks As Double = 0
                ' Fills the EFSTA_STATE_ values printed below.
                Call GetEFSTA_STATE_V2()

                ' The dialog's result is not read. Whatever printer name the dialog holds
                ' afterwards becomes the device.
                FRM_Hauptform.PrintDialog1.ShowDialog()

                If .IsOpen Then .CloseDoc()
                .OpenDoc()
                .SaveFileName = "Nullbeleg.pdf"
                .DevCopies = 1
                .Device = FRM_Hauptform.PrintDialog1.PrinterSettings.PrinterName
                .SetFont(StandardSchriftart, 8)
                .TextBold = True
                .TextItalic = False
                .PenSize = 0
                ' The header box is 4.8 wide and the other lines use width 19. No custom page
                ' format is set for this document.
                .WriteBox(GesamtLinks, GesamtOben, 4.8, VpeControl.VFREE, My.Settings.Rechnungskopf)
                GesamtOben += (.nHeight + 0.3)
                .SetFont(StandardSchriftart, 16)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "Nullbeleg")
                GesamtOben += (.nHeight + 0.3)
                .SetFont(StandardSchriftart, 8)
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "Datum: " & Format(Now, "dd.MM.yyyy HH:mm:ss"))
                GesamtOben += (.nHeight + 0.3)
                .TextBold = True
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "EFSTA aktiv")
                GesamtOben += .nHeight
                .TextBold = False
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "Kassen-ID:")
                .WriteBox(GesamtLinks + 2.5, GesamtOben, 19, VpeControl.VFREE, My.Settings.EFSTA_Kassennummer)
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "Kassen-IP: ")
                .WriteBox(GesamtLinks + 2.5, GesamtOben, 19, VpeControl.VFREE, LokaleIPAdresse)
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "EFR-Server-IP:")
                .WriteBox(GesamtLinks + 2.5, GesamtOben, 19, VpeControl.VFREE, My.Settings.EFSTA_IP)
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "EFR Version: ")
                .WriteBox(GesamtLinks + 2.5, GesamtOben, 19, VpeControl.VFREE, EFSTA_STATE_version)
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "EFR Recorder: ")
                .WriteBox(GesamtLinks + 2.5, GesamtOben, 19, VpeControl.VFREE, EFSTA_STATE_Recorder)
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "EFR Register: ")
                .WriteBox(GesamtLinks + 2.5, GesamtOben, 19, VpeControl.VFREE, EFSTA_STATE_RNcloud)
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, "Smartcard: ")
                GesamtOben += .nHeight
                .WriteBox(GesamtLinks, GesamtOben, 19, VpeControl.VFREE, EFSTA_STATE_SC)
                Dim EFSTA_Soap_out As String = ""
                Dim dt_str As String = "'" & Format(Now, "yyyy-MM-ddTHH:mm:ss") & "'"
                ' TN is Nullbeleg followed by the current time as yyMMddHHmmss, twelve digits. Two
                ' zero receipts within the same second therefore carry the same TN. The ESR
                ' element has no tax or total content.
                Dim EFSTA_Now As String = Format(Now, "yyMMddHHmmss")
                EFSTA_Soap_out = "<Tra>" +
                                 "<ESR D=" & dt_str & " TT='" & My.Settings.EFSTA_Kassennummer & "' TN='" & "Nullbeleg" & EFSTA_Now & "'></ESR></Tra>"
                Call SendEFSTA_V2(EFSTA_Soap_out)
                ' Uses the EFSTA_TRAC_Code that SendEFSTA_V2 has just set. The box starts 1 above
                ' the current line and is 5.8 tall.
                .QRCode(GesamtLinks, GesamtOben - 1, GesamtLinks + 4.5, GesamtOben + 5.8, EFSTA_TRAC_Code)
                GesamtOben += 4

                ' Clears the response globals after use, so a later reader cannot pick up this
                ' receipt's values.
                EFSTA_TRAC_ResultRC = ""
                EFSTA_TRAC_Link = ""
                EFSTA_TRAC_Code = ""
                EFSTA_TRAC_Label = ""
                EFSTA_TRAC_Warning = ""
                EFSTA_TRAC_UserMessage = ""

                GesamtOben += (.nHeight + 6)

                .PrintDoc(False)
            End With
        End Using
    End Sub
    '********************************************************************************************************************
    '* SUB Testdruck()
    '********************************************************************************************************************
    Sub Testdruck(user As Integer)

        ' Prints a fixed sample slip on the given user's invoice printer, with the same page
        ' widths as invoices and fonts one size smaller for option 0. It lets column alignment and
        ' the printable width be checked; user indexes Benutzer directly.
        Using Druck As New IDEALSoftware.VpeProfessional.VpeControl
            With Druck
                ' Varibalen definieren und zuweisung typischer bzw. notwendiger Vpe-Objekteigenschaften
                .ExternalWindow = False
                .OpenDoc()
                .DevCopies = 1
                .PrintOptions = CType(20, IDEALSoftware.VpeProfessional.PrintOptions)
                .PrintScale = 100
                .Device = Benutzer(user).Rechnungsdrucker
                .PageFormat = IDEALSoftware.VpeProfessional.PageFormat.UserDefined

                Dim SchriftartBodyGroesse As Integer
                Dim SchriftartSpaltenGroesse As Integer
                Select Case Benutzer(user).RechnungsdruckerOptionen
                    Case 0
                        .PageWidth = 7.2
                        .PageHeight = 297
                        .DevPaperWidth = 7.2
                        .DevPaperHeight = 297
                        SchriftartBodyGroesse = 8
                        SchriftartSpaltenGroesse = 9
                    Case 1
                        .PageWidth = 4.8
                        .PageHeight = 297
                        .DevPaperWidth = 4.8
                        .DevPaperHeight = 297
                        SchriftartBodyGroesse = 6
                        SchriftartSpaltenGroesse = 7
                    Case Else
                End Select
                .PerformAutoScale()


                'Drucken
                .SetPrintOffset(0, 0)
                .PenSize = 0

                Dim Reihe As Double = 0


                .SetFont(StandardSchriftart, SchriftartSpaltenGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
                .TextBold = True
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Testdruck")
                Reihe += (.nHeight + 0.3)


                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                .TextBold = False
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Datum: " & Now.ToString("dd.MM.yy HH:mm:ss"))
                Reihe += .nHeight
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "Bediener: " & Benutzer(user).Name)
                Reihe += (.nHeight + 0.3)

                .Line(0, Reihe, .PageWidth, Reihe)
                Reihe += .nHeight + 0.1

                .TextBold = True
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(99.99, 2) & "A")
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                ' FormatNumber with -1 digits uses the regional default number of decimals.
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, FormatNumber(3, -1) & "x")
                .WriteBox(.PageWidth / 100 * 15, Reihe, .PageWidth, VpeControl.VFREE, "Testartikel ABC 123")
                Reihe += (.nHeight)


                .TextBold = True
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right

                ' Edge markers: "--|" is right-aligned and "|--" is left-aligned on the same line,
                ' showing where the printable width ends on each side.
                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "--|")

                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                .WriteBox(.PageWidth / 100 * 15, Reihe, .PageWidth, VpeControl.VFREE, "       - DRUCKBEREICH -")

                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "|--")

                Reihe += .nHeight

                Reihe += 0.3
                .Line(0, Reihe, .PageWidth, Reihe)
                Reihe += .nHeight + 0.1

                .SetFont(StandardSchriftart, SchriftartBodyGroesse)
                .TextBold = True
                .TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center

                .WriteBox(0, Reihe, .PageWidth, VpeControl.VFREE, "3 Artikel")
                Reihe += .nHeight

                'Drucken
                If DruckerExistiert(Benutzer(user).Rechnungsdrucker) = False Then EventLog("PRINTER FOR TESTPRINT NOT FOUND: " & Benutzer(user).Rechnungsdrucker)
                .PrintDoc(False)

            End With
        End Using

    End Sub
    '********************************************************************************************************************
    '* SUB ErstelleBericht()
    '* FUNKTION:
    '*       Erstellt einen Bericht
    '********************************************************************************************************************
    Sub ErstelleBericht(von As DateTime, bis As DateTime, Titel As String, Ausgabe As String, Begrenzungspanel As Panel, Optional Bediener As Integer = 11)
        ' 11 means all users, and -1 is accepted as the same. Any other value adds a
        ' BedienerNummer filter to every query below.
        If Bediener = -1 Then
            Bediener = 11
        End If

        Dim BedienerSpezial As String = ""
        If Not Bediener = 11 Then BedienerSpezial = " AND BedienerNummer = " & Bediener.ToString

        ' BETWEEN includes its bounds, and the range is widened by one second on each side. A
        ' report from 08:00:00 to 18:00:00 therefore queries 07:59:59 to 18:00:01.
        Dim AddBefore As DateTime = von.AddSeconds(-1)

        Dim AddAfter As DateTime = bis.AddSeconds(1)


        Dim MittelWert_Bestellung As Double = 0


        ' Per-user gross totals indexed by BedienerNummer, slots 0 to 11. Only slots 0 to 10 are
        ' printed at the end.
        Dim BenutzerSummen(11) As Double


        '*************************************************************************************************
        '* Die Historischen Rechnungen
        '*************************************************************************************************
        Dim objcn_Historie As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & TalveLia_Datenverzeichnis & "Umsaetze.mdb; Jet OLEDB:Database Password=" & DatenbankPasswort & ";")
        Dim objcom_Historie As New Data.OleDb.OleDbCommand()
        Dim objdataread_Historie As Data.OleDb.OleDbDataReader

        ' Dates go into Jet # literals in yyyy-MM-dd HH:mm:ss form, so the query text does not
        ' depend on regional date settings.
        Dim objComText_Historie As String = "SELECT COUNT(*) FROM Rechnungen WHERE Datum BETWEEN #" & AddBefore.ToString("yyyy-MM-dd HH:mm:ss") & "# AND #" & AddAfter.ToString("yyyy-MM-dd HH:mm:ss") & "#" & BedienerSpezial
        Dim objcomHistorie As New Data.OleDb.OleDbCommand(objComText_Historie, objcn_Historie)

        ' The count query opens and closes the shared connection itself. Every later query reopens
        ' the same connection object and closes it after reading.
        objcomHistorie.Connection.Open()
        Dim recordCount As Integer = CInt(objcomHistorie.ExecuteScalar())
        objcomHistorie.Connection.Close()
        objcomHistorie.Dispose()

        objcom_Historie.Connection = objcn_Historie

        objcom_Historie.CommandText = "SELECT AVG(SummeBar) AS SummeBarMittelwert, AVG(SummeUnbar) AS SummeUnbarMittelwert " &
                                      "FROM Rechnungen " &
                                      "WHERE Datum BETWEEN #" & AddBefore.ToString("yyyy-MM-dd HH:mm:ss") & "# AND #" & AddAfter.ToString("yyyy-MM-dd HH:mm:ss") & "#" & BedienerSpezial

        objcn_Historie.Open()
        objdataread_Historie = objcom_Historie.ExecuteReader()

        ' The sum of the two averages is the average invoice, because each invoice stores its
        ' whole gross in either SummeBar or SummeUnbar and 0 in the other. For example, invoices
        ' of 10.00 cash and 30.00 card give 5.00 + 15.00 = 20.00. With no rows the averages are
        ' NULL and the value stays 0.
        While objdataread_Historie.Read

            If Not IsDBNull(objdataread_Historie("SummeBarMittelwert")) Then
                MittelWert_Bestellung = CDbl(objdataread_Historie("SummeBarMittelwert")) + CDbl(objdataread_Historie("SummeUnBarMittelwert"))
            End If
        End While

        objdataread_Historie.Close()
        objcn_Historie.Close()

        '*************************************************************************************************
        '* Die Historischen Rechnungen Und Zugehörigen Umsätze
        '*************************************************************************************************

        objcom_Historie.Connection = objcn_Historie
        objcom_Historie.CommandText = "SELECT * FROM Rechnungen " &
                                      "WHERE Datum BETWEEN #" & AddBefore.ToString("yyyy-MM-dd HH:mm:ss") & "# AND #" & AddAfter.ToString("yyyy-MM-dd HH:mm:ss") & "#" & BedienerSpezial

        objcn_Historie.Open()

        Dim daten_BarZ As Double = 0
        Dim daten_KartenZ As Double = 0
        Dim daten_SteuerA As Double = 0
        Dim daten_SteuerB As Double = 0
        Dim daten_SteuerC As Double = 0
        Dim daten_SteuerD As Double = 0
        Dim daten_SteuerE As Double = 0
        Dim daten_Summe As Double = 0
        Dim daten_Summe_Netto As Double = 0
        Dim daten_Umsatz As Double = 0

        objdataread_Historie = objcom_Historie.ExecuteReader()

        Dim BedienerNr As Integer

        ' Sums the header columns over all invoices in the range; SummeA to SummeE hold the gross
        ' per tax group. Each invoice's Preis is added to the slot of its BedienerNummer.
        While objdataread_Historie.Read
            daten_BarZ += CDbl(objdataread_Historie("SummeBar"))
            daten_KartenZ += CDbl(objdataread_Historie("SummeUnbar"))
            daten_SteuerA += CDbl(objdataread_Historie("SummeA"))
            daten_SteuerB += CDbl(objdataread_Historie("SummeB"))
            daten_SteuerC += CDbl(objdataread_Historie("SummeC"))
            daten_SteuerD += CDbl(objdataread_Historie("SummeD"))
            daten_SteuerE += CDbl(objdataread_Historie("SummeE"))

            BedienerNr = CInt(objdataread_Historie("BedienerNummer"))
            BenutzerSummen(BedienerNr) += CDbl(objdataread_Historie("Preis"))

        End While

        objdataread_Historie.Close()
        objcn_Historie.Close()

        daten_Umsatz = daten_BarZ + daten_KartenZ

        ' Net per group is gross / (100 + rate) * 100, using the current rates; for example, 120
        ' at 20% gives 100. daten_Summe gets the tax the same way, with the rate in place of 100.
        daten_Summe_Netto = (daten_SteuerA / (100 + SteuerA) * 100) + (daten_SteuerB / (100 + SteuerB) * 100) + (daten_SteuerC / (100 + SteuerC) * 100) + (daten_SteuerD / (100 + SteuerD) * 100) + (daten_SteuerE / (100 + SteuerE) * 100)
        daten_Summe = (daten_SteuerA / (100 + SteuerA) * SteuerA) + (daten_SteuerB / (100 + SteuerB) * SteuerB) + (daten_SteuerC / (100 + SteuerC) * SteuerC) + (daten_SteuerD / (100 + SteuerD) * SteuerD) + (daten_SteuerE / (100 + SteuerE) * SteuerE)

        ' Demo mode scales the totals by fixed factors, so the printed figures differ from the
        ' data. The report says so under the gross total.
        If IsDemo Then
            daten_Umsatz *= 0.985
            daten_Summe_Netto *= 1.012
            daten_BarZ *= 1.009
            daten_KartenZ *= 1.112
            daten_SteuerA *= 0.933
            daten_SteuerB *= 1.033
        End If

        '*************************************************************************************************
        '* Die Artikelübersicht wird erstellt
        '*************************************************************************************************

        ' Artikelliste definieren
        Dim R_Artikel(330000) As Integer
        Dim R_Bezeichnung(330000) As String
        Dim R_Menge(330000) As Double
        Dim R_Preis(330000) As Double
        Dim R_Steuer(330000) As Double
        Dim R_Gesamt(330000) As Double

        objcom_Historie.Connection = objcn_Historie
        ' Numeric PLUs are padded with zeros to 100 characters for sorting, so "9" sorts before
        ' "10". Non-numeric PLUs sort as plain text.
        objcom_Historie.CommandText = "SELECT * FROM Umsaetze WHERE (Datum BETWEEN #" & AddBefore.ToString("yyyy-MM-dd HH:mm:ss") & "# AND #" & AddAfter.ToString("yyyy-MM-dd HH:mm:ss") & "#) " & BedienerSpezial & " ORDER BY IIF(ISNUMERIC(PLU),STRING(100 - LEN(PLU),'0') + PLU,PLU)"

        objcn_Historie.Open()
        objdataread_Historie = objcom_Historie.ExecuteReader()

        Dim aktArtikel As Integer
        Dim aktBezeichnung As String
        Dim aktMenge As Double
        Dim aktPreis As Double
        Dim aktSteuer As Double
        Dim Gefunden As Boolean

        Dim Zaehler_Artikel As Integer = 1


        While objdataread_Historie.Read

            ' CInt needs the stored PLU to convert to an integer.
            aktArtikel = CInt(objdataread_Historie("PLU"))
            aktBezeichnung = objdataread_Historie("Bezeichnung").ToString
            aktMenge = CDbl(objdataread_Historie("Menge"))
            aktPreis = CDbl(objdataread_Historie("Preis"))
            aktSteuer = CDbl(objdataread_Historie("Steuer"))

            Gefunden = False

            ' Searches the entries made so far. A row merges only when PLU, description, price and
            ' rate all match, so a price change splits one article into two lines. Quantity and
            ' total add up; for example, 2 x 3.50 followed by 1 x 3.50 gives 3 and 10.50.
            For i As Integer = 1 To Zaehler_Artikel + 5
                If R_Artikel(i) = aktArtikel And R_Bezeichnung(i) = aktBezeichnung And R_Preis(i) = aktPreis And R_Steuer(i) = aktSteuer Then
                    Gefunden = True
                    R_Artikel(i) = aktArtikel
                    R_Bezeichnung(i) = aktBezeichnung
                    R_Menge(i) += aktMenge
                    R_Preis(i) = aktPreis
                    R_Steuer(i) = aktSteuer
                    R_Gesamt(i) += aktMenge * aktPreis
                    Gefunden = True
                    Exit For

                End If
            Next

            ' A new entry goes into the first free slot from Zaehler_Artikel, which is the index
            ' right after the last entry, and the counter moves on by one.
            If Not Gefunden Then
                For i As Integer = Zaehler_Artikel To Zaehler_Artikel + 5
                    If R_Artikel(i) = 0 Then
                        ' Leerstelle
                        R_Artikel(i) = aktArtikel
                        R_Bezeichnung(i) = aktBezeichnung
                        R_Menge(i) = aktMenge
                        R_Preis(i) = aktPreis
                        R_Steuer(i) = aktSteuer
                        R_Gesamt(i) = aktMenge * aktPreis
                        Exit For
                    End If
                Next

                Zaehler_Artikel += 1
            End If

        End While

        objdataread_Historie.Close()
        objcn_Historie.Close()

        '*************************************************************************************************
        '* Druckausgabe der Summearien für den Bericht
        '*************************************************************************************************
        Dim oben As Double = 0
        Dim StandardSchriftartBodyGroesse As Integer = 10

        ' The shared control may still hold the previous report, so its preview and document are
        ' closed before reuse.
        If BERICHTSReport.IsOpen Then
            BERICHTSReport.ClosePreview()
            BERICHTSReport.CloseDoc()
        End If

        ' The control is placed in the caller's panel, 4 smaller than the panel in each dimension.
        Begrenzungspanel.Controls.Add(BERICHTSReport)
        BERICHTSReport.Width = Begrenzungspanel.Width - 4
        BERICHTSReport.Height = Begrenzungspanel.Height - 4

        BERICHTSReport.ExternalWindow = False

        ' The preview toolbar offers only print setup, print, scale and save.
        BERICHTSReport.tbClose = False
        BERICHTSReport.tbGrid = False
        BERICHTSReport.tbOpen = False
        BERICHTSReport.tbPrintSetup = True
        BERICHTSReport.tbPrint = True
        BERICHTSReport.tbScale = True
        BERICHTSReport.tbSave = True
        BERICHTSReport.tbHelp = False
        BERICHTSReport.tbNavigate = False
        BERICHTSReport.tbAbout = False
        BERICHTSReport.StatusBar = True
        BERICHTSReport.PageScroller = True
        BERICHTSReport.GridVisible = False
        BERICHTSReport.Rulers = False
        BERICHTSReport.BorderStyle = BorderStyle.None

        BERICHTSReport.OpenDoc()
        ' Bildschirmkleiner selects the smaller preview zoom.
        If Bildschirmkleiner = True Then
            BERICHTSReport.PreviewScale = 1.4
        Else
            BERICHTSReport.PreviewScale = 2.38
        End If
        BERICHTSReport.SaveFileName = "Bericht.pdf"
        BERICHTSReport.DevCopies = 1
        BERICHTSReport.PrintOptions = CType(20, IDEALSoftware.VpeProfessional.PrintOptions)
        BERICHTSReport.PrintScale = 100
        ' Ausgabe doubles as the printer name, so an empty value or EMAIL is assigned as Device
        ' too. The Select at the end decides what happens to the document.
        BERICHTSReport.Device = Ausgabe

        BERICHTSReport.PageFormat = IDEALSoftware.VpeProfessional.PageFormat.UserDefined
        BERICHTSReport.PageWidth = 7.2
        BERICHTSReport.DevPaperFormat = IDEALSoftware.VpeProfessional.PageFormat.UserDefined
        BERICHTSReport.DevPaperWidth = 7.2
        ' Device paper is 7.2 wide and 327.6 tall. The layout itself breaks pages whenever oben
        ' passes 24.
        BERICHTSReport.DevPaperHeight = 327.6
        BERICHTSReport.StatusText = "80 mm Bon"

        BERICHTSReport.PerformAutoScale()

        BERICHTSReport.SetPrintOffset(0, 0)
        BERICHTSReport.PenSize = 0
        BERICHTSReport.SetFont(BerichtsSchriftart, 16)
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left

        BERICHTSReport.TextBold = True
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, Titel)
        oben += (BERICHTSReport.nHeight + 0.3)

        If IsDemo Then
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "## DEMOVERSION ##")
            oben += (BERICHTSReport.nHeight + 0.3)
        End If


        BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
        BERICHTSReport.TextBold = False
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Bericht von:")
        BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, von.ToString("dd.MM.yyyy | HH:mm:ss"))
        oben += BERICHTSReport.nHeight

        BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
        BERICHTSReport.TextBold = False
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Bericht bis:")
        BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, bis.ToString("dd.MM.yyyy | HH:mm:ss"))
        oben += BERICHTSReport.nHeight

        If Not Bediener = 11 Then
            BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
            BERICHTSReport.TextBold = False
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Benutzer:")
            BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, Benutzer(Bediener).Name)
            oben += BERICHTSReport.nHeight

        End If


        BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
        BERICHTSReport.TextBold = False
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Währung:")
        BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "EUR")
        oben += BERICHTSReport.nHeight

        BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.TextBold = False
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Gedruckt am:")
        BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, Now.ToString("dd.MM.yyyy | HH:mm:ss"))

        oben += (BERICHTSReport.nHeight + 0.3)

        ' The fiscal block runs only for printed or mailed reports; a pure preview with an empty
        ' Ausgabe sends nothing. A zero receipt is sent as in ErstelleEFSTANullBeleg, and the QR
        ' code it returns is drawn at the end of the report.
        If My.Settings.EFSTA_active = True And Ausgabe <> "" Then
            'EFSTA starten
            Call GetEFSTA_STATE_V2()
            Dim EFSTA_Soap_out As String = ""
            Dim dt_str As String = "'" & Format(Now, "yyyy-MM-ddTHH:mm:ss") & "'"
            Dim EFSTA_Now As String = Format(Now, "yyMMddHHmmss")
            EFSTA_Soap_out = "<Tra>" +
                             "<ESR D=" & dt_str & " TT='" & My.Settings.EFSTA_Kassennummer & "' TN='" & "Nullbeleg" & EFSTA_Now & "'></ESR></Tra>"
            Call SendEFSTA_V2(EFSTA_Soap_out)
            ' EFSTA fertig

            BERICHTSReport.TextBold = True
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "EFSTA RKSV aktiv")
            oben += BERICHTSReport.nHeight
            BERICHTSReport.TextBold = False

            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Kassen-ID:")
            BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, My.Settings.EFSTA_Kassennummer)
            oben += BERICHTSReport.nHeight

            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Kassen-IP: ")
            BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, LokaleIPAdresse)
            oben += BERICHTSReport.nHeight

            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "EFR Register: ")
            BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, EFSTA_STATE_RNcloud & " ")
            oben += BERICHTSReport.nHeight

            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Smartcard: ")
            BERICHTSReport.WriteBox(3, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, EFSTA_STATE_SC & " ")

            oben += BERICHTSReport.nHeight
            oben += 0.2
        End If


        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1

        BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.TextBold = False
        BERICHTSReport.PenSize = 0
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, My.Settings.Rechnungskopf)
        oben += BERICHTSReport.nHeight
        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1
        BERICHTSReport.TextBold = True
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        ' Column headings: quantity at 0, description at 1.1 and the total right-aligned. The
        ' article lines below use the same positions.
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Stk.")
        BERICHTSReport.WriteBox(1.1, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Artikelbezeichnung")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Gesamtpreis")
        oben += BERICHTSReport.nHeight
        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1
        BERICHTSReport.TextBold = False

        ' Prints each aggregated entry whose quantity is not 0. The quantity is right-aligned in a
        ' 0.8 wide box and the total sits at the right edge. The rate is printed 4 points smaller
        ' at 5.5, with the description in between, so entries that cancel out to 0 are left out.
        For i As Integer = 1 To Zaehler_Artikel
            If R_Artikel(i) <> 0 And Not R_Menge(i) = 0 Then
                BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                BERICHTSReport.WriteBox(0, oben, 0.8, VpeControl.VFREE, R_Menge(i).ToString)
                BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(R_Gesamt(i), 2))
                BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse - 4)
                BERICHTSReport.WriteBox(5.5, oben + 0.05, BERICHTSReport.PageWidth - 1, VpeControl.VFREE, R_Steuer(i).ToString)
                BERICHTSReport.SetFont(BerichtsSchriftart, StandardSchriftartBodyGroesse)
                ' The description box is written last, so its height, including any wrapping, sets
                ' the advance.
                BERICHTSReport.WriteBox(1.1, oben, BERICHTSReport.PageWidth - 1.3, VpeControl.VFREE, R_Bezeichnung(i))
                oben += BERICHTSReport.nHeight
                If oben > 24 Then
                    oben = 0
                    BERICHTSReport.PageBreak()
                End If
            End If
        Next

        oben += 0.2

        BERICHTSReport.PenSize = 0.08
        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1
        BERICHTSReport.PenSize = 0

        ' Gesamtumsatz
        BERICHTSReport.TextBold = True

        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        ' The gross total is cash plus cashless, taken from the invoice headers, not from the
        ' article lines.
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Gesamtumsatz brutto:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_Umsatz, 2))
        oben += BERICHTSReport.nHeight
        If IsDemo Then
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "## DEMOVERSION - Summen verfälscht ##")
            oben += (BERICHTSReport.nHeight + 0.3)
        End If
        BERICHTSReport.PenSize = 0.08
        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1
        BERICHTSReport.PenSize = 0
        BERICHTSReport.TextBold = False


        oben += 0.2
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Gesamtumsatz netto:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_Summe_Netto, 2))
        oben += BERICHTSReport.nHeight


        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Gesamtumsatz brutto bar:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_BarZ, 2))
        oben += BERICHTSReport.nHeight


        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Gesamtumsatz brutto unbar:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_KartenZ, 2))
        oben += (BERICHTSReport.nHeight + 0.2)


        If oben > 24 Then
            oben = 0
            BERICHTSReport.PageBreak()
        End If


        ' Per-group gross lines, each shown only when not zero and labelled with the current rate
        ' of its group.
        If daten_SteuerA <> 0 Then
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, SteuerA.ToString & "% brutto:")
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_SteuerA, 2))
            oben += BERICHTSReport.nHeight
        End If

        If daten_SteuerB <> 0 Then
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, SteuerB.ToString & "% brutto:")
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_SteuerB, 2))
            oben += BERICHTSReport.nHeight
        End If
        If daten_SteuerC <> 0 Then
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, SteuerC.ToString & "% brutto:")
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_SteuerC, 2))
            oben += BERICHTSReport.nHeight
        End If
        If daten_SteuerD <> 0 Then
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, SteuerD.ToString & "% brutto:")
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_SteuerD, 2))
            oben += BERICHTSReport.nHeight
        End If

        If daten_SteuerE <> 0 Then
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, SteuerE.ToString & "% brutto:")
            BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
            BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_SteuerE, 2))
            oben += BERICHTSReport.nHeight
        End If

        oben += 0.3

        If oben > 24 Then
            oben = 0
            BERICHTSReport.PageBreak()
        End If


        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Anzahl Rechnungen:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        ' recordCount comes from the first query, which counts the invoice headers in the range
        ' under the same user filter.
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, recordCount.ToString)
        oben += BERICHTSReport.nHeight
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Warenkorbschnitt:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        ' The average invoice comes from the second query.
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(MittelWert_Bestellung, 2))
        oben += (BERICHTSReport.nHeight + 0.3)

        BERICHTSReport.TextBold = True
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "Zahlarten:")
        BERICHTSReport.TextBold = False
        oben += BERICHTSReport.nHeight
        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "BARZAHLUNG:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_BarZ, 2))
        oben += BERICHTSReport.nHeight
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "KARTENZAHLUNG:")
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(daten_KartenZ, 2))
        oben += (BERICHTSReport.nHeight + 0.2)

        If oben > 24 Then
            oben = 0
            BERICHTSReport.PageBreak()
        End If

        BERICHTSReport.TextBold = True
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "MitarbeiterInnen:")
        BERICHTSReport.TextBold = False
        oben += BERICHTSReport.nHeight
        oben += 0.1
        BERICHTSReport.Line(0, oben, BERICHTSReport.PageWidth, oben)
        oben += 0.1

        ' Users 0 to 10 with a non-zero total, each numbered with two digits; user 3 prints as
        ' "03: " followed by the name.
        For i As Integer = 0 To 10
            If Not BenutzerSummen(i) = 0 Then
                BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Left
                BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, i.ToString("00: ") & Benutzer(i).Name)
                BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Right
                BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, FormatNumber(BenutzerSummen(i), 2))
                oben += BERICHTSReport.nHeight
            End If

        Next

        oben += 0.2
        BERICHTSReport.SetFont(BerichtsSchriftart, 8)
        BERICHTSReport.TextAlignment = IDEALSoftware.VpeProfessional.TextAlignment.Center
        BERICHTSReport.WriteBox(0, oben, BERICHTSReport.PageWidth, VpeControl.VFREE, "TalveLia ©" & Year(Now).ToString & " torlevia.at Software OG")
        oben += BERICHTSReport.nHeight

        ' The QR code from the zero receipt sent above is drawn only under the same condition that
        ' sent it.
        If My.Settings.EFSTA_active = True And Ausgabe <> "" Then
            BERICHTSReport.QRCode(0 + 1.4, oben - 1, BERICHTSReport.PageWidth - 1.3, oben + 5.8, EFSTA_TRAC_Code)
            oben += 4.4
        End If

        ' Every branch shows the preview. EMAIL also writes a PDF named after the title into the
        ' Berichte folder of the data directory and leaves its path in GlobalBerichtsDatei. Any
        ' other value prints to that printer with PrintDoc(True), and mailed or printed reports
        ' are logged with the title.
        Select Case Ausgabe
            Case Is = ""
                BERICHTSReport.Preview()
            Case Is = "EMAIL"
                BERICHTSReport.Preview()

                GlobalBerichtsDatei = IO.Path.Combine(TalveLia_Datenverzeichnis, "Berichte", Titel & ".pdf")
                BERICHTSReport.WriteDoc(GlobalBerichtsDatei)
                EventLog(Titel & " EMAIL")


            Case Else
                BERICHTSReport.Preview()
                BERICHTSReport.PrintDoc(True)
                EventLog(Titel & " DRUCK")

        End Select

    End Sub

End Module
