Imports System.IO
Imports System.Data.OleDb

Module MDL_Datenbank
    '********************************************************************************************************************
    '* Umsatzdatenbank Umsaetze.mdb (Tabellen Rechnungen und Umsaetze)
    '********************************************************************************************************************
    Function Datenbankverbindung() As OleDbConnection
        ' Only creates the connection object; callers open and close it. The file name is appended
        ' directly, so the data directory constant must end with a slash.
        Return New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & TalveLia_Datenverzeichnis & "Umsaetze.mdb; Jet OLEDB:Database Password=" & DatenbankPasswort & ";")
    End Function

    ''' <summary>
    ''' Legt Umsaetze.mdb mit den Tabellen Rechnungen und Umsaetze an, wenn die Datei fehlt
    ''' (z.B. nach dem Systemreset).
    ''' </summary>
    Sub ErstelleDatenbankWennNichtVorhanden()
        ' If the file exists nothing is checked or changed, so the schema is only built when the
        ' file is missing.
        If File.Exists(TalveLia_Datenverzeichnis & "Umsaetze.mdb") Then Exit Sub
        Dim cn As OleDbConnection = Datenbankverbindung()
        ' ADOX.Catalog.Create writes an empty database file with the provider and password of this
        ' connection string, so the connection opens right after.
        CreateObject("ADOX.Catalog").Create(cn.ConnectionString)
        cn.Open()
        Dim cmd As New OleDbCommand("CREATE TABLE Rechnungen (ID COUNTER PRIMARY KEY, Datum DATETIME, Rechnungsnummer LONG, Buchungsnummer TEXT(50), Tisch LONG, BedienerNummer LONG, BedienerName TEXT(255), Zahlart TEXT(50), SummeBar DOUBLE, SummeUnbar DOUBLE, Preis DOUBLE, PreisNetto DOUBLE, SummeA DOUBLE, SummeB DOUBLE, SummeC DOUBLE, SummeD DOUBLE, SummeE DOUBLE, Gast_memo MEMO, FiskalText TEXT(255), FiskalQRCode_memo MEMO)", cn)
        cmd.ExecuteNonQuery()
        ' Item rows are tied to invoices only through Rechnungsnummer; no foreign key is declared.
        cmd = New OleDbCommand("CREATE TABLE Umsaetze (ID COUNTER PRIMARY KEY, Datum DATETIME, Rechnungsnummer LONG, Buchungsnummer TEXT(50), Tisch LONG, BedienerNummer LONG, PLU TEXT(20), Menge DOUBLE, Bezeichnung TEXT(255), Preis DOUBLE, Steuer DOUBLE, isChild BIT)", cn)
        cmd.ExecuteNonQuery()
        cn.Close()
        EventLog("DATENBANK ANGELEGT")
    End Sub

    ''' <summary>
    ''' OleDb binds parameters by position, not by name, so Werte must follow the order of the ?
    ''' marks. An aggregate over no rows comes back as DBNull, which callers test before converting.
    ''' </summary>
    Private Function Einzelwert(SQL As String, ParamArray Werte() As Object) As Object
        Dim cn As OleDbConnection = Datenbankverbindung()
        Dim cmd As New OleDbCommand(SQL, cn)
        For Each w As Object In Werte
            cmd.Parameters.AddWithValue("?", w)
        Next
        cn.Open()
        Dim Ergebnis As Object = cmd.ExecuteScalar()
        cn.Close()
        Return Ergebnis
    End Function

    Function GetNextRechNr() As Long
        Dim Letzte As Object = Einzelwert("SELECT MAX(Rechnungsnummer) FROM Rechnungen")
        ' With no invoices yet, MAX gives DBNull and numbering starts at 1; with 41 as the highest
        ' number the next is 42.
        If IsDBNull(Letzte) OrElse Letzte Is Nothing Then Return 1
        Return CLng(Letzte) + 1
    End Function

    ''' <summary>
    ''' Die letzte Rechnungsnummer des Benutzers, 0 wenn er noch keine hat.
    ''' </summary>
    Function ErmittleLetzteRecNr(user As Integer) As Long
        ' Unlike GetNextRechNr, this returns 0, not 1, when the user has no invoice.
        Dim Letzte As Object = Einzelwert("SELECT MAX(Rechnungsnummer) FROM Rechnungen WHERE BedienerNummer = ?", user)
        If IsDBNull(Letzte) OrElse Letzte Is Nothing Then Return 0
        Return CLng(Letzte)
    End Function

    ''' <summary>
    ''' Füllt RechnungsNachdruck(1..99) mit den letzten Rechnungen des Benutzers, die neueste zuerst.
    ''' </summary>
    Sub HoleListeMitRechnungen(user As Integer)
        ' ReDim without Preserve clears all 100 entries; slot 0 stays unused and slots after the
        ' last invoice found keep Rechnungsnummer 0.
        ReDim RechnungsNachdruck(99)
        Dim cn As OleDbConnection = Datenbankverbindung()
        Dim cmd As New OleDbCommand("SELECT TOP 99 Rechnungsnummer, Tisch, Datum, SummeBar, SummeUnbar FROM Rechnungen WHERE BedienerNummer = ? ORDER BY Rechnungsnummer DESC", cn)
        cmd.Parameters.AddWithValue("?", user)
        cn.Open()
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        Dim x As Integer = 1
        While rdr.Read() And x <= 99
            RechnungsNachdruck(x).Rechnungsnummer = CLng(rdr("Rechnungsnummer"))
            RechnungsNachdruck(x).Tisch = CInt(rdr("Tisch"))
            RechnungsNachdruck(x).Datum = CDate(rdr("Datum")).ToString("dd.MM. HH:mm")
            ' The total is cash plus non-cash, e.g. 12.50 + 7.50 = 20.00; NULL in these columns or
            ' in Tisch makes the conversions throw.
            RechnungsNachdruck(x).RechnungsSumme = CDbl(rdr("SummeBar")) + CDbl(rdr("SummeUnbar"))
            x += 1
        End While
        rdr.Close()
        cn.Close()
    End Sub

    ''' <summary>
    ''' Umsatz des Benutzers heute.
    ''' </summary>
    Function ErmittleBenutzerUmsatz(user As Integer) As Double
        ' The day runs from midnight to 23:59:59, and BETWEEN includes both ends; the Preis column
        ' is summed, and no match gives 0.
        Dim Summe As Object = Einzelwert("SELECT SUM(Preis) FROM Rechnungen WHERE BedienerNummer = ? AND Datum BETWEEN ? AND ?", user, Today, Today.AddDays(1).AddSeconds(-1))
        If IsDBNull(Summe) OrElse Summe Is Nothing Then Return 0
        Return CDbl(Summe)
    End Function

    Function PruefeObBereitsEFSTABuchungenVorhandenSind() As Boolean
        ' COUNT never yields DBNull; rows whose FiskalText is NULL fail <> '' and are not counted.
        Return CInt(Einzelwert("SELECT COUNT(*) FROM Rechnungen WHERE FiskalText <> ''")) > 0
    End Function

    Sub SchreibeAdresseInRechnungsEintrag(Rechnungsnummer As Long, Adresse As String)
        Dim cn As OleDbConnection = Datenbankverbindung()
        ' The address is added first and the number second to match the ? order; an unknown number
        ' updates nothing and raises no error.
        Dim cmd As New OleDbCommand("UPDATE Rechnungen SET Gast_memo = ? WHERE Rechnungsnummer = ?", cn)
        cmd.Parameters.AddWithValue("?", Adresse)
        cmd.Parameters.AddWithValue("?", Rechnungsnummer)
        cn.Open()
        cmd.ExecuteNonQuery()
        cn.Close()
    End Sub

    ''' <summary>
    ''' Schreibt beide Tabellen als CSV (Strichpunkt getrennt) und XML in den Ordner.
    ''' </summary>
    Sub ExportiereAusgewaehlteDatenCSVXML(Ordner As String)
        Dim cn As OleDbConnection = Datenbankverbindung()
        cn.Open()
        ' Both tables use one open connection; each reader is closed before the next table is
        ' queried.
        For Each Tabelle As String In {"Rechnungen", "Umsaetze"}
            Dim rdr As OleDbDataReader = New OleDbCommand("SELECT * FROM " & Tabelle & " ORDER BY ID", cn).ExecuteReader()
            Using csv As New StreamWriter(Path.Combine(Ordner, Tabelle & ".csv"), False, Text.Encoding.UTF8)
                Using xml As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Path.Combine(Ordner, Tabelle & ".xml"), New System.Xml.XmlWriterSettings With {.Indent = True})
                    xml.WriteStartElement(Tabelle)
                    Dim Spalten As New List(Of String)
                    For i As Integer = 0 To rdr.FieldCount - 1
                        Spalten.Add(rdr.GetName(i))
                    Next
                    csv.WriteLine(String.Join(";", Spalten))
                    While rdr.Read()
                        Dim Werte As New List(Of String)
                        xml.WriteStartElement("Zeile")
                        For i As Integer = 0 To rdr.FieldCount - 1
                            Dim Wert As String = rdr.GetValue(i).ToString
                            ' Every value is quoted with inner quotes doubled, e.g. ab"c becomes
                            ' "ab""c", so semicolons inside values stay in one field; the header
                            ' line is not quoted.
                            Werte.Add("""" & Wert.Replace("""", """""") & """")
                            ' DBNull is written as an empty element; element names are the column
                            ' names, with one Zeile element per row under a root named after the
                            ' table.
                            xml.WriteElementString(Spalten(i), Wert)
                        Next
                        xml.WriteEndElement()
                        csv.WriteLine(String.Join(";", Werte))
                    End While
                    xml.WriteEndElement()
                End Using
            End Using
            rdr.Close()
        Next
        cn.Close()
        EventLog("FINANZEXPORT " & Ordner)
    End Sub
End Module
